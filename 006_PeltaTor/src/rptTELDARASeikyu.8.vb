' Holds helper routines for the rptTELDARASeikyu section report: visibility switches, field-value
' conversion, a date-based tax-rate lookup, era-style date text, a gift check, and the
' reduced-tax-rate note. KingakuVisible and FurikaeVisible each show or hide a whole group of
' controls with one flag, so callers can drop all money figures or all payment-slip items at once.
' FieldValueI, FieldValueD and FieldValueString turn report field values into numbers or text, and
' MakeReducedWord uses them to read the ZEIRATE fields. GetTaxRate reads the TAX table through the
' _db member, and ChangeKigenString formats with the jpCI culture member.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Xml.Linq

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Rendering
Imports GrapeCity.ActiveReports.Rendering.Image
Imports GrapeCity.ActiveReports.Rendering.IO
Imports GrapeCity.ActiveReports.SectionReportModel

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data.Database
Imports System.Text

Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport



    ''' <summary>
    ''' 行の表示変更
    ''' </summary>
    Private Sub KingakuVisible(ByVal BOOL As Boolean) '2021/12/23 見積書追加
        ' Every money control of the totals block, including the point label and value, follows
        ' this one flag; a control added to that block must be added here or it would stay visible
        ' when amounts are hidden.
        Me.fldGok_gaku.Visible = BOOL
        Me.fldTax.Visible = BOOL
        Me.fldShipping.Visible = BOOL '2009/03/26 計行に送料行追加
        Me.fldHandling.Visible = BOOL '2015/01/26 手数料行追加
        Me.fldSek_gaku.Visible = BOOL
        Me.lblPointTitle.Visible = BOOL
        Me.fldPoint.Visible = BOOL
    End Sub

    ''' <summary>
    ''' 振り込み先関連の表示変更
    ''' </summary>
    Private Sub FurikaeVisible(ByVal BOOL As Boolean) '2021/12/23 見積書追加
        ' The account number is shown as one label per digit; this first row uses digits 1 to 13,
        ' followed by the memo, payee, ID, deadline, name, barcode and postal-permit labels.
        Me.lblKoza_digit_1.Visible = BOOL
        Me.lblKoza_digit_2.Visible = BOOL
        Me.lblKoza_digit_3.Visible = BOOL
        Me.lblKoza_digit_4.Visible = BOOL
        Me.lblKoza_digit_5.Visible = BOOL
        Me.lblKoza_digit_6.Visible = BOOL
        Me.lblKoza_digit_7.Visible = BOOL
        Me.lblKoza_digit_8.Visible = BOOL
        Me.lblKoza_digit_9.Visible = BOOL
        Me.lblKoza_digit_10.Visible = BOOL
        Me.lblKoza_digit_11.Visible = BOOL
        Me.lblKoza_digit_12.Visible = BOOL
        Me.lblKoza_digit_13.Visible = BOOL
        Me.lblMemo2_1.Visible = BOOL
        Me.lblFurikomisaki.Visible = BOOL
        Me.fldID.Visible = BOOL
        Me.lblLimitYmd.Visible = BOOL
        Me.lblName2.Visible = BOOL
        Me.BarCode5.Visible = BOOL
        Me.lblBarTitle1.Visible = BOOL
        Me.lblBarTitle2.Visible = BOOL
        Me.lblYuseiKyoka.Visible = BOOL

        ' The second digit row (21 to 33) has the same 13-label layout as the first, followed by
        ' the second payee, name, memo, amount and remarks labels.
        Me.lblKoza_digit_21.Visible = BOOL
        Me.lblKoza_digit_22.Visible = BOOL
        Me.lblKoza_digit_23.Visible = BOOL
        Me.lblKoza_digit_24.Visible = BOOL
        Me.lblKoza_digit_25.Visible = BOOL
        Me.lblKoza_digit_26.Visible = BOOL
        Me.lblKoza_digit_27.Visible = BOOL
        Me.lblKoza_digit_28.Visible = BOOL
        Me.lblKoza_digit_29.Visible = BOOL
        Me.lblKoza_digit_30.Visible = BOOL
        Me.lblKoza_digit_31.Visible = BOOL
        Me.lblKoza_digit_32.Visible = BOOL
        Me.lblKoza_digit_33.Visible = BOOL
        Me.lblMemo2_2.Visible = BOOL
        Me.lblFurikomisaki2.Visible = BOOL
        Me.lblName3.Visible = BOOL
        Me.lblId.Visible = BOOL
        Me.lblName4.Visible = BOOL
        Me.lblMemo2_3.Visible = BOOL
        Me.lblSek_gaku.Visible = BOOL
        Me.lblBiko.Visible = BOOL
    End Sub

    ''' <summary>
    ''' フィールド値を数値へ変換する
    ''' </summary>
    ''' <param name="obj">フィールドオブジェクト</param>
    ''' <returns>変換した数値</returns>
    ''' <remarks></remarks>
    Private Function FieldValueI(ByVal obj As Object) As Integer
        ' Convert.ToString turns Nothing and DBNull into an empty string, so a missing field
        ' reaches EmptyToZeroI as empty text and does not raise an error here.
        Return StringLib.EmptyToZeroI(Convert.ToString(obj))
    End Function

    ''' <summary>
    ''' フィールド値を文字列へ変換する
    ''' </summary>
    ''' <param name="obj">フィールドオブジェクト</param>
    ''' <returns>変換した文字列</returns>
    ''' <remarks></remarks>
    Private Function FieldValueString(ByVal obj As Object) As String
        ' This uses a direct cast rather than Convert.ToString, so obj must be Nothing or already
        ' a String.
        Return StringLib.NullToEmpty(CType(obj, String))
    End Function

    ''' <summary>
    ''' フィールド値を数値へ変換する
    ''' </summary>
    ''' <param name="obj">フィールドオブジェクト</param>
    ''' <returns>変換した数値</returns>
    ''' <remarks></remarks>
    Private Function FieldValueD(ByVal obj As Object) As Decimal
        ' Same path as FieldValueI, but it keeps the fractional part; MakeReducedWord needs this
        ' for rates such as 6.5.
        Return StringLib.EmptyToZeroD(Convert.ToString(obj))
    End Function

    ''' <summary>
    ''' 基準日から有効な税率を求める
    ''' </summary>
    ''' <param name="kijyun">基準日</param>
    ''' <returns>税率(パーセント単位少数)</returns>
    ''' <remarks></remarks>
    Private Function GetTaxRate(ByVal kijyun As DateTime) As Decimal
        Const wFN As String = "GetTaxRate"

        ' This stays 0 when no row matches, so a base date earlier than every FROM_DATE gives a
        ' rate of 0.
        Dim taxRate As Decimal = 0D

        ' Only rates whose FROM_DATE is on or before the base date are returned, newest first, so
        ' the first row is the rate in force on that date. The date is sent as yyyy/MM/dd inside
        ' the database's date delimiters, and any time of day is dropped. "&lt;" is the XML escape
        ' for "<" inside the literal.
        Dim sql As XElement = <SQL>
SELECT
	[RATE]
FROM [TAX]
WHERE [FROM_DATE] &lt;= <%= _db.DateTimeEnclosure & kijyun.ToString("yyyy/MM/dd") & _db.DateTimeEnclosure %>
ORDER BY
	[FROM_DATE] DESC
		 </SQL>

        ' XElement.Value returns the element text with the embedded date already merged in; Trim
        ' removes the leading and trailing line breaks and tabs of the literal.
        Dim tmpsql As String = sql.Value.Trim

        Using tbl As DataTable = _db.Read(tmpsql)
            If 0 < tbl.Rows.Count Then
                ' Only the newest matching row is used, and RATE is stored in percent, so a stored
                ' 10 becomes 0.1 and an empty value becomes 0.
                taxRate = StringLib.EmptyToZeroD(tbl.Rows(0).Item("RATE").ToString) / 100
            End If
        End Using

        Return taxRate
    End Function

    ''' <summary>
    ''' 使用期限文字列を和暦にして返す
    ''' </summary>
    ''' <param name="kigenDate">文字列化するDateオブジェクト</param>
    ''' <returns>和暦にした文字列</returns>
    Private Function ChangeKigenString(ByVal kigenDate As DateTime) As String
        ' The pattern puts the era name (gg) before the year within that era (yy), so the result
        ' depends on jpCI using a calendar that has eras.
        Return "使用期限 " & kigenDate.ToString("ggyy年MM月dd日", jpCI)
    End Function


    ''' <summary>
    ''' 贈答(送付先が注文者と異なる)か判定する
    ''' </summary>
    ''' <param name="dr">[DataRow]元データの行</param>
    ''' <returns>[Boolean]判定結果　True:贈答/False:贈答でない</returns>
    ''' <remarks></remarks>
    Private Function IsZoutou(ByRef dr As DataRow) As Boolean
        ' Six orderer/recipient pairs are compared in turn: company, division, name, postal code,
        ' address, then phone. Both sides are first passed through MakeCompareString, and the
        ' first pair that differs returns True.
        If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_COMPANY").ToString), StringLib.MakeCompareString(dr("会社名").ToString)) = 0 Then
            If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_DIVISION").ToString), StringLib.MakeCompareString(dr("所属").ToString)) = 0 Then
                If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_SIMEI").ToString), StringLib.MakeCompareString(dr("氏名").ToString)) = 0 Then
                    If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_YUBIN").ToString), StringLib.MakeCompareString(dr("郵便番号").ToString)) = 0 Then
                        If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_JUSYO").ToString), StringLib.MakeCompareString(dr("住所").ToString)) = 0 Then
                            ' A matching phone number has no action in its Then branch and falls
                            ' through to the final Return False.
                            If StringLib.CompareText(StringLib.MakeCompareString(dr("SOUF_TEL").ToString), StringLib.MakeCompareString(dr("電話番号").ToString)) = 0 Then
                            Else
                                Return True
                            End If
                        Else
                            Return True
                        End If
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Else
            Return True
        End If
        ' This line is reached only when all six pairs compare equal, meaning the goods go to the
        ' orderer.
        Return False
    End Function


    ''' <summary>
    ''' 軽減税率商品がある場合の表示する内容を作成する
    ''' </summary>
    ''' <param name="isDispKingaku">[bool]金額まで表示するか？</param>
    ''' <returns>[String]</returns>
    ''' <remarks>おおよそ2021年9月30日で廃止のため新しいPGによる詳細設計にはない</remarks>
    Private Function MakeReducedWord(ByVal isDispKingaku As Boolean) As String
        Dim sb As New StringBuilder

        ' Each of the three slots holds a rate, a taxable amount (KIN) and a tax (ZEI). All of
        ' them are read before the early returns below, even when those returns use none of them.
        Dim zr1 As Decimal = FieldValueD(Me.Fields("ZEIRATE1").Value)
        Dim zr1_kin As Integer = FieldValueI(Me.Fields("ZEIRATE1KIN").Value)
        Dim zr1_zei As Integer = FieldValueI(Me.Fields("ZEIRATE1ZEI").Value)

        Dim zr2 As Decimal = FieldValueD(Me.Fields("ZEIRATE2").Value)
        Dim zr2_kin As Integer = FieldValueI(Me.Fields("ZEIRATE2KIN").Value)
        Dim zr2_zei As Integer = FieldValueI(Me.Fields("ZEIRATE2ZEI").Value)

        Dim zr3 As Decimal = FieldValueD(Me.Fields("ZEIRATE3").Value)
        Dim zr3_kin As Integer = FieldValueI(Me.Fields("ZEIRATE3KIN").Value)
        Dim zr3_zei As Integer = FieldValueI(Me.Fields("ZEIRATE3ZEI").Value)

        '金額を表示しない時、常に定型文字
        If Not isDispKingaku Then
            Return REDUCED_WORD_LABEL
        End If

        '旧税率がなければ常に定型文字
        If zr2_kin = 0 AndAlso zr2_zei = 0 AndAlso zr3_kin = 0 AndAlso zr3_zei = 0 Then
            Return REDUCED_WORD_LABEL
        End If

        ' A slot is printed only when its amount or its tax is nonzero. For example, zr1 = 8.00
        ' and zr1_kin = 12345 give "8%対象 12,345円"; 0.## drops trailing zeros, and #,##0 adds
        ' thousands separators.
        If zr1_kin <> 0 OrElse zr1_zei <> 0 Then
            sb.AppendFormat("{0:0.##}%対象 {1:#,##0}円", zr1, zr1_kin)
        End If

        If zr2_kin <> 0 OrElse zr2_zei <> 0 Then
            ' A space is added only between entries, so a skipped slot 1 leaves no leading blank.
            If 0 < sb.Length Then
                sb.Append(" ")
            End If
            sb.AppendFormat("{0:0.##}%対象 {1:#,##0}円", zr2, zr2_kin)
        End If

        If zr3_kin <> 0 OrElse zr3_zei <> 0 Then
            If 0 < sb.Length Then
                sb.Append(" ")
            End If
            ' Slot 3 alone gets the 旧 prefix, so the third rate is always labelled as the old one.
            sb.AppendFormat("旧{0:0.##}%対象 {1:#,##0}円", zr3, zr3_kin)
        End If

        ' The fixed lead text and parentheses wrap whatever entries were built. With slots 1 and 2
        ' at 1000 and 2000, the result is "*は軽減税率(8%)の商品です。(8%対象 1,000円 10%対象 2,000円)".
        sb.Insert(0, "*は軽減税率(8%)の商品です。(")
        sb.Append(")")

        Return sb.ToString
    End Function

End Class
