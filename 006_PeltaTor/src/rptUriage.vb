' Builds a sales summary report by day, week or month from order data. The DataInitialize handler
' first calls MakeWorkData, which rebuilds this computer's rows in the WK_URIAGE work table. It
' writes one row per period, sets each period's end date, then fills order count, quantity,
' amount, unit price and repeat rate from CHUMON and CHUMON_D. The handler then reads those rows
' back as the data source. SetterReport and SetterPrintOption must be called before the report
' runs, because both event handlers and MakeWorkData read dbRep and printOption. The footer
' combines its summed fields with the repeat total that MakeWorkData leaves in mdecSumRepeatCnt.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports
Imports System.Text

Public Class rptUriage
  Private _db As Database = Nothing
  ''' <summary>
  ''' Total number of repeat orders across all periods; reset and accumulated in MakeWorkData and
  ''' read only by the report footer.
  ''' </summary>
  Private mdecSumRepeatCnt As Decimal = 0
  Private dbRep As Tortevex.Tsuhan.Data.Report = Nothing
  Private printOption As SelectReport.PrintOption = Nothing
  ''' <summary>
  ''' The report number stored here (44 daily, 45 weekly, 46 monthly) selects the period size in
  ''' MakeWorkData, the titles and the detail label format.
  ''' </summary>
  Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
    dbRep = rep
  End Sub
  Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
    printOption = opt
  End Sub
  Public Sub New(ByRef db As Database)
    InitializeComponent()
    _db = db
    Document.Name = "売上集計表"
  End Sub
  ''' <summary>
  ''' MakeWorkData runs before the SELECT, so the data source always reflects the current print
  ''' options.
  ''' </summary>
  Private Sub rptUriage_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
    Dim NS As XNamespace = ""
    Dim sqlName As XName = NS.GetName("SQL")
    Me.MakeWorkData()
    ' The query text is assembled as XElement content; Value joins the added strings, and Trim
    ' strips the leading line feed and the trailing tabs.
    Dim xmlSQL As XElement = New XElement(sqlName)
    xmlSQL.Add(vbLf &
               "SELECT" & vbLf &
               vbTab & "*" & vbLf &
               "FROM [WK_URIAGE]" & vbLf &
               "WHERE [CLIENT_NAME] = '")
    xmlSQL.Add(_db.Escape(Common.GetComputerName()))
    xmlSQL.Add("'" & vbLf &
               "ORDER BY" & vbLf &
               vbTab & "[TARGET_DATE]" & vbLf &
               vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
    Dim sql As String = xmlSQL.Value.Trim
    Me.DataSource = _db.Read(sql)
    Dim fmt As New ReportFormat
    ' Applies the layout file that matches the report number.
    fmt.FormConfig(Me, fmt.FormFileName(dbRep.Report_no))

    Dim sbFromTo As New StringBuilder
    ' A missing bound prints as an empty string, so only one side of the range appears around the
    ' tilde.
    sbFromTo.AppendFormat("{0}", If(printOption._uriageList.FromDate.HasValue, printOption._uriageList.FromDate.Value.ToString("yyyy/MM/dd"), String.Empty))
    sbFromTo.Append(" ～ ")
    sbFromTo.AppendFormat("{0}", If(printOption._uriageList.ToDate.HasValue, printOption._uriageList.ToDate.Value.ToString("yyyy/MM/dd"), String.Empty))
    Me.lblFromTo.Text = sbFromTo.ToString
    ' Report numbers other than 44 to 46 keep the titles from the designer.
    Select Case dbRep.Report_no
      Case 44
        Me.lblTitle.Text = "日別売上集計表"
      Case 45
        Me.lblTitle.Text = "週別売上集計表"
      Case 46
        Me.lblTitle.Text = "月別売上集計表"
        Me.lblTargetTitle.Text = "月"
    End Select
  End Sub


  ''' <summary>
  ''' Formats each period's start date to match the period size; weekly rows are labeled as the week
  ''' of their Sunday start date.
  ''' </summary>
  Private Sub Detail_Format1(sender As Object, e As EventArgs) Handles Detail.Format
    Select Case dbRep.Report_no
      Case 44
        Me.lblTarget.Text = CDate(Me.Fields("TARGET_DATE").Value).ToString("yyyy/MM/dd")
      Case 45
        Me.lblTarget.Text = CDate(Me.Fields("TARGET_DATE").Value).ToString("yyyy/MM/dd") & "の週"
      Case 46
        Me.lblTarget.Text = CDate(Me.Fields("TARGET_DATE").Value).ToString("yyyy/MM")
    End Select
    ' REPEAT_RATE is already truncated to one decimal in MakeWorkData; e.g. a stored 37.5 shows as
    ' "37.5%".
    Me.fldRepeatRate.Text = String.Format("{0:0.0}%", FieldValueD(Me.Fields("REPEAT_RATE").Value))
  End Sub

  ''' <summary>
  ''' Each step filters on the computer name, so a client only deletes, fills and updates its own
  ''' rows in the shared work table.
  ''' </summary>
  Private Sub MakeWorkData()
    Dim sql As New StringBuilder
    '
    '作業用データの削除
    sql.Length = 0
    sql.Append("DELETE FROM [WK_URIAGE]")
    sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
    _db.Execute(sql.ToString)
    '
    '作業用データを作成する
    Dim fromDate As Date = Me.printOption._uriageList.FromDate.Value
    Dim toDate As Date = Me.printOption._uriageList.ToDate.Value
    Select Case dbRep.Report_no
      ' One row per calendar day, from FromDate to ToDate inclusive, with every total set to 0.
      Case 44 '日別
        Dim dt As Date = fromDate
        Do While toDate >= dt
          sql.Length = 0
          sql.Append("INSERT INTO [WK_URIAGE](")
          sql.Append(" CLIENT_NAME")
          sql.Append(",TARGET_DATE")
          sql.Append(",ORDERQTY")
          sql.Append(",TANKA")
          sql.Append(",QTY")
          sql.Append(",KINGAKU")
          sql.Append(",REPEAT_RATE")
          sql.Append(")VALUES(")
          sql.AppendFormat("'{0}'", _db.Escape(Common.GetComputerName()))
          sql.AppendFormat(",'{0}'", dt.ToString("yyyy/MM/dd"))
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(")")
          _db.Execute(sql.ToString)
          dt = dt.AddDays(1)
        Loop
      Case 45 '週別
        ' Weekday with Sunday first returns 1 to 7, so subtracting 1 gives the days since Sunday;
        ' for a Wednesday that is 3, and dt moves back three days to the Sunday. The first weekly
        ' row can therefore start before FromDate.
        Dim intWeek As Integer = Weekday(fromDate, FirstDayOfWeek.Sunday) - 1
        Dim dt As Date = DateAdd("d", intWeek * -1, fromDate)
        Do While toDate >= dt
          sql.Length = 0
          sql.Append("INSERT INTO [WK_URIAGE](")
          sql.Append(" CLIENT_NAME")
          sql.Append(",TARGET_DATE")
          sql.Append(",ORDERQTY")
          sql.Append(",TANKA")
          sql.Append(",QTY")
          sql.Append(",KINGAKU")
          sql.Append(",REPEAT_RATE")
          sql.Append(")VALUES(")
          sql.AppendFormat("'{0}'", _db.Escape(Common.GetComputerName()))
          sql.AppendFormat(",'{0}'", dt.ToString("yyyy/MM/dd"))
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(")")
          _db.Execute(sql.ToString)
          dt = DateAdd("ww", 1, dt)
        Loop
      Case 46 '月別
        ' Monthly rows start on the first of FromDate's month and step one month until they pass
        ' ToDate.
        Dim dt As Date = DateSerial(Year(fromDate), Month(fromDate), 1)
        Do While toDate >= dt
          sql.Length = 0
          sql.Append("INSERT INTO [WK_URIAGE](")
          sql.Append(" CLIENT_NAME")
          sql.Append(",TARGET_DATE")
          sql.Append(",ORDERQTY")
          sql.Append(",TANKA")
          sql.Append(",QTY")
          sql.Append(",KINGAKU")
          sql.Append(",REPEAT_RATE")
          sql.Append(")VALUES(")
          sql.AppendFormat("'{0}'", _db.Escape(Common.GetComputerName()))
          sql.AppendFormat(",'{0}'", dt.ToString("yyyy/MM/dd"))
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(",0")
          sql.Append(")")
          _db.Execute(sql.ToString)
          dt = DateAdd("m", 1, dt)
        Loop
    End Select
    'TO_DATEの設定
    sql.Length = 0
    ' Rows are walked newest first. The newest row's TO_DATE is ToDate, and each older row ends
    ' the day before the row after it starts. For weekly rows, each period therefore ends on the
    ' Saturday before the next Sunday.
    sql.Append("SELECT")
    sql.Append(" [TARGET_DATE]")
    sql.Append(" FROM [WK_URIAGE]")
    sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
    sql.Append(" ORDER BY")
    sql.Append(" [TARGET_DATE] DESC")
    Using dt As DataTable = _db.Read(sql.ToString)
      Dim strToDate As String = Me.printOption._uriageList.ToDate.Value.ToString("yyyy/MM/dd")
      For Each rowDt As DataRow In dt.Rows
        sql.Length = 0
        sql.Append("UPDATE [WK_URIAGE] SET")
        sql.AppendFormat(" [TO_DATE] = {0}", If(String.IsNullOrEmpty(strToDate), "NULL", "'" & _db.Escape(strToDate) & "'"))
        sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
        sql.AppendFormat(" AND [TARGET_DATE] = '{0}'", CDate(rowDt.Item("TARGET_DATE")).ToString("yyyy/MM/dd"))
        _db.Execute(sql.ToString)
        strToDate = Format(DateAdd("d", -1, CDate(rowDt.Item("TARGET_DATE"))), "yyyy/MM/dd")
      Next
    End Using
    ' This shared filter clips every period to the requested ship-date range. A first week or
    ' month that starts before FromDate only counts orders from FromDate on. It also applies the
    ' optional order ID range, payment method and shop filters.
    Dim sbWhere As New StringBuilder
    sbWhere.AppendFormat(" WHERE [出荷日] >= '{0}'", _db.Escape(Me.printOption._uriageList.FromDate.Value.ToString("yyyy/MM/dd")))
    sbWhere.AppendFormat(" AND [出荷日] <= '{0}'", _db.Escape(Me.printOption._uriageList.ToDate.Value.ToString("yyyy/MM/dd")))
    If Me.printOption._uriageList.FromId.HasValue Then
      sbWhere.AppendFormat(" AND [CHUMON].[ID] >= {0}", Me.printOption._uriageList.FromId.Value)
    End If
    If Me.printOption._uriageList.ToId.HasValue Then
      sbWhere.AppendFormat(" AND [CHUMON].[ID] <= {0}", Me.printOption._uriageList.ToId.Value)
    End If
    If Not String.IsNullOrEmpty(Me.printOption._uriageList.Payment) Then
      ' When IsNoDaibiki is set, the payment value excludes matching orders instead of selecting
      ' them.
      If Me.printOption._uriageList.IsNoDaibiki Then
        sbWhere.AppendFormat(" AND [支払方法] <> '{0}'", _db.Escape(Me.printOption._uriageList.Payment))
      Else
        sbWhere.AppendFormat(" AND [支払方法] = '{0}'", _db.Escape(Me.printOption._uriageList.Payment))
      End If
    End If
    If Not String.IsNullOrEmpty(Me.printOption._uriageList.ShopId) Then
      sbWhere.AppendFormat(" AND [ショップID] = '{0}'", _db.Escape(Me.printOption._uriageList.ShopId))
    End If
    Dim decCount As Decimal
    Dim decQty As Decimal
    Dim decKingaku As Decimal
    'データの設定(orderqty,kingaku)
    sql.Length = 0
    sql.Append("SELECT")
    sql.Append(" [TARGET_DATE]")
    sql.Append(",[TO_DATE]")
    sql.Append(" FROM [WK_URIAGE]")
    sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
    sql.Append(" ORDER BY")
    sql.Append(" [TARGET_DATE]")
    Using dtMst As DataTable = _db.Read(sql.ToString)
      decCount = 0
      decQty = 0
      decKingaku = 0
      Dim rowMst As DataRow = Nothing
      For Each rowDt As DataRow In dtMst.Rows
        sql.Length = 0
        sql.Append("SELECT")
        sql.Append(" COUNT(*) AS CNT")
        sql.Append(",SUM(QTY) AS QTYSUM")
        sql.Append(",SUM([請求額]) AS KINGAKU")
        sql.Append(" FROM [CHUMON]")
        ' Item quantities are summed per order ID before the join, so each CHUMON row joins once
        ' and SUM([請求額]) counts each order's amount once.
        sql.Append(" LEFT OUTER JOIN (")
        sql.Append("SELECT")
        sql.Append(" [CHUMON_D].[ID]")
        sql.Append(",SUM(ITEM_QTY) AS QTY")
        sql.Append(" FROM [CHUMON_D]")
        sql.Append(" GROUP BY")
        sql.Append(" [CHUMON_D].[ID]")
        sql.Append(") CHUMOND")
        sql.Append(" ON [CHUMOND].[ID] = [CHUMON].[ID]")
        sql.Append(sbWhere.ToString)
        sql.AppendFormat(" AND [出荷日] >= '{0}'", CDate(rowDt.Item("TARGET_DATE")).ToString("yyyy/MM/dd"))
        ' A row without TO_DATE is bounded above only by the shared ToDate filter.
        If Not rowDt.IsNull("TO_DATE") Then
          sql.AppendFormat(" AND [出荷日] <= '{0}'", CDate(rowDt.Item("TO_DATE")).ToString("yyyy/MM/dd"))
        End If
        Using dt As DataTable = _db.Read(sql.ToString)
          ' The aggregate query returns a single row; its CNT, QTYSUM and KINGAKU values all pass
          ' through EmptyToZeroD before the update.
          If 0 < dt.Rows.Count Then
            rowMst = dt.Rows.Item(0)
            decCount = StringLib.EmptyToZeroD(rowMst.Item("CNT").ToString)
            decQty = StringLib.EmptyToZeroD(rowMst.Item("QTYSUM").ToString)
            decKingaku = StringLib.EmptyToZeroD(rowMst.Item("KINGAKU").ToString)
            'orderqty更新
            sql.Length = 0
            sql.Append("UPDATE [WK_URIAGE] SET")
            sql.AppendFormat(" [ORDERQTY] = {0}", decCount)
            sql.AppendFormat(",[QTY] = {0}", decQty)
            sql.AppendFormat(",[KINGAKU] = {0}", decKingaku)
            ' TANKA is the average amount per order and is written only when orders exist, so
            ' empty periods keep the inserted 0; e.g. 25,000 over 10 orders gives 2,500 before
            ' NumberLib.RoundOff.
            If decCount <> 0 Then
              sql.AppendFormat(",[TANKA] = {0}", NumberLib.RoundOff(decKingaku / decCount))
            End If
            sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
            sql.AppendFormat(" AND [TARGET_DATE] = '{0}'", CDate(rowDt.Item("TARGET_DATE")).ToString("yyyy/MM/dd"))
            _db.Execute(sql.ToString)
          End If
        End Using
      Next
    End Using
    '
    'データの設定(リピート数)
    sql.Length = 0
    sql.Append("SELECT")
    sql.Append(" *")
    sql.Append(" FROM [WK_URIAGE]")
    sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
    sql.Append(" ORDER BY")
    sql.Append(" [TARGET_DATE]")
    Using dtMst As DataTable = _db.Read(sql.ToString)
      Me.mdecSumRepeatCnt = 0
      Dim decRepeatCnt As Decimal = 0
      For Each rowMst As DataRow In dtMst.Rows
        ' Periods with no orders are skipped, which also keeps the rate division below from
        ' dividing by zero.
        If StringLib.EmptyToZeroD(rowMst.Item("ORDERQTY").ToString) = 0 Then
          Continue For
        End If
        sql.Length = 0
        sql.Append("SELECT")
        sql.Append(" [顧客NO]")
        sql.Append(",[出荷日]")
        sql.Append(",[ID]")
        sql.Append(" FROM [CHUMON]")
        sql.Append(sbWhere.ToString)
        sql.AppendFormat(" AND [出荷日] >= '{0}'", CDate(rowMst.Item("TARGET_DATE")).ToString("yyyy/MM/dd"))
        If Not rowMst.IsNull("TO_DATE") Then
          sql.AppendFormat(" AND [出荷日] <= '{0}'", CDate(rowMst.Item("TO_DATE")).ToString("yyyy/MM/dd"))
        End If
        ' Orders with customer number 0 never count as repeats, but they are still included in
        ' ORDERQTY, the rate's denominator.
        sql.Append(" AND [顧客NO] <> 0")
        Using dt As DataTable = _db.Read(sql.ToString)
          decRepeatCnt = 0
          For Each rowDt As DataRow In dt.Rows
            ' An order is a repeat when the same customer has an earlier order, either with an
            ' earlier ship date or the same date and a lower ID. This lookup does not apply the
            ' shared filter, so an earlier order from any shop or payment method counts.
            sql.Length = 0
            sql.Append("SELECT")
            sql.Append(" COUNT(*) AS CNT")
            sql.Append(" FROM [CHUMON]")
            sql.AppendFormat(" WHERE [顧客NO] = {0}", StringLib.EmptyToZeroL(rowDt.Item("顧客NO").ToString))
            sql.Append(" AND (")
            sql.AppendFormat("([出荷日] < '{0}')", _db.Escape(StringLib.NullToEmpty(rowDt.Item("出荷日").ToString)))
            sql.Append(" OR ")
            sql.Append("(")
            sql.AppendFormat("[出荷日] = '{0}'", _db.Escape(StringLib.NullToEmpty(rowDt.Item("出荷日").ToString)))
            sql.AppendFormat(" AND [ID] < {0}", StringLib.EmptyToZeroL(rowDt.Item("ID").ToString))
            sql.Append(")")
            sql.Append(")")
            Using dtRepeat As DataTable = _db.Read(sql.ToString)
              If 0 < dtRepeat.Rows.Count Then
                If 0 < StringLib.EmptyToZeroD(dtRepeat.Rows.Item(0).Item("CNT").ToString) Then
                  decRepeatCnt = decRepeatCnt + 1
                End If
              End If
            End Using
          Next
        End Using
        If decRepeatCnt <> 0 Then
          'repeaqty更新
          sql.Length = 0
          sql.Append("UPDATE [WK_URIAGE] SET")
          ' The rate is truncated, not rounded, to one decimal: 1 repeat of 3 orders gives 33.33,
          ' then 333.3, Int 333, so 33.3.
          sql.AppendFormat(" [REPEAT_RATE] = {0}", Int(decRepeatCnt * 100 / StringLib.EmptyToZeroD(rowMst.Item("ORDERQTY").ToString) * 10) / 10)
          sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
          sql.AppendFormat(" AND [TARGET_DATE] = '{0}'", CDate(rowMst.Item("TARGET_DATE")).ToString("yyyy/MM/dd"))
          _db.Execute(sql.ToString)
        End If
        ' Periods with zero repeats still add 0 here, so the total equals the sum of every
        ' period's repeat count.
        mdecSumRepeatCnt = mdecSumRepeatCnt + decRepeatCnt
      Next
    End Using
  End Sub

  Private Sub ReportFooter1_Format(sender As Object, e As EventArgs) Handles ReportFooter1.Format
    If StringLib.EmptyToZeroD(fldSumNinzu.Text) <> 0 Then
      ' Commas are removed before Val because Val stops at the first comma; Int truncates the
      ' average, e.g. 12,345 over 10 gives 1,234.
      Me.fldSumTanka.Text = Format(Int(Val(Replace(Me.fldSumKingaku.Text, ",", "")) / Val(Replace(Me.fldSumNinzu.Text, ",", ""))), "#,##0")
      ' The overall rate uses the total repeat count from MakeWorkData over the summed count in
      ' fldSumNinzu, truncated to one decimal like the per-period rate.
      Me.fldSumRepeatRate.Text = Format(Int(CDbl(Me.mdecSumRepeatCnt * 100) / Val(Replace(Me.fldSumNinzu.Text, ",", "")) * 10) / 10, "0.0") & "%"
    Else
      ' With a zero or empty count, fixed zero texts are shown so neither division runs.
      Me.fldSumTanka.Text = "0"
      Me.fldSumRepeatRate.Text = "0.0%"
    End If
  End Sub

  ''' <summary>
  ''' These helpers convert a field value with CStr before passing it to the StringLib helpers.
  ''' </summary>
  Private Function FieldValueI(ByVal obj As Object) As Integer
    Return StringLib.EmptyToZeroI(CStr(obj))
  End Function
  Private Function FieldValueString(ByVal obj As Object) As String
    Return StringLib.NullToEmpty(CStr(obj))
  End Function
  Private Function FieldValueD(ByVal obj As Object) As Decimal
    Return StringLib.EmptyToZeroD(CStr(obj))
  End Function
End Class
