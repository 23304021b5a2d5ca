''' <summary>
''' 共通処理
''' </summary>
Friend Class Common

    Public Const FIELD_SECTION_NOTHING As String = "#NOTHING#"
    ''' <summary>
    ''' A field name starting with this marker is a constant: Adjust sets its value to the rest of
    ''' the name, e.g. "##1" gives "1".
    ''' </summary>
    Private Const RESERVED_CONSTANT_KEYWORD = "##"

    ''' <summary>
    ''' Concatenated field syntax: braced parts joined by "+", e.g. {A}+{'x'}+{B}. A quoted part is
    ''' a constant, and each part must start and end with a brace.
    ''' </summary>
    Private Const CONCAT_START = "{"
    Private Const CONCAT_OPE = "+"
    Private Const CONCAT_END = "}"
    ''' <summary>
    ''' Matched as literal text (hyphen, backslash, n), since Visual Basic strings have no escapes.
    ''' As a part, it removes CRLF gathered so far from String items.
    ''' </summary>
    Private Const CONCAT_MINUS = "-\n"
    ''' <summary>
    ''' A constant '\n' (backslash and n) appends CRLF to String items.
    ''' </summary>
    Private Const CONCAT_CRLF = "\n"
    Private Const CONCAT_CONST_START = "'"
    Private Const CONCAT_CONST_END = "'"
    ''' <summary>
    ''' Constant '&gt;nr' converts the value gathered so far to narrow (half-width) characters, and
    ''' '!x' removes every x from it.
    ''' </summary>
    Private Const CONCAT_NARROW = ">nr"
    Private Const CONCAT_ERASE = "!"

    ''' <summary>
    ''' IF form: IF(field,value,then,else) with exactly three commas.
    ''' </summary>
    Private Const IF_START = "IF("
    Private Const IF_SEPARATOR = ","
    Private Const IF_END = ")"

    ''' <summary>
    ''' 数値を取り出す
    ''' </summary>
    Friend Shared Function GetNumericValue(ByVal value As String) As String
        ' Keeps a leading minus, digits and the first decimal point, skips commas, and stops at
        ' any other character, a later minus or a second point. So "-1,234.5 yen" gives "-1234.5",
        ' "12-3" gives "12", "1.2.3" gives "1.2", and a leading space or letter gives an empty
        ' string.
        Dim buf As New System.Text.StringBuilder

        buf.Length = 0
        For Each c As Char In value
            Select Case True
                ' 数値
                Case Char.IsDigit(c)
                    buf.Append(c)
                ' String.Compare receives the Char converted to a one-character string.
                Case String.Compare(c, "-", False) = 0
                    If Not (String.IsNullOrEmpty(buf.ToString)) Then
                        ' 途中に現れる「-」でループを抜ける
                        Exit For
                    End If
                    buf.Append(c)
                Case String.Compare(c, ",", False) = 0
                    '「,」は無視する
                    Continue For
                Case String.Compare(c, ".", False) = 0
                    If 0 <= buf.ToString.IndexOf(".") Then
                        ' 2回目の「.」でループを抜ける
                        Exit For
                    End If
                    ' 途中に現れる「.」は付加する
                    buf.Append(c)
                Case Else
                    ' 数値、「-」、「,」、「.」以外のデータが現れたらループを抜ける
                    Exit For
            End Select
        Next

        Return buf.ToString
    End Function

    ''' <summary>
    ''' 連結型フィールドの解析
    ''' </summary>
    Public Shared Sub ParseConact(ByRef _result() As Result)
        ' Makes sure every field named inside a concatenated field has an entry. A missing name
        ' gets a copy of the concatenated entry, with that name, the same section and empty
        ' DbFieldName and OutputFieldName, so a body label can fill it. _result is ByRef so the
        ' caller receives the array made by Array.Resize.
        Dim fieldNames() As String = Nothing
        Dim fieldValue As String = String.Empty
        Dim itemNo As Integer = -1

        ' For Each keeps walking the array it started with, so entries added by Array.Resize below
        ' are not visited in this call.
        For Each item As Result In _result
            If item.FieldName.StartsWith(CONCAT_START) AndAlso _
                    item.FieldName.EndsWith(CONCAT_END) AndAlso _
                    0 <= item.FieldName.IndexOf(CONCAT_OPE) Then
                '　連結型の場合

                fieldNames = item.FieldName.Split(CONCAT_OPE.Chars(0))
                For Each fn As String In fieldNames
                    ' Strips one character from each end, e.g. "{A}" gives "A".
                    fieldValue = fn.Substring(CONCAT_START.Length, fn.Length - CONCAT_END.Length - CONCAT_START.Length)
                    If String.Compare(fieldValue, CONCAT_MINUS, False) = 0 Then
                        '　改行を削除する場合
                        Continue For
                    End If

                    ' Quoted constants and the line-break removal part name no field and need no
                    ' entry.
                    If fieldValue.StartsWith(CONCAT_CONST_START) AndAlso fieldValue.EndsWith(CONCAT_CONST_END) Then
                        ' 定数の場合
                        Continue For
                    End If

                    ' フィールド名の場合
                    itemNo = Common.GetResultIndex(fieldValue, item.Section, _result)
                    If itemNo = -1 Then
                        Array.Resize(_result, _result.Length + 1)
                        _result(_result.Length - 1) = New Result
                        item.Copy(_result(_result.Length - 1))
                        _result(_result.Length - 1).DbFieldName = String.Empty
                        _result(_result.Length - 1).OutputFieldName = String.Empty
                        _result(_result.Length - 1).FieldName = fieldValue
                    End If

                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' 連結型フィールド処理
    ''' </summary>
    Public Shared Sub ExecuteConcat(ByRef _result() As Result)
        ' Builds each concatenated field's value left to right. String items append trimmed field
        ' values and constants, and Numeric items add them with Val. Special constants act on the
        ' text gathered so far, and a part naming no entry in the section adds nothing. Other item
        ' types get nothing from constants or non-erase fields.
        Dim fieldNames() As String = Nothing
        Dim fieldValue As String = String.Empty
        Dim itemValue As String = String.Empty
        Dim itemNo As Integer = -1
        Dim constValue As String
        Dim eraseFlag As Boolean

        itemValue = String.Empty
        constValue = String.Empty
        eraseFlag = False

        itemNo = -1
        For Each item As Result In _result
            If item.FieldName.StartsWith(CONCAT_START) AndAlso _
                    item.FieldName.EndsWith(CONCAT_END) AndAlso _
                    0 <= item.FieldName.IndexOf(CONCAT_OPE) Then
                ' 連結型の場合
                itemValue = String.Empty
                fieldNames = item.FieldName.Split(CONCAT_OPE.Chars(0))
                ' Any constant beginning with "!" switches the whole item to erase mode. Field
                ' values are then appended raw, untrimmed and regardless of type, so erase
                ' constants can cut text out of them.
                eraseFlag = False
                For Each buf As String In fieldNames
                    Dim partValue As String = buf.Substring(CONCAT_START.Length, buf.Length - CONCAT_END.Length - CONCAT_START.Length)
                    If partValue.StartsWith(CONCAT_CONST_START) AndAlso _
                            partValue.EndsWith(CONCAT_CONST_END) AndAlso _
                            String.Compare(partValue.Substring(CONCAT_CONST_START.Length, CONCAT_ERASE.Length), CONCAT_ERASE) = 0 Then
                        ' 項目の文字を消去する場合、true
                        eraseFlag = True
                        Exit For
                    End If
                Next

                ' 項目のパース、連結処理
                For Each fn As String In fieldNames
                    fieldValue = fn.Substring(CONCAT_START.Length, fn.Length - CONCAT_END.Length - CONCAT_START.Length)
                    ' Order matters: '-\n', '>nr' and '!' constants affect only text appended
                    ' before them.
                    If String.Compare(fieldValue, CONCAT_MINUS, False) = 0 Then
                        ' 改行を削除型の連結の場合
                        If item.ItemType = Result.ItemTypeKind.[String] Then
                            ' 文字型の場合
                            itemValue = itemValue.Replace(vbCrLf, String.Empty)
                        End If
                        Continue For
                    End If
                    If fieldValue.StartsWith(CONCAT_CONST_START) AndAlso _
                            fieldValue.EndsWith(CONCAT_CONST_END) Then
                        ' 定数の場合
                        constValue = fieldValue.Substring(CONCAT_CONST_START.Length, fieldValue.Length - CONCAT_CONST_END.Length - CONCAT_CONST_START.Length)
                        ' A quoted part such as {'abc'} yields the constant abc once the quotes
                        ' are stripped.
                        If String.Compare(constValue, CONCAT_NARROW, False) = 0 Then
                            ' 文字列を半角にして連結
                            itemValue = StrConv(itemValue, VbStrConv.Narrow)
                        ElseIf constValue.StartsWith(CONCAT_ERASE) Then
                            ' 文字を消去する場合、定数」以降を消去する
                            itemValue = itemValue.Replace(constValue.Substring(CONCAT_ERASE.Length), String.Empty)
                        Else
                            Select Case item.ItemType
                                Case Result.ItemTypeKind.[String]
                                    ' 定数を連結する場合
                                    If String.Compare(constValue, CONCAT_CRLF, False) = 0 Then
                                        ' 改行を連結する場合
                                        itemValue &= vbCrLf
                                    Else
                                        itemValue &= constValue
                                    End If
                                ' Example: {A}+{'100'} with A holding "1,200" gives Val("1200") +
                                ' 100 = "1300". Field values pass through GetNumericValue first
                                ' because Val stops at a comma.
                                Case Result.ItemTypeKind.Numeric
                                    ' 定数を加算する場合
                                    itemValue = (Val(itemValue) + Val(constValue)).ToString
                            End Select
                        End If

                        Continue For
                    End If

                    ' フィールド名の場合
                    itemNo = Common.GetResultIndex(fieldValue, item.Section, _result)
                    ' -1 means the part names no entry in this section.
                    If -1 < itemNo Then
                        If Not (eraseFlag) Then
                            Select Case item.ItemType
                                Case Result.ItemTypeKind.[String]
                                    ' 文字型の値を連結する場合
                                    itemValue &= _result(itemNo).FieldValue.Trim
                                Case Result.ItemTypeKind.Numeric
                                    ' 値を加算する場合
                                    itemValue = (Val(itemValue) + Val(GetNumericValue(_result(itemNo).FieldValue))).ToString
                            End Select
                        Else
                            ' 連結する項目の値に改行を含める（＝連結する場合のみ）
                            itemValue &= _result(itemNo).FieldValue
                        End If
                    End If
                Next

                ' Example: {Price}+{'!JPY'} on a Numeric item with Price "1,000JPY" appends
                ' "1,000JPY", removes "JPY", then extracts "1000".
                If eraseFlag Then
                    If item.ItemType = Result.ItemTypeKind.Numeric Then
                        ' 数値の場合は、数値部分のみ取り出す
                        itemValue = GetNumericValue(itemValue)
                    End If
                End If

                ' Overwrites any value read from the body for the concatenated field.
                item.FieldValue = itemValue
            End If
        Next
    End Sub

    ''' <summary>
    ''' IF逐語型の処理
    ''' </summary>
    Public Shared Sub ExecuteIfPhrase(ByRef _result() As Result)
        ' When the named field's value equals value exactly (ordinal, case-sensitive, untrimmed),
        ' the item gets then, otherwise else. For example, IF(Pay,Card,1,0) yields "1" only for
        ' "Card". Items naming no field keep their value.
        Dim commaCount As Integer = 0
        Dim ifPhrase As String = String.Empty
        Dim fieldNames() As String = Nothing
        Dim itemNo As Integer = -1

        For Each item As Result In _result
            If item.FieldName.StartsWith(IF_START) _
                    AndAlso item.FieldName.EndsWith(IF_END) _
                    AndAlso 0 <= item.FieldName.IndexOf(IF_SEPARATOR) Then
                ' if句の場合
                commaCount = 0
                For Each c As Char In item.FieldName
                    If String.Compare(c, IF_SEPARATOR, False) = 0 Then
                        commaCount += 1
                    End If
                Next

                ' Commas are counted over the whole name, so a then or else text containing a
                ' comma is never evaluated.
                If commaCount = 3 Then
                    ifPhrase = item.FieldName.Substring(IF_START.Length)
                    ifPhrase = ifPhrase.Substring(0, ifPhrase.Length - IF_END.Length)
                    fieldNames = ifPhrase.Split(Common.IF_SEPARATOR)
                    itemNo = Common.GetResultIndex(fieldNames(0), item.Section, _result)
                    If -1 < itemNo Then
                        If String.Compare(_result(itemNo).FieldValue, fieldNames(1), False) = 0 Then
                            item.FieldValue = fieldNames(2)
                        Else
                            item.FieldValue = fieldNames(3)
                        End If
                    End If
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' 指定されたフィールド名、項目名のインデックス位置を返す
    ''' </summary>
    Friend Shared Function GetResultIndex(ByVal fieldName As String, ByRef section As String, ByRef _result() As Result) As Integer
        ' Names compare after removing half-width and ideographic spaces, ignoring width in the
        ' current culture, so "Item A" matches a full-width "ItemA". An empty section matches any
        ' section; otherwise sections must match the same way. Returns the first match or -1.
        Dim index As Integer = -1
        Dim ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo

        For Each buf As Result In _result
            index += 1
            If ci.Compare(Common.EraseSpace(buf.FieldName), Common.EraseSpace(fieldName), System.Globalization.CompareOptions.IgnoreWidth) = 0 Then
                If String.IsNullOrEmpty(section) Then
                    Return index
                End If
                If ci.Compare(Common.EraseSpace(buf.Section), Common.EraseSpace(section), Globalization.CompareOptions.IgnoreWidth) = 0 Then
                    Return index
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 各項目の値を整える（##定数の設定、1行項目は1行目のみ、数値型は数値部分のみ、改行はCRLFに）
    ''' </summary>
    Friend Shared Sub Adjust(ByRef _result() As Result)
        ' Formats each value in a fixed order: "##" constants, then single-line truncation while
        ' breaks are still LF, then numeric extraction, with CRLF conversion last. For example, a
        ' Numeric " 1,200 " becomes "1200".
        For Each item As Result In _result
            ' A name of exactly "##" is not a constant, since the name must be longer than the
            ' marker.
            If RESERVED_CONSTANT_KEYWORD.Length < item.FieldName.Length Then
                If String.Compare(RESERVED_CONSTANT_KEYWORD, item.FieldName.Substring(0, RESERVED_CONSTANT_KEYWORD.Length), False) = 0 Then
                    item.FieldValue = item.FieldName.Substring(RESERVED_CONSTANT_KEYWORD.Length)
                End If
            End If
            ' Multiline 0 keeps only the text before the first LF, e.g. "a", LF, "b" becomes "a".
            If (item.Multiline = 0) AndAlso (0 <= Common.NullToEmpty(item.FieldValue).IndexOf(ControlChars.Lf)) Then
                item.FieldValue = item.FieldValue.Substring(0, Common.NullToEmpty(item.FieldValue).IndexOf(ControlChars.Lf))
            End If
            Select Case item.ItemType
                Case Siwake.Result.ItemTypeKind.Numeric
                    ' 数値型の場合
                    item.FieldValue = Common.GetNumericValue(Common.NullToEmpty(item.FieldValue).Trim)
            End Select
            ' Runs after truncation because truncation looks for lone LF breaks; null values
            ' become empty here.
            item.FieldValue = Common.NullToEmpty(item.FieldValue).Replace(vbLf, vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' 文字列から空白２つをひとつに変換
    ''' </summary>
    Friend Shared Function EraseDoubleSpace(ByVal value As String) As String
        ' Repeats the replacement because one pass does not finish every run: three spaces become
        ' two, then one.
        Dim buf As New System.Text.StringBuilder(value)

        Do
            If buf.ToString.IndexOf(Space(2)) < 0 Then
                Exit Do
            End If
            buf.Replace(Space(2), Space(1))
        Loop

        Return buf.ToString()
    End Function


    ''' <summary>
    ''' 文字列から空白を除外する
    ''' </summary>
    Friend Shared Function EraseSpace(ByVal value As String) As String
        ' Removes every half-width space and every ideographic space (U+3000) for the name
        ' comparisons in GetResultIndex and IsSiwakeField.
        Dim buf As New System.Text.StringBuilder(value)
        buf.Replace(Space(1), String.Empty)
        buf.Replace(ChrW(&H3000), String.Empty)
        Return buf.ToString
    End Function

    ''' <summary>
    ''' 仕訳項目に含まれる項目か
    ''' </summary>
    Friend Shared Function IsSiwakeField(ByVal name As String, ByRef _result() As Result) As Boolean
        ' Uses the same space-free, width-insensitive comparison as GetResultIndex but ignores
        ' section, so True means GetResultIndex with an empty section finds an entry.
        Dim ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo

        For Each buf As Result In _result
            If ci.Compare(EraseSpace(buf.FieldName), EraseSpace(name), System.Globalization.CompareOptions.IgnoreWidth) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Nullを空文字に変換
    ''' </summary>
    Friend Shared Function NullToEmpty(ByVal value As String) As String
        ' Null and empty both give String.Empty, so callers can use IndexOf, Trim and Replace on
        ' the result.
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        Else
            Return value
        End If
    End Function


    ''' <summary>
    ''' Chooses the item number for a CHUMON_D field that continues a CHUMON_D run. It reads the
    ''' trailing numbers of CHUMON_D entries already in the list, and names without trailing digits
    ''' are ignored.
    ''' </summary>
    Friend Shared Function GetChumonDItemNo(ByRef target As Result, ByRef _result() As Result) As Integer
        Dim temp As Integer = 0

        If String.Compare(target.DbFieldName, "ITEM_ID", True) = 0 OrElse _
                String.Compare(target.DbFieldName, "ITEM_MEI", True) = 0 Then
            ' 対象項目が、商品ID、または商品名の場合
            Dim maxItemNo As Integer = GetMaxItemNoFromFieldName(_result)
            ' With no numbered entry the number is 1. When ITEM_ID and ITEM_MEI reach the same
            ' highest number, a new item starts (max + 1); otherwise it is the lower plus 1, e.g.
            ' ITEM_ID up to 2 and ITEM_MEI up to 1 give 2.
            If maxItemNo = 0 Then
                temp = 1
            Else
                Dim MaxItemNoInSameDbFieldName As Integer = GetMaxItemNoFromFieldName(_result, "ITEM_ID")
                Dim MaxItemNoInSameDbFieldNameItemMei As Integer = GetMaxItemNoFromFieldName(_result, "ITEM_MEI")
                If MaxItemNoInSameDbFieldName = MaxItemNoInSameDbFieldNameItemMei Then
                    temp = MaxItemNoInSameDbFieldName + 1
                Else
                    temp = Math.Min(MaxItemNoInSameDbFieldNameItemMei, MaxItemNoInSameDbFieldName) + 1
                End If
            End If
        Else
            ' Other fields join the current highest item number, or 1 when none exists yet.
            temp = GetMaxItemNoFromFieldName(_result)
            If temp = 0 Then temp = 1
        End If

        Return temp
    End Function

    ''' <summary>
    ''' 商品データ項目より、フィールド名に含まれる商品位置（商品１、商品２、....）より、最大位置を取得する
    ''' </summary>
    Private Shared Function GetMaxItemNoFromFieldName(ByRef _result() As Result) As Integer
        ' Highest trailing number among CHUMON_D entries, with the table name compared
        ' case-insensitively; 0 when none has one.
        Dim temp As Integer = 0
        Dim itemNo As Integer = -1

        For Each buf As Result In _result
            If String.Compare(buf.OtherTable, "CHUMON_D", True) = 0 Then
                itemNo = GetItemNoFromFieldName(buf)
                If -1 < itemNo AndAlso temp < itemNo Then
                    temp = itemNo
                End If
            End If
        Next
        Return temp
    End Function

    ''' <summary>
    ''' 指定されたデータベース項目名に存在する項目、商品位置より、最大位置を取得する
    ''' </summary>
    Private Shared Function GetMaxItemNoFromFieldName(ByRef _result() As Result, ByVal dbFieldName As String) As Integer
        ' Same as the overload above, limited to entries whose DbFieldName equals dbFieldName,
        ' ignoring case.
        Dim temp As Integer = 0
        Dim itemNo As Integer = -1

        For Each buf As Result In _result
            If String.Compare(buf.OtherTable, "CHUMON_D", True) = 0 AndAlso _
                    String.Compare(buf.DbFieldName, dbFieldName, True) = 0 Then
                itemNo = GetItemNoFromFieldName(buf)
                If -1 < itemNo AndAlso temp < itemNo Then
                    temp = itemNo
                End If
            End If
        Next
        Return temp
    End Function


    ''' <summary>
    ''' フィールド名に含まれている商品No.を取得する
    ''' </summary>
    Friend Shared Function GetItemNoFromFieldName(ByRef target As Result) As Integer
        ' Collects digits from the end of the name back to the first non-digit, e.g. "Item12"
        ' gives "12" and so 12. "Item" has no trailing digit and gives -1.
        Dim temp As New System.Text.StringBuilder

        temp.Length = 0
        For ii As Integer = target.FieldName.Length - 1 To 0 Step -1
            If Not (Char.IsDigit(target.FieldName.Chars(ii))) Then
                Exit For
            End If
            temp.Insert(0, target.FieldName.Chars(ii))
        Next

        If temp.Length = 0 Then
            Return -1
        End If
        Return Global.Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(temp.ToString)
    End Function

End Class
