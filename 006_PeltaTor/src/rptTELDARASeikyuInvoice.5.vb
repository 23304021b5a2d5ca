' Builds the invoice barcode from the current record's fields and member codes, appends a weighted
' check digit, and shows the result in the barcode control and, split and punctuated, in two text
' labels. SetBarCode reads Fields, so it must run while Fields holds the row being printed.
Imports GrapeCity.ActiveReports.Document
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

#Region "メンバー定数"
#End Region

#Region "メンバー変数"
#End Region

#Region "バーコード設定"
    Private Const JAN_CODE_FRONT2BYTE As String = "49"
    Private Const INSI_LEVEL As Long = 50000
    Private Const COMPANY_NORMAL_FONT As Integer = 11

    ''' <summary>
    ''' バーコード設定
    ''' </summary>
    ''' <param name="strLimitYmd"></param>
    ''' <remarks></remarks>
    Private Sub SetBarCode(ByVal strLimitYmd As String)
        Dim strBC As String
        Dim i As Integer, dblTotal As Integer, dblTotalOdd As Integer, dblTotalEven As Integer, dblErrCheckCode As Integer

        strBC = "91"
        '個別会員コード（事業所コード）
        strBC &= Mid(JAN_CODE_FRONT2BYTE, 2) & mstrTeldaraCd

        '利用者コード
        strBC &= Left(mstrRiyoCd & New String("0"c, COMPANY_NORMAL_FONT), COMPANY_NORMAL_FONT)  '11桁に満たない分を0で埋める

        ' Shop id, then ID left-padded with zeros and cut to its last 9 digits.
        strBC &= Format(mintTeldaraShopId) & Right(New String("0"c, 9) & FieldValueString(Fields("ID").Value), 9)
        strBC &= Right(FieldValueString(Fields("cnt").Value), 1)  ' ページ数
        ' Drops the first two characters of the limit date and keeps the last six, padding with 9s
        ' on the left when shorter.
        strBC &= Right(New String("9"c, 6) & Mid(strLimitYmd, 3), 6)       '使用期限
        ' Amounts of 50000 or more set this flag digit to 1.
        If FieldValueD(Fields("請求額").Value) >= INSI_LEVEL Then
            strBC &= "1"
        Else
            strBC &= "0"
        End If
        strBC &= Right(New String("0"c, 6) & FieldValueString(Fields("請求額").Value), 6)       '請求額

        ' チェックキャラクター
        dblTotalOdd = 0
        ' Positions count from the left starting at 1; digits at odd positions are weighted by 3,
        ' even ones by 1.
        For i = Len(strBC) To 1 Step -1
            If (i Mod 2) <> 0 Then
                dblTotalOdd += StringLib.EmptyToZeroI(Mid(strBC, i, 1))
            End If
        Next
        dblTotalOdd = dblTotalOdd * 3
        dblTotalEven = 0
        For i = Len(strBC) To 1 Step -1
            If (i Mod 2) = 0 Then
                dblTotalEven += StringLib.EmptyToZeroI(Mid(strBC, i, 1))
            End If
        Next

        dblTotal = dblTotalOdd + dblTotalEven
        '１０－（ トータル / 10 の余り ）
        '１０の倍数の場合は、余りが０となるので１０でのエラーを回避するため以下のロジックとする
        If Val(Right(Format(dblTotal), 1)) = 0 Then
            dblErrCheckCode = 0
        Else
            dblErrCheckCode = 10 - StringLib.EmptyToZeroI(Right(Format(dblTotal), 1))
        End If
        strBC &= Format(dblErrCheckCode)

        ' バーコード変換文字列
        BarCode5.Text = strBC

        ' テキストで表示
        Dim sb As New Text.StringBuilder(strBC.Substring(0, 30))   ' 0-29 30文字
        sb.Insert(0, "(")
        ' After the "(" insert, index 3 closes the parentheses around the first two characters.
        sb.Insert(3, ")")
        sb.Insert(10, "-")
        lblBarTitle1.Text = sb.ToString

        sb.Length = 0
        ' Takes the characters from index 30 on, including the check digit; each later insert
        ' index already counts the dashes added before it.
        sb.Append(strBC.Substring(30))
        sb.Insert(6, "-")
        sb.Insert(8, "-")
        sb.Insert(15, "-")
        lblBarTitle2.Text = sb.ToString

    End Sub
#End Region

End Class
