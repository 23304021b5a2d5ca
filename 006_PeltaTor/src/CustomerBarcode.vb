''' <summary>
''' Builds a barcode data string from a postal code and an address, returning an empty string when
''' the postal code is not numeric or any runtime error occurs. F_GetBarCodeValue is the only public
''' entry point. It removes one hyphen from the postal code and keeps only the address text after
''' its first space. It then passes the address through a fixed chain of private steps: letter
''' normalising, symbol removal, kanji-numeral conversion, reduction to digits, hyphens and letters,
''' hyphen collapsing, removal of hyphens beside letters, and length fitting. The mstrKansujiCheck
''' field is filled by S_SetKansujiCheck at the start of F_ReplaceToSuji and erased at its end, so
''' it holds data only during that call.
''' </summary>
Public Class CustomerBarcode
    ''' <summary>
    ''' Index 0 is never used; entries 1 to 11 are the markers after which preceding kanji numerals
    ''' are converted.
    ''' </summary>
    Private mstrKansujiCheck As String()     ' 漢数字チェック文字列

    ''' <summary>
    ''' Budget for the address part in units where an uppercase letter costs 2 and any other
    ''' character costs 1; F_AdjustLength enforces it.
    ''' </summary>
    Private Const BARCODE_DATA_LENGTH As Long = 13  ' バーコードの桁数

    '---------------------------------------------------------------------
    '機能：バーコード値を返す
    '引数：Yubin    ：郵便番号
    '　　：Address     ：住所
    'コメント：実際印刷する必要はない
    Public Function F_GetBarCodeValue(ByVal Yubin As String, ByVal Address As String) As String

        ' Any runtime error in the steps below jumps to L0 and yields an empty string instead of
        ' throwing.
        On Error GoTo L0

        Dim lngPos As Integer       ' 開始位置
        Dim strYubin As String      ' 郵便番号
        Dim strAddress As String    ' 住所

        '------------------------------------------------------------------
        '郵便番号（ハイフンがあれば取り除く）
        lngPos = InStr(1, Yubin, "-", CompareMethod.Text)
        ' InStr gives 0 when no hyphen is found, so any nonzero position counts as True; only the
        ' first hyphen is removed.
        If lngPos Then
            ' 郵便番号からハイフンを取り除いた文字列を半角にする
            strYubin = StrConv(Left(Yubin, lngPos - 1) & Mid(Yubin, lngPos + 1), VbStrConv.Narrow)
        Else
            ' 郵便番号に「-" のハイフンがないので、郵便番号はそのままにする。
            strYubin = StrConv(Yubin, VbStrConv.Narrow)
        End If
        ' 郵便番号が数字でない場合
        If Not IsNumeric(strYubin) Then
            ' 戻り値に空値を設定し、処理を終了します。
            Return ""
        End If

        '------------------------------------------------------------------
        '住所
        ' 文字列内のスペースを検索する
        lngPos = InStr(1, Address, Space(1), CompareMethod.Text)
        ' Everything up to and including the first space is discarded; with no space the whole
        ' address is used.
        If lngPos Then
            ' スペース以降の文字列を戻り値に設定する（スペース内インデックス数 + 1 を加算し、スペースの次のインデックスを開始位置とする）
            strAddress = Mid(Address, lngPos + 1)
        Else
            strAddress = Address
        End If

        '英字を半角大文字に変換
        Dim eigaddr As String = F_CheckAlphabet(strAddress)
        '記号を削除
        eigaddr = F_EraseWord(eigaddr)
        '漢数字を数値に変換
        eigaddr = F_ReplaceToSuji(eigaddr)
        '数字・ハイフン・英字を抜き出し、それ以外をハイフンにする
        eigaddr = F_PicNHA(eigaddr)

        '連続するハイフンを検索
        eigaddr = F_HyphenBuild(eigaddr)
        '英字前のハイフンを削除
        eigaddr = F_EraseHyphen(eigaddr)

        '第一引数の先頭が"-"の場合、取り除く
        If Left(eigaddr, 1) = "-" Then
            ' A leading hyphen appears when the address part began with a character that F_PicNHA
            ' turned into a separator; only one is removed.
            eigaddr = Mid(eigaddr, 2)
        End If

        ' The address part is fitted into BARCODE_DATA_LENGTH units before it is joined to the
        ' postal digits.
        eigaddr = F_AdjustLength(eigaddr)

        ' 「住所を構成する文字列」から「バーコード構成文字列（[郵便番号][住所を構成する文字列]）」を生成し、
        ' 桁数を20桁に調整し、戻り値に設定します。
        F_GetBarCodeValue = Left(strYubin & eigaddr, 20)

        Exit Function
L0:
        ' Reached only through On Error; the empty result matches the one for a non-numeric postal
        ' code.
        F_GetBarCodeValue = ""

    End Function

    '---------------------------------------------------------------------
    '機能：アルファベットを検知する
    '引数：住所
    '戻値：アルファベットに英小文字を含まれている場合は英大文字にしてから返す
    Private Function F_CheckAlphabet(ByVal value As String) As String

        Dim rtn_value As String = System.String.Empty
        Dim i As Integer
        Dim work As String
        ' Half-width lowercase is uppercased, full-width uppercase is narrowed, and full-width
        ' lowercase is narrowed then uppercased; anything else passes through, so "ａb" becomes
        ' "AB".
        For i = 1 To Len(value)
            work = Mid(value, i, 1)
            ' アルファベット
            If work >= "a" And work <= "z" Then
                rtn_value += UCase(work)
            ElseIf StrConv(work, VbStrConv.Narrow) >= "A" And StrConv(work, VbStrConv.Narrow) <= "Z" Then
                rtn_value += StrConv(work, VbStrConv.Narrow)
            ElseIf StrConv(work, VbStrConv.Narrow) >= "a" And StrConv(work, VbStrConv.Narrow) <= "z" Then
                rtn_value += UCase(StrConv(work, VbStrConv.Narrow))
            Else
                rtn_value += work
            End If
        Next

        F_CheckAlphabet = rtn_value

    End Function

    '---------------------------------------------------------------------
    '機能：記号を削除する
    '戻値：削除された文字列
    '引数：住所
    Private Function F_EraseWord(ByVal value As String) As String

        Dim rtn_value As String = System.String.Empty
        Dim i As Integer
        Dim work As String
        For i = 1 To Len(value)
            work = Mid(value, i, 1)
            Select Case work
                ' Only these four characters are dropped; spaces and other symbols stay for
                ' F_PicNHA to turn into separators.
                Case "&", "/", "・", "."
                    '"&", "/", "・", "."の時削除
                Case Else
                    rtn_value += work
            End Select
        Next

        F_EraseWord = rtn_value

    End Function

    '---------------------------------------------------------------------
    '機能：漢数字を数値に変換する
    '戻値：漢数字変換後の文字列
    '引数：住所
    Private Function F_ReplaceToSuji(ByVal Value As String) As String

        ' F_CheckKansuji, given a character and the one before it, decides whether the character
        ' extends the numeral run, and F_Kansuji2Suji produces the text that replaces the run.
        Dim objKansuji As New Kansuji
        Dim intHitPos As Integer        ' 区切り文字位置
        Dim intHitWork As Integer       ' 区切り文字位置作業域
        Dim intRow As Integer           ' 区切り文字
        Dim intWork As Integer          ' 遡り位置
        Dim strWork As String           ' 作業文字列
        Dim strKansuji As String        ' 漢数字

        'チェックに使う漢数字+丁目を設定する
        Call S_SetKansujiCheck()

        ' キーに合致する区切り文字の数だけループする
        For intRow = 1 To UBound(mstrKansujiCheck)

            ' intHitWork is the position after which the next search for the current marker
            ' starts; it restarts at 0 for each marker.
            intHitWork = 0

            Do
                'if:チェック漢数字がある場合、置き換えを行う。
                intHitPos = InStr(intHitWork + 1, Value, mstrKansujiCheck(intRow))

                ' A hit at position 1 has nothing before it to convert, so, like no hit (0), it
                ' ends the search for this marker.
                If intHitPos > 1 Then

                    ' 区切り文字の位置から文字数を遡って検索する
                    strKansuji = ""
                    ' Scans backwards from the character just before the marker, prepending each
                    ' accepted character so the run keeps its original order.
                    For intWork = intHitPos - 1 To 1 Step -1
                        ' 遡った位置から一文字ずつ漢数字に変換し、一つ前の文字も漢数字の場合
                        strWork = Mid(Value, intWork, 1)
                        If intWork > 1 Then
                            ' The first rejected character at intWork ends the run; positions
                            ' intWork+1 to intHitPos-1 are replaced, while the marker and
                            ' everything after it are kept.
                            If objKansuji.F_CheckKansuji(strWork, _
                                Mid(Value, intWork - 1, 1)) Then
                                ' 処理対象文字列に対象文字列を右加算する（反転状態の対象文字列のフォーマットを維持する）
                                strKansuji = strWork & strKansuji
                            Else
                                ' 対象文字列が空値ではない場合
                                If strKansuji <> "" Then
                                    ' 処理対象文字列を住所の左からインデックス - 1までと、Kansuji2Sujiで処理した文字列と、住所の区切り文字以降を右加算する。
                                    Value = Left(Value, intWork) & objKansuji.F_Kansuji2Suji(strKansuji) & Mid(Value, intHitPos)
                                    ' 対象文字列に空値を設定する
                                    strKansuji = ""
                                End If
                                ' 区切り文字が存在する次インデックス以降で、次の区切り文字を検索する
                                intHitWork = InStr(intHitWork + 1, Value, mstrKansujiCheck(intRow)) + 1
                                ' The marker is searched again in the changed string from the old
                                ' start, so its shifted position is found, and the next search
                                ' begins two characters past it.
                                Exit For
                            End If
                        Else
                            ' 先頭の文字の場合
                            If objKansuji.F_CheckKansuji(strWork, "") Then
                                strKansuji = strWork & strKansuji
                            Else
                                If strKansuji <> "" Then
                                    ' 処理対象文字列を住所の左からインデックス - 1までと、Kansuji2Sujiで処理した文字列と、住所の区切り文字以降を右加算する。
                                    Value = Left(Value, intWork) & objKansuji.F_Kansuji2Suji(strKansuji) & Mid(Value, intHitPos)
                                    ' 対象文字列に空値を設定する
                                    strKansuji = ""
                                End If
                                ' 区切り文字が存在する次インデックス以降で、次の区切り文字を検索する
                                intHitWork = InStr(intHitWork + 1, Value, mstrKansujiCheck(intRow))
                                ' No 1 is added here, so the next search begins one character past
                                ' the marker.
                                Exit For
                            End If
                        End If

                    Next

                    'if:住所の先頭まで漢数字が続いた場合
                    If strKansuji <> "" Then
                        ' Reached when every character down to position 1 was accepted, so the
                        ' whole prefix before the marker is replaced.
                        Value = objKansuji.F_Kansuji2Suji(strKansuji) & Mid(Value, intHitPos)
                        intHitWork = InStr(intHitWork + 1, Value, mstrKansujiCheck(intRow))
                    End If


                Else
                    Exit Do
                End If

            Loop

        Next

        ' Because the array is released here, it is rebuilt by S_SetKansujiCheck on every call.
        Erase mstrKansujiCheck

        F_ReplaceToSuji = Value

    End Function


    ''' <summary>
    ''' Compound markers 丁目 and 番地 are listed before their prefixes 丁 and 番, so the longer marker is
    ''' processed first.
    ''' </summary>
    Private Sub S_SetKansujiCheck()
        ReDim mstrKansujiCheck(11)
        mstrKansujiCheck(1) = "丁目"
        mstrKansujiCheck(2) = "丁"
        mstrKansujiCheck(3) = "番地"
        mstrKansujiCheck(4) = "番"
        mstrKansujiCheck(5) = "号"
        mstrKansujiCheck(6) = "地割"
        mstrKansujiCheck(7) = "線"
        mstrKansujiCheck(8) = "の"
        mstrKansujiCheck(9) = "ノ"
        mstrKansujiCheck(10) = "ﾉ"
        ' This is the long-vowel mark, which F_PicNHA later turns into a hyphen when a digit
        ' follows it.
        mstrKansujiCheck(11) = "ー"
    End Sub

    ''' <summary>
    ''' Every character other than digits, hyphens and lone uppercase letters becomes a space; then
    ''' the first space of each run becomes a hyphen, the remaining spaces are removed and one
    ''' trailing hyphen is dropped. For example, "3丁目5番地" gives "3  5  ", then "3- 5- ", then "3-5-"
    ''' and finally "3-5".
    ''' </summary>
    Private Function F_PicNHA(ByVal value As String) As String

        Dim rtn_value As String = System.String.Empty
        Dim i As Integer
        Dim work As String
        Dim nextwork As String
        For i = 1 To Len(value)
            work = Mid(value, i, 1)
            Select Case work
                Case "0" To "9", "-"
                    rtn_value += work
                Case "０", "１", "２", "３", "４", "５", "６", "７", "８", "９", "－"
                    rtn_value += StrConv(work, VbStrConv.Narrow)
                Case "〇"
                    rtn_value += "0"
                ' Treated as a hyphen only before a half- or full-width digit or 〇; at the end of
                ' the string Mid returns an empty string, so it becomes a space.
                Case "ー"
                    nextwork = Mid(value, i + 1, 1)
                    Select Case nextwork
                        Case "0" To "9"
                            rtn_value += "-"
                        Case "０", "１", "２", "３", "４", "５", "６", "７", "８", "９", "〇"
                            rtn_value += "-"
                        Case Else
                            rtn_value += Space(1)
                    End Select
                ' A letter with a letter beside it in the input becomes a space, and so does a
                ' lone F right after a digit, so "3F" ends as "3"; any other lone letter is kept.
                Case "A" To "Z"
                    If F_RunningAlphabet(value, i) Then
                        rtn_value += Space(1)
                    Else
                        If work = "F" And i > 1 Then
                            If (StrConv(Mid(value, i - 1, 1), VbStrConv.Narrow) >= "0" And StrConv(Mid(value, i - 1, 1), VbStrConv.Narrow) <= "9") Then
                                rtn_value += Space(1)
                            Else
                                rtn_value += work
                            End If
                        Else
                            rtn_value += work
                        End If
                    End If
                Case Else
                    rtn_value += Space(1)
            End Select
        Next

        Dim rtn_value_tmp As String = System.String.Empty
        Dim nHit_Flg As Byte = 0
        ' Mid assignment changes one character in place, so the length and the loop bound stay
        ' valid while the runs are marked.
        For i = 1 To Len(rtn_value)
            If Mid(rtn_value, i, 1) = Space(1) Then
                If nHit_Flg = 0 Then
                    Mid(rtn_value, i, 1) = "-"
                    nHit_Flg = 1
                End If
            Else
                nHit_Flg = 0
            End If
        Next
        Do
            i = InStr(1, rtn_value, Space(1))
            If i = 0 Then
                Exit Do
            Else
                rtn_value = Left(rtn_value, i - 1) & Mid(rtn_value, i + 1)
            End If
        Loop

        ' Only one trailing hyphen is removed; a leading one is left for F_GetBarCodeValue to
        ' strip.
        If Right(rtn_value, 1) = "-" Then
            Return Left(rtn_value, Len(rtn_value) - 1)
        Else
            Return rtn_value
        End If


    End Function

    '---------------------------------------------------------------------
    '機能：連続するハイフンを検索
    '戻値：文字列
    '引数：住所
    Private Function F_HyphenBuild(ByVal value As String) As String

        ' ハイフン作成開始位置
        Dim intHyphenStart As Integer

        intHyphenStart = 0
        Dim i As Integer

        ' A run of hyphens followed by another character becomes one hyphen padded with spaces, so
        ' the length and the loop bound, fixed at the start, stay valid. Example: for "1---2" the
        ' run starts at 2 and at i=5 becomes "1" & "-" & Space(2) & "2", which ends as "1-2".
        For i = 1 To Len(value)
            ' 一文字刻みに検査する
            If Mid(value, i, 1) = "-" Then
                ' 次の文字もハイフンの場合
                If Mid(value, i + 1, 1) = "-" Then
                    ' ハイフン始まり　＝　０か？
                    If intHyphenStart = 0 Then
                        intHyphenStart = i
                    End If
                End If
            Else
                ' 連続ハイフンが存在した場合
                If intHyphenStart <> 0 Then
                    ' 連続したハイフンを１つのハイフンに変更します
                    value = Left(value, intHyphenStart - 1) & "-" & Space(i - intHyphenStart - 1) & Mid(value, i)
                    ' Resetting lets a later run in the same string be collapsed on its own.
                    intHyphenStart = 0
                End If
            End If
        Next i


        '最後にスペースを外す
        Do
            ' Input from F_PicNHA holds no spaces, so the only spaces here are the padding added
            ' above.
            i = InStr(1, value, Space(1))
            If i = 0 Then
                Exit Do
            Else
                value = Left(value, i - 1) & Mid(value, i + 1)
            End If
        Loop
        F_HyphenBuild = value

    End Function

    '---------------------------------------------------------------------
    '機能：アルファベット前のハイフンを削除
    '戻値：文字列
    '引数：住所
    Private Function F_EraseHyphen(ByVal value As String) As String


        Dim lngLen As Integer
        Dim i As Integer
        Dim work As String

        lngLen = Len(value)

        ' Hyphens directly before and after each uppercase letter are overwritten with a space in
        ' place, keeping the length equal to lngLen; for example, "12-A-3" becomes "12 A 3" and
        ' then "12A3".
        For i = 1 To lngLen

            work = Mid(value, i, 1)
            '英大文字のとき
            If work >= "A" And work <= "Z" Then
                'アルファベット大文字が一文字目に存在しないかつアルファベット大文字の前の１文字が"-"のとき
                If i > 1 Then
                    If Mid(value, i - 1, 1) = "-" Then
                        Mid(value, i - 1, 1) = Space(1)
                    End If
                End If
                'アルファベット大文字の後ろの１文字が"-"かつアルファベット大文字の位置が住所文字数より少ないとき
                If i < lngLen Then
                    If Mid(value, i + 1, 1) = "-" Then
                        Mid(value, i + 1, 1) = Space(1)
                    End If
                End If
            End If

        Next

        Do
            i = InStr(1, value, Space(1))
            If i = 0 Then
                Exit Do
            Else
                value = Left(value, i - 1) & Mid(value, i + 1)
            End If
        Loop
        F_EraseHyphen = value

    End Function

    '---------------------------------------------------------------------
    '機能：英大文字の連続を検知する
    '戻値：byte 0,1   1：前後に英大文字が連続している
    '引数：住所　検査するインデックス
    Private Function F_RunningAlphabet(ByVal value As String, ByVal index As Integer) As Byte

        ' Stays 1 unless neither the next nor the previous character is A to Z; past either end
        ' Mid returns an empty string, which is not a letter. F_PicNHA uses the result as a
        ' condition, where any nonzero value counts as True.
        Dim rtn_value As Byte = 1
        Dim work As String

        work = Mid(value, index + 1, 1)
        If work >= "A" And work <= "Z" Then
        Else
            If index > 1 Then
                work = Mid(value, index - 1, 1)
                If work >= "A" And work <= "Z" Then
                Else
                    rtn_value = 0
                End If
            Else
                rtn_value = 0
            End If
        End If

        F_RunningAlphabet = rtn_value

    End Function

    '---------------------------------------------------------------------
    '機能：全体の文字列の長さを調整する
    '戻値：文字数調整された住所
    '引数：住所を構成する文字列
    Private Function F_AdjustLength(ByVal value As String) As String
        Dim rtn_value As String

        Dim nKeta As Byte
        Dim work As String
        Dim i As Byte

        ' Every character costs at least one unit, so no more than 13 characters can ever fit.
        value = Left(value, BARCODE_DATA_LENGTH)
        nKeta = 0
        ' With i as a 0-based index, the loop exits once 13 units are used, or at 12 units when
        ' the next character is a letter, leaving i as the count of characters kept. Past the end
        ' Mid returns an empty string, costing 1 without changing the result.
        For i = 0 To BARCODE_DATA_LENGTH
            work = Mid(value, i + 1, 1)
            Select Case nKeta
                Case Is < BARCODE_DATA_LENGTH - 1
                    If work >= "A" And work <= "Z" Then
                        nKeta += 2
                    Else
                        nKeta += 1
                    End If
                Case BARCODE_DATA_LENGTH - 1
                    If work >= "A" And work <= "Z" Then
                        Exit For
                    Else
                        nKeta += 1
                    End If
                Case Is >= BARCODE_DATA_LENGTH
                    Exit For
            End Select
        Next
        ' A completed loop leaves i at 14, which keeps the whole string. Example: "123456789012A"
        ' reaches 12 units at i=12, the letter does not fit, and "123456789012" is returned, while
        ' "1A2B3C4D5" uses exactly 13 units and is kept whole.
        rtn_value = Left(value, i)
        F_AdjustLength = rtn_value
    End Function

End Class
