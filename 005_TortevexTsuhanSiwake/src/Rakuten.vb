' Turns the text of an order notification mail into field/value Result entries for the order and
' each delivery destination. Execute finds the [送付先] blocks in the line-feed-normalised body and
' builds one body per destination. It runs the Bracket parser over each body and then refines the
' orderer address, amounts, delivery wish, destination address and item lines. Per-destination and
' per-item values become new numbered entries copied from template entries. The class state
' (_body, multiSend and _result) is shared across these steps, so SetResult and Body must be set
' before Execute, and GetResult read afterwards.
Imports System.Text
Imports Tortevex.Tsuhan.Common

''' <summary>
''' Execute rebuilds multiSend on each call but keeps appending to the array last given through
''' SetResult, so a second run on the same instance piles new numbered entries onto the first run's
''' output.
''' </summary>
Class Rakuten

#Region "「外部変数」"

#Region "「定数」"

    '楽天注文番号メールの税金区分項目定義
    Const RAKUTEN_TAX_DIV As String = "消費税区分"
    '楽天税項目内容(税金区分)
    Const RAKUTEN_TAX_NOT_INC As String = "税別"

    'メール項目
    Const RAKUTEN_ITEMGAKU As String = "小計" '商品金額
    ''' <summary>
    ''' The amount labels are matched only at the start of a line and only when followed by a
    ''' half-width space, so "消費税" does not match a line such as "消費税区分".
    ''' </summary>
    Const RAKUTEN_TAX As String = "消費税"
    Const RAKUTEN_SHIPPING As String = "送料"
    Const RAKUTEN_DAIBIKI As String = "代引料"
    Const RAKUTEN_SEKGAKU As String = "合計"   '請求金額
    Const RAKUTEN_POINT As String = "ポイント利用"
    Const RAKUTEN_COUPON As String = "クーポン利用"
    '住所1のマーク
    Const RAKUTEN_ADDRESS As String = "注文者"
    ''' <summary>
    ''' The name mark is removed by dropping exactly one character from the end of the trimmed line,
    ''' so it must stay a single character.
    ''' </summary>
    Const RAKUTEN_ADDRESS_NAME_MARK As String = "様"
    Const RAKUTEN_ADDRESS_YUBIN_MARK As String = "〒"
    ''' <summary>
    ''' The telephone mark is stripped by its own length, so changing the text here changes how many
    ''' characters are cut.
    ''' </summary>
    Const RAKUTEN_ADDRESS_TEL_MARK As String = "(TEL)"
    '住所2のマーク
    Const RAKUTEN_ZADDRESS As String = "送付先"
    Const RAKUTEN_ZADDRESS_NAME_MARK As String = "様"
    Const RAKUTEN_ZADDRESS_YUBIN_MARK As String = "〒"
    Const RAKUTEN_ZADDRESS_TEL_MARK As String = "(TEL)"
    ''' <summary>
    ''' This mark is looked for only on a fourth line of a destination block.
    ''' </summary>
    Const RAKUTEN_ZADDRESS_NOSHI_MARK As String = "(のし)"

    '項目
    Const RAKUTEN_ORDER_NAME As String = "注文者"
    ''' <summary>
    ''' The orderer sub-name entry is created on demand from the text inside the last parentheses of
    ''' the orderer's first line.
    ''' </summary>
    Const RAKUTEN_ORDER_NAME_SUB As String = "注文者サブ"
    Const RAKUTEN_ORDER_TEL As String = "電話番号"
    Const RAKUTEN_YUBIN_FIELDNAME As String = "郵便番号"
    Const RAKUTEN_ADDRESS_FIELDNAME As String = "住所"
    ''' <summary>
    ''' The destination field names act as templates: each destination gets a copy whose name ends
    ''' in its 1-based number, for example "送付先名前2" with DestinationNo 2, and the template itself is
    ''' never overwritten.
    ''' </summary>
    Const RAKUTEN_ZNAME_FIELDNAME As String = "送付先名前"
    Const RAKUTEN_ZNAME_SUB_FIELDNAME As String = "送付先名前サブ"
    Const RAKUTEN_ZYUBIN_FIELDNAME As String = "送付先郵便番号"
    Const RAKUTEN_ZADDRESS_FIELDNAME As String = "送付先住所"
    Const RAKUTEN_ZTEL_FIELDNAME As String = "送付先電話番号"

    ''' <summary>
    ''' The noshi field name is used only as a template name for per-destination copies.
    ''' </summary>
    Const RAKUTEN_NOSHI_FIELDNAME As String = "のし"
    ''' <summary>
    ''' This names the raw delivery block. The three names below it receive that block's date,
    ''' time-slot and comment parts.
    ''' </summary>
    Const RAKUTEN_DELIVER_FIELDNAME As String = "配送日時指定"
    Const RAKUTEN_DELIVER_DATE_FIELDNAME As String = "配達希望日"
    Const RAKUTEN_DELIVER_TIME_FIELDNAME As String = "配達希望時間帯"
    Const RAKUTEN_DELIVER_COMMENT_FIELDNAME As String = "配達コメント"
#End Region

    ''' <summary>
    ''' メール本文
    ''' </summary>
    Private _body As String = String.Empty
    ''' <summary>
    ''' 「文字列比較オブジェクト」
    ''' </summary>
    Private _ci As Globalization.CompareInfo = _
        Globalization.CultureInfo.CurrentCulture.CompareInfo

    ''' <summary>
    ''' 複数送付先対応
    ''' </summary>
    Private multiSend As String() = Nothing
    Private bodyIndex As Integer = 0

    ''' <summary>
    ''' The one array that every Adjust step reads and grows through AddResults.
    ''' </summary>
    Private _result() As Result = Nothing
    ''' <summary>
    ''' Resultの結果をセットする
    ''' </summary>
    ''' <param name="value">結果</param>
    ''' <remarks>「参照」</remarks>
    Public Sub SetResult(ByRef value() As Result)
        ' The array reference is stored, not copied. Once AddResults resizes it, Array.Resize
        ' swaps in a new array, so the caller only sees added entries through GetResult.
        _result = value
    End Sub
    ''' <summary>
    ''' Resultの結果を返す
    ''' </summary>
    ''' <returns>結果</returns>
    Public Function GetResult() As Result()
        ' Call this after Execute, because AddResults replaces the array and the one passed to
        ' SetResult no longer receives the added entries.
        Return _result
    End Function
    ''' <summary>
    ''' メール本文を設定する
    ''' </summary>
    ''' <value>メール本文</value>
    Public WriteOnly Property Body() As String
        Set(ByVal value As String)
            ' All later searches split and match on vbLf alone, so CRLF pairs are collapsed here.
            ' A lone CR elsewhere in the text is left as it is.
            _body = value.Replace(vbCrLf, vbLf)
        End Set
    End Property

    ''' <summary>
    ''' Read only in AdjustItem, where it makes variations from the third variation line onward get
    ''' appended to the item name.
    ''' </summary>
    Private _isTsuhanDB As Boolean = False
    ''' <summary>
    ''' 通販DBか設定する
    ''' </summary>
    ''' <value>通販DBか</value>
    Public WriteOnly Property IsTsuhanDB() As Boolean
        Set(ByVal value As Boolean)
            _isTsuhanDB = value
        End Set
    End Property
#End Region

#Region "「ファンクション」"
    ''' <summary>
    ''' 実行処理
    ''' </summary>
    ''' <returns>成功（true)か、失敗(false)か</returns>
    Public Function Execute() As Boolean

        '複数送付先対応
        Dim bodyArray() As String = Nothing
        ' Passed ByRef through every AdjustItem call so item numbers keep counting across
        ' destinations. For example, two items in destination 1 and one in destination 2 yield
        ' 商品ID1, 商品ID2 and 商品ID3.
        Dim itemIndex As Integer = 0

        ' One empty slot means a mail with no [送付先] heading still produces one body. When a
        ' heading is found, CheckMultiSend writes its block into this same slot 0.
        multiSend = New String(0) {}
        ' Must run before SetBodyArray, whose single-versus-multiple choice is made from the
        ' length of multiSend.
        CheckMultiSend()
        SetBodyArray(bodyArray)

        bodyIndex = 0
        ' One pass per destination body. Each pass reuses _result, so entries filled by earlier
        ' passes are still present for the template lookups.
        For i = 0 To bodyArray.Length - 1
            bodyIndex = i

            '楽天のクーポンについて、クーポンUのときのみ抽出する
            'クーポンしかない場合、前の行がもう1行削除されてしまう…
            EraseCouponRows(bodyArray(i))

            '配列をつくる
            Dim brac As Bracket = New Bracket
            ' Square-bracket headings such as [注文者] and [商品] delimit the sections the Bracket
            ' parser is told to split on.
            brac.BracketLeft = "["
            brac.BracketRight = "]"
            brac.IncludeFirstCrLf = False

            'Patternオブジェクトを初期化
            brac.Pattern.PatternString = String.Empty
            ' The per-destination body, after coupon rows were removed above. It is not _body, so
            ' the parser sees only this destination's block.
            brac.Body = bodyArray(i)
            ' The same shared array is handed to the parser on every pass, so its output lands
            ' beside entries from earlier passes.
            brac.SetResult(_result)
            ' A failed parse throws instead of returning False, so Execute only ever returns True.
            If Not brac.Execute() Then
                Throw New ApplicationException
            End If

            ' These run after the parse because each one looks up parser-created entries by field
            ' name, such as "注文者" or "配送日時指定", and rewrites or copies them.
            AdjustAddress()
            AdjustKingaku()
            AdjustDeliver()
            ' The destination number is 1-based here, matching multiSend(soufIndex - 1) inside
            ' AdjustZAddress and the numeric suffixes on the created field names.
            AdjustZAddress(i + 1)
            AdjustItem(bodyArray(i), i + 1, itemIndex)

        Next

        '割当
        Adjust(_result)

        ' Only reached when every pass parsed. Parse failures leave through the exception instead.
        Return True

    End Function

    ''' <summary>
    ''' 送付先複数有無確認
    ''' </summary>
    Private Sub CheckMultiSend()

        ' Searches need a preceding line feed, so the index starts past position 0. A heading on
        ' the very first line is never matched.
        Dim searchIndex As Integer = 1
        Dim soufSaki1 As Integer = 0
        Dim soufSaki2 As Integer = 0
        Dim resizeIndex As Integer = -1

        '複数送付先一覧に対する処理（１つでもある場合）
        Do
            'ベース文字
            ' 
            '----------------------------------------------------------------------
            '[送付先]
            '   申込一郎 様 
            '   郵便番号 0101234
            '   住所 申込住所1234-1
            '   DAY-U 申込売太郎 様
            '----------------------------------------------------------------------

            soufSaki1 = _body.IndexOf(vbLf & "[送付先]", searchIndex)
            ' No more headings means the loop ends. With none at all, multiSend keeps its single
            ' Nothing slot.
            If soufSaki1 = -1 Then
                Exit Do
            End If

            ' The next heading marks where the current destination block ends.
            soufSaki2 = _body.IndexOf(vbLf & "[送付先]", soufSaki1 + 1)

            '可変配列にする。初期化なし
            resizeIndex += 1
            ' ReDim Preserve keeps the earlier blocks. The first heading found reuses the slot
            ' created in Execute.
            ReDim Preserve multiSend(resizeIndex)
            '最後の送付先(ZWASSAMIKEI)の[商品]より後ろも考慮した処理にする。
            If -1 < soufSaki2 Then
                ' The block runs from just after the line feed before "[送付先]" to just before the
                ' next heading's line feed. For example, headings at 10 and 40 give Substring(11,
                ' 29).
                multiSend(resizeIndex) = _body.Substring(soufSaki1 + 1, soufSaki2 - soufSaki1 - 1)
            Else
                ' The last block ends at a line feed followed by 40 asterisks. If that run is
                ' absent, this slot stays Nothing and AdjustZAddress skips that destination.
                soufSaki2 = _body.IndexOf(vbLf & New String("*"c, 40), soufSaki1 + 1)
                If -1 < soufSaki2 Then
                    multiSend(resizeIndex) = _body.Substring(soufSaki1 + 1, soufSaki2 - soufSaki1 - 1)
                End If
            End If

            'Bodyに対する検索をインデックス++。（無限ループ回避）
            searchIndex = soufSaki1 + 1

        Loop

    End Sub

    ''' <summary>
    ''' Bodyを送付先個数分作成する
    ''' </summary>
    ''' <param name="bodyArray">Body配列</param>
    Private Sub SetBodyArray(ByRef bodyArray() As String)

        ' There is one body per slot in multiSend, and the array is passed ByRef so Execute
        ' receives the resized array.
        ReDim bodyArray(multiSend.Length() - 1)
        If multiSend.Length() = 1 Then   '1つ（1件）
            ' A single slot means the whole normalised body is used, even when CheckMultiSend
            ' found one heading.
            bodyArray(0) = _body
        Else                            '複数送付先の場合
            Dim addressPoint As Integer = 0
            Dim shohinStartPoint As Integer = 0
            Dim startString As String = String.Empty
            Dim endString As String = String.Empty

            ' The shared head ends at the line feed before the first heading. The shared tail
            ' starts at the first 40-asterisk run after it.
            addressPoint = _body.IndexOf(vbLf & "[送付先]")
            shohinStartPoint = _body.IndexOf(New String("*"c, 40), addressPoint + 1)

            '開始文字/終了文字列作成
            startString = _body.Substring(0, addressPoint)
            ' Starting one character before the asterisks keeps the line feed that precedes them
            ' at the front of the tail.
            endString = _body.Substring(shohinStartPoint - 1)
            For j = 0 To multiSend.Length() - 1
                ' Each body is the common head, then one destination block (which includes that
                ' block's own [商品] section), then the common tail.
                bodyArray(j) = startString + vbLf + multiSend(j) + endString
            Next
        End If

    End Sub
    ''' <summary>
    ''' 楽天のクーポンについて、クーポンUのときのみ抽出する
    ''' クーポンしかない場合、前の行がもう1行削除されてしまう
    ''' </summary>
    ''' <param name="value"></param>
    Private Sub EraseCouponRows(ByRef value As String)

        ' The value is passed ByRef with an array element as argument, so the removal is written
        ' back into bodyArray.
        Dim index As Integer = 0
        Dim nextIndex As Integer = 0
        ' Only a line that starts with "クーポン利用" counts. Without one, the text is left as it is.
        index = value.IndexOf(vbLf & RAKUTEN_COUPON)
        If index = -1 Then
            Return
        End If
        ' クーポン利用行の終わり
        nextIndex = value.IndexOf(vbLf & "---------------------------------------------------" & vbLf, index)
        If nextIndex = -1 Then
            Return
        End If
        ' クーポン利用行の終わりが、クーポン売上税込の前か存在しない場合は終了
        If value.IndexOf(vbLf & RAKUTEN_SEKGAKU, index) < nextIndex Then
            Return
        End If
        ' 抽出条件に一致した場合には該当行を削除する
        value = value.Substring(0, index) & value.Substring(nextIndex)

    End Sub

    ''' <summary>
    ''' [注文者]
    ''' 氏名(サブ) 様
    ''' 〒郵便番号 住所
    ''' (TEL) 電話番号
    ''' [送付先]
    ''' 氏名 様
    ''' 〒郵便番号 住所
    ''' (TEL) 電話番号
    ''' </summary>
    Private Sub AdjustAddress()

        ' Works only on the orderer block entry created by the parser under "注文者". Without that
        ' entry, nothing here runs.
        Dim findIndex As Integer = 0
        Dim arr() As String = Nothing
        Dim value As String = String.Empty
        Dim braIndex As Integer = 0
        Dim ketIndex As Integer = 0
        Dim resultIndex As Integer = 0

        findIndex = GetResultIndex(RAKUTEN_ADDRESS, String.Empty, _result)
        If findIndex <> -1 Then
            ' 改行で分割する
            arr = _result(findIndex).FieldValue.Split(vbLf)

            ' 1行目
            If 0 < arr.Length Then

                ' 先頭、末尾の空白を削除する
                value = arr(0).Trim()

                ' 項目名を削除する
                If value.EndsWith(RAKUTEN_ADDRESS_NAME_MARK) Then
                    ' For example, "申込一郎(A太) 様" loses the mark to "申込一郎(A太) ", and the cut at the
                    ' last "(" then leaves "申込一郎".
                    value = value.Substring(0, value.Length - 1)
                    ' 末尾のカッコ以降を削除する
                    braIndex = value.LastIndexOf("(")
                    If -1 < braIndex Then
                        value = value.Substring(0, braIndex)
                    End If
                End If
                ' The block entry's value is replaced by the bare name, so the raw block text no
                ' longer appears under "注文者".
                _result(findIndex).FieldValue = value
                '部分一致ではないように(ex. 郵便番号で当番号になる)
                value = arr(0).Trim()

                ' A太＝申込(TEL)など
                ' 末尾のカッコ以降を削除する
                braIndex = value.LastIndexOf("(")
                ' The sub-name is the text between the last "(" and the first ")" after it,
                ' trimmed. In the example above, this is "A太".
                If -1 < braIndex Then
                    ketIndex = value.IndexOf(")", braIndex)
                    If -1 < ketIndex Then
                        resultIndex = GetResultIndex(RAKUTEN_ORDER_NAME_SUB, String.Empty, _result)
                        If resultIndex = -1 Then
                            ' AddResults puts the new entry at the end, so its index is the last
                            ' one.
                            AddResults()
                            resultIndex = _result.Length() - 1  '配列少なくとも1以上
                        End If
                        _result(resultIndex).FieldName = RAKUTEN_ORDER_NAME_SUB
                        _result(resultIndex).FieldValue = value.Substring(braIndex + 1, ketIndex - braIndex - 1).Trim
                    End If
                End If

                ' 2行目

                ' 先頭、末尾の空白を削除する
                value = arr(1).Trim()

                '郵便番号+半角空白+以降の住所に分割
                '郵便番号がない（半角空白がない）場合は行全体を住所とする
                braIndex = value.IndexOf(" "c)
                ' The line is split at its first half-width space. "〒0501234 住所" gives postal
                ' "〒0501234", reduced to "0501234", and address "住所". With no space, the whole
                ' line is the address and the postal entry is left alone.
                If -1 < braIndex Then
                    resultIndex = GetResultIndex(RAKUTEN_YUBIN_FIELDNAME, String.Empty, _result)
                    If resultIndex = -1 Then
                        AddResults()
                        resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    End If
                    _result(resultIndex).FieldName = RAKUTEN_YUBIN_FIELDNAME
                    _result(resultIndex).FieldValue = value.Substring(0, braIndex)
                    '0501234など
                    If _result(resultIndex).FieldValue.StartsWith(RAKUTEN_ADDRESS_YUBIN_MARK) Then
                        _result(resultIndex).FieldValue = _result(resultIndex).FieldValue.Substring(1)
                    End If
                    resultIndex = GetResultIndex(RAKUTEN_ADDRESS_FIELDNAME, String.Empty, _result)
                    If resultIndex = -1 Then
                        AddResults()
                        resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    End If
                    _result(resultIndex).FieldName = RAKUTEN_ADDRESS_FIELDNAME
                    _result(resultIndex).FieldValue = value.Substring(braIndex + 1).Trim
                Else
                    resultIndex = GetResultIndex(RAKUTEN_ADDRESS_FIELDNAME, String.Empty, _result)
                    If resultIndex = -1 Then
                        AddResults()
                        resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    End If
                    _result(resultIndex).FieldName = RAKUTEN_ADDRESS_FIELDNAME
                    _result(resultIndex).FieldValue = value.Trim
                End If

                ' 3行目

                ' 先頭、末尾の空白を削除する
                value = arr(2).Trim()

                ' (TEL)があれば削除する
                If value.StartsWith(RAKUTEN_ADDRESS_TEL_MARK) Then
                    ' "(TEL) 0123" becomes " 0123". The value is trimmed before the prefix is
                    ' stripped, not after, so a space after the mark stays in the stored number.
                    value = value.Substring(RAKUTEN_ADDRESS_TEL_MARK.Length)
                End If
                resultIndex = GetResultIndex(RAKUTEN_ORDER_TEL, String.Empty, _result)
                If resultIndex = -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                End If
                _result(resultIndex).FieldName = RAKUTEN_ORDER_TEL
                _result(resultIndex).FieldValue = value

            End If
        End If

    End Sub

    ''' <summary>
    ''' [商品金額,消費税,送料,代引料,請求金額,ポイント利用]について処理する
    ''' </summary>
    Private Sub AdjustKingaku()
        ' Reads _body, not the per-destination body, so every destination pass finds the same
        ' amount lines and rewrites the same entries.
        Dim resultIndex As Integer = 0
        Dim kingakuIndex As Integer = 0
        Dim field As String = String.Empty
        Dim lines As String() = Nothing

        ' The search for the first "小計" line starts after the [商品] heading. If the heading is
        ' missing, IndexOf returns -1 and the search starts at 0.
        kingakuIndex = _body.IndexOf(vbLf & "[商品]")
        kingakuIndex = _body.IndexOf(vbLf & RAKUTEN_ITEMGAKU, kingakuIndex + 1)

        If kingakuIndex <> -1 Then
            '最後(請求金)と後続のセパレートまで必須。なければエラー
            Dim kingakuEndIndex As Integer = _body.IndexOf(vbLf & "---------------------------------------------------------------------" & vbLf, kingakuIndex)

            If kingakuEndIndex = -1 Then
                Exit Sub
            End If

            'そこから→(kingakuEndIndex)"---------------------------------------------------------------------"の直前まで
            Dim allKingaku As String = _body.Substring(kingakuIndex + 1, kingakuEndIndex - kingakuIndex - 1)

            Dim line As String
            lines = allKingaku.Split(vbLf)

            resultIndex = 0
            ' Lines that match none of the six labels, such as coupon lines, are ignored. A label
            ' that repeats overwrites its entry with the later line.
            For Each line In lines
                field = String.Empty
                If line.StartsWith(RAKUTEN_ITEMGAKU & " ") Then        '小計
                    field = RAKUTEN_ITEMGAKU
                ElseIf line.StartsWith(RAKUTEN_TAX & " ") Then    '消費税
                    field = RAKUTEN_TAX
                ElseIf line.StartsWith(RAKUTEN_SHIPPING & " ") Then    '送料
                    field = RAKUTEN_SHIPPING
                ElseIf line.StartsWith(RAKUTEN_DAIBIKI & " ") Then '代引料
                    field = RAKUTEN_DAIBIKI
                ElseIf line.StartsWith(RAKUTEN_POINT & " ") Then '過剰ポイント利用分
                    field = RAKUTEN_POINT
                ElseIf line.StartsWith(RAKUTEN_SEKGAKU & " ") Then '請求金額
                    field = RAKUTEN_SEKGAKU
                End If

                If Not String.IsNullOrEmpty(field) Then
                    resultIndex = GetResultIndex(field, String.Empty, _result)
                    If resultIndex = -1 Then
                        AddResults()
                        resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    End If
                    _result(resultIndex).FieldName = field
                    ' The value is everything after the label, trimmed, with units kept. For
                    ' example, "送料 500(円)" stores "500(円)".
                    _result(resultIndex).FieldValue = line.Substring(field.Length()).Trim()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' [配送日時指定]
    ''' 配ちょくコメント
    ''' 9月30日
    ''' 18～20時
    ''' </summary>
    Private Sub AdjustDeliver()

        ' Splits the parser's "配送日時指定" entry into date, time slot and comment entries.
        Dim findIndex As Integer = -1
        Dim value As String = String.Empty
        Dim dt As DateTime
        Dim val As String = String.Empty
        Dim arr() As String = Nothing
        Dim index As Integer = 0
        Dim braIndex As Integer = 0
        Dim commentBuilder As StringBuilder
        Dim commentIndex As Integer = 0

        findIndex = GetResultIndex(RAKUTEN_DELIVER_FIELDNAME, String.Empty, _result)
        If findIndex = -1 Then
            Exit Sub
        End If

        value = _result(findIndex).FieldValue

        ' 先頭が改行なら改行を削除する
        If value.StartsWith(vbLf) Then
            ' Only one leading line feed is removed. The rest of the lines are taken as they are.
            value = value.Substring(1)
        End If

        ' 空だったら何もしない
        If String.IsNullOrEmpty(value) Then
            Return
        End If

        ' 改行で分割する
        arr = value.Split(vbLf)

        index = 0

        ' The first line may carry text in parentheses after the date, such as a weekday. That
        ' text is cut off, and hyphens become slashes so DateTime.TryParse with the current
        ' culture can read it.
        val = arr(index)
        ' 括弧があれば削除する
        braIndex = val.IndexOf("("c)
        If -1 < braIndex Then
            val = val.Substring(0, braIndex)
        End If
        ' 日付にする
        val = val.Replace("-"c, "/"c)
        If DateTime.TryParse(val, dt) Then
            ' 日付の項目を設定する
            If 2 < arr.Length Then ' １個でも日付、時間、コメントがある場合

                findIndex = GetResultIndex(RAKUTEN_DELIVER_DATE_FIELDNAME, String.Empty, _result)
                If findIndex = -1 Then
                    AddResults()
                    findIndex = _result.Length() - 1  '配列少なくとも1以上
                End If
                _result(findIndex).FieldName = RAKUTEN_DELIVER_DATE_FIELDNAME
                ' The cleaned text is stored, not the parsed DateTime, so the original day and
                ' month wording is kept.
                _result(findIndex).FieldValue = val
                index += 1
            End If
        End If

        ' Whichever line follows the consumed date (or the first line, when no date was taken)
        ' becomes the time slot.
        If index < arr.Length Then
            findIndex = GetResultIndex(RAKUTEN_DELIVER_TIME_FIELDNAME, String.Empty, _result)
            If findIndex = -1 Then
                AddResults()
                findIndex = _result.Length() - 1  '配列少なくとも1以上
            End If
            _result(findIndex).FieldName = RAKUTEN_DELIVER_TIME_FIELDNAME
            _result(findIndex).FieldValue = arr(index)
            index += 1
        End If

        ' 最後までをコメントにする
        If index < arr.Length Then
            findIndex = GetResultIndex(RAKUTEN_DELIVER_COMMENT_FIELDNAME, String.Empty, _result)
            If findIndex = -1 Then
                AddResults()
                findIndex = _result.Length() - 1  '配列少なくとも1以上
            End If
            commentBuilder = New StringBuilder
            ' All remaining lines are joined with line feeds. The single trailing line feed is
            ' then dropped by shortening the builder.
            For commentIndex = index To arr.Length - 1
                commentBuilder.AppendFormat("{0}{1}", arr(commentIndex), vbLf)
            Next
            If commentBuilder.Length <> 0 Then
                commentBuilder.Length -= 1
            End If
            _result(findIndex).FieldName = RAKUTEN_DELIVER_COMMENT_FIELDNAME
            _result(findIndex).FieldValue = commentBuilder.ToString()
        End If

    End Sub
    '複数送付先対応
    Private Sub AdjustZAddress(ByVal soufIndex As Integer)

        Dim findIndex As Integer = 0
        Dim arr() As String = Nothing
        Dim value As String = String.Empty
        Dim sendBody As String = String.Empty
        Dim braIndex As Integer = 0
        Dim ketIndex As Integer = 0
        Dim resultIndex As Integer = 0

        ' soufIndex is 1-based. A slot left Nothing, because no end marker was found for that
        ' block, is skipped.
        sendBody = multiSend(soufIndex - 1)
        If sendBody Is Nothing Then
            Exit Sub
        End If

        '先頭の[送付先]見出しを取り除く
        If sendBody.StartsWith("[" & RAKUTEN_ZADDRESS & "]") Then
            sendBody = sendBody.Substring(("[" & RAKUTEN_ZADDRESS & "]").Length).TrimStart()
        End If
        ' The destination's own [商品] section is cut off, so only the address lines are split.
        If sendBody.IndexOf(vbLf & "[商品]") > -1 Then
            sendBody = sendBody.Substring(0, sendBody.IndexOf(vbLf & "[商品]"))
        End If

        arr = sendBody.Split(vbLf)

        ' 1行目
        If 0 < arr.Length Then

            ' 先頭、末尾の空白を削除する
            value = arr(0).Trim()

            ' 項目名を削除する
            If value.EndsWith(RAKUTEN_ZADDRESS_NAME_MARK) Then
                value = value.Substring(0, value.Length - 1)
                ' 末尾のカッコ以降を削除する
                braIndex = value.LastIndexOf("(")
                If -1 < braIndex Then
                    value = value.Substring(0, braIndex)
                End If
            End If

            ' A numbered entry is created only when the parser produced the unnumbered template.
            ' Each pass adds new entries through AddResults and never overwrites the template.
            findIndex = GetResultIndex(RAKUTEN_ZNAME_FIELDNAME, String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                ' The template entry's Copy is given the new entry before its name, destination
                ' number and value are set, so fields not set below come from the template.
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = RAKUTEN_ZNAME_FIELDNAME & soufIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = value
            End If
            ' The original line is read again, because the name value above had its parentheses
            ' cut off.
            value = arr(0).Trim()
            ' 末尾のカッコ以降を削除する
            braIndex = value.LastIndexOf("(")
            If -1 < braIndex Then
                ketIndex = value.IndexOf(")", braIndex)
                If -1 < ketIndex Then
                    findIndex = GetResultIndex(RAKUTEN_ZNAME_SUB_FIELDNAME, String.Empty, _result)
                    If findIndex <> -1 Then
                        AddResults()
                        resultIndex = _result.Length() - 1  '配列少なくとも1以上
                        _result(findIndex).Copy(_result(resultIndex))
                        _result(resultIndex).FieldName = RAKUTEN_ZNAME_SUB_FIELDNAME & soufIndex.ToString
                        _result(resultIndex).DestinationNo = soufIndex
                        _result(resultIndex).FieldValue = value.Substring(braIndex + 1, ketIndex - braIndex - 1).Trim
                    End If
                End If
            End If

            ' 2行目

            ' 先頭、末尾の空白を削除する
            value = arr(1).Trim()

            '〒050-1111など半角空白がない時がある
            braIndex = value.IndexOf(" "c)
            ' As with the orderer, the first space splits postal code and address. Without a
            ' space, the whole line goes to the numbered address entry and no postal entry is
            ' made.
            If -1 < braIndex Then
                findIndex = GetResultIndex(RAKUTEN_ZYUBIN_FIELDNAME, String.Empty, _result) '複数住所郵便番号用
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = RAKUTEN_ZYUBIN_FIELDNAME & soufIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = value.Substring(0, braIndex)
                    '0501234など
                    If _result(resultIndex).FieldValue.StartsWith(RAKUTEN_ADDRESS_YUBIN_MARK) Then
                        _result(resultIndex).FieldValue = _result(resultIndex).FieldValue.Substring(1)
                    End If
                End If
                findIndex = GetResultIndex(RAKUTEN_ZADDRESS_FIELDNAME, String.Empty, _result) '複数住所住所上書き
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = RAKUTEN_ZADDRESS_FIELDNAME & soufIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = value.Substring(braIndex + 1).Trim
                End If
            Else
                findIndex = GetResultIndex(RAKUTEN_ZADDRESS_FIELDNAME, String.Empty, _result) '複数住所住所上書き
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = RAKUTEN_ZADDRESS_FIELDNAME & soufIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = value.Trim
                End If
            End If

            ' 3行目

            ' 先頭、末尾の空白を削除する
            value = arr(2).Trim()

            ' (TEL)があれば削除する
            If value.StartsWith(RAKUTEN_ZADDRESS_TEL_MARK) Then
                value = value.Substring(RAKUTEN_ZADDRESS_TEL_MARK.Length)
            End If
            ' The telephone prefix is stripped after trimming, and the result is stored without
            ' trimming again.
            findIndex = GetResultIndex(RAKUTEN_ZTEL_FIELDNAME, String.Empty, _result) '複数住所電話
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = RAKUTEN_ZTEL_FIELDNAME & soufIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = value
            End If

            ' 4行目
            If 3 < arr.Length Then

                ' 先頭、末尾の空白を削除する
                value = arr(3).Trim()

                ' (のし)があれば削除する
                If value.StartsWith(RAKUTEN_ZADDRESS_NOSHI_MARK) Then
                    ' "(のし)" is stripped and the rest of the fourth line becomes the noshi entry
                    ' for this destination.
                    value = value.Substring(RAKUTEN_ZADDRESS_NOSHI_MARK.Length)
                End If
                findIndex = GetResultIndex(RAKUTEN_NOSHI_FIELDNAME, String.Empty, _result) '複数住所のし文字
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = RAKUTEN_NOSHI_FIELDNAME & soufIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = value
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' [商品]
    ''' ------------------
    ''' 津通錠(TSU27065)
    ''' 　価格 338300(円)x1=338300(円)
    ''' 　合計 338300(円) 消費税込
    ''' ------------------
    ''' </summary>
    Private Sub AdjustItem(ByRef bodyText As String, ByVal soufIndex As Integer, ByRef itemIndex As Integer)

        '複数送付先対応
        Dim resultIndex As Integer
        ' Each item block yields ID, name, unit price, quantity, subtotal and two tax entries.
        ' Each is a numbered copy of its template and only made when that template exists.
        Dim itemBlocks() As String = Nothing
        Dim findIndex As Integer
        Dim ItemName As String = String.Empty
        Dim ItemId As String = String.Empty
        Dim Tanka As Integer = 0
        Dim Qty As Integer = 0
        Dim Kingaku As Integer = 0
        Dim Bunrui As String = String.Empty
        Dim iRow As Integer = -1, fRow As Integer = -1
        Dim BodyTemp As String = String.Empty
        Dim j As Integer, i As Integer
        Dim arr() As String = Nothing
        Dim Variation As String = String.Empty
        Dim wrapping As String = String.Empty     'ラッピング切り出し
        Dim wrappingcomp() As String = Nothing
        ' Lines are compared exactly, so leading spaces on the heading or the asterisk line
        ' prevent a match.
        Dim bodyLines() As String = bodyText.Split(vbLf)

        ' The item section runs from the "[商品]" line to the first 69-asterisk line after it. An
        ' asterisk line before the heading is ignored.
        For i = 0 To bodyLines.Length - 1
            If String.Compare(bodyLines(i), "[商品]") = 0 Then
                iRow = i
            ElseIf String.Compare(bodyLines(i), "*********************************************************************") = 0 Then
                If iRow > -1 Then
                    fRow = i
                    Exit For
                End If
            End If
        Next
        ' fRow can only be set after iRow, so this exit is taken whenever no heading was found. A
        ' heading with no closing asterisks leaves BodyTemp empty, and the check below exits
        ' instead.
        If iRow = -1 AndAlso fRow = -1 Then
            Exit Sub
        End If

        BodyTemp = String.Empty
        For j = iRow + 1 To fRow - 1
            ' Every line gets a trailing line feed, so the wrapping search and the block split
            ' below can rely on one.
            BodyTemp &= bodyLines(j) & vbLf
        Next
        If String.IsNullOrEmpty(BodyTemp) Then
            Exit Sub
        End If

        itemBlocks = Nothing
        arr = Nothing
        ItemName = String.Empty
        ItemId = String.Empty
        Tanka = 0
        Qty = 0
        Kingaku = 0
        Bunrui = String.Empty
        Variation = String.Empty
        i = 0
        wrapping = String.Empty
        ' InStr is 1-based. If the line feed before "[ラッピング]" is at position 50, wrapping starts
        ' at character 51 (the heading), and BodyTemp keeps the first 50 characters, ending with
        ' that line feed.
        If InStr(1, BodyTemp, vbLf & "[ラッピング]" & vbLf, CompareMethod.Text) > 0 Then
            wrapping = Mid(BodyTemp, InStr(1, BodyTemp, vbLf & "[ラッピング]" & vbLf, CompareMethod.Text) + Len(vbLf))
            BodyTemp = Left(BodyTemp, InStr(1, BodyTemp, vbLf & "[ラッピング]" & vbLf, CompareMethod.Text))
        End If

        ' 獲得ポイントの行がないか
        EraseGetPointsRow(BodyTemp)

        ' Items are split at "----------" followed by a line feed. Empty pieces are skipped below.
        itemBlocks = Split(BodyTemp, "----------" & vbLf)
        findIndex = -1
        resultIndex = -1

        '複数送付先対応
        For j = LBound(itemBlocks) To UBound(itemBlocks)
            If Len(itemBlocks(j)) = 0 Then
            Else
                ' Empty lines are dropped. arr(0) is the name line, the last element is the price
                ' line, and the lines in between are variation lines.
                arr = itemBlocks(j).Split(New Char() {CChar(vbLf)}, StringSplitOptions.RemoveEmptyEntries)

                Call DivideItemNameId(arr(0), ItemName, ItemId)

                '複数送付先対応
                itemIndex += 1

                findIndex = GetResultIndex("商品ID", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    ' For example, with itemIndex 3 the template "商品ID" is copied to "商品ID3" and
                    ' tagged with this destination.
                    _result(resultIndex).FieldName = "商品ID" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = ItemId
                End If

                findIndex = GetResultIndex("商品名", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = "商品名" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = ItemName
                End If

                'arr(UBound(arr)) = 価格 338300(円)x1=338300(円)
                'arr(UBound(arr) - 1) = 合計 338300(円) 消費税込
                Call DivideSubTtl(arr(UBound(arr)), Tanka, Qty, Kingaku, Bunrui)

                ' These three entries take the values parsed from the price line. When that line
                ' lacks "(円)", "(個)" or the second "(円)", the values not yet reached stay 0.
                findIndex = GetResultIndex("単価", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = "単価" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = Tanka.ToString
                End If
                findIndex = GetResultIndex("注文数量", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = "注文数量" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = Qty.ToString
                End If
                findIndex = GetResultIndex("商品小計", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = "商品小計" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = Kingaku.ToString
                End If
                findIndex = GetResultIndex(RAKUTEN_TAX_DIV, String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = RAKUTEN_TAX_DIV + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = Bunrui
                    '2013/5
                End If
                findIndex = GetResultIndex("消費税区分値", String.Empty, _result)
                If findIndex <> -1 Then
                    AddResults()
                    resultIndex = _result.Length() - 1  '配列少なくとも1以上
                    _result(findIndex).Copy(_result(resultIndex))
                    _result(resultIndex).FieldName = "消費税区分値" + itemIndex.ToString
                    _result(resultIndex).DestinationNo = soufIndex
                    _result(resultIndex).FieldValue = Bunrui
                    ' A tax division of exactly "税込" is stored as "2". Anything else, including
                    ' the empty value left when parsing stopped early, is stored as "1".
                    If StrComp(Bunrui, "税込", CompareMethod.Text) = 0 Then
                        _result(resultIndex).FieldValue = "2"
                    Else
                        _result(resultIndex).FieldValue = "1"
                    End If
                End If

                'from 1 to ubound-1
                If UBound(arr) > 1 Then
                    For i = 1 To UBound(arr) - 1
                        'arr(i) = claraseil ｸﾞﾚｰ(ﾁｬｺｰﾙ)  or αｻｲｽﾞ
                        Call DivideVariation(arr(i), Variation)
                        findIndex = GetResultIndex("バリエーション" & i.ToString, String.Empty, _result)
                        If findIndex <> -1 Then
                            AddResults()
                            resultIndex = _result.Length() - 1  '配列少なくとも1以上
                            _result(findIndex).Copy(_result(resultIndex))
                            ' The name carries both numbers. For example, the second variation
                            ' line of item 3 becomes "バリエーション2-3".
                            _result(resultIndex).FieldName = "バリエーション" & i.ToString & "-" & itemIndex.ToString
                            _result(resultIndex).DestinationNo = soufIndex
                            _result(resultIndex).FieldValue = Variation
                        End If
                        'バリエーション追加処理
                        If _isTsuhanDB AndAlso i > 2 Then
                            findIndex = GetResultIndex("商品名" & itemIndex.ToString, String.Empty, _result)
                            If findIndex <> -1 Then
                                _result(findIndex).FieldValue &= " " & Variation
                            End If
                        End If
                    Next
                End If
            End If
        Next

        ' The wrapping section becomes one more numbered item. Its first two lines have their
        ' first and last characters removed; the heading "[ラッピング]" becomes "ラッピング", which serves
        ' as the ID, and the second line serves as the name.
        If Len(wrapping) > 0 Then
            wrappingcomp = Split(wrapping, vbLf)
            wrappingcomp(1) = Mid(wrappingcomp(1), 2, Len(wrappingcomp(1)) - 2)
            wrappingcomp(0) = Mid(wrappingcomp(0), 2, Len(wrappingcomp(0)) - 2)

            '複数送付先対応
            itemIndex += 1

            findIndex = GetResultIndex("商品ID", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "商品ID" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = wrappingcomp(0)
            End If
            findIndex = GetResultIndex("商品名", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "商品名" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = wrappingcomp(1)
            End If

            ' The wrapping's price comes from its last non-empty line, parsed the same way as an
            ' item's price line.
            arr = wrapping.Split(New Char() {CChar(vbLf)}, StringSplitOptions.RemoveEmptyEntries)
            Call DivideSubTtl(arr(UBound(arr)), Tanka, Qty, Kingaku, Bunrui)

            findIndex = GetResultIndex("単価", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "単価" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = Tanka.ToString
            End If
            findIndex = GetResultIndex("注文数量", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "注文数量" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = Qty.ToString
            End If
            findIndex = GetResultIndex("商品小計", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "商品小計" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = Kingaku.ToString
            End If
            findIndex = GetResultIndex(RAKUTEN_TAX_DIV, String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = RAKUTEN_TAX_DIV + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = Bunrui
            End If
            '2013/5
            findIndex = GetResultIndex("消費税区分値", String.Empty, _result)
            If findIndex <> -1 Then
                AddResults()
                resultIndex = _result.Length() - 1  '配列少なくとも1以上
                _result(findIndex).Copy(_result(resultIndex))
                _result(resultIndex).FieldName = "消費税区分値" + itemIndex.ToString
                _result(resultIndex).DestinationNo = soufIndex
                _result(resultIndex).FieldValue = Bunrui
                If StrComp(Bunrui, "税込", CompareMethod.Text) = 0 Then
                    _result(resultIndex).FieldValue = "2"
                Else
                    _result(resultIndex).FieldValue = "1"
                End If
            End If
        End If

    End Sub

#Region "「配列操作」"

    ''' <summary>
    ''' 項目を追加する
    ''' </summary>
    Private Sub AddResults()
        ' Every caller takes the last index right after this, so new entries are always appended.
        ' Array.Resize assigns a new array to _result.
        Array.Resize(_result, _result.Length() + 1)
        _result(_result.Length() - 1) = New Result
    End Sub
#End Region

#Region "「取り出し」"

    ''' <summary>
    ''' [商品]
    ''' 津通錠(TSU27065)　[商品名：商品コード]
    ''' </summary>
    Private Sub DivideItemNameId(ByVal row As String _
                                 , ByRef itemName As String _
                                 , ByRef itemId As String _
                                 )

        ' The split is at the last "(", so parentheses inside the name stay with the name. For
        ' example, "津通錠(TSU27065)" gives name "津通錠" and ID "TSU27065".
        Dim index As Integer = row.LastIndexOf("(")

        itemName = String.Empty
        itemId = String.Empty
        ' With no "(", the whole row is the name. A row that starts with "(" (index 0) leaves both
        ' name and ID empty.
        If index < 0 Then
            itemName = row
        ElseIf 0 < index Then
            itemName = row.Substring(0, index)
            itemId = row.Substring(index + 1)
            If itemId.EndsWith(")") Then
                itemId = itemId.Substring(0, itemId.Length - 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' [商品]
    ''' 	価格 338300(円)x1=338300(円)
    ''' 	合計 338300(円) 消費税込
    ''' </summary>
    Private Sub DivideSubTtl(ByVal row As String _
                             , ByRef tanka As Integer _
                             , ByRef qty As Integer _
                             , ByRef ttl As Integer _
                             , ByRef taxDiv As String _
                             )

        tanka = 0
        qty = 0
        ttl = 0
        taxDiv = String.Empty

        Dim index As Integer
        ' Starts after the two-character label and its space. For "価格 338300(円)x1(個)=338300(円)",
        ' the unit price is Substring(3, 6) = "338300".
        Dim searchIndex As Integer = "価格".Length() + 1
        index = row.IndexOf("(円)", searchIndex)
        If index = -1 Then
            Return
        End If
        tanka = Convert.ToInt32(StringLib.EmptyToZeroD(row.Substring(searchIndex, index - searchIndex)))

        ' The quantity lies between "x" and "(個)". In the example, "x" is at 12 and "(個)" at 14,
        ' giving "1". A row without "(個)" ends here with quantity and total 0.
        searchIndex = row.IndexOf("x", searchIndex) + 1
        index = row.IndexOf("(個)", searchIndex)
        If index = -1 Then
            Return
        End If
        qty = Convert.ToInt32(StringLib.EmptyToZeroD(row.Substring(searchIndex, index - searchIndex)))

        ' The total lies between "=" and the next "(円)". In the example, "=" is at 17, giving
        ' Substring(18, 6) = "338300".
        searchIndex = row.IndexOf("=", searchIndex) + 1
        index = row.IndexOf("(円)", searchIndex)
        If index = -1 Then
            Return
        End If
        ttl = Convert.ToInt32(StringLib.EmptyToZeroD(row.Substring(searchIndex, index - searchIndex)))

        ' Reached only when all three numbers were found. "税込" anywhere in the row gives that
        ' division, and otherwise the tax-exclusive label is used.
        If -1 < row.IndexOf("税込") Then
            taxDiv = "税込"
        Else
            taxDiv = RAKUTEN_TAX_NOT_INC
        End If

    End Sub

    ''' <summary>
    ''' [商品]
    ''' 	clarasil ｸﾞﾚｰ(ﾁｬｺｰﾙ) 
    ''' </summary>
    Private Sub DivideVariation(ByVal row As String _
                                , ByRef variation As String _
                                )

        ' The value is the text after the first colon, untrimmed. For example, "カラー:グレー" gives
        ' "グレー". With no colon, the value is empty.
        variation = String.Empty
        Dim index As Integer = row.IndexOf(":")
        If -1 < index Then
            variation = row.Substring(index + 1)
        End If

    End Sub

    ''' <summary>
    ''' Removes every line that starts with "獲得ポイント" and is preceded by a line feed. The search
    ''' restarts from the start after each removal, until none remain.
    ''' </summary>
    Private Sub EraseGetPointsRow(ByRef itemBody As String)
        Dim nextIndex As Integer
        Dim index As Integer = 1
        nextIndex = 0
        Do
            index = itemBody.IndexOf(vbLf & "獲得ポイント")
            If index = -1 Then
                Exit Do
            End If
            nextIndex = itemBody.IndexOf(ControlChars.Lf, index + 1)
            If nextIndex = -1 Then
                ' When the line is last and has no line feed after it, the text is cut at index -
                ' 1, which also drops the one character before that preceding line feed.
                itemBody = itemBody.Substring(0, index - 1)
                Exit Do
            End If
            ' The removal runs from the preceding line feed up to the line's own ending line feed,
            ' so the lines on either side stay separated by one line feed.
            itemBody = itemBody.Substring(0, index) & itemBody.Substring(nextIndex)
        Loop
    End Sub

#End Region

#End Region

End Class
