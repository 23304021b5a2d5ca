Friend Class FreeBody


    Private _body As String = String.Empty         ' 指図書テキスト
    Private _pattern As String = String.Empty      ' パターン情報
    ''' <summary>
    ''' Every search in the body goes through _ci with compareOpt, so separators match regardless of
    ''' letter case and full or half width; scans over the pattern itself use binary InStr instead.
    ''' </summary>
    Private _ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo   ' 文字列比較用情報
    Private compareOpt As System.Globalization.CompareOptions = System.Globalization.CompareOptions.IgnoreCase Or _
        System.Globalization.CompareOptions.IgnoreWidth      ' 文字列比較用オプション
    'パターン内項目(実績)
    Private _item As Item()
    ''' <summary>
    ''' One entry per repeat block, filled by GetLoop; it stays Nothing when the pattern has no
    ''' closed block, and ExecuteLoop then returns at once.
    ''' </summary>
    Private _loop As PatternLoop()
    Private _result As Result() = Nothing        ' 読み込んだ指図書情報

    Private Const KARTITEM_TAG_START As String = "<@"
    Private Const KARTITEM_TAG_END As String = "@>"
    Private Const KART_EX_TAG As String = "##"
    Private Const LOOP_START_TAG As String = "<!LOOP>"
    Private Const LOOP_END_TAG As String = "<!END_LOOP>"
    ''' <summary>
    ''' Placeholder GetLoop leaves where each repeat block stood, so GetBlock can end the preceding
    ''' field's NextSeparator there and start the next field's PrevSeparator after it.
    ''' </summary>
    Private Const LOOP_REPLACE_TAG As String = "<!LOOP!>"
    ''' <summary>
    ''' Share of failed separator checks below which GetParseStartIndex still accepts an occurrence
    ''' of the layout.
    ''' </summary>
    Private Const USEFUL_HIT_RATE As Double = 0.75

    ''' <summary>
    ''' One template field: Execute finds PrevSeparator in the body and takes the text up to
    ''' NextSeparator as Value.
    ''' </summary>
    Private Structure Item

        Dim Name As String ' 項目名
        Dim Value As String ' 取得値
        Dim PrevSeparator As String ' 前データ区切り文字列(項目の左にあるすべての文字列)
        Dim NextSeparator As String ' 後データ区切り文字列(項目より右にあるすべての文字列。先頭に改行がある場合、改行がNextSeparatorの最後になる。)
        ''' <summary>
        ''' Set to 1 by GetParseStartIndex when this field did not line up for the occurrence being
        ''' tested; Execute skips such fields.
        ''' </summary>
        Dim NoCheck As Byte 'イレギュラーパターンチェック用フラグ。True=チェック対象外。
        ''' <summary>
        ''' Set to 1 by GetBlock when PrevSeparator holds no LF; GetParseStartIndex then rejects a
        ''' match that crosses a line break.
        ''' </summary>
        Dim PrevSameRow As Byte  '前の項目と同じ行にある=True.

    End Structure

    ''' <summary>
    ''' ExecuteLoop takes the body from the first occurrence of PrevSeparator to the end of the last
    ''' occurrence of NextSeparator and parses that slice with pattern.
    ''' </summary>
    Private Structure PatternLoop
        '<!LOOP> - <!END_LOOP> で作成された部分を取り扱います。
        Dim pattern As String 'LOOP TAG内のパターン。<@ @> ## タグを含む。
        Dim PrevSeparator As String '前の<!LOOP> までに含まれるすべての文字列
        Dim NextSeparator As String '後の<!END_LOOP> からすぐ左にある文字列(これは改行と一体であり、文字列の最後に改行を含む)
    End Structure

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 指図書テキストプロパティ(指図書の文字列情報がセットされる)
    ''' </summary>
    ''' --------------------------------------------------------------------
    Public WriteOnly Property Body() As String
        Set(ByVal value As String)
            ' CRLF becomes LF and the text goes through the same Common.EraseDoubleSpace as the
            ' pattern, so literal separators taken from the template can be found in it; Nothing
            ' becomes an empty string.
            _body = Common.EraseDoubleSpace(Common.NullToEmpty(value).Replace(vbCrLf, vbLf))
        End Set
    End Property
    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' パターン設定プロパティ
    ''' </summary>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------
    Public WriteOnly Property Pattern() As String
        Set(ByVal value As String)
            Dim sb As System.Text.StringBuilder
            sb = New System.Text.StringBuilder(Common.NullToEmpty(value))
            sb.Replace(vbCrLf, vbLf)
            ' Trailing LFs are removed one at a time until another character ends the text; a
            ' pattern made only of LFs becomes empty.
            Do While sb.ToString.EndsWith(vbLf) = True
                sb.Length -= 1
            Loop
            ' GetLoop fills _loop and GetBlock fills _item. Without a complete <@...@> pair outside
            ' the repeat blocks, _item stays Nothing and Execute parses the blocks alone.
            _pattern = Common.EraseDoubleSpace(sb.ToString)
            'まず、ループの0番目に置き換える。
            GetLoop(_pattern)

            'patternからNextSeparatorを取得
            GetBlock(_pattern)

        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 読み込んだ指図書情報(Result型配列)をセット
    ''' </summary>
    ''' <param name="value"></param>
    ''' --------------------------------------------------------------------
    Public Overloads Sub SetResult(ByRef value As Result())

        ' Stores the caller's array itself; Execute looks up entries in it by field name, so it
        ' must be set before Execute.
        _result = value

    End Sub

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 読み込んだ指図書情報(Result型配列)を返す
    ''' </summary>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Function GetResult() As Result()
        Return _result
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 前処理:フリーボディー型の指図書から必要情報を取得する
    ''' </summary>
    ''' <returns>指図書情報取得の結果を返す
    '''   (True:成功,False:失敗)</returns>
    '''  -----------------------------------------------------------------------
    Public Function Execute() As Boolean

        '-------------------------------------------------------------------
        '戻り値用領域を用意する
        '-------------------------------------------------------------------
        Dim result As Boolean = False

        ''-------------------------------------------------------------------
        ''ローカル変数を定義
        ''-------------------------------------------------------------------
        'パターン解析
        ExecuteLoop()

        ' A pattern of repeat blocks alone has no fields of its own, and ExecuteLoop has filled
        ' the blocks' items.
        If _item Is Nothing Then
            Common.Adjust(_result)
            Return True
        End If

        '開始インデックスを取得
        Dim startIndex As Integer = GetParseStartIndex()
        ' startIndex holds the 1-based position of the accepted occurrence of the first field's
        ' PrevSeparator, or -1.
        Dim NextIndex As Integer
        Dim PrevIndex As Integer
        Dim resultIndex As Integer
        Dim lastItemIndex As Integer
        Dim wItem As Item

        ' A negative start means the layout was not found. No values are written, and the method
        ' returns False after Adjust.
        If startIndex >= 0 Then
            result = True

            'NextIndexに前の項目が表示される終端を設定
            lastItemIndex = _item.Length - 1

            ' 項目解析
            For i As Integer = 0 To lastItemIndex
                If _item(i).NoCheck = 0 Then
                    ' IndexOf is 0-based and Mid is 1-based: startIndex - 1 turns the 1-based
                    ' start into a 0-based one, and + 1 turns the hit back, so a miss (-1) becomes
                    ' 0.
                    NextIndex = _ci.IndexOf(_body, _item(i).PrevSeparator, startIndex - 1, compareOpt) + 1
                    '項目が表示される終端が見つかった...
                    If NextIndex > 0 Then
                        ' The next field's search starts from here, so fields are read in template
                        ' order. Example: pattern "Name: <@NAME@>" LF "Tel: <@TEL@>" with body
                        ' "Name: Taro" LF "Tel: 123" (19 characters). For NAME, NextIndex is 1 and
                        ' PrevIndex 11 (the LF), so Mid(body, 7, 4) gives "Taro". For TEL,
                        ' NextIndex is 11 and PrevIndex 20, so Mid(body, 17, 3) gives "123".
                        startIndex = NextIndex
                        '項目の始端を設定
                        If String.IsNullOrEmpty(_item(i).NextSeparator) = False Then
                            '項目が表示される始端を設定
                            PrevIndex = _ci.IndexOf(_body, _item(i).NextSeparator, startIndex - 1 + _item(i).PrevSeparator.Length, compareOpt) + 1
                            ' The closing separator is searched only after this field's own
                            ' opening text. When it is missing, a last field reads to the end of
                            ' the body; otherwise the value may end where a later checked field's
                            ' PrevSeparator starts.
                            If PrevIndex = 0 Then
                                If i < lastItemIndex Then
                                    '「次の項目」のPrevSeparatorに自分が含まれる場合の処理
                                    If _item(i + 1).NoCheck = 0 Then
                                        ' If the very next field is checked, its separator should
                                        ' follow here, so the whole parse fails; only when it was
                                        ' flagged NoCheck are later fields tried.
                                        result = False
                                        Exit For
                                    End If
                                    ' The first later checked field whose PrevSeparator occurs
                                    ' after this field's opening text ends the value at that
                                    ' position.
                                    For m As Integer = i + 2 To lastItemIndex
                                        If _item(m).NoCheck = 0 Then
                                            PrevIndex = _ci.IndexOf(_body, _item(m).PrevSeparator, startIndex - 1 + _item(i).PrevSeparator.Length, compareOpt) + 1
                                            If PrevIndex <> 0 Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If PrevIndex = 0 Then
                                        result = False
                                        Exit For
                                    End If
                                Else
                                    ' Mid treats PrevIndex as one past the last character, so the
                                    ' value runs to the end of the body.
                                    PrevIndex = _body.Length + 1
                                End If
                            End If
                        Else
                            ' A field with nothing after its tag on its pattern line has an empty
                            ' or Nothing closing separator and also reads to the end of the body.
                            PrevIndex = _body.Length + 1
                        End If
                        'もう一度Keyを再設定。初期設定の長い文字列を設定している
                        _item(i).Value = Mid(_body, NextIndex + Common.NullToEmpty(_item(i).PrevSeparator).Length, PrevIndex - NextIndex - Common.NullToEmpty(_item(i).PrevSeparator).Length)
                    End If
                    ' Moves past this field's opening text, so the next field's PrevSeparator is
                    ' looked for after it.
                    startIndex += Common.NullToEmpty(_item(i).PrevSeparator).Length
                End If
            Next
        End If

        'アイテムからresultを生成。Itemをnewする前に行う必要がある。
        If result = True Then
            ' Only a complete parse writes values; on failure the entries keep whatever
            ' ExecuteLoop put in them.
            resultIndex = -1
            For Each wItem In _item
                ' Fields whose name finds no entry (index -1) are dropped.
                resultIndex = Common.GetResultIndex(wItem.Name, String.Empty, _result)
                If resultIndex > -1 Then
                    _result(resultIndex).FieldValue = wItem.Value
                End If
            Next

        End If

        ' Adjust runs on every path, success or failure.
        Common.Adjust(_result)
        Return result
    End Function

#Region "  private mothod  "
    ''' <summary>
    ''' For each &lt;!LOOP&gt;...&lt;!END_LOOP&gt; pair, stores the inner pattern and the literal
    ''' text just before and just after the block. ExecuteLoop uses these to cut the block out of
    ''' the body. A start tag without an end tag stops the scan. Tags are matched case-sensitively.
    ''' Each block is replaced in ptrn by &lt;!LOOP!&gt;, which GetBlock then reads.
    ''' </summary>
    Private Sub GetLoop(ByRef ptrn As String)
        Dim ItemStartIndex As Integer
        Dim LoopStartCurrent As Integer
        Dim LoopEndCurrent As Integer
        Dim NextSeparatorCurrent As Integer
        Dim TagStartIndex As Integer = 1 'Default Value
        Dim TagEndIndex As Integer
        Dim LoopCount As Integer = -1

        'まず、ローカル変数のパターン文字列にLoopの処理を思す。
        Do
            ' The search always starts at the beginning, because each handled block is replaced
            ' below and the first <!LOOP> left is the next block.
            LoopStartCurrent = InStr(1, ptrn, LOOP_START_TAG, CompareMethod.Binary) 'LoopStartStringを捜す
            If LoopStartCurrent = 0 Then Exit Do
            LoopEndCurrent = InStr(LoopStartCurrent, ptrn, LOOP_END_TAG, CompareMethod.Binary)

            ' An unclosed <!LOOP> ends the scan and stays as plain text, so GetBlock treats any
            ' tags inside it as ordinary fields.
            If LoopEndCurrent = 0 Then Exit Do

            '２つ以上のLoopパターンを持っていた場合、それをcountしておく。Loop用の情報を持つ変数をresize
            LoopCount += 1
            ' ReDim Preserve grows _loop by one per block and keeps the earlier entries.
            ReDim Preserve _loop(LoopCount)
            _loop(LoopCount).pattern = Mid(ptrn, LoopStartCurrent + LOOP_START_TAG.Length, LoopEndCurrent - LoopStartCurrent - LOOP_START_TAG.Length)

            '更新されたlocal変数の最初と最後の改行を削除(見た案よりもPerformanceが高い)
            EraseFirstLastLf(_loop(LoopCount).pattern)

            '<!LOOP>以降で一番最後の改行を見つける処理(PrevSeparator)。
            ItemStartIndex = InStrRev(ptrn, vbLf, LoopStartCurrent, CompareMethod.Binary)
            'もし、一つ前の文字が改行ならば２つ前の改行位置をみつける。
            If ItemStartIndex > 1 AndAlso ItemStartIndex = LoopStartCurrent - 1 Then
                ' The separator starts at the LF at or before <!LOOP>. When <!LOOP> opens a line,
                ' that LF ends the previous line, so the search steps back one more LF and the
                ' separator becomes the whole previous line. Example: with "Header" LF "<!LOOP>",
                ' <!LOOP> is at 8 and the LF at 7; no earlier LF exists, so the separator is
                ' Mid(ptrn, 1, 7), "Header" plus LF.
                ItemStartIndex = InStrRev(ptrn, vbLf, ItemStartIndex - 1, CompareMethod.Binary)
            End If

            'もし、改行があれば、改行までの文字列をPrevSeparatorに格納する。
            ' With no earlier break, the separator runs from the start of the pattern.
            If ItemStartIndex = 0 Then ItemStartIndex = 1
            If ItemStartIndex > 0 Then
                _loop(LoopCount).PrevSeparator = Mid(ptrn, ItemStartIndex, LoopStartCurrent - ItemStartIndex)
                ' Cuts away everything up to the end of each complete <@...@> tag, so only the
                ' literal text after the last field before the block is left to search for in the
                ' body.
                Do
                    TagStartIndex = InStr(1, _loop(LoopCount).PrevSeparator, KARTITEM_TAG_START, CompareMethod.Binary)
                    If TagStartIndex <= 0 Then Exit Do
                    TagEndIndex = InStr(TagStartIndex, _loop(LoopCount).PrevSeparator, KARTITEM_TAG_END, CompareMethod.Binary)

                    If TagEndIndex <= 0 Then
                        Exit Do
                    End If
                    _loop(LoopCount).PrevSeparator = Mid(_loop(LoopCount).PrevSeparator, TagEndIndex + KARTITEM_TAG_END.Length)
                Loop
            End If

            '次に<!END_LOOP>から次の改行までを取得
            NextSeparatorCurrent = InStr(LoopEndCurrent, ptrn, vbLf, CompareMethod.Binary)
            ' When <!END_LOOP> is directly followed by a LF, that LF is kept and the separator
            ' runs through the next line instead.
            If NextSeparatorCurrent = LoopEndCurrent + LOOP_END_TAG.Length Then
                '最後に書いてある改行に引っかかった場合
                NextSeparatorCurrent = InStr(NextSeparatorCurrent + 1, ptrn, vbLf, CompareMethod.Binary)
            End If

            '見つからない場合は無限の位置に改行があると考える。
            If NextSeparatorCurrent = 0 Then
                NextSeparatorCurrent = ptrn.Length + 1
            End If
            ' Takes the text after <!END_LOOP> up to, but not including, the LF found; for
            ' "<!END_LOOP>" LF "Footer" LF this is LF plus "Footer".
            _loop(LoopCount).NextSeparator = Mid(ptrn, LoopEndCurrent + LOOP_END_TAG.Length, NextSeparatorCurrent - LoopEndCurrent - LOOP_END_TAG.Length)

            ' Cuts the separator just before the first complete field tag, leaving only literal
            ' text for ExecuteLoop to search; after the cut no <@ remains, so the next pass ends
            ' the loop.
            Do
                TagStartIndex = InStr(1, _loop(LoopCount).NextSeparator, KARTITEM_TAG_START, CompareMethod.Binary)
                If TagStartIndex <= 0 Then Exit Do
                TagEndIndex = InStr(TagStartIndex, _loop(LoopCount).NextSeparator, KARTITEM_TAG_END, CompareMethod.Binary)

                If TagEndIndex <= 0 Then
                    Exit Do
                End If
                _loop(LoopCount).NextSeparator = Left(_loop(LoopCount).NextSeparator, TagStartIndex - 1)
            Loop
            '<!LOOP>から<!END_LOOP>までを切り出し、
            '残りの文字列を連結している。
            'そうすると、ループ項目の位置にLOOP_REPLACE_TAGが残る。
            ptrn = Left(ptrn, LoopStartCurrent - 1) & LOOP_REPLACE_TAG & Mid(ptrn, LoopEndCurrent + LOOP_END_TAG.Length)
        Loop
    End Sub

    Private Sub GetBlock(ByRef ptrn As String)
        'ループのカウント用
        Dim TagStartCurrent As Integer
        Dim TagEndCurrent As Integer
        Dim NextSeparatorCurrent As Integer
        Dim LoopCount As Integer = -1
        Dim LoopIndexStart As Integer
        Dim ItemStartIndex As Integer

        LoopIndexStart = 1
        Do

            'TagStartを検索する。
            TagStartCurrent = InStr(LoopIndexStart, ptrn, KARTITEM_TAG_START, CompareMethod.Binary)
            If TagStartCurrent = 0 Then
                If LoopCount > -1 Then
                    ' There are no more tags, so the last field's NextSeparator becomes the text
                    ' after its @> up to the next LF or the end. LoopIndexStart still points
                    ' inside the last tag, so this finds that tag's own @>.
                    LoopIndexStart = InStr(LoopIndexStart, ptrn, KARTITEM_TAG_END, CompareMethod.Binary)
                    If LoopIndexStart > 0 Then
                        LoopIndexStart = LoopIndexStart + KARTITEM_TAG_END.Length
                        NextSeparatorCurrent = InStr(LoopIndexStart, ptrn, vbLf, CompareMethod.Binary)
                        If NextSeparatorCurrent = 0 Then
                            NextSeparatorCurrent = ptrn.Length + 1
                        End If
                        _item(LoopCount).NextSeparator = Mid(ptrn, LoopIndexStart, NextSeparatorCurrent - LoopIndexStart)
                    End If
                End If
                'EndStart用のタグが見つからなかった場合は処理終了
                Exit Do
            End If

            'TagStartタグが見つかった場合、TagEndタグの存在を確認
            TagEndCurrent = InStr(TagStartCurrent, ptrn, KARTITEM_TAG_END, CompareMethod.Binary)

            ' An unclosed <@ ends parsing; the last field found so far then keeps a Nothing
            ' NextSeparator, which Execute reads to the end of the body.
            If TagEndCurrent = 0 Then
                'TagEndタグが見つからなかった場合は、TagStartとTagEndの対が存在しないとみなして処理を終了
                Exit Do
            End If

            'TagStart,TagEndの対が見つかった場合の処理
            LoopCount += 1
            ' One Item per tag pair. The name is the text between <@ and @>; both tags are two
            ' characters long, so subtracting the end tag's length gives the name length.
            ReDim Preserve _item(LoopCount)

            ''タグが見つかった区間を項目名とする
            _item(LoopCount).Name = Mid(ptrn, TagStartCurrent + KARTITEM_TAG_START.Length, TagEndCurrent - TagStartCurrent - KARTITEM_TAG_END.Length)

            '１つ前の項目の後ろにある文字列を取得
            If LoopCount > 0 Then
                ' ItemStartIndex holds the previous tag's @> position, so this is the literal text
                ' between that tag and the current <@.
                _item(LoopCount).PrevSeparator = Mid(ptrn, ItemStartIndex + KARTITEM_TAG_END.Length, TagStartCurrent - ItemStartIndex - KARTITEM_TAG_END.Length)
            Else
                _item(LoopCount).PrevSeparator = Left(ptrn, TagStartCurrent - 1)
            End If
            'ここまでで、対象となるTAGの先頭および末尾、直前にある文字列が取得可能。後は１つ前のBeforeTextと重複するので改行後のみ切り出し。
            ''PrevSeparatorの中に<!LOOP!>TAGが存在する場合、
            ItemStartIndex = InStr(1, _item(LoopCount).PrevSeparator, LOOP_REPLACE_TAG, CompareMethod.Binary)
            ' ItemStartIndex is briefly reused for the placeholder position; it is reset to this
            ' tag's @> at the bottom of the loop.
            If ItemStartIndex > 0 Then
                '<!LOOP!>が存在する場合、一つ前の項目のNextSeparatorを補充し、自分のPrevSeparatorを' もし、改行があれば、改行までの文字列をBeforeTextに格納する。
                If LoopCount > 0 Then _item(LoopCount - 1).NextSeparator = Left(_item(LoopCount).PrevSeparator, ItemStartIndex - 1)
                _item(LoopCount).PrevSeparator = Mid(_item(LoopCount).PrevSeparator, ItemStartIndex + LOOP_REPLACE_TAG.Length)
            Else
                '<!LOOP!>が存在しない場合、一つ前の項目と自分は同じ改行ブロックにある
                If LoopCount > 0 Then _item(LoopCount - 1).NextSeparator = _item(LoopCount).PrevSeparator
            End If

            '自分のPrevSeparatorに改行が無ければ、自分は一つ前の項目と同じ行にある
            If InStr(1, _item(LoopCount).PrevSeparator, vbLf, CompareMethod.Binary) = 0 Then
                ' No LF in the separator means this field sits on the same line as the previous
                ' one.
                _item(LoopCount).PrevSameRow = 1
            End If

            'TagStartの直後から次のTagStartを検索するために更新を行う
            LoopIndexStart = TagStartCurrent + KARTITEM_TAG_START.Length
            ' LoopIndexStart restarts just after <@, so adjacent tags are still found, and
            ' ItemStartIndex keeps this tag's @> for the next field's PrevSeparator.
            ItemStartIndex = TagEndCurrent
        Loop
    End Sub

    ''' <summary>
    ''' Removes at most one leading LF and every trailing LF; an empty or all-LF string ends up
    ''' empty.
    ''' </summary>
    Private Sub EraseFirstLastLf(ByRef target As String)
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder(target)
        '文頭に改行がある場合削除
        If target.StartsWith(vbLf) Then
            sb.Remove(0, vbLf.Length)
        End If
        '文末に改行がある場合削除
        Do
            If sb.Length < 1 Then Exit Do
            If sb.ToString.EndsWith(vbLf) = False Then Exit Do
            sb.Length -= 1
        Loop
        target = sb.ToString
    End Sub

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 前処理:指図書データとパターンに従って実績値をセット
    ''' </summary>
    ''' --------------------------------------------------------------------
    Private Sub ExecuteLoop()

        '-------------------------------------------------------------------
        'ローカル変数を定義
        '-------------------------------------------------------------------
        Dim ptr As Pattern = New Pattern
        Dim nTargetStart As Integer
        Dim nTargetEnd As Integer
        'このループ処理の設定
        'Loopパターンの最初に置き換える。
        nTargetStart = 0
        nTargetEnd = 0

        If _loop Is Nothing Then
            Exit Sub
        End If

        '注文の首部と末部がセットになっているので　メモリ的にも不利だが解析用に整理
        Dim kariChumonZ As New Dictionary(Of Integer, Integer)
        ' kariChumonZ maps each CHUMON_Z DestinationNo to the body position of its SOUF_SIMEI hit.
        ' It lives across all blocks, so a CHUMON_Z block must come before the CHUMON_D block that
        ' uses it; toHisSakiId holds the best position found so far.
        Dim toHisSakiId As Integer = -1

        For Each P As PatternLoop In _loop
            If String.IsNullOrWhiteSpace(P.pattern) = False Then
                ' Blocks with a blank inner pattern are skipped; for the rest, the slice starts at
                ' the first occurrence of PrevSeparator in the body.
                nTargetStart = _ci.IndexOf(_body, P.PrevSeparator, 0, compareOpt)
                If nTargetStart <> -1 Then
                    ' The last occurrence of NextSeparator ends the slice, so one slice covers
                    ' every repetition of the block between them.
                    nTargetEnd = _ci.LastIndexOf(_body, P.NextSeparator, _body.Length - 1, compareOpt)

                    If nTargetEnd <> -1 Then

                        ' The same Pattern instance is reused for every block: Body is only the
                        ' slice, AllBody is the whole text, and both are set again before each
                        ' Match.
                        ptr.Body = _body.Substring(nTargetStart, nTargetEnd - nTargetStart + Common.NullToEmpty(P.NextSeparator).Length)
                        ptr.PatternString = P.pattern
                        ptr.AllBody = _body

                        ptr.Match(_result)

                        '-------------------------------------------------------------------
                        ' 対象がCHUMON_Z
                        '-------------------------------------------------------------------
                        If String.Compare(ptr.OtherTable, "CHUMON_Z", True) = 0 Then

                            For Each res As Result In _result

                                ' Only the first hit per DestinationNo is kept, and entries with a
                                ' negative HitPosition are skipped.
                                If (String.Compare(res.DbFieldName, "SOUF_SIMEI", True) = 0 AndAlso String.Compare(res.OtherTable, "CHUMON_Z", True) = 0 AndAlso kariChumonZ.ContainsKey(res.DestinationNo) = False) AndAlso (-1 < res.HitPosition) Then
                                    kariChumonZ.Add(res.DestinationNo, res.HitPosition)
                                End If

                            Next
                            '-------------------------------------------------------------------
                            ' 対象がCHUMON_D
                            '-------------------------------------------------------------------
                        ElseIf String.Compare(ptr.OtherTable, "CHUMON_D", True) = 0 Then

                            If 0 < kariChumonZ.Count Then

                                For Each res As Result In _result

                                    If String.Compare(res.OtherTable, "CHUMON_D", True) = 0 Then

                                        ' Reset for each detail entry so the search for its
                                        ' closest preceding hit starts fresh.
                                        toHisSakiId = -1

                                        For Each sakiP As KeyValuePair(Of Integer, Integer) In kariChumonZ

                                            ' Picks the CHUMON_Z entry with the largest position
                                            ' still before this entry. Example: with {1→10, 2→50},
                                            ' an entry at 60 gets 2, one at 30 gets 1, and one at
                                            ' 5 keeps its DestinationNo.
                                            If sakiP.Value < res.HitPosition _
                                                AndAlso toHisSakiId < sakiP.Value Then

                                                toHisSakiId = sakiP.Value
                                                res.DestinationNo = sakiP.Key

                                            End If

                                        Next

                                    End If

                                Next

                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 開始インデックスの取得
    ''' </summary>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Private Function GetParseStartIndex() As Integer

        Dim result As Integer          '戻り値

        'パターンの最初に検索するデータが存在するか否か確認
        Dim HitIndex As Integer = 0    '検索データ検出インデックス
        Dim checkIndex As Integer      '検査データ検出インデックス
        Dim IndexOffset As Integer = 1 '検索開始インデックス
        Dim errorCount As Integer      'ミスマッチ数
        Dim lastItemIndex As Integer      '項目数(上限)

        result = -1    '検索失敗
        ' Only called when _item is not Nothing, so at least one field exists.
        lastItemIndex = _item.Length - 1

        'NextIndexに前の項目が表示される終端を設定
        Do
            ' Each pass tries the next occurrence of the first field's PrevSeparator; HitIndex is
            ' 1-based, so as a 0-based start it begins one character past the previous hit.
            HitIndex = _ci.IndexOf(_body, _item(0).PrevSeparator, HitIndex, compareOpt) + 1
            If HitIndex = 0 Then Exit Do
            IndexOffset = HitIndex + Common.NullToEmpty(_item(0).PrevSeparator).Length
            checkIndex = IndexOffset
            errorCount = 0
            'パターンループ
            For i As Integer = 1 To lastItemIndex
                ' Each occurrence is judged afresh, so flags from a rejected one are cleared.
                _item(i).NoCheck = 0
                ' Fields with an empty PrevSeparator are not tested and count as matched.
                If String.IsNullOrEmpty(_item(i).PrevSeparator) = False Then
                    '項目が表示される終端を捜す
                    IndexOffset = _ci.IndexOf(_body, _item(i).PrevSeparator, IndexOffset - 1, compareOpt) + 1
                    If IndexOffset = 0 Then
                        '項目が見つからない場合
                        errorCount += 1
                        ' A missing separator flags the item and rolls the offset back to the last
                        ' good position. Execute skips the items flagged for the accepted occurrence.
                        _item(i).NoCheck = 1
                        IndexOffset = checkIndex
                    Else
                        ' A same-row field is counted as missing when a LF lies between the
                        ' previous check point and its separator.
                        If _item(i).PrevSameRow Then
                            '追加処理(イレギュラーパターン以外にも適用するため)
                            If InStr(1, Mid(_body, checkIndex, IndexOffset - checkIndex), vbLf, CompareMethod.Binary) > 0 Then
                                '「PrevSameRow=True」の場合、先頭「項目」のPrevSeparatorの後にはvbLf文字列が存在してはいけない
                                'vbLf文字列が存在する場合、検索対象外とする
                                errorCount += 1
                                ' The offset rolls back so the remaining fields are still searched
                                ' from the last good position.
                                _item(i).NoCheck = 1
                                IndexOffset = checkIndex
                            End If
                        Else
                            ' Steps past the separator so the next field is searched after it.
                            IndexOffset = IndexOffset + _item(i).PrevSeparator.Length
                        End If
                    End If
                    ' checkIndex marks where the next field's text may start, which is what the
                    ' same-row test measures from.
                    checkIndex = IndexOffset
                End If
            Next

            'エラー項目数ゼロの場合、NextIndexが開始インデックスとして使用される
            If errorCount = 0 Then
                result = HitIndex
                Exit Do
            Else
                If lastItemIndex > 0 Then
                    ' VB's / gives a Double. With four fields (lastItemIndex 3), two misses give
                    ' 0.67 and the occurrence is accepted, while three give 1.0 and the next
                    ' occurrence is tried. A one-field pattern is accepted at its first hit, since
                    ' no other field can miss.
                    If errorCount / lastItemIndex < USEFUL_HIT_RATE Then
                        '合致した率が一定に達した場合にも処理を終了する。
                        result = HitIndex
                        Exit Do
                    End If
                End If
            End If
        Loop

        ' -1 when no occurrence passed, which makes Execute return False.
        Return result

    End Function


#End Region

End Class
