' Writes one tab-separated Shift-JIS line per order to a shipment file whose path comes from the
' "AmazonSyukkaPath" setting, replacing any existing file. SetterReport must be called before
' Output; until then Output returns without writing anything. For each OutputData, Output reads
' the order joined to its first delivery record, checks the required fields and throws
' ApplicationException on the first missing one. It then maps the delivery company to a carrier
' code and marks cash-on-delivery orders. Orders that return no row are skipped.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database

Friend Class OutputAmazon
    Private _db As Database = Nothing
    Private sjis As New ShiftJis

    ''' <summary>
    ''' Used only as a gate: while this is Nothing, Output exits without creating the file.
    ''' </summary>
    Private dbRep As Report = Nothing
    ''' <summary>
    ''' The report is reloaded before it is stored.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Report)
        rep.Reload()
        dbRep = rep
    End Sub

    Public Sub New(ByRef db As Database)
        _db = db

    End Sub

    Public Sub Output(ByVal outputList As List(Of OutputData))
        If (dbRep Is Nothing) Then Exit Sub
        ' A missing or empty setting stops the export before any file is opened.
        Dim path As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "AmazonSyukkaPath")

        If (String.IsNullOrEmpty(path)) Then
            Throw New ApplicationException("出荷データ出力先が設定されていません。")
        End If

        ' Passing False overwrites the file, so each call produces only the lines for this list.
        Using sw As New System.IO.StreamWriter(path, False, sjis.Encoding)
            Dim sb As New System.Text.StringBuilder
            Dim sql As New Text.StringBuilder
            Dim ordRow As DataRow = Nothing
            Dim DaibikiFlg As Boolean = False
            For Each item In outputList

                sql.Length = 0
                sql.Append("SELECT")
                sql.Append(" [CHUMON].*")
                sql.Append(",[CHUMON_Z].[SOUF_COMPANY]")
                sql.Append(",[CHUMON_Z].[SOUF_DIVISION]")
                sql.Append(",[CHUMON_Z].[SOUF_SIMEI]")
                sql.Append(",[CHUMON_Z].[SOUF_YUBIN]")
                sql.Append(",[CHUMON_Z].[SOUF_JUSYO]")
                sql.Append(",[CHUMON_Z].[SOUF_TEL]")
                sql.Append(",[CHUMON_Z].[SOUF_DELIDATE]")
                sql.Append(",[CHUMON_Z].[SOUF_DELITIME]")
                sql.Append(",[CHUMON_Z].[SOUF_TRANSFER]")
                sql.Append(",[CHUMON_Z].[SOUF_TRANSFERKBN]")
                sql.Append(",[CHUMON_Z].[SOUF_TRANSFERNO]")
                sql.Append(" FROM [CHUMON]")
                sql.Append(" INNER JOIN [CHUMON_Z]")
                sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                ' Because of the INNER JOIN, an order with no delivery record numbered 1 returns
                ' no rows and is skipped below.
                sql.Append(" AND [CHUMON_Z].[SOUF_NO] = 1")
                sql.AppendFormat(" WHERE [CHUMON].[ID] = {0}", item.ID)

                Using db As DataTable = Me._db.Read(sql.ToString)
                    If (db.Rows.Count = 0) Then Continue For
                    ordRow = db.Rows(0)

                    ' The flag is declared outside the loop, so it is reset for each order.
                    DaibikiFlg = False
                    ' The payment method 代引き or 代金引換 marks the order as cash on delivery.
                    If (StringLib.CompareText(ordRow.Item("支払方法").ToString, "代引き") = 0) Then

                        DaibikiFlg = True

                    ElseIf (StringLib.CompareText(ordRow.Item("支払方法").ToString, "代金引換") = 0) Then

                        DaibikiFlg = True

                    End If
                    sb.Length = 0
                    If (String.IsNullOrWhiteSpace(ordRow.Item("電子決済受付No").ToString)) Then
                        Throw New ApplicationException("ID:" & item.ID.ToString & "の注文番号を入力して下さい。")
                    End If

                    ' Only {0} is used, so the two empty columns after the order number come from
                    ' the next two appends.
                    sb.AppendFormat("{0}", ordRow.Item("電子決済受付No").ToString, vbTab)
                    sb.Append(vbTab)
                    sb.Append(vbTab)

                    If (String.IsNullOrWhiteSpace(item.SYUYOTEIDATE)) Then
                        Throw New ApplicationException("ID:" & item.ID.ToString & "の出荷日を入力して下さい。")
                    End If
                    ' The date's slashes become hyphens and a fixed midnight +09:00 time is added,
                    ' for example "yyyy/MM/dd" becomes "yyyy-MM-ddT00:00:00+09:00".
                    sb.AppendFormat("{0}{1}T00:00:00+09:00", vbTab, item.SYUYOTEIDATE.Replace("/"c, "-"c))

                    If (String.IsNullOrWhiteSpace(ordRow.Item("SOUF_TRANSFER").ToString)) Then
                        Throw New ApplicationException("ID:" & item.ID.ToString & "の宅配業者を入力して下さい。")
                    End If

                    ' Carrier code column: FedEx, DFL, NipponExpress (the exact name or any text
                    ' containing 日通 or 日本通運), otherwise Other.
                    If (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "FedEx") = 0) Then
                        sb.AppendFormat("{0}FedEx", vbTab)
                    ElseIf (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "DFL") = 0) Then
                        sb.AppendFormat("{0}DFL", vbTab)
                    ElseIf (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "NipponExpress") = 0) _
                        OrElse (StringLib.IndexOfText(ordRow.Item("SOUF_TRANSFER").ToString, "日通") > -1) _
                        OrElse (StringLib.IndexOfText(ordRow.Item("SOUF_TRANSFER").ToString, "日本通運") > -1) Then

                        sb.AppendFormat("{0}NipponExpress", vbTab)
                    Else
                        sb.AppendFormat("{0}Other", vbTab)
                    End If

                    ' Carrier name column: blank for FedEx and NipponExpress, DFL for DFL, and the
                    ' stored company text when the code was Other.
                    If (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "FedEx") = 0) Then
                        sb.AppendFormat("{0}", vbTab)
                    ElseIf (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "DFL") = 0) Then
                        sb.AppendFormat("{0}DFL", vbTab)
                    ElseIf (StringLib.CompareText(ordRow.Item("SOUF_TRANSFER").ToString, "NipponExpress") = 0) _
                        OrElse (StringLib.IndexOfText(ordRow.Item("SOUF_TRANSFER").ToString, "日通") > -1) _
                        OrElse (StringLib.IndexOfText(ordRow.Item("SOUF_TRANSFER").ToString, "日本通運") > -1) Then

                        sb.AppendFormat("{0}", vbTab)
                    Else
                        sb.AppendFormat("{0}{1}", vbTab, ordRow.Item("SOUF_TRANSFER").ToString)
                    End If

                    If (String.IsNullOrWhiteSpace(ordRow.Item("SOUF_TRANSFERNO").ToString)) Then
                        Throw New ApplicationException("ID:" & item.ID.ToString & "の送り状番号を入力して下さい。")
                    End If

                    ' Hyphens are removed from the tracking number, so "1234-5678-9012" is written
                    ' as "123456789012".
                    sb.AppendFormat("{0}{1}", vbTab, ordRow.Item("SOUF_TRANSFERNO").ToString.Replace("-", String.Empty))
                    sb.Append(vbTab)

                    ' Cash-on-delivery orders end with an empty column and then DirectPayment.
                    ' Other orders end with two empty columns.
                    If (DaibikiFlg) Then

                        sb.AppendFormat("{0}DirectPayment", vbTab)

                    Else

                        sb.Append(vbTab)

                    End If

                    sw.WriteLine(sb.ToString)
                End Using
            Next
            ' Leaving the Using block would also flush and close the writer.
            sw.Flush()
            sw.Close()
        End Using
    End Sub
End Class
