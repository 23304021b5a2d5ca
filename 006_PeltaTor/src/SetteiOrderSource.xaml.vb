' Edits the list of order-source entries kept as rows of the KBN table with ID 1, one TEXT1 per
' row in SEQ order. On load the rows are shown one per line in a text box. On Update every line is
' length-checked first; then all ID 1 rows are deleted, and each non-blank line is inserted again
' with a fresh sequence number. SQL text is built by placing strings and values inside an XElement
' and reading back its joined Value.
Imports System.Xml.Linq
Imports System.Text
Imports System.Windows
Imports System.Windows.Input

Public Class SetteiOrderSource
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    ''' <summary>
    ''' CheckEntry applies this limit to each line, so 20 characters pass and 21 are rejected.
    ''' </summary>
    Private Const ORDERSOURCE_MAXLENGTH = 20    '受注経路項目の最大文字数

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        InitializeComponent()
        _db = db
    End Sub

    Private Sub SetteiOrderSource_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        DisplayList()
    End Sub
    Private Sub DisplayList()
        Dim sbRow As New StringBuilder()
        Dim crCur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        '受注経路の区分マスタを読み込みます。
        '現在は、テーブルは１つのみ持っておりID=1のものが使用しているマスタとなります。
        Dim xn As XNamespace = ""
        Dim sql As String
        Dim xml As New XElement(xn + "SQL", "
			SELECT
				[TEXT1]
			FROM [KBN]
			WHERE [ID] = ", 1, "
			ORDER BY
				[SEQ]
		 ")
        ' Value joins the text parts and the number 1 into one statement; trimming and turning
        ' tabs into spaces drops the indentation used to lay the query out.
        sql = xml.Value.Trim().Replace(vbTab, " ")
        Using dt As DataTable = _db.Read(sql)
            For Each dr As DataRow In dt.Rows
                ' AppendLine leaves a newline after the last entry, so the box ends with an empty
                ' line, which Update skips.
                sbRow.AppendLine(Common.StringLib.NullToEmpty(dr("TEXT1").ToString()))
            Next
        End Using

        Me.txtOrderSource.Text = sbRow.ToString()

        Me.Cursor = crCur
    End Sub
#Region "イベント"
    Private Sub btnUpdate_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        Dim xn As XNamespace = ""
        Dim sql As String

        '入力内容チェックを行います
        If Not CheckEntry() Then
            Exit Sub
        End If

        Dim crCur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Dim iSeq As Integer = 0
            Dim str As String
            Dim xml As XElement

            xml = New XElement(xn + "SQL", "
					DELETE FROM [KBN]
					WHERE [ID] = ", 1)
            sql = xml.Value.Trim().Replace(vbTab, " ")
            ' Rows are replaced as a whole rather than updated one by one, so the saved order
            ' follows the text box order.
            _db.Execute(sql)

            For iCntRow As Integer = 0 To txtOrderSource.LineCount - 1
                str = txtOrderSource.GetLineText(iCntRow)
                ' GetLineText keeps the line break, so the LF and then a CR before it are removed
                ' to leave only the entry text.
                If str.EndsWith(vbLf) Then
                    str = str.Substring(0, str.Length - 1)
                End If
                If str.EndsWith(vbCr) Then
                    str = str.Substring(0, str.Length - 1)
                End If
                If Not String.IsNullOrWhiteSpace(str) Then
                    '全ての空白行以外のものについて登録を行います
                    iSeq += 1
                    xml = New XElement(xn + "SQL", "
							INSERT INTO [KBN](
								[ID]
								,[SHOP_ID]
								,[SEQ]
								,[TEXT1]
							)VALUES(
								", 1, "
								,'", _db.Escape(" "), "'
								,", iSeq, "
								,'", _db.Escape(str), "'
							)
						")
                    sql = xml.Value.Trim().Replace(vbTab, " ")
                    _db.Execute(sql)
                End If
            Next
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, _
                              MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        Finally
            Me.Cursor = crCur
        End Try
        Me.Close()
    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region
#Region "チェック処理"
    Private Function CheckEntry() As Boolean
        '入力チェックを行う
        Dim str As String
        For iCntRow As Integer = 0 To txtOrderSource.LineCount - 1
            str = txtOrderSource.GetLineText(iCntRow)
            If str.EndsWith(vbLf) Then
                str = str.Substring(0, str.Length - 1)
            End If
            If str.EndsWith(vbCr) Then
                str = str.Substring(0, str.Length - 1)
            End If
            ' Whitespace-only lines are measured too, and the message reports a 1-based line
            ' number, so the third line shows as 3.
            If ORDERSOURCE_MAXLENGTH < str.Length Then
                MessageBoxEx.Show(Me, "1項目は最大" & ORDERSOURCE_MAXLENGTH.ToString() & "文字までです。（" & (iCntRow + 1).ToString() & "行目）", _
                                  Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Return False
            End If
        Next

        Return True
    End Function
#End Region

#Region "ウィンドウの拡大縮小対応"
    Private Sub SetteiOrderSource_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
#End Region
End Class
