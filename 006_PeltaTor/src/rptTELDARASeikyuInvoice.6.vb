' Helper members for an ActiveReports invoice section report. Two methods show or hide the amount
' block and the transfer-slip block as groups. Small converters turn dataset field values into
' numbers or strings. Other helpers read the tax rate in force from the TAX table through the
' report's `_db`, format an expiry date with the `jpCI` culture, and detect when the shipping
' details differ from the customer's. `MakeReducedWord` reads the three rate groups from `Fields`
' and builds the reduced-rate footer, and `TaxRoundUpOff` rounds a tax value by calculation kind.
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Notice prefix used by `MakeReducedWord`, both on its own and as the head of the per-rate
    ''' breakdown.
    ''' </summary>
    Private Const REDUCED_WORD_LABEL As String = "*は軽減税率(8%)の商品です。"

    ''' <summary>
    ''' Shows or hides every amount and point control with one flag, so the amount block never ends
    ''' up half visible.
    ''' </summary>
    Private Sub KingakuVisible(ByVal BOOL As Boolean)
        fldGok_gaku.Visible = BOOL
        fldTax.Visible = BOOL
        fldShipping.Visible = BOOL
        fldHandling.Visible = BOOL
        fldSek_gaku.Visible = BOOL

        lblPointTitle.Visible = BOOL
        fldPoint.Visible = BOOL
    End Sub

    ''' <summary>
    ''' Toggles the whole transfer-slip area together: both sets of account-digit labels (1–13 and
    ''' 21–33), the payee, name and memo labels, the ID, the deadline, the barcode and its titles,
    ''' and the remarks.
    ''' </summary>
    Private Sub FurikaeVisible(ByVal BOOL As Boolean)
        lblKoza_digit_1.Visible = BOOL
        lblKoza_digit_2.Visible = BOOL
        lblKoza_digit_3.Visible = BOOL
        lblKoza_digit_4.Visible = BOOL
        lblKoza_digit_5.Visible = BOOL
        lblKoza_digit_6.Visible = BOOL
        lblKoza_digit_7.Visible = BOOL
        lblKoza_digit_8.Visible = BOOL
        lblKoza_digit_9.Visible = BOOL
        lblKoza_digit_10.Visible = BOOL
        lblKoza_digit_11.Visible = BOOL
        lblKoza_digit_12.Visible = BOOL
        lblKoza_digit_13.Visible = BOOL
        lblMemo2_1.Visible = BOOL
        lblFurikomisaki.Visible = BOOL
        fldID.Visible = BOOL
        lblLimitYmd.Visible = BOOL
        lblName2.Visible = BOOL
        BarCode5.Visible = BOOL
        lblBarTitle1.Visible = BOOL
        lblBarTitle2.Visible = BOOL
        lblYuseiKyoka.Visible = BOOL

        lblKoza_digit_21.Visible = BOOL
        lblKoza_digit_22.Visible = BOOL
        lblKoza_digit_23.Visible = BOOL
        lblKoza_digit_24.Visible = BOOL
        lblKoza_digit_25.Visible = BOOL
        lblKoza_digit_26.Visible = BOOL
        lblKoza_digit_27.Visible = BOOL
        lblKoza_digit_28.Visible = BOOL
        lblKoza_digit_29.Visible = BOOL
        lblKoza_digit_30.Visible = BOOL
        lblKoza_digit_31.Visible = BOOL
        lblKoza_digit_32.Visible = BOOL
        lblKoza_digit_33.Visible = BOOL
        lblMemo2_2.Visible = BOOL
        lblFurikomisaki2.Visible = BOOL
        lblName3.Visible = BOOL
        lblId.Visible = BOOL
        lblName4.Visible = BOOL
        lblMemo2_3.Visible = BOOL
        lblSek_gaku.Visible = BOOL
        lblBiko.Visible = BOOL
    End Sub

    ''' <summary>
    ''' NULL/空文字をゼロに変換し、整数変換する
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks>データセットの項目値の変換にのみ使用する</remarks>
    Private Function FieldValueI(ByVal obj As Object) As Integer
        ' `Convert.ToString` turns `DBNull` or `Nothing` into an empty string, which
        ' `EmptyToZeroI` then maps to 0.
        Return Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(Convert.ToString(obj))
    End Function

    ''' <summary>
    ''' NULLを空文字に変換する
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks>データセットの項目値の変換にのみ使用する</remarks>
    Private Function FieldValueString(ByVal obj As Object) As String
        Return Tortevex.Tsuhan.Common.StringLib.NullToEmpty(CStr(obj))
    End Function

    ''' <summary>
    ''' NULL/空文字をゼロに変換し、数値変換する
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks>データセットの項目値の変換にのみ使用する</remarks>
    Private Function FieldValueD(ByVal obj As Object) As Decimal
        ' Same path as `FieldValueI`, but it keeps fractions, so it is used for rates such as 8 or
        ' 10.
        Return Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(Convert.ToString(obj))
    End Function
    ''' <summary>
    ''' 消費税率の取得
    ''' </summary>
    ''' <param name="kijyun"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTaxRate(ByVal kijyun As Date) As Decimal
        Dim strSQL As String
        Dim taxRate As Decimal = 0

        ' Selects every rate whose `FROM_DATE` is on or before `kijyun`, newest first, so the
        ' first row is the rate in force. `&lt;` is the escaped `<` inside the XML literal, and
        ' the date is wrapped in the database's own date delimiter.
        strSQL = <SQL>
SELECT
	[RATE]
FROM [TAX]
WHERE [FROM_DATE] &lt;= <%= _db.DateTimeEnclosure & kijyun.ToString("yyyy/MM/dd") & _db.DateTimeEnclosure %>
ORDER BY
	[FROM_DATE] DESC
		 </SQL>.Value.Trim()

        Using tblTax As DataTable = _db.Read(strSQL)
            ' If no rate has started yet, the method returns 0.
            If 0 < tblTax.Rows.Count Then
                ' `RATE` is stored as a percentage, so a stored 10 becomes 0.1.
                taxRate = Tortevex.Tsuhan.Common.StringLib _
                            .EmptyToZeroD(tblTax.Rows(0).Item("RATE").ToString) / 100
            End If
        End Using

        Return taxRate
    End Function

    Private Function ChangeKigenString(ByVal kigenDate As Date) As String
        ' The format runs through `jpCI`, so `gg` and `yy` yield the era name and the year within
        ' the era rather than the Western year.
        ChangeKigenString = "使用期限 " & kigenDate.ToString("ggyy年MM月dd日", jpCI)
    End Function

    ''' <summary>
    ''' 代理店と社員情報が異なる場合はTrue
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsZoutou(ByRef dr As DataRow) As Boolean
        ' Each of the six pairs is normalised with `MakeCompareString` before `CompareText`.
        ' `OrElse` stops at the first pair that differs, and `False` is returned only when all six
        ' match.
        If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_COMPANY").ToString), StringLib.MakeCompareString(dr("会社名").ToString)) <> 0 OrElse _
           StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_DIVISION").ToString), StringLib.MakeCompareString(dr("所属").ToString)) <> 0 OrElse _
           StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_SIMEI").ToString), StringLib.MakeCompareString(dr("氏名").ToString)) <> 0 OrElse _
           StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_YUBIN").ToString), StringLib.MakeCompareString(dr("郵便番号").ToString)) <> 0 OrElse _
           StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_JUSYO").ToString), StringLib.MakeCompareString(dr("住所").ToString)) <> 0 OrElse _
           StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_TEL").ToString), StringLib.MakeCompareString(dr("電話番号").ToString)) <> 0 Then
            Return True
        End If
        Return False
    End Function

    Private Function MakeReducedWord(isDispKingaku As Boolean) As String
        Dim builder As New System.Text.StringBuilder

        ' All three rate groups are read before the `isDispKingaku` check, and each missing value
        ' becomes 0.
        Dim rate1 As Decimal = FieldValueD(Fields("ZEIRATE1").Value)
        Dim kin1 As Integer = Me.FieldValueI(Fields("ZEIRATE1KIN").Value)
        Dim zei1 As Integer = Me.FieldValueI(Fields("ZEIRATE1ZEI").Value)

        Dim rate2 As Decimal = FieldValueD(Fields("ZEIRATE2").Value)
        Dim kin2 As Integer = Me.FieldValueI(Fields("ZEIRATE2KIN").Value)
        Dim zei2 As Integer = Me.FieldValueI(Fields("ZEIRATE2ZEI").Value)

        Dim rate3 As Decimal = FieldValueD(Fields("ZEIRATE3").Value)
        Dim kin3 As Integer = Me.FieldValueI(Fields("ZEIRATE3KIN").Value)
        Dim zei3 As Integer = Me.FieldValueI(Fields("ZEIRATE3ZEI").Value)

        ' When amounts are hidden, only the bare notice is printed, with no figures.
        If Not isDispKingaku Then
            Return REDUCED_WORD_LABEL
        End If

        ' A group is printed only if its amount or its tax is non-zero. For example, rate 8.00,
        ' amount 10800 and tax 800 give "8%対象 10,800円(消費税 800円)"; the `0.##` format drops the
        ' trailing zeros.
        If (0 <> kin1 OrElse 0 <> zei1) Then
            builder.AppendFormat("{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)", rate1, kin1, zei1)
        End If

        If (0 <> kin2 OrElse 0 <> zei2) Then
            ' A half-width space separates consecutive groups but is never placed before the first
            ' one.
            If 0 < builder.Length Then builder.Append(" ")
            builder.AppendFormat("{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)", rate2, kin2, zei2)
        End If

        If (0 <> kin3 OrElse 0 <> zei3) Then
            If 0 < builder.Length Then builder.Append(" ")
            ' The third group is prefixed with 旧 to mark it as the former rate.
            builder.AppendFormat("旧{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)", rate3, kin3, zei3)
        End If

        ' The notice and a full-width space (U+3000) are prepended last. If no group qualified,
        ' the result is just the notice followed by that space.
        builder.Insert(0, REDUCED_WORD_LABEL & ChrW(12288)) '全角空白 

        Return builder.ToString
    End Function

    Private Function TaxRoundUpOff(ByVal value As Decimal, ByVal calkbn As Integer) As Decimal
        Dim ret As Decimal = value

        ' A `calkbn` of 0 means round half up, 1 means truncate and 2 means round up. Any other
        ' value returns `value` unchanged.
        Select Case calkbn
            Case 0 '四捨五入
                ret = NumberLib.Round(ret)
            Case 1 '切り捨て
                ret = NumberLib.RoundOff(ret)
            Case 2 '切り上げ
                ret = NumberLib.RoundUp(ret)
        End Select

        Return ret
    End Function
End Class
