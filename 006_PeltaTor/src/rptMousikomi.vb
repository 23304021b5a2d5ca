' Builds an ActiveReports section report that lists selected customers and their delivery
' destinations. At ReportStart, MakeWorkTable joins the customers in WK_CUSTOMER for this computer
' with their destinations. It writes them into WK_MOUSIKOMI, keyed by the computer name, as rows
' of at most four filled name slots. DeleteGarbageData then removes rows according to the print
' option, and the remaining rows become the data source that Detail_Format renders one row at a
' time. SetterReport and SetterPrintOption must be called before the report runs, because
' ReportStart reads both values.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Class rptMousikomi

    ''' <summary>
    ''' Number of filled name slots at which MakeWorkTable writes a row and begins the next one for
    ''' the same customer.
    ''' </summary>
    Private Const PAGE_MAX_DEST_COUNT As Integer = 4
    ''' <summary>
    ''' Line count, as measured by F_Check_LineCount, from which an address label switches to the
    ''' smaller font.
    ''' </summary>
    Private Const JUSYO_FONT_CHANGE_LINECOUNT As Integer = 3

    ''' <summary>
    ''' Built once in the constructor and shared by all six address labels; Detail_Format swaps
    ''' between them for each record.
    ''' </summary>
    Private jusyoFontNormal As System.Drawing.Font = Nothing
    Private jusyoFontSmall As System.Drawing.Font = Nothing

    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private dbRep As Report = Nothing
    Private printOption As SelectReport.PrintOption = Nothing

    Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
    Dim sjis As ShiftJis = New ShiftJis
    Dim jpCI As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", True)


    ''' <summary>
    ''' Its Report_name becomes the document name in ReportStart, so this must be called first.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub

    ''' <summary>
    ''' DeleteGarbageData dereferences this option during ReportStart, so it must be set before the
    ''' report runs.
    ''' </summary>
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        InitializeComponent()

        _db = db
        ' Both fonts copy lblJusyo's designer family and style and differ only in size, 9.75pt
        ' against 9pt.
        jusyoFontNormal = New System.Drawing.Font(lblJusyo.Font.FontFamily, 9.75!, lblJusyo.Font.Style)
        jusyoFontSmall = New System.Drawing.Font(lblJusyo.Font.FontFamily, 9.0!, lblJusyo.Font.Style)

    End Sub

    ''' <summary>
    ''' The order matters: the work table is rebuilt, then filtered, then read, and all three steps
    ''' act only on rows carrying this computer's CLIENT_NAME.
    ''' </summary>
    Private Sub rptMousikomi_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart

        Document.Name = dbRep.Report_name

        If False = MakeWorkTable() Then
            Exit Sub
        End If

        DeleteGarbageData()

        ' Every row of a customer carries that customer's own postal code, so sorting by YUBIN_NO,
        ' CUSTOMER_NO and NO keeps a customer's rows together in NO order.
        Dim selectSql As String = <SQL>
SELECT
	*
FROM WK_MOUSIKOMI
WHERE [CLIENT_NAME] = '<%= _db.Escape(Common.GetComputerName) %>'
ORDER BY
	[YUBIN_NO]
	,[CUSTOMER_NO]
	,[NO]
							</SQL>.Value.Trim()

        Me.DataSource = _db.Read(selectSql)

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format

        Dim strYubin As String = StringLib.PicupNum(Fields("YUBIN_NO").Value.ToString)
        Dim strJusyo As String = StringLib.NullToEmpty(Fields("JUSYO").Value.ToString)
        If Not String.IsNullOrEmpty(strYubin) AndAlso Not String.IsNullOrEmpty(strJusyo) Then

            Dim objBarcode As CustomerBarcode = New CustomerBarcode()
            Dim strBarCode As String = objBarcode.F_GetBarCodeValue(strYubin, strJusyo)

            If Len(strBarCode) = 0 Then
                Me.BarCode.Visible = False
            Else
                Me.BarCode.Visible = True
                Me.BarCode.Text = strBarCode
            End If
        Else
            Me.BarCode.Visible = False
        End If

        Me.BarCode.Visible = False

        Me.lblJusyo.Text = StringLib.NullToEmpty(Fields("JUSYO").Value.ToString)
        Me.lblDEST_JUSYO1.Text = StringLib.NullToEmpty(Fields("DEST_JUSYO1").Value.ToString)
        lblDEST_JUSYO2.Text = StringLib.NullToEmpty(Fields("DEST_JUSYO2").Value.ToString)
        lblDEST_JUSYO3.Text = StringLib.NullToEmpty(Fields("DEST_JUSYO3").Value.ToString)
        lblDEST_JUSYO4.Text = StringLib.NullToEmpty(Fields("DEST_JUSYO4").Value.ToString)
        lblDEST_JUSYO5.Text = StringLib.NullToEmpty(Fields("DEST_JUSYO5").Value.ToString)

        ' Each label is measured on its own and its font is reassigned for every record, because
        ' the controls are reused across detail bands. For example, "A" CRLF "B" CRLF "C" counts 3
        ' and gets 9pt, while "A" CRLF "B" CRLF counts 2 and keeps 9.75pt.
        If F_Check_LineCount(Me.lblJusyo.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblJusyo.Font = jusyoFontSmall
        Else
            Me.lblJusyo.Font = jusyoFontNormal
        End If

        If F_Check_LineCount(lblDEST_JUSYO1.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblDEST_JUSYO1.Font = jusyoFontSmall
        Else
            Me.lblDEST_JUSYO1.Font = jusyoFontNormal
        End If

        If F_Check_LineCount(lblDEST_JUSYO2.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblDEST_JUSYO2.Font = jusyoFontSmall
        Else
            Me.lblDEST_JUSYO2.Font = jusyoFontNormal
        End If

        If F_Check_LineCount(lblDEST_JUSYO3.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblDEST_JUSYO3.Font = jusyoFontSmall
        Else
            Me.lblDEST_JUSYO3.Font = jusyoFontNormal
        End If

        If F_Check_LineCount(lblDEST_JUSYO4.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblDEST_JUSYO4.Font = jusyoFontSmall
        Else
            Me.lblDEST_JUSYO4.Font = jusyoFontNormal
        End If

        If F_Check_LineCount(lblDEST_JUSYO5.Text) >= JUSYO_FONT_CHANGE_LINECOUNT Then
            Me.lblDEST_JUSYO5.Font = jusyoFontSmall
        Else
            Me.lblDEST_JUSYO5.Font = jusyoFontNormal
        End If

        ' Appends a full-width space and the honorific 様 to the bound name field.
        Me.lblSimei.Text = StringLib.NullToEmpty(fldSIMEI.Text) & "　様"

    End Sub


    ''' <summary>
    ''' Rebuilds this computer's WK_MOUSIKOMI rows inside a transaction. The query returns one row
    ''' per customer-destination pair, ordered by customer number, so consecutive rows belong to one
    ''' customer. The arrays are used from index 1. On a customer's first row, slot 1 holds the
    ''' customer and destinations start at slot 2; on later rows, destinations start at slot 1. NO
    ''' numbers each customer's rows from 1.
    ''' </summary>
    Private Function MakeWorkTable() As Boolean


        Dim bytDestCount As Byte
        Dim bytPrePage As Byte
        Dim bytNextPage As Byte
        Dim lngNextCustNo As Integer
        Dim strSimei(5) As String
        Dim strYubin(5) As String
        Dim strJusyo(5) As String
        Dim strTel(5) As String
        ' Set to 1 by InsertTable once the arrays are written. The next row of the same customer
        ' clears the arrays before adding to them, and a flush that arrives while it is still 1
        ' skips the normal insert.
        Dim bytDsEraseSts As Byte


        Dim strHeader As String

        Dim Str郵便番号 As String
        Dim Str住所 As String
        Dim StrTEL番号 As String

        Dim dr As DataRow

        Dim str顧客名 As String
        Dim lng顧客NO As Long

        _db.Transaction = True

        ' Removes rows from an earlier run for this computer only; rows of other computers stay
        ' untouched.
        _db.Execute("DELETE FROM WK_MOUSIKOMI WHERE CLIENT_NAME = '" & _db.Escape(Common.GetComputerName) & "'")

        strHeader = "INSERT INTO WK_MOUSIKOMI([CLIENT_NAME],[CUSTOMER_NO],[NO],[SIMEI],[YUBIN_NO],[JUSYO],[TEL],"
        strHeader = strHeader & "[DEST_SIMEI1],[DEST_YUBIN1],[DEST_JUSYO1],[DEST_TEL1],"
        strHeader = strHeader & "[DEST_SIMEI2],[DEST_YUBIN2],[DEST_JUSYO2],[DEST_TEL2],"
        strHeader = strHeader & "[DEST_SIMEI3],[DEST_YUBIN3],[DEST_JUSYO3],[DEST_TEL3],"
        strHeader = strHeader & "[DEST_SIMEI4],[DEST_YUBIN4],[DEST_JUSYO4],[DEST_TEL4],"
        strHeader = strHeader & "[DEST_SIMEI5],[DEST_YUBIN5],[DEST_JUSYO5],[DEST_TEL5]"
        ' The header already ends with the CLIENT_NAME value, so InsertTable appends the remaining
        ' 26 column values.
        strHeader = strHeader & ")VALUES('" & _db.Escape(Common.GetComputerName) & "',"

        ' The LEFT JOINs keep customers that have no DESTINATION rows, and those customers get
        ' empty destination columns. The INNER JOIN limits the result to customers listed in
        ' WK_CUSTOMER for this computer, and 顧客名 comes from WK_CUSTOMER.SIMEI rather than
        ' CUSTOMER.
        Dim sqlSelectDest As String =
            "SELECT [CUSTOMER].[顧客NO],[WK_CUSTOMER].[SIMEI] as [顧客名]," &
            "[CUSTOMER].[郵便番号],[CUSTOMER].[住所],[CUSTOMER].[TEL番号]," &
            "[CUSTOMER_1].[顧客名] AS [送り先名],[CUSTOMER_1].[郵便番号] AS [送り先郵便番号],[CUSTOMER_1].[住所] AS [送り先住所],[CUSTOMER_1].[TEL番号] AS [送り先TEL番号]" &
            " FROM (([CUSTOMER] LEFT JOIN [DESTINATION] ON " &
            "([CUSTOMER].[顧客NO] = [DESTINATION].[顧客NO]))" &
            " LEFT JOIN [CUSTOMER] AS [CUSTOMER_1] ON " &
            "([DESTINATION].[届け先顧客NO] = [CUSTOMER_1].[顧客NO]))" &
            " INNER JOIN [WK_CUSTOMER] ON " &
            "([CUSTOMER].[顧客NO] = [WK_CUSTOMER].[CUSTOMER_NO])" &
            " WHERE WK_CUSTOMER.CLIENT_NAME='" & _db.Escape(Common.GetComputerName()) & "'" &
            " ORDER BY [CUSTOMER].[顧客NO]"

        Using cur As DataTable = _db.Read(sqlSelectDest)

            'アレイのクリア
            EraseArray(strSimei)
            EraseArray(strYubin)
            EraseArray(strJusyo)
            EraseArray(strTel)

            bytDestCount = 0

            ' With no rows, nothing is inserted and the function still returns True, so the report
            ' reads an empty table.
            If 0 < cur.Rows.Count Then
                ' Row 0 only seeds the current customer. The loop below starts again at row 0,
                ' finds the same customer number, and adds that row's destination.
                dr = cur.Rows(0)

                lng顧客NO = StringLib.EmptyToZeroL(dr.Item("顧客NO").ToString)
                str顧客名 = StringLib.NullToEmpty(dr.Item("顧客名").ToString)
                Str郵便番号 = StringLib.NullToEmpty(dr.Item("郵便番号").ToString)
                Str住所 = F_Replace_cont_space(StringLib.NullToEmpty(dr.Item("住所").ToString).Trim)
                StrTEL番号 = StringLib.NullToEmpty(dr.Item("TEL番号").ToString)

                strSimei(1) = str顧客名
                strYubin(1) = Str郵便番号
                strJusyo(1) = Str住所
                strTel(1) = StrTEL番号

                bytDestCount = 1
                lngNextCustNo = 1
                bytPrePage = 1
                bytDsEraseSts = 0

                For Each dr In cur.Rows

                    ' A change of customer number flushes the previous customer. Example: a
                    ' customer with exactly three destinations filled slots 2 to 4 and was written
                    ' as NO 1 by the page-full call. Slot 4 is still set, so this flush with
                    ' bytNextPage 0 skips the normal insert and writes an extra NO 2 row that
                    ' holds only the customer's own fields.
                    If lng顧客NO <> (StringLib.EmptyToZeroL(dr.Item("顧客NO").ToString)) Then

                        bytPrePage = 0
                        If Len(strSimei(1)) <> 0 Then
                            bytNextPage = 0
                            InsertTable(strHeader, bytDsEraseSts, bytNextPage, lng顧客NO, lngNextCustNo, bytDestCount,
                                            str顧客名, Str郵便番号, Str住所, StrTEL番号, strSimei, strYubin,
                                            strJusyo, strTel)
                        End If

                        lng顧客NO = (StringLib.EmptyToZeroL(dr.Item("顧客NO").ToString))
                        str顧客名 = StringLib.NullToEmpty(dr.Item("顧客名").ToString)
                        Str郵便番号 = StringLib.NullToEmpty(dr.Item("郵便番号").ToString)
                        Str住所 = F_Replace_cont_space(StringLib.NullToEmpty(dr.Item("住所").ToString).Trim)

                        StrTEL番号 = StringLib.NullToEmpty(dr.Item("TEL番号").ToString)
                        EraseArray(strSimei)
                        EraseArray(strYubin)
                        EraseArray(strJusyo)
                        EraseArray(strTel)
                        strSimei(1) = str顧客名
                        strYubin(1) = Str郵便番号
                        strJusyo(1) = Str住所
                        strTel(1) = StrTEL番号
                        bytDestCount = 1

                        bytDsEraseSts = 0
                        lngNextCustNo = 1

                    End If

                    ' Clearing happens here rather than inside InsertTable. This keeps slot 4
                    ' intact for the extra-row check when the next row instead starts a new
                    ' customer.
                    If bytDsEraseSts Then

                        EraseArray(strSimei)
                        EraseArray(strYubin)
                        EraseArray(strJusyo)
                        EraseArray(strTel)

                        bytDsEraseSts = 0

                    End If

                    ' ToString turns DBNull destination columns into empty strings, so a customer
                    ' without destinations adds nothing here.
                    If Not String.IsNullOrEmpty(dr.Item("送り先名").ToString) Then

                        bytDestCount += 1
                        strSimei(bytDestCount) = StringLib.NullToEmpty(dr.Item("送り先名").ToString)
                        strYubin(bytDestCount) = StringLib.NullToEmpty(dr.Item("送り先郵便番号").ToString)
                        strJusyo(bytDestCount) = F_Replace_cont_space(StringLib.NullToEmpty(dr.Item("送り先住所").ToString).Trim)
                        strTel(bytDestCount) = StringLib.NullToEmpty(dr.Item("送り先TEL番号").ToString)

                        ' Example: with five destinations, the first three fill slots 2 to 4 and
                        ' NO 1 is written here. The fourth and fifth then go into slots 1 and 2 of
                        ' a new row, which the next flush writes as NO 2.
                        If bytDestCount = PAGE_MAX_DEST_COUNT Then

                            bytNextPage = 1

                            InsertTable(strHeader, bytDsEraseSts, bytNextPage, lng顧客NO, lngNextCustNo, bytDestCount,
                                          str顧客名, Str郵便番号, Str住所, StrTEL番号, strSimei, strYubin,
                                          strJusyo, strTel)

                        End If

                    End If


                Next


                ' Flushes the last customer, using 99 so that InsertTable can still add the extra
                ' customer-only row when the last written row was full.
                If Len(strSimei(1)) <> 0 Then
                    bytNextPage = 99
                    InsertTable(strHeader, bytDsEraseSts, bytNextPage, lng顧客NO, lngNextCustNo, bytDestCount,
                            str顧客名, Str郵便番号, Str住所, StrTEL番号, strSimei, strYubin,
                            strJusyo, strTel)

                End If

                EraseArray(strSimei)
                EraseArray(strYubin)
                EraseArray(strJusyo)
                EraseArray(strTel)

            End If
        End Using
        _db.Transaction = False

        Return True

    End Function

    ''' <summary>
    ''' Writes the arrays as one row numbered intPage, unless bytErase shows they were already
    ''' written. It then advances intPage, zeroes bytDestCount and sets bytErase; these are ByRef,
    ''' so the caller's counters change. bytGotoLbl is 1 for a page-full call and 0 or 99 for a
    ''' flush.
    ''' </summary>
    Private Sub InsertTable(ByRef strHeader As String, ByRef bytErase As Byte, ByRef bytGotoLbl As Byte,
                            ByRef lngCustomerNo As Long, ByRef intPage As Integer, ByRef bytDestCount As Byte,
                            ByRef strCust_mei As String, ByRef strCust_yubin As String, ByRef strCust_jusyo As String, ByRef strCust_tel As String,
                            ByRef strSimei() As String, ByRef strYubin() As String, ByRef strJusyo() As String, ByRef strTel() As String)

        Dim strValue As String = String.Empty

        If bytErase = 0 Then

            ' Format with an empty format string yields the plain number for the numeric
            ' CUSTOMER_NO and NO columns.
            strValue = Format(lngCustomerNo, "") & "," & Format(intPage, "") & ","
            strValue = strValue & "'" & _db.Escape(strCust_mei) & "','" & _db.Escape(strCust_yubin) & "','" & _db.Escape(strCust_jusyo) & "','" & _db.Escape(strCust_tel) & "',"

            strValue = strValue & "'" & _db.Escape(strSimei(1)) & "','" & _db.Escape(strYubin(1)) & "','" & _db.Escape(strJusyo(1)) & "','" & _db.Escape(strTel(1)) & "',"
            strValue = strValue & "'" & _db.Escape(strSimei(2)) & "','" & _db.Escape(strYubin(2)) & "','" & _db.Escape(strJusyo(2)) & "','" & _db.Escape(strTel(2)) & "',"
            strValue = strValue & "'" & _db.Escape(strSimei(3)) & "','" & _db.Escape(strYubin(3)) & "','" & _db.Escape(strJusyo(3)) & "','" & _db.Escape(strTel(3)) & "',"
            strValue = strValue & "'" & _db.Escape(strSimei(4)) & "','" & _db.Escape(strYubin(4)) & "','" & _db.Escape(strJusyo(4)) & "','" & _db.Escape(strTel(4)) & "',"
            strValue = strValue & "'" & _db.Escape(strSimei(5)) & "','" & _db.Escape(strYubin(5)) & "','" & _db.Escape(strJusyo(5)) & "','" & _db.Escape(strTel(5)) & "')"

            _db.Execute(strHeader & strValue)
        End If

        ' On a flush, a set slot 4 means the last written row was full, so one more row follows
        ' with the customer fields and NULL destination columns. The full page-break call
        ' (bytGotoLbl 1) never adds this row.
        If Not Len(strSimei(4)) = 0 And (bytGotoLbl = 0 Or bytGotoLbl = 99) Then
            strValue = Nothing

            intPage = intPage + 1

            strValue = Format(lngCustomerNo, "") & "," & Format(intPage, "") & ","
            strValue = strValue & "'" & _db.Escape(strCust_mei) & "','" & _db.Escape(strCust_yubin) & "','" & _db.Escape(strCust_jusyo) & "','" & _db.Escape(strCust_tel) & "',"


            strValue = strValue & "NULL,NULL,NULL,NULL,"
            strValue = strValue & "NULL,NULL,NULL,NULL,"
            strValue = strValue & "NULL,NULL,NULL,NULL,"
            strValue = strValue & "NULL,NULL,NULL,NULL,"
            strValue = strValue & "NULL,NULL,NULL,NULL)"

            _db.Execute(strHeader & strValue)
        End If

        ' The extra increment gives the next row of the same customer the following NO.
        intPage = intPage + 1
        bytDestCount = 0
        bytErase = 1

    End Sub


    ''' <summary>
    ''' Resets every element, index 0 included, to an empty string, so slots that are not refilled
    ''' are written as empty strings rather than NULL.
    ''' </summary>
    Private Sub EraseArray(ByRef arr() As String)

        Dim intLoop As Integer

        For intLoop = 0 To arr.Length - 1

            arr(intLoop) = String.Empty

        Next

    End Sub

    ''' <summary>
    ''' Splits on CRLF and counts the first segment always, but later segments only when they are
    ''' non-empty, so a trailing CRLF or a blank line adds nothing. For example, "A" CRLF CRLF "B"
    ''' gives 2, and an empty string gives 1.
    ''' </summary>
    Private Function F_Check_LineCount(ByVal strValue As String) As Integer
        Dim See_ary() As String
        Dim i As Integer
        Dim Count As Integer

        '住所が２階行っているか

        See_ary = Split(strValue, vbCrLf)

        'ＣＲＬＦは最後に巻き込まれる可能性があるため
        'ＣｏｕｎｔのＭＡＸは１ではない
        Count = 1

        For i = 1 To UBound(See_ary)
            If Len(See_ary(i)) <> 0 Then
                Count = Count + 1
            End If
        Next

        F_Check_LineCount = Count

    End Function

    ''' <summary>
    ''' Filters this computer's work rows: All keeps them all, NotExistZ deletes rows with a
    ''' non-empty DEST_SIMEI2, and ExistZ deletes rows where it is empty or NULL. Any other value
    ''' deletes every row for this computer. The test runs per row, so rows of one customer can be
    ''' kept or dropped separately, and the extra customer-only rows always have a NULL DEST_SIMEI2.
    ''' </summary>
    Private Sub DeleteGarbageData()

        If printOption.MousikomiPrint = SelectReport.PrintOption.MousikomiPrintKind.All Then Exit Sub

        Dim sqlDelete As String = "DELETE FROM WK_MOUSIKOMI WHERE CLIENT_NAME = '" & _db.Escape(Common.GetComputerName) & "'"

        Select Case printOption.MousikomiPrint
            Case SelectReport.PrintOption.MousikomiPrintKind.NotExistZ
                sqlDelete &= " AND ISNULL(DEST_SIMEI2, '') <> ''"

            Case SelectReport.PrintOption.MousikomiPrintKind.ExistZ
                sqlDelete &= " AND ISNULL(DEST_SIMEI2, '') = ''"

        End Select

        _db.Execute(sqlDelete)

    End Sub

    ''' <summary>
    ''' Collapses each run of spaces to one: a character is dropped only when both it and the next
    ''' character are spaces. Mid past the end returns an empty string, so the last character is
    ''' kept. For example, "A   B" drops the first two spaces and gives "A B".
    ''' </summary>
    Private Function F_Replace_cont_space(ByVal strValue As String) As String

        If Len(strValue) = 0 Then
            F_Replace_cont_space = strValue
        End If

        Dim i As Integer
        Dim StrReplace As String
        Dim Replace_Value As String = Nothing

        For i = 1 To Len(strValue)


            StrReplace = Mid(strValue, i, 1)
            If Not StrComp(StrReplace, Space(1), vbTextCompare) = 0 Or
                 Not StrComp(Mid(strValue, i + 1, 1), Space(1), vbTextCompare) = 0 Then

                Replace_Value = Replace_Value & StrReplace

            End If

        Next


        F_Replace_cont_space = Replace_Value
        Exit Function
    End Function

End Class
