''' <summary>
''' 添付ファイルの一括保存
''' </summary>
Public Class SaveAllAtach

    ''' <summary>添付ファイルのパスと名前（MAILDATA.ATTACH の "パス;名前;パス;名前…"）</summary>
    Public Property FileList() As String = String.Empty

    Public Sub New()
        InitializeComponent()

        ' The default destination is the user's Personal (Documents) folder.
        txtFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Sub

    Private Sub SaveAllAtach_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Odd indexes hold the names, so "p1;a.pdf;p2;b.xls" lists a.pdf and b.xls; an empty
        ' FileList gives one element, and the loop adds nothing.
        Dim files() As String = FileList.Split(";"c)
        For i As Integer = 1 To files.Length - 1 Step 2
            lstFile.Items.Add(files(i))
        Next
    End Sub

    Private Sub btnRef_Click(sender As Object, e As RoutedEventArgs) Handles btnRef.Click
        Using fbdlg As New System.Windows.Forms.FolderBrowserDialog()
            fbdlg.Description = Title
            fbdlg.SelectedPath = txtFolder.Text
            If fbdlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtFolder.Text = fbdlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnSave_Click(sender As Object, e As RoutedEventArgs) Handles btnSave.Click
        If Not IO.Directory.Exists(txtFolder.Text) Then
            MessageBoxEx.Show(Me, "保存先のフォルダが見つかりません。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Try
            Dim files() As String = FileList.Split(";"c)
            For i As Integer = 1 To files.Length - 1 Step 2
                Dim dest As String = IO.Path.Combine(txtFolder.Text, files(i))
                ' The prompt defaults to No; any answer but Yes skips only this file and goes on
                ' with the next.
                If IO.File.Exists(dest) AndAlso MessageBoxEx.Show(Me, dest & " が存在します。" & vbCrLf & "上書きしますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
                    Continue For
                End If
                ' files(i - 1) is the stored path paired with the name; overwrite is passed as
                ' True because an existing file was confirmed above.
                IO.File.Copy(files(i - 1), dest, True)
            Next
        Catch ex As Exception
            ' An error stops the loop; files already copied stay copied and the window stays open.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End Try
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SaveAllAtach_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
