' Edits the AUTO_LOGIN flag in the CONTROL row whose ID is LoginInfo.AUTOLOGIN_ID. On load,
' Display reads the flag and inserts the row with value 1 if it is missing. OK writes the flag
' back and, if Yes is chosen, shows SetteiLoginList modally before closing. The mapping is
' inverted: 1 is shown as optNo and 0 as optYes. SQL text is built by adding strings to an
' XElement and reading its Value, which joins all added text.
Imports Tortevex.Tsuhan.Common

Partial Public Class SetteiSecurity

    ''' <summary>
    ''' Database supplied by the caller and passed on to SetteiLoginList.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        'この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        Me._db = db

    End Sub

    ' 画面の初期表示動作
    Private Sub SetteiSecurity_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        InitialScreen()

    End Sub

    ' 初期表示処理
    Private Sub InitialScreen()

        ' These defaults stand if the row is missing, and optNo matches the 1 that Display
        ' inserts.
        Me.optYes.IsChecked = False
        Me.optNo.IsChecked = True

        Display()

    End Sub

    ' 画面表示を行う
    Private Sub Display()

        Dim sqlString As String
        Dim dt As System.Data.DataTable
        Dim row As System.Data.DataRow

        ' The ID is appended as text, and Trim drops the leading line feed.
        With New System.Xml.Linq.XElement("SQL")
            .Add(vbLf & "SELECT" & vbLf)
            .Add(vbTab & "[AUTO_LOGIN]" & vbLf)
            .Add("FROM [CONTROL]" & vbLf)
            .Add("WHERE [ID] = ")
            .Add(LoginInfo.AUTOLOGIN_ID)
            sqlString = .Value.Trim
        End With
        dt = Me._db.Read(sqlString)

        Try
            If 0 < dt.Rows.Count Then
                row = dt.Rows(0)
                ' A value of 1 checks optNo; any other value checks optYes.
                If StringLib.EmptyToZeroI(row.Item("AUTO_LOGIN").ToString) = 1 Then
                    Me.optNo.IsChecked = True
                Else
                    Me.optYes.IsChecked = True
                End If
            Else
                With New System.Xml.Linq.XElement("SQL")
                    .Add(vbLf & "INSERT INTO [CONTROL](" & vbLf)
                    .Add(vbTab & "[ID]" & vbLf)
                    .Add(vbTab & ",[AUTO_LOGIN]" & vbLf)
                    .Add(")VALUES(" & vbLf)
                    .Add(vbTab)
                    .Add(LoginInfo.AUTOLOGIN_ID)
                    ' The new row stores 1, which matches optNo already being checked. Trim
                    ' removes only the trailing tabs, so the inner ones stay in the statement.
                    .Add(vbLf & vbTab & ",1" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbLf)
                    .Add(")" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbLf)
                    .Add(vbTab & vbTab & vbTab & vbTab & vbTab)
                    sqlString = .Value.Trim
                End With
                Me._db.Execute(sqlString)
            End If
        Finally
            ' The read runs before Try, so a read failure leaves nothing to dispose.
            If dt IsNot Nothing Then
                dt.Dispose()
            End If
        End Try

    End Sub

    ' OKボタン押下時の処理
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK.Click

        ' 更新処理
        UpdateData()

        ' The flag is saved first, and the login list opens only when optYes is checked.
        If Me.optYes.IsChecked = True Then
            ' ログインリスト
            DisplayLoginList()
        End If

        Me.Close()

    End Sub

    ' 更新処理
    Private Sub UpdateData()

        Dim sqlString As String

        With New System.Xml.Linq.XElement("SQL")
            .Add(vbLf & "UPDATE [CONTROL] SET" & vbLf)
            .Add(vbTab & "[AUTO_LOGIN] = ")
            ' Mirrors Display: optNo writes 1 and anything else writes 0.
            .Add(If(Me.optNo.IsChecked = True, 1, 0))
            .Add(vbLf)
            .Add("WHERE [ID] = ")
            .Add(LoginInfo.AUTOLOGIN_ID)
            sqlString = .Value.Trim
        End With
        Me._db.Execute(sqlString)

    End Sub

    ' ログインリストの表示
    Private Sub DisplayLoginList()

        ' Owned by this window; ShowDialog blocks until the list closes, after which btnOK closes
        ' this window.
        Dim f As New SetteiLoginList(_db)
        f.Owner = Me

        ' モーダルで表示する
        f.ShowDialog()

    End Sub

    ' 現在の画面の解像度に合わせてスケールを変更する。
    Private Sub SetteiSecurity_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized

        CommonClass.WindowScale(Me)

    End Sub

End Class
