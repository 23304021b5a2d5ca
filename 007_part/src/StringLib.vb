' Static helpers for text: lenient numeric parsing that falls back to 0, CSV and comparison
' normalisation, digit extraction and checks, and comparisons under the ja-JP culture. The culture
' and regular expressions are built once and shared by every call. IsNumeric relies on PicupNum,
' and ValI relies on EmptyToZeroI.
Imports System.Text
Imports System.Globalization

Public Class StringLib

    ''' <summary>
    ''' Used by CompareText so that kana and width rules follow Japanese.
    ''' </summary>
    Private Shared ci As New CultureInfo("ja-JP")

    ''' <summary>
    ''' Matches any character other than the ASCII digits 0 to 9.
    ''' </summary>
    Private Shared numReg As New System.Text.RegularExpressions.Regex("[^0-9]")
    ''' <summary>
    ''' Matches C0 control characters and DEL, including tab, CR and LF.
    ''' </summary>
    Private Shared contReg As New System.Text.RegularExpressions.Regex("[\x00-\x1F\x7F]")

    Public Shared Function EmptyToZeroB(ByVal target As String) As Byte
        Dim wordByte As Byte = 0
        ' On failure TryParse sets the result to 0, so Nothing, "", "abc" and out-of-range "300"
        ' all return 0. The EmptyToZero functions below work the same way.
        Byte.TryParse(target, wordByte)
        Return wordByte
    End Function

    Public Shared Function EmptyToZeroS(ByVal target As String) As Short
        Dim wordShort As Short = 0
        Short.TryParse(target, wordShort)
        Return wordShort
    End Function
    Public Shared Function EmptyToZeroI(ByVal target As String) As Integer
        Dim wordInt As Integer = 0
        Integer.TryParse(target, wordInt)
        Return wordInt
    End Function

    Public Shared Function EmptyToZeroL(ByVal target As String) As Long
        Dim wordLong As Long = 0
        Long.TryParse(target, wordLong)
        Return wordLong
    End Function

    Public Shared Function EmptyToZeroD(ByVal target As String) As Decimal
        Dim wordDecimal As Decimal = 0
        Decimal.TryParse(target, wordDecimal)
        Return wordDecimal
    End Function

    Public Shared Function NullToEmpty(ByVal target As String) As String
        If String.IsNullOrEmpty(target) Then
            Return String.Empty
        End If
        Return target
    End Function


    ''' <summary>CSVデータ用エスケープ</summary>
    ''' <param name="value">変更対象文字列</param>
    ''' <returns>エスケープ文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function EscapeForCSV(ByVal value As String) As String
        ' Doubles quotes, so a"b becomes a""b, and turns CRLF into LF. It does not add the
        ' surrounding quotes.
        Dim builder As New StringBuilder(value)
        builder.Replace("""", """""")
        builder.Replace(vbCrLf, vbLf)
        Return builder.ToString()
    End Function

    ''' <summary>文字列から数値のみ抽出</summary>
    ''' <param name="value">変換対象文字列</param>
    ''' <returns>数値のみの文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function PicupNum(ByVal value As String) As String
        ' Narrowing first turns full-width digits into ASCII digits, so "１２-3a" becomes "123".
        ' Decimal points and signs are removed as well.
        Return numReg.Replace(StrConv(value, VbStrConv.Narrow), String.Empty)
    End Function

    Public Shared Function CompareText(ByVal strA As String, ByVal strB As String) As Integer
        ' Ignores hiragana versus katakana and full- versus half-width, so "ア" and "ｱ" compare as
        ' equal.
        Return String.Compare(strA, strB, ci, CompareOptions.IgnoreKanaType Or CompareOptions.IgnoreWidth)
    End Function

    Public Shared Function IndexOfText(ByVal words As String, ByVal value As String) As Integer
        Return words.IndexOf(value, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    '''     制御文字を全て除く
    ''' </summary>
    Public Shared Function RemoveControlChar(ByVal value As String) As String
        Return contReg.Replace(value, String.Empty)
    End Function

    ''' <summary>文字列指定長さカット</summary>
    ''' <param name="value">カット対象文字列</param>
    ''' <param name="length">カット後文字列長さ</param>
    ''' <returns>カット後文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function CutString(ByVal value As String, ByVal length As Integer) As String
        Dim builder As New StringBuilder(value)
        If length < builder.Length Then
            builder.Length = length

        End If

        Return builder.ToString
    End Function

    ''' <summary>数値確認</summary>
    ''' <param name="value">対象文字列</param>
    ''' <returns>true : 数値のみ, false : 数値以外混入</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNumeric(ByVal value As String) As Boolean
        If -1 < value.IndexOf("."c) Then
            '小数点が存在の場合
            If value.IndexOf("."c) = 0 OrElse value.IndexOf("."c) <> value.LastIndexOf("."c) OrElse value.LastIndexOf("."c) = value.Length - 1 Then
                Return False
            End If
            For Each f As Char In value
                ' Only ASCII digits and the dot (code 46) pass, so "1.5" is True and "-1.5" is
                ' False.
                If 48 > Asc(f) OrElse Asc(f) > 57 Then
                    ' 0-9以外の場合
                    If Asc(f) <> 46 Then
                        Return False
                    End If
                End If
            Next
        Else
            ' Without a dot, the value must survive digit stripping unchanged. "12" is True, "１２"
            ' and "-1" are False, and "" is True.
            If PicupNum(value) <> value Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>文字列から数値のみ抽出</summary>
    ''' <param name="value">抽出対象文字列</param>
    ''' <returns>統合数値</returns>
    ''' <remarks></remarks>
    Public Shared Function ValI(ByVal value As String) As Integer
        Dim buff As String = String.Empty

        For Each f As Char In value
            If Char.IsDigit(f) Then
                ' Only the leading run of digits is used: "12ab3" gives 12, "a12" gives 0, and an
                ' overflowing run also gives 0.
                buff &= f
            Else
                Exit For
            End If
        Next
        Return StringLib.EmptyToZeroI(buff)
    End Function

    ''' <summary>比較用文字列生成</summary>
    ''' <param name="value">変換対象</param>
    ''' <returns>比較用文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function MakeCompareString(ByVal value As String) As String
        Dim builder As New StringBuilder(value)
        ' Drops CR, LF and tab characters and turns the ideographic space U+3000 into an ASCII
        ' space, so line wrapping and space width do not affect comparisons.
        builder.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Replace(vbTab, String.Empty).Replace(ChrW(&H3000), " ")
        Return builder.ToString
    End Function

End Class
