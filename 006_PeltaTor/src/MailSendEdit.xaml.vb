Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' メール送信テンプレート編集のためのクラスです。
''' </summary>
Public Class MailSendEdit
    ''' <summary>
    ''' Path of the serialized template. If no file exists at this path, the editor opens with every
    ''' field empty.
    ''' </summary>
    Private _filename As String = String.Empty
    ''' <summary>
    ''' One formatter instance serves both the read in DisplayDetail and the read-then-write in
    ''' btnSave_Click.
    ''' </summary>
    Private serializer As New BinaryFormatter()
    ''' <summary>
    ''' Working list of attachment paths, bound to lstAttachFile. The add and delete buttons edit
    ''' it, and saving copies it into the message.
    ''' </summary>
    Private attachFile As New List(Of String)

    ''' <summary>
    ''' 処理後、保存したか否かを返す
    ''' </summary>
    Public ReadOnly Property IsSaved As Boolean
        Get
            Return _isSaved
        End Get
    End Property
    ''' <summary>
    ''' Becomes True only after btnSave_Click writes the file without an exception. Any other way of
    ''' closing leaves it False.
    ''' </summary>
    Private _isSaved As Boolean = False

    ''' <summary>
    ''' テンプレートファイル名を指定して編集する
    ''' </summary>
    Public Sub New(ByVal filename As String)
        MyBase.New()
        InitializeComponent()
        ' Only stores the path. The file is not read until the Loaded event calls DisplayDetail.
        _filename = filename
    End Sub

    ''' <summary>
    ''' テキストボックスを空にする
    ''' </summary>
    Private Sub ClearDetail()
        txtFromName.Clear()
        txtToName.Clear()
        txtCcName.Clear()
        txtBccName.Clear()
        txtReplyName.Clear()
        txtSubject.Clear()
        txtBody.Clear()
        ' Binding the list box to attachFile here is what lets later Items.Refresh calls show the
        ' list's current contents.
        lstAttachFile.ItemsSource = attachFile
    End Sub

    ''' <summary>
    ''' 現在選択されているテンプレートをテキストボックスで表示する
    ''' </summary>
    Private Sub DisplayDetail()
        ' The previous cursor is kept so the Finally block restores it on every exit path,
        ' including the early Exit Sub for a missing file.
        Dim bkCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            ClearDetail()
            ' A missing file leaves the cleared fields as they are, so a new template starts
            ' blank.
            If (Not File.Exists(_filename)) Then
                Exit Sub
            End If

            ' 既存のファイルから再読み込み
            Dim msg As MailMessage = Nothing
            ' 再シリアライズ化して読み込み
            Using fs As New FileStream(_filename, FileMode.Open)
                ' The file must hold a serialized MailMessage. Any other content makes
                ' deserialization or the cast throw, and the Catch shows that message in a box.
                msg = DirectCast(serializer.Deserialize(fs), MailMessage)
                fs.Close()
            End Using
            txtFromName.Text = msg.From
            txtToName.Text = msg.[To]
            txtCcName.Text = msg.Cc
            txtBccName.Text = msg.Bcc
            txtReplyName.Text = msg.ReplyTo
            txtSubject.Text = msg.Subject
            txtBody.Text = msg.Body
            ' Paths are appended to the bound list. The list box shows them only after the Refresh
            ' below, because List(Of T) raises no change notifications.
            For Each FileName As String In msg.Attach
                attachFile.Add(FileName)
            Next

            lstAttachFile.Items.Refresh()
        Catch expt As Exception
            MessageBoxEx.Show(Me, expt.Message, Title, MessageBoxButton.OK, MessageBoxImage.[Error])
        Finally
            Me.Cursor = bkCursor
        End Try
    End Sub

    ''' <summary>
    ''' ロード時に、現在選択されている項目の詳細を表示する
    ''' </summary>
    Private Sub MailSendEdit_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        DisplayDetail()
    End Sub

    ''' <summary>
    ''' 閉じる
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 保存し、閉じる
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSave.Click
        Try
            Dim i As Integer
            ' 読み込み
            Dim msg As MailMessage = Nothing

            ' The stored message is read back rather than built anew, so MailMessage state that
            ' has no text box here is carried into the saved file. FileMode.Open throws when the
            ' file is missing, and the Catch reports it.
            Using fs As New FileStream(_filename, FileMode.Open)
                msg = DirectCast(serializer.Deserialize(fs), MailMessage)
                fs.Close()
            End Using

            msg.From = txtFromName.Text
            msg.To = txtToName.Text
            msg.Cc = txtCcName.Text
            msg.Bcc = txtBccName.Text
            msg.ReplyTo = txtReplyName.Text
            msg.Body = txtBody.Text
            msg.Subject = txtSubject.Text
            ' Items are removed back to front so each RemoveAt index stays valid. The copy that
            ' follows makes the saved attachments exactly match attachFile, in its order.
            For i = msg.Attach.Count - 1 To 0 Step -1
                msg.Attach.RemoveAt(i)
            Next
            For Each fileName As String In attachFile
                msg.Attach.Add(fileName)
            Next
            ' Called after every field and attachment is set and before serializing, so its work
            ' is part of the object written out.
            msg.MakeMailData()

            ' FileMode.Create truncates the existing file, so the new serialization fully replaces
            ' the old content.
            Using gs As New FileStream(_filename, FileMode.Create)
                serializer.Serialize(gs, msg)
                gs.Flush()
                '閉じる
                gs.Close()
            End Using

            ' ヒープ上のメモリを開放する
            msg.Dispose()

            ' 終了
        Catch expt As Exception
            ' On failure the window stays open and IsSaved stays False, so the user can correct
            ' the input and try again.
            MessageBoxEx.Show(Me, expt.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End Try

        ' Reached only when the whole read, modify and write sequence succeeded.
        _isSaved = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' 添付ファイルの追加
    ''' </summary>
    Private Sub btnAddFile_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddFile.Click
        Dim openFileDialog As New Microsoft.Win32.OpenFileDialog()
        openFileDialog.AddExtension = True
        openFileDialog.CheckPathExists = True
        ' With CheckFileExists, the dialog only accepts a path to an existing file.
        openFileDialog.CheckFileExists = True
        openFileDialog.Filter = "全て(*.*)|*.*"
        openFileDialog.FilterIndex = 0
        openFileDialog.InitialDirectory = _
            Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        openFileDialog.Multiselect = False
        openFileDialog.ReadOnlyChecked = False
        ' RestoreDirectory returns the process's current directory to its earlier value after the
        ' dialog closes.
        openFileDialog.RestoreDirectory = True
        openFileDialog.ShowReadOnly = False
        openFileDialog.Title = Title

        ' ShowDialog returns Nullable(Of Boolean). Comparing with True treats both False and
        ' Nothing as a cancel.
        If openFileDialog.ShowDialog(Me) = True Then
            attachFile.Add(openFileDialog.FileName)
            lstAttachFile.Items.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' 添付ファイルの削除
    ''' </summary>
    Private Sub btnDelFile_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelFile.Click
        ' SelectedIndex is -1 when nothing is selected, and in that case the button does nothing.
        If lstAttachFile.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' The index matches attachFile because the list box is bound directly to that list in the
        ' same order.
        attachFile.RemoveAt(lstAttachFile.SelectedIndex)
        lstAttachFile.Items.Refresh()
    End Sub

    ''' <summary>
    ''' ウィンドウの始まり大きさを設定
    ''' </summary>
    Private Sub MailSendEdit_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

End Class
