' Builds a per-item sales summary report. Before data binding, order lines joined with their
' orders are filtered by shop and date range, grouped by item ID and written into the WK_ITEMLIST
' work table. That table is then read back in the chosen sort order as the report's data source.
' Each detail row adds its quantity and amount to running totals, which the footer formats as
' total quantity, total amount and average unit price. SetterReport and SetterPrintOption must be
' called before the report runs, because DataInitialize and MakeItemList dereference dbRep and
' printOption.
Imports System.Drawing
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Data

Public Partial Class rptItemList

    ''' <summary>
    ''' Running totals filled by Detail_Format and read by ReportFooter1_Format; DataInitialize
    ''' resets them so a rerun does not add to an earlier run.
    ''' </summary>
    Dim mdecQtyKei As Decimal = 0
    Dim mintTotalKei As Integer = 0

    ''' <summary>
    ''' Suffix added to an item's name when its order lines carry more than one name for the same
    ''' item ID.
    ''' </summary>
    Private Const HOKA_WORDS As String = "　他"

    Dim mDefItemNameFont As Font = Nothing
    Dim mSmallItemNameFont As Font = Nothing

    Dim _db As Database = Nothing
    Dim sjis As New Common.ShiftJis

    Dim dbRep As Report = Nothing

    Dim printOption As SelectReport.PrintOption = Nothing

    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub

    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    Public Sub New(ByRef db As Database)

        ' この呼び出しは、REPORTS デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db

        Me.Document.Name = "商品別売上集計表"

    End Sub

    ''' <summary>
    ''' The work table must be rebuilt before it is read, so MakeItemList runs ahead of the SELECT
    ''' that becomes the data source.
    ''' </summary>
    Private Sub rptItemList_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        Dim sql As String

        mdecQtyKei = 0
        mintTotalKei = 0

        Me.MakeItemList()

        sql = "SELECT * FROM [WK_ITEMLIST] "
        sql &= " ORDER BY "
        ' OrderBy 0 sorts by item ID, 1 by amount and 2 by quantity, both descending; item ID
        ' breaks ties so the order is stable.
        Select Case printOption._itemlist.OrderBy
            Case 0
                sql &= "[ITEM_ID]"
            Case 1
                sql &= "[ITEM_TOTAL] DESC, [ITEM_ID]"
            Case 2
                sql &= "[ITEM_QTY] DESC, [ITEM_ID]"
        End Select

        'データソース設定
        Me.DataSource = _db.Read(sql)

        ' The period label is shown only when both ends are set; a one-sided range filters the
        ' data but leaves the label blank.
        If printOption._itemlist.FromDate IsNot Nothing Then
            If printOption._itemlist.ToDate IsNot Nothing Then
                Me.lblFromTo.Text = printOption._itemlist.FromDate.Value.ToString("yyyy/MM/dd") & " ～ " & printOption._itemlist.ToDate.Value.ToString("yyyy/MM/dd")
            Else
                Me.lblFromTo.Text = ""
            End If
        Else
            Me.lblFromTo.Text = ""
        End If

        Me.lblPrintDate.Text = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")

        ' フォーマットフォームに出力
        Dim frm As New ReportFormat

        '用紙サイズの設定
        frm.FormConfig(Me, frm.FormFileName(dbRep.Report_no))

        If mDefItemNameFont Is Nothing Then
            mDefItemNameFont = fldItemMei.Font.Clone()
            ' The small font keeps the designer's family and style and is 2 points smaller, e.g. 9pt
            ' becomes 7pt. Both fonts are built on the first run and reused so Detail_Format can
            ' switch between them.
            mSmallItemNameFont = New Font(mDefItemNameFont.FontFamily _
                        , mDefItemNameFont.Size - 2, mDefItemNameFont.Style)
        End If

    End Sub

    ''' <summary>
    ''' Runs once per detail row, so the totals cover exactly the rows printed.
    ''' </summary>
    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        mdecQtyKei = mdecQtyKei + NullToZeroD(Fields("ITEM_QTY").Value)
        mintTotalKei = mintTotalKei + NullToZeroI(Fields("ITEM_TOTAL").Value)

        ' LenB counts Shift-JIS bytes, so full-width characters count as two. For example, 33
        ' full-width characters give 66 bytes, which exceeds 65 and selects the smaller font.
        If sjis.LenB(Common.StringLib.NullToEmpty(fldItemMei.Text)) > 65 Then
            fldItemMei.Font = mSmallItemNameFont
        Else
            fldItemMei.Font = mDefItemNameFont
        End If
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        Dim sValue As String
        Dim idec As Integer

        ' Picks the decimals from the quantity's own text. If there is no "." InStrRev returns 0,
        ' idec equals the length, and no decimals are used. "12.5" gives idec 1, so one decimal.
        ' "3.125" gives 3, so two decimals.
        sValue = Trim(Str(mdecQtyKei))
        idec = Len(sValue) - InStrRev(sValue, ".")

        If idec = Len(sValue) Then
            Me.lblCountKei.Text = Format(mdecQtyKei, "#,##0")
        ElseIf idec >= 2 Then
            Me.lblCountKei.Text = Format(mdecQtyKei, "#,##0.00")
        ElseIf idec = 1 Then
            Me.lblCountKei.Text = Format(mdecQtyKei, "#,##0.0")
        Else
            Me.lblCountKei.Text = Format(mdecQtyKei, "#,##0")
        End If
        Me.lblTotalAvg.Text = Format(mintTotalKei, "#,##0")
        ' Average unit price is amount over quantity, shown without decimals: 1000 / 3 prints 333.
        ' A zero or negative quantity total prints "0" and avoids dividing.
        If mdecQtyKei > 0 Then
            Me.lblPriceAvg.Text = Format(mintTotalKei / mdecQtyKei, "#,##0")
        Else
            Me.lblPriceAvg.Text = "0"
        End If

    End Sub


    ''' <summary>商品別売上集計表を作成(一時テーブルへ)</summary>
    ''' <remarks>注文データから一時テーブル(WK_ITEMLIST)を作成する</remarks>
    Private Sub MakeItemList()
        Dim rsItem As DataTable
        Dim Data As DataRow

        Dim sCode As String
        Dim sNum As String
        Dim sName As String
        Dim strSQL1, strSQL2 As String
        Dim intCount As Integer
        Dim decQty As Decimal
        Dim intTotal As Integer

        Dim strItemName2 As String

        ' Clears the previous run's rows so the table holds only this selection.
        _db.Execute("DELETE FROM [WK_ITEMLIST]")

        'WK_ITEMLIST への書込み用のSQL文字列(前部分)
        strSQL1 = "INSERT INTO WK_ITEMLIST("
        strSQL1 &= "[ITEM_ID],[ITEM_MEI],[ITEM_TANKA],[ITEM_QTY],[ITEM_TOTAL])VALUES("

        'データの読込み
        strSQL2 = "SELECT [ITEM_ID],[ITEM_MEI],[ITEM_TANKA],[ITEM_QTY],[ITEM_PRICE]"
        strSQL2 &= " FROM [CHUMON_D], [CHUMON]"
        strSQL2 &= " WHERE [CHUMON_D].[Id] = [CHUMON].[Id]"

        ' An empty ShopId leaves out the shop condition, so every shop is included.
        If Len(printOption._itemlist.ShopId) <> 0 Then
            strSQL2 &= " AND [CHUMON].[ショップID] = '" & _db.Escape(printOption._itemlist.ShopId) & "'"
        End If

        ' DateField 0 filters on the detail shipping date and, once any bound is given, keeps only
        ' lines with ITEM_SYUKKA = 1. DateField 1 filters on the header order date. Dates are
        ' compared as yyyy/MM/dd text.
        Select Case printOption._itemlist.DateField
            Case 0
                If printOption._itemlist.FromDate IsNot Nothing _
                                Or printOption._itemlist.ToDate IsNot Nothing Then
                    strSQL2 &= " AND [CHUMON_D].[ITEM_SYUKKA] = 1"
                End If
                If Not printOption._itemlist.FromDate Is Nothing Then
                    strSQL2 &= " AND [CHUMON_D].[ITEM_SYUDATE] >= '" & _db.Escape(printOption._itemlist.FromDate.Value.ToString("yyyy/MM/dd")) & "'"
                End If
                If Not printOption._itemlist.ToDate Is Nothing Then
                    strSQL2 &= " AND [CHUMON_D].[ITEM_SYUDATE] <= '" & _db.Escape(printOption._itemlist.ToDate.Value.ToString("yyyy/MM/dd")) & "'"
                End If
            Case 1
                If printOption._itemlist.FromDate IsNot Nothing Then
                    strSQL2 &= " AND [CHUMON].[受注日] >= '" & _db.Escape(printOption._itemlist.FromDate.Value.ToString("yyyy/MM/dd")) & "'"
                End If
                If printOption._itemlist.ToDate IsNot Nothing Then
                    strSQL2 &= " AND [CHUMON].[受注日] <= '" & _db.Escape(printOption._itemlist.ToDate.Value.ToString("yyyy/MM/dd")) & "'"
                End If
        End Select

        ' Sorting by item ID keeps each item's lines together, which the grouping loop below
        ' depends on.
        strSQL2 &= " ORDER BY [CHUMON_D].[ITEM_ID],[CHUMON_D].[ITEM_MEI]"

        rsItem = _db.Read(strSQL2)
        Try
            ' Seeds the current ID from the first row so that row does not trigger a write of an
            ' empty group.
            If rsItem.Rows.Count > 0 Then
                sCode = Common.StringLib.NullToEmpty(rsItem.Rows(0)("ITEM_ID").ToString)
                strItemName2 = ""
            End If
            For Each Data In rsItem.Rows
                ' When the ID changes (case-insensitive), the finished group is inserted and the
                ' accumulators are reset. Unit price is amount / quantity, for example 1000 / 4 =
                ' 250, and it and the quantity become 0 when the quantity is not positive.
                If StrComp(sCode, Data("ITEM_ID").ToString, vbTextCompare) <> 0 Then
                    'WK_ITEMLISTへ書込み
                    strSQL2 = "'" & _db.Escape(Left(sNum, 15)) & "',"
                    strSQL2 &= "'" & _db.Escape(sName) & "',"
                    If decQty > 0 Then
                        '単価
                        strSQL2 &= Format(intTotal / decQty, "") & ","
                        '数量
                        strSQL2 &= Str(decQty) & ","
                    Else
                        strSQL2 &= "0,0,"
                    End If
                    '金額
                    strSQL2 &= Format(intTotal, "")
                    _db.Execute(strSQL1 & strSQL2 & ")")

                    sCode = Common.StringLib.NullToEmpty(Data("ITEM_ID").ToString)
                    sNum = ""
                    sName = ""
                    intCount = 0
                    decQty = 0
                    intTotal = 0
                    strItemName2 = ""
                End If
                sNum = Common.StringLib.NullToEmpty(Data("ITEM_ID").ToString)
                ' The group keeps its first row's name. If a later row's name differs from the
                ' previous row's, HOKA_WORDS is appended once, so names X, X, Y become X followed
                ' by HOKA_WORDS.
                If intCount = 0 Then
                    sName = Common.StringLib.NullToEmpty(Data("ITEM_MEI").ToString)
                Else
                    If StrComp(strItemName2, Data("ITEM_MEI").ToString, vbTextCompare) <> 0 Then
                        If StrComp(Right(sName, Len(HOKA_WORDS)), HOKA_WORDS) <> 0 Then
                            sName &= HOKA_WORDS
                        End If
                    End If
                End If
                strItemName2 = Common.StringLib.NullToEmpty(Data("ITEM_MEI").ToString)
                intCount = intCount + 1
                decQty = decQty + Common.StringLib.EmptyToZeroD(Data("ITEM_QTY").ToString)
                intTotal = intTotal + Common.StringLib.EmptyToZeroI(Data("ITEM_PRICE").ToString)
            Next

            ' The last group has no following ID change, so it is written here. intCount 0 means
            ' the query returned no rows and nothing is inserted.
            If intCount <> 0 Then
                'WK_ITEMLISTへ書込み
                strSQL2 = "'" & _db.Escape(Left(sNum, 15)) & "',"
                strSQL2 &= "'" & _db.Escape(sName) & "',"
                If decQty > 0 Then
                    '単価
                    strSQL2 &= Format(intTotal / decQty, "") & ","
                    '数量
                    strSQL2 &= Str(decQty) & ","
                Else
                    strSQL2 &= "0,0,"
                End If
                '金額
                strSQL2 &= Format(intTotal, "")
                _db.Execute(strSQL1 & strSQL2 & ")")
            End If
        Finally
            If Not rsItem Is Nothing Then
                rsItem.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Nothing and DBNull both give 0. Any other value is converted through its string form.
    ''' </summary>
    Private Function NullToZeroI(ByRef value As Object) As Integer
        'Nothingの場合
        If value Is Nothing Then
            Return 0
        End If

        'DBNullの場合
        If value Is DBNull.Value Then
            Return 0
        End If

        Return Common.StringLib.EmptyToZeroI(CStr(value))

    End Function

    Private Function NullToZeroD(ByRef value As Object) As Decimal
        'Nothingの場合
        If value Is Nothing Then
            Return 0
        End If

        'DBNullの場合
        If value Is DBNull.Value Then
            Return 0
        End If

        Return Common.StringLib.EmptyToZeroD(CStr(value))

    End Function

    Private Function NullToEmpty(ByRef value As Object) As String
        'Nothingの場合
        If value Is Nothing Then
            Return String.Empty
        End If

        'DBNullの場合
        If value Is DBNull.Value Then
            Return String.Empty
        End If

        Return Common.StringLib.NullToEmpty(CStr(value))

    End Function

    ''' <summary>
    ''' Returns at most the first 15 characters, matching the length of the item ID written to
    ''' WK_ITEMLIST.
    ''' </summary>
    Private Function Left(ByVal value As String, ByVal length As Integer) As String
        Dim result As String = value
        If (result.Length > 15) Then
            result = result.Substring(0, 15)
        End If
        Return result
    End Function

End Class
