' Builds the payment barcode digits for the current report record and shows them on the barcode
' control and two readable labels. SetBarCode joins a fixed prefix, codes, the record ID, a count
' digit, the due date, an amount flag and the amount. It then appends a check digit, with odd
' positions weighted by 3, and splits the text at position 30 for the labels.
Imports System.Drawing.Printing
Imports System.Text

Imports Tortevex.Tsuhan.Common.DateLib
Imports Tortevex.Tsuhan.Common.StringLib

Imports Tortevex.Tsuhan.Data
Imports GrapeCity.ActiveReports
Imports System.Drawing.Text

Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    '医療機関コード
    '利用事業所コード
    '事業所標準の文字サイズ

    'JANコード　先方での設定された2バイトコード

    '医療費金額　5万円以上の場合　1文字立てる
    ' INSI_LEVEL (50000) is declared once, in rptTELDARASeikyu.vb.

    ''' <summary>
    ''' バーコードの設定
    ''' </summary>
    ''' <param name="strLimitYmd"></param>
    ''' <remarks></remarks>
    Private Sub SetBarCode(strLimitYmd As String)

        Dim allCode As StringBuilder
        Dim digitPos, checkDigit As Integer
        Dim oddSum, evenSum, allsum As Integer
        Dim janDigitStr As String

        janDigitStr = "91"
        janDigitStr = janDigitStr & Mid(JAN_CODE_FRONT2BYTE, 2) & mstrTeldaraCd
        '利用事業所コードは0で埋めて代入します
        janDigitStr = janDigitStr & Left(mstrRiyoCd & New String("0"c, COMPANY_NORMAL_FONT), COMPANY_NORMAL_FONT)

        ' The ID is zero-padded to 9 digits; longer IDs keep only their last 9.
        janDigitStr = janDigitStr & Format(mintTeldaraShopId, "") & Right(New String("0"c, 9) & FieldValueString(Fields("ID").Value), 9)
        ' Only the last character of cnt is used.
        janDigitStr = janDigitStr & Right(FieldValueString(Fields("cnt").Value), 1)

        '支払期限の日付を設定します
        janDigitStr = janDigitStr & Right(New String("9"c, 6) & Mid(strLimitYmd, 3), 6)


        If FieldValueD(Fields("請求額").Value) >= INSI_LEVEL Then
            janDigitStr = janDigitStr & "1"
        Else
            janDigitStr = janDigitStr & "0"
        End If
        ' The amount is zero-padded to six digits, so 1234 becomes 001234; larger amounts keep
        ' their last six digits.
        janDigitStr = janDigitStr & Right(New String("0"c, 6) & FieldValueString(Fields("請求額").Value), 6)


        '奇数桁の数字の集計
        oddSum = 0
        ' Positions are 1-based from the left, so the first character is odd and is weighted by 3
        ' at the next step.
        For digitPos = Len(janDigitStr) To 1 Step -1
            If (digitPos Mod 2) <> 0 Then
                oddSum = oddSum + EmptyToZeroI(Mid(janDigitStr, digitPos, 1))
            End If
        Next
        oddSum = oddSum * 3
        '偶数桁の数字の集計
        evenSum = 0
        For digitPos = Len(janDigitStr) To 1 Step -1
            If (digitPos Mod 2) = 0 Then
                evenSum = evenSum + EmptyToZeroI(Mid(janDigitStr, digitPos, 1))
            End If
        Next
        '偶数桁の数字の集計と奇数桁の集計の*3計
        allsum = oddSum + evenSum
        '下１桁が0なら、0 でなければ１０－下１ケタが検査デジット
        If Val(Right(Format(allsum, ""), 1)) = 0 Then
            checkDigit = 0
        Else
            ' For example, a sum of 87 ends in 7, giving check digit 3; a sum of 90 gives 0.
            checkDigit = 10 - EmptyToZeroI(Right(Format(allsum, ""), 1))
        End If
        '検査デジット計算終わり
        janDigitStr = janDigitStr & Format(checkDigit, "")
        BarCode5.Text = janDigitStr

        ' The string needs at least 30 characters here. The inserts give (two digits), then six
        ' digits, a dash and the rest.
        allCode = New StringBuilder(janDigitStr.Substring(0, 30))
        allCode.Insert(0, "(")
        allCode.Insert(3, ")")
        allCode.Insert(10, "-")
        lblBarTitle1.Text = allCode.ToString

        ' The remainder, including the check digit, is grouped as six digits, one, six and the
        ' rest, joined by dashes.
        allCode.Length = 0
        allCode.Append(janDigitStr.Substring(30))
        allCode.Insert(6, "-")
        allCode.Insert(8, "-")
        allCode.Insert(15, "-")
        lblBarTitle2.Text = allCode.ToString
    End Sub

End Class
