' Refreshes the order detail window's ship, bill and payment fields from the database, sends each
' jump-menu button to its dialog, and sets window size at startup. UpdateDeliveryNo reads the
' order header with one row per send-to address, then the line items. It copies them into
' _soufuInfo and detailData, then redraws the selected send-to tab. Both reload methods save
' isDirtyData first and set it back at the end, so values filled in by a reload do not count as
' user edits.
Imports System.Windows.Interop
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Controls
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports ExcelCreatorShared4
Imports Newtonsoft.Json

Partial Public Class OrderDetail
    Inherits System.Windows.Window

#Region " 送付先/入金情報の再読込 "

    ' 出荷日・請求日・送付先の配送情報と、明細の出荷区分を再読込する
    Public Sub UpdateDeliveryNo()
        ' An ID that reads as zero skips the reload before any query runs.
        If StringLib.EmptyToZeroI(txtID.Text) = 0 Then
            Return
        End If

        ' Saved here and restored at the end of the method, so the control changes below leave the
        ' dirty flag as it was.
        Dim isDirty As Boolean = isDirtyData
        ' Called before the loop below, which writes into _soufuInfo by position.
        SetSoufuInfo()

        Dim sql As String = <SQL>
SELECT
	[CHUMON].[出荷日]
	,[CHUMON].[請求日]
	,[SOUF_NO]
	,[SOUF_DELIDATE]
	,[SOUF_DELITIME]
	,[SOUF_TRANSFER]
	,[SOUF_TRANSFERNO]
	,[SOUF_TRANSFERKBN]
FROM [CHUMON]
	LEFT OUTER JOIN [CHUMON_Z]
		ON [CHUMON_Z].[ID] = [CHUMON].[ID]
WHERE [CHUMON].[ID] = <%= StringLib.EmptyToZeroI(txtID.Text) %>
ORDER BY
	[SOUF_NO]
								</SQL>.Value.Replace(vbTab, " ")

        Using dt As DataTable = _db.Read(sql)
            ' With no matching order, the method returns before the restore at the end, leaving
            ' isDirtyData as it stands.
            If dt.Rows.Count = 0 Then
                Return
            End If

            Dim row As DataRow = dt.Rows(0)
            Dim workDate As DateTime
            ' 出荷日
            If DateTime.TryParse(row("出荷日").ToString(), workDate) Then
                txtSyu_date.SelectedDate = workDate.Date
            Else
                txtSyu_date.Text = String.Empty
            End If
            ' 請求日
            If DateTime.TryParse(row("請求日").ToString(), workDate) Then
                txtSei_date.SelectedDate = workDate.Date
            Else
                txtSei_date.Text = String.Empty
            End If

            ' 送付先ごとの配送情報
            Dim soufuNo As Integer = 0
            Dim soufu As SoufuInfo = Nothing
            ' Rows come sorted by SOUF_NO, and the nth row fills _soufuInfo(n) starting at 1, so
            ' the position counts, not the SOUF_NO value: rows with SOUF_NO 1 and 3 fill entries 1
            ' and 2.
            For Each row In dt.Rows
                soufuNo += 1
                soufu = _soufuInfo(soufuNo)
                soufu.DeliveryDate = StringLib.NullToEmpty(row("SOUF_DELIDATE").ToString())
                soufu.DeliveryTime = StringLib.NullToEmpty(row("SOUF_DELITIME").ToString())
                soufu.Transfer = StringLib.NullToEmpty(row("SOUF_TRANSFER").ToString())
                soufu.TransferKbn = StringLib.NullToEmpty(row("SOUF_TRANSFERKBN").ToString())
                soufu.OkuriNo = StringLib.NullToEmpty(row("SOUF_TRANSFERNO").ToString())
            Next
        End Using

        ' 明細の出荷区分
        sql = <SQL>
SELECT
	[ITEM_NO]
	,[ITEM_SYUKKA]
FROM [CHUMON_D]
WHERE [ID] = <%= StringLib.EmptyToZeroI(txtID.Text) %>
ORDER BY
	[ITEM_NO]
				  </SQL>.Value.Trim().Replace(vbTab, " ")

        Using dtItem As DataTable = _db.Read(sql)
            For Each itemRow As DataRow In dtItem.Rows
                Try
                    ' ITEM_NO counts from 1, so ITEM_NO 3 updates detailData row 2. An item with
                    ' no matching grid row throws, the error is ignored, and the loop moves on.
                    detailData.Rows(StringLib.EmptyToZeroI(itemRow("ITEM_NO").ToString()) - 1)("出荷区分") = StringLib.EmptyToZeroI(itemRow("ITEM_SYUKKA").ToString())
                Catch ex As Exception
                End Try
            Next
        End Using

        ' Tab 0 shows the grid read-only, and every other tab makes it editable.
        prevSoufuTabIndex = tabSoufu.SelectedIndex
        DisplaySoufuDetail(tabSoufu.SelectedIndex)
        If tabSoufu.SelectedIndex = 0 Then
            grdDetail.IsReadOnly = True
        Else
            grdDetail.IsReadOnly = False
        End If

        isDirtyData = isDirty
    End Sub

    ' 入金日・入金額を再読込する
    Public Sub UpdateNyuYmd()
        ' Same guard as in UpdateDeliveryNo: an ID that reads as zero means there is no order to
        ' read.
        If StringLib.EmptyToZeroI(txtID.Text) = 0 Then
            Return
        End If

        Dim isDirty As Boolean = isDirtyData

        Dim sql As String = <SQL>
SELECT
	[入金日]
	,[入金額]
FROM [CHUMON]
WHERE [CHUMON].[ID] = <%= StringLib.EmptyToZeroI(txtID.Text) %></SQL>.Value.Replace(vbTab, " ")

        Using dt As DataTable = _db.Read(sql)
            If dt.Rows.Count = 0 Then
                Return
            End If

            Dim row As DataRow = dt.Rows(0)
            Dim workDate As DateTime
            ' 入金日
            If DateTime.TryParse(row("入金日").ToString(), workDate) Then
                txtNyu_date.SelectedDate = workDate.Date
            Else
                txtNyu_date.Text = String.Empty
            End If
            ' 入金額
            txtNyu_gaku.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(row("入金額").ToString()))
        End Using

        isDirtyData = isDirty
    End Sub
#End Region

#Region " 各種印刷/帳票出力/送信 "

    ' 各種印刷/帳票出力/送信クリック
    Private Sub JumpItemClick(ByVal sender As Object, ByVal e As RoutedEventArgs)

        ' Closes the drop-down before any dialog opens.
        cboJump.IsDropDownOpen = False

        Dim btn As Button = CType(sender, Button)
        ' A button without a Tag does nothing.
        If btn.Tag Is Nothing Then
            Return
        End If
        Dim tag As String = btn.Tag.ToString()

        ' 一覧表示クリック
        If String.Compare(tag, "OrderList", True) = 0 Then
            ' This only brings an existing list window forward, restoring it if it is minimized;
            ' with no list window nothing happens.
            If _listWindow Is Nothing = False Then
                If _listWindow.WindowState = WindowState.Minimized Then
                    _listWindow.WindowState = Windows.WindowState.Normal
                End If
                _listWindow.Activate()
            End If
            Return
        End If
        ' 帳票出力
        If String.Compare(tag, "SelectPrint", True) = 0 Then
            Dim win As New SelectReport(_db, _loginInfo)
            win.ReportName = String.Empty
            win.Owner = Me
            win.ShowDialog()
            Return
        End If
        ' メール受信
        If String.Compare(tag, "RecvMail", True) = 0 Then
            Dim win As New MailRecv(_db)
            win.Owner = Me
            win.ShowDialog()
            Return
        End If
        ' メール送信
        If String.Compare(tag, "SendMail", True) = 0 Then
            Dim win As New MailSendSelectTemplate(_db)
            win.Owner = Me
            win.ShowDialog()
            ' An empty template ID means no template was picked, so no send window opens.
            If String.IsNullOrEmpty(win.TemplateId) Then
                Return
            End If
            DisplaySendMail(win.TemplateId)
            Return
        End If
        ' 出荷伝票番号一括入力
        If String.Compare(TAG, "ImportInvoiceNo", True) = 0 Then
            Dim win As New ShipmentImportInvoiceNumber(_db)
            win.Owner = Me
            win.ShowDialog()
            Return
        End If
    End Sub

    Private Sub DisplaySendMail(ByVal templateId As String)
        Dim win As New MailSend(_db)
        win.TempalteId = templateId
        win.Owner = Me
        win.ShowDialog()
    End Sub
#End Region

    ' 出荷日 [出荷日自動入力モードがONの場合は、現在日付をセット]
    Private Sub SetSyuYmd()
        ' Fills in today's date only when the ship date is empty, so a date already entered is
        ' kept.
        If String.IsNullOrEmpty(Me.txtSyu_date.Text) = True Then
            Me.txtSyu_date.SelectedDate = DateTime.Now
        End If
    End Sub

    '端末によってウィンドウサイズが正しく設定されない不具合（Thinkpad T438s）に対応
    Private Sub OrderDetail_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        'ウィンドウの大きさ変更
        CommonClass.WindowScale(Me)
        ' A zero length means no placement is stored, so the window keeps the size WindowScale
        ' gave it.
        If Me.detailWindowPlacement.length <> 0 Then
            ' The handle exists from SourceInitialized onward, which is why the placement is set
            ' in this event.
            Dim wih As New WindowInteropHelper(Me)
            Dim windowHandle As IntPtr = wih.Handle

            NativeMethods.SetWindowPlacement(windowHandle, Me.detailWindowPlacement)
        End If
    End Sub

End Class
