' Fills a text template from the first row of a DataTable. ReplaceBody first lets CheckIf resolve
' each "<?IF column op value?>text<?ENDIF?>" block it can parse, keeping or dropping the block's
' text by comparing the row value. It then replaces each "<@column|format|...@>" tag with the
' column value shaped by FieldFormat. Both passes rebuild the string and rescan from a cursor, so
' a malformed tag is stepped over instead of stopping the pass. Data missing from the table makes
' a tag disappear rather than fail.
Imports System.Text
Imports Tortevex.Tsuhan.Common.StringLib

''' <summary>
''' レポートテンプレート機能用ユーティリティクラス
''' </summary>
Public Class ReportLib
    'テンプレートの置換対象文字列(開始タグ)
    Public Const REPLACE_BODY_TAG As String = "<@"
    '終了タグ
    Private Const REPLACE_BODY_TAG_END As String = "@>"
    'フィールドフォーマット用のセパレータ文字
    Private Const BODY_FIELD_FORMAT_SEPARATOR As String = "|"
    '日付型フィールドのフォーマットが指定された時の文字列
    Private Const BODY_FIELD_DATE_FORMAT_STRING As String = "DATE"
    '文字列型フィールドのフォーマットが指定された時の文字列
    Private Const BODY_FIELD_CHAR_FORMAT As String = "CHAR"
    '文字列型フィールドのRPAD指定の時の文字列(開始タグ)
    Private Const BODY_FIELD_CHAR_FORMAT_LPAD As String = "LPAD("
    Private Const BODY_FIELD_CHAR_FORMAT_RPAD As String = "RPAD("
    '文字列型フィールドのRPAD指定の時の文字列(終了タグ)
    Private Const BODY_FIELD_CHAR_FORMAT_PAD_END As String = ")"

    'テンプレートのif文条件判定文字列(開始タグ)
    Private Const BODY_FIELD_IF_TAG As String = "<?IF "
    Private Const BODY_FIELD_IF_TAG_MID As String = "?>"
    'テンプレートのif文条件判定文字列(終了タグ)
    Private Const BODY_FIELD_IF_TAG_END As String = "<?ENDIF?>"
    '条件演算子
    Private Const IF_OPE_EQ As String = "=="
    Private Const IF_OPE_NOT_EQ As String = "!="
    Private Const IF_OPE_GT As String = ">"
    Private Const IF_OPE_GE As String = ">="
    Private Const IF_OPE_LT As String = "<"
    Private Const IF_OPE_LE As String = "<="
    '条件演算子(ビット演算)
    Private Const IF_OPE_BAND As String = "&"
    Private Const IF_OPE_BOR As String = "|"

    ''' <summary>
    ''' 項目値取得(整数)
    ''' </summary>
    Public Shared Function FieldValueI(obj As Object) As Integer
        Return EmptyToZeroI(CStr(obj))
    End Function

    ''' <summary>
    ''' 項目値取得(文字列)
    ''' </summary>
    Public Shared Function FieldValueString(obj As Object) As String
        Return NullToEmpty(CStr(obj))
    End Function

    ''' <summary>
    ''' 項目値取得(数値)
    ''' </summary>
    Public Shared Function FieldValueD(obj As Object) As Decimal
        Return EmptyToZeroD(CStr(obj))
    End Function

    ''' <summary>
    ''' スペースをCRLFに置換する
    ''' </summary>
    Public Shared Function SpaceToCrlf(value As String) As String
        ' Each single space becomes a CRLF. The value is passed through NullToEmpty first.
        Return NullToEmpty(value).Replace(" ", ControlChars.CrLf)
    End Function

    ''' <summary>
    ''' テンプレート置換処理
    ''' </summary>
    ''' <param name="body">宛文テンプレート</param>
    ''' <param name="dt">差し込み用データ</param>
    Public Sub ReplaceBody(ByRef body As String, dt As DataTable)
        Dim startNo As Integer = 0
        Dim endNo As Integer = 0
        Dim colName As String = String.Empty
        Dim templateFormatBuff As New StringBuilder
        Dim templateFormat As String() = Nothing
        Dim colValue As String
        Dim cursor As Integer = 0
        ' Only the first character of the separator constant is used for splitting.
        Dim separator As Char() = New Char() {BODY_FIELD_FORMAT_SEPARATOR(0)}

        'If文実行
        CheckIf(body, dt)

        ' The IF blocks are resolved just before this loop, so tags inside a dropped block are
        ' never filled, and values inserted here are never read as conditions.
        Do
            Try
                'タグ開始位置取得
                startNo = body.IndexOf(REPLACE_BODY_TAG, cursor)
                If startNo = -1 Then
                    Exit Do
                End If
                'タグ終了位置取得
                endNo = body.IndexOf(REPLACE_BODY_TAG_END, startNo)
                If Not endNo = -1 Then
                    'タグの置換対象のフィールド名とフォーマット文字列を取得
                    colName = body.Substring(startNo + REPLACE_BODY_TAG.Length, endNo - startNo - REPLACE_BODY_TAG.Length)
                    ' RemoveEmptyEntries drops empty segments, so "NAME||DATE" gives the same
                    ' parts as "NAME|DATE". An empty tag "<@@>" gives no parts: the next line
                    ' throws, and the Catch skips one character, leaving that tag in the text.
                    templateFormat = colName.Split(separator, StringSplitOptions.RemoveEmptyEntries)

                    'フィールド名を取得
                    colName = templateFormat(0)

                    templateFormatBuff.Length = 0
                    templateFormatBuff.Append(body.Substring(0, startNo))
                    ' When there are no rows, the column is unknown, or the value is null, nothing
                    ' is appended, so the tag is simply removed from the output.
                    If 0 < dt.Rows.Count() AndAlso
                        dt.Columns.Contains(colName) AndAlso
                        Not dt.Rows(0).IsNull(colName) Then

                        colValue = NullToEmpty(dt.Rows(0).Item(colName).ToString)
                        templateFormatBuff.Append(FieldFormat(colValue, templateFormat))
                    End If
                    cursor = templateFormatBuff.Length
                    templateFormatBuff.Append(body.Substring(endNo + REPLACE_BODY_TAG_END.Length))
                    body = templateFormatBuff.ToString()

                    ' Scanning resumes after the substituted text, so it is not scanned again
                    ' for tags.
                    Array.Clear(templateFormat, 0, templateFormat.Length)
                Else
                    ' An opening tag with no closing tag after it is left as it is, and the search
                    ' moves one character past it.
                    cursor = startNo + 1
                End If
            Catch ex As Exception
                ' Any other failure also advances by one character, so the loop always makes
                ' progress. It ends once no opening tag remains after the cursor.
                cursor += 1
            End Try
        Loop

    End Sub

    ''' <summary>
    ''' フォーマット文字列に合わせたフィールド値整形処理
    ''' </summary>
    ''' <param name="fieldValue">比較フィールド値</param>
    ''' <param name="formatString">フォーマット文字列</param>
    Private Function FieldFormat(ByRef fieldValue As String, ByRef formatString As String()) As String
        Dim formatedValue As String = fieldValue
        Dim fmtPos As Byte = 0

        Try
            'フォーマット文字が何も指定されていない時
            If formatString.GetUpperBound(0) = 0 Then
                Return fieldValue
            End If

            Dim rpadLength As Integer = 0
            Dim str As String = String.Empty

            ' The second entry picks the mode: DATE gives 1, CHAR gives 2, and anything else gives
            ' 0 (numeric), where that entry is itself the first format pattern.
            If CompareText(formatString(1), BODY_FIELD_DATE_FORMAT_STRING) = 0 Then
                'フォーマット文字列が日付指定の時
                fmtPos = 1
            ElseIf CompareText(formatString(1), BODY_FIELD_CHAR_FORMAT) = 0 Then
                'フォーマット文字列が文字列指定の時
                fmtPos = 2
            End If

            Select Case fmtPos
                Case 0
                    '通常の時
                    If IsNumeric(formatedValue) Then
                        For i As Integer = 1 To formatString.GetUpperBound(0)
                            If i = 1 Then
                                formatedValue = Format(EmptyToZeroD(formatedValue), formatString(i))
                            ElseIf String.Compare(formatString(i), New String("@"c, formatString(i).Length)) = 0 Then
                                formatedValue = formatedValue.PadLeft(formatString(i).Length, " "c)
                            Else
                                formatedValue = Format(formatedValue, formatString(i))
                            End If
                        Next i
                    End If
                Case 1
                    '日付型項目の時
                    If IsDate(formatedValue) Then
                        ' Entries start at index 2 because index 1 is the DATE keyword. A numeric
                        ' entry adds that many days and rewrites the value as yyyy/MM/dd, so later
                        ' entries see that text. Any other entry is a Format pattern; if it
                        ' produces text CDate cannot read, a later step throws and the original
                        ' value is returned.
                        For i As Integer = 2 To formatString.GetUpperBound(0)
                            str = formatString(i)
                            If IsNumeric(str) Then
                                formatedValue = DateAdd("d", EmptyToZeroI(str), CDate(formatedValue)).ToString("yyyy/MM/dd")
                            Else
                                formatedValue = Format(CDate(formatedValue), str)
                            End If
                        Next i
                    End If
                Case 2
                    '文字列項目の時
                    rpadLength = 0
                    For i As Integer = 2 To formatString.GetUpperBound(0)
                        str = formatString(i)
                        If str.EndsWith(BODY_FIELD_CHAR_FORMAT_PAD_END) Then
                            If str.StartsWith(BODY_FIELD_CHAR_FORMAT_RPAD) Then
                                ' Example: "RPAD(10)" has 8 characters, so Substring(5, 2) gives
                                ' "10" and the value is padded on the right to 10 characters.
                                ' Padding never truncates.
                                rpadLength = EmptyToZeroI(str.Substring(BODY_FIELD_CHAR_FORMAT_RPAD.Length, str.Length - BODY_FIELD_CHAR_FORMAT_RPAD.Length - BODY_FIELD_CHAR_FORMAT_PAD_END.Length))
                                formatedValue = formatedValue.PadRight(rpadLength, " "c)
                            ElseIf str.StartsWith(BODY_FIELD_CHAR_FORMAT_LPAD) Then
                                rpadLength = EmptyToZeroI(str.Substring(BODY_FIELD_CHAR_FORMAT_LPAD.Length, str.Length - BODY_FIELD_CHAR_FORMAT_LPAD.Length - BODY_FIELD_CHAR_FORMAT_PAD_END.Length))
                                formatedValue = formatedValue.PadLeft(rpadLength, " "c)
                            Else
                                ' An entry that ends in ")" but starts with neither RPAD( nor
                                ' LPAD( is treated as a Format pattern, like any other entry.
                                formatedValue = Format(formatedValue, str)
                            End If
                        Else
                            formatedValue = Format(formatedValue, str)
                        End If
                    Next i
            End Select
        Catch ex As Exception
            Return fieldValue
        End Try

        Return formatedValue
    End Function

    ''' <summary>
    ''' If文置換処理
    ''' </summary>
    ''' <param name="template">宛文テンプレート</param>
    ''' <param name="dt">データテーブル</param>
    Private Sub CheckIf(ByRef template As String, ByRef dt As DataTable)
        Dim buf As String
        Dim st As Integer = 0
        Dim nd As Integer = 0
        Dim rd As Integer = 0
        Dim fo As Integer = 0
        Dim iff As Integer = 0
        Dim colName As String = String.Empty
        Dim toCr As String = String.Empty
        Dim th As String = String.Empty
        Dim ope As String = String.Empty
        Dim fVal As String = String.Empty
        Dim fEq As Boolean = False
        Dim fnum As Boolean = False
        Dim comd As Integer = 0
        Dim trimStr As String = String.Empty
        Dim thnd As Integer = 0
        ' After a successful replacement the cursor stays where it is, because the processed tag
        ' is gone from the text. It only moves past a block that raised an exception.
        Dim cursor As Integer = 1

        Do
            Try
                '一行処理
                st = InStr(cursor, template, BODY_FIELD_IF_TAG, CompareMethod.Binary)
                ' A missing part of any block ends the whole pass, leaving that block and all
                ' later ones unprocessed.
                If st = 0 Then
                    Exit Do
                End If
                ' The column name ends at the first space, so a name containing spaces is cut
                ' short.
                nd = InStr(st + Len(BODY_FIELD_IF_TAG), template, Space(1), CompareMethod.Binary)
                If nd = 0 Then
                    Exit Do
                End If

                If StrComp(Mid(template, nd, 1), Space(1), CompareMethod.Binary) Then
                    Exit Do
                End If
                colName = Mid(template, st + Len(BODY_FIELD_IF_TAG), nd - st - Len(BODY_FIELD_IF_TAG))

                rd = InStr(nd + 1, template, Space(1), CompareMethod.Binary)
                If rd = 0 Then
                    Exit Do
                End If

                ope = Mid(template, nd + 1, rd - nd - 1)

                fo = InStr(rd + 1, template, BODY_FIELD_IF_TAG_MID, CompareMethod.Binary)
                If fo = 0 Then
                    Exit Do
                End If
                fVal = Mid(template, rd + 1, fo - rd - 1)
                ''値が空文字を指定された場合
                If StrComp(fVal, "''", CompareMethod.Binary) = 0 Then
                    fVal = String.Empty
                End If

                iff = InStr(fo, template, BODY_FIELD_IF_TAG_END, CompareMethod.Binary)
                If iff = 0 Then
                    Exit Do
                End If

                th = Mid(template, fo + Len(BODY_FIELD_IF_TAG_MID), iff - fo - Len(BODY_FIELD_IF_TAG_MID))
                '条件対象フィールドの取得と条件対象の判定
                If 0 < dt.Rows.Count Then
                    ' A value in single quotes forces a text comparison with the quotes stripped;
                    ' otherwise the column's numeric type decides. A column name not in the table
                    ' throws here, and the Catch skips the block, leaving it in the text.
                    If StrComp(Left(fVal, 1), "'", CompareMethod.Binary) = 0 AndAlso
                        StrComp(Right(fVal, 1), "'", CompareMethod.Binary) = 0 Then

                        fnum = False
                        fVal = Mid(fVal, 2, Len(fVal) - 2)
                    Else
                        Select Case dt.Columns(colName).DataType
                            Case GetType(Byte),
                                GetType(SByte),
                                GetType(Short),
                                GetType(Integer),
                                GetType(Long),
                                GetType(UShort),
                                GetType(UInteger),
                                GetType(ULong),
                                GetType(Single),
                                GetType(Double),
                                GetType(Decimal)

                                fnum = True
                            Case Else
                                fnum = False
                        End Select
                    End If
                    ' Only the first row is consulted.
                    toCr = NullToEmpty(dt.Rows(0).Item(colName).ToString)
                Else
                    ' With no rows, the field compares as an empty string.
                    toCr = String.Empty
                End If

                '条件比較
                fEq = False
                ' An operator that matches none of the cases leaves fEq False, so the block's text
                ' is dropped.
                Select Case ope
                    Case IF_OPE_EQ
                        If fnum Then
                            ' Numeric comparison goes through Val, so "12abc" reads as 12 and text
                            ' with no leading number reads as 0.
                            If Val(toCr) = Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            If StrComp(toCr, fVal, CompareMethod.Binary) = 0 Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_NOT_EQ
                        If fnum Then
                            If Val(toCr) <> Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            If StrComp(toCr, fVal, CompareMethod.Binary) <> 0 Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_GT
                        If fnum Then
                            If Val(toCr) > Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            ' Text ordering uses VB relational operators on strings, which follow
                            ' the file's Option Compare setting.
                            If toCr > fVal Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_GE
                        If fnum Then
                            If Val(toCr) >= Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            If toCr >= fVal Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_LT
                        If fnum Then
                            If Val(toCr) < Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            If toCr < fVal Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_LE
                        If fnum Then
                            If Val(toCr) <= Val(fVal) Then
                                fEq = True
                            End If
                        Else
                            If toCr <= fVal Then
                                fEq = True
                            End If
                        End If
                    ' The bitwise tests are true when the AND or OR of the two whole numbers is
                    ' non-zero. For text comparisons they are never true.
                    Case IF_OPE_BAND
                        If fnum Then
                            If (EmptyToZeroL(toCr) And EmptyToZeroL(fVal)) <> 0 Then
                                fEq = True
                            End If
                        End If
                    Case IF_OPE_BOR
                        If fnum AndAlso
                            (EmptyToZeroL(toCr) Or EmptyToZeroL(fVal)) <> 0 Then

                            fEq = True
                        End If
                End Select

                '改行条件判定
                comd = InStrRev(template, vbCrLf, st, CompareMethod.Binary)
                If comd Then
                    If Not comd + 2 = st Then
                        '何か記述がある場合
                        trimStr = Mid(template, comd + 2, st - comd - 2)
                        trimStr = Replace(trimStr, vbTab, String.Empty)
                        trimStr = Replace(trimStr, Space(1), String.Empty)
                        If StrComp(trimStr, String.Empty, CompareMethod.Binary) = 0 Then
                            st = comd
                        End If
                    End If
                End If

                ' A CRLF directly after "?>" is not kept as part of the body, unless the removal already
                ' starts at the CRLF before the tag, which this one then stands for.
                If StrComp(Mid(template, fo + Len(BODY_FIELD_IF_TAG_MID), 2), vbCrLf, CompareMethod.Binary) = 0 Then
                    fo = fo + 2
                    If st <> comd Then th = Mid(th, 3)
                End If

                ' The same test is applied before "<?ENDIF?>": iff moves back to the CRLF and thnd
                ' grows by the distance moved, so iff + thnd still points just past the end tag.
                ' Example: with the tag at 50, the CRLF at 46 and spaces at 48 and 49, thnd = 9 +
                ' 4 = 13, and 46 + 13 = 59 = 50 + 9.
                comd = InStrRev(template, vbCrLf, iff, CompareMethod.Binary)
                If comd Then
                    If Not comd + 2 = iff Then
                        trimStr = Mid(template, comd + 2, iff - comd - 2)
                        trimStr = Replace(trimStr, vbTab, String.Empty)
                        trimStr = Replace(trimStr, Space(1), String.Empty)
                        If StrComp(trimStr, String.Empty, CompareMethod.Binary) = 0 Then
                            thnd = Len(BODY_FIELD_IF_TAG_END) + iff - comd
                            iff = comd
                        Else
                            thnd = Len(BODY_FIELD_IF_TAG_END)
                        End If
                    Else
                        thnd = Len(BODY_FIELD_IF_TAG_END)
                    End If
                Else
                    thnd = Len(BODY_FIELD_IF_TAG_END)
                End If

                ' Left(template, st - 1) keeps everything before the block, or everything before
                ' its CRLF when st was moved back.
                buf = Left(template, st - 1)
                If fEq Then
                    buf &= th
                End If
                '改行の判定を最大限に
                If Not fEq Then
                    'False 時
                    If StrComp(Mid(template, iff + Len(BODY_FIELD_IF_TAG_END), 2), vbCrLf, CompareMethod.Binary) Then
                        template = buf & Mid(template, iff + thnd)
                    Else
                        template = buf & Mid(template, iff + thnd + 2)
                    End If
                Else
                    template = buf & Mid(template, iff + thnd)
                End If
            Catch
                ' A failed block is skipped by restarting the search one character after its "<?IF
                ' ", which leaves the block in the text.
                cursor = st + 1
            End Try
        Loop

    End Sub

End Class
