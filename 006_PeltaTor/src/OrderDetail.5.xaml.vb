' Looks up a transfer's URL by name in the TRANSFER table, and appends a numbered recipient tab to
' tabSoufu before calling AddSoufuInfo.
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database

Partial Public Class OrderDetail : Inherits System.Windows.Window

#Region "  初期設定  "

#End Region

#Region "  初期処理  "
#End Region
#Region "  終了処理  "
#End Region
#Region "  バリデート  "
#End Region

#Region "  送付情報  "

    Private Function GetTransferUrl(ByVal transfer As String) As String
        Dim ret As String = String.Empty
        ' The query is built from an XML literal with the name passed through _db.Escape, and tabs
        ' are turned into spaces.
        Dim strSQL As String = <SQL>
								SELECT TOP 1 [URL] FROM [TRANSFER] WHERE [NAME] = '<%= _db.Escape(transfer) %>'
							</SQL>.Value.Trim().Replace(ControlChars.Tab, " ")
        Using dt As DataTable = _db.Read(strSQL)
            If dt.Rows.Count > 0 Then
                ret = StringLib.NullToEmpty(dt.Rows(0)(0).ToString())
            End If
        End Using

        ' Returns an empty string when no row matches.
        Return ret
    End Function

    Private Sub AddSoufuTab()
        Dim tabItem As New System.Windows.Controls.TabItem
        ' The number is the tab count before adding, so with two existing tabs the header becomes
        ' "送付先2".
        tabItem.Header = "送付先" + tabSoufu.Items.Count.ToString
        tabSoufu.Items.Add(tabItem)
        AddSoufuInfo()
    End Sub
#End Region

#Region "  ファイル  "
#End Region

End Class
