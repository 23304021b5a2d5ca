' Parses the text of an order notification into a table of named output fields. The caller sets
' Body, passes the field table to SetResult, calls Execute and reads the table back with
' GetResult. Execute first runs GetOrderInfo, GetSendInfo, GetComment and GetDetailInfo in that
' order. Each of these finds its block in the shared _body by marker strings, cuts the block out
' of _body and fills fields, so each later step searches text the earlier ones have already
' shrunk. Execute then scans the remaining lines for the order number, date and money lines, and
' finally passes the table to Common.Adjust.
Option Explicit On

Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common

''' <summary>
''' Set Body again before each Execute, since Execute consumes the blocks it parses from _body.
''' </summary>
Friend Class WooCommerce

    ''' <summary>
    ''' Markers that begin lines or blocks in the body; the example after each constant shows the
    ''' line it matches. PREFIX_ORDERYMD is a format string whose {0} is filled with the parsed
    ''' order number. PREFIX_COMMENT, a run of hyphens, is the separator that ends the delivery
    ''' block and bounds the comment block.
    ''' </summary>
    Private Const PREFIX_ORDERINFO As String = "請求先住所"     ' （例）請求先住所
    Private Const PREFIX_SENDINFO As String = "お届け先住所"     ' （例）お届け先住所
    Private Const PREFIX_COMMENT As String = "----------------------------------------"     ' （例）--------------------
    Private Const PREFIX_ORDERNO As String = "新しい注文:#"     ' （例）新しい注文:#12345
    Private Const PREFIX_ORDERYMD As String = "[注文 #{0}] ("     ' （例）[注文 #130] (2018年10月14日)
    Private Const PREFIX_SUBTOTAL As String = "小計:"     ' （例）小計:	\&#162175; 29,400 円
    Private Const PREFIX_SHIPPING As String = "送料:"     ' （例）送料:	\&#162175; 630
    Private Const PREFIX_HANDLING As String = "代引き手数料:"     ' （例）代引き手数料:	\&#162175; 330
    Private Const PREFIX_PAYMENT As String = "決済方法:"     ' （例）決済方法:	銀行振込
    Private Const PREFIX_TOTAL As String = "合計金額:"     ' （例）合計金額:	30,360 円 （外税 1,680 円 税率: 8.00%)
    Private Const PREFIX_DELIVERYYMD As String = "配達予定日:"     ' （例）配達予定日:		1970年01月23日
    Private Const PREFIX_DELIVERYTIME As String = "配達予定時間:"     ' （例）配達予定時間:	

    ''' <summary>
    ''' Field names looked up in the result table through GetResultIndex; when the table lacks a
    ''' name, the matching value is skipped. ITEMMEI, ITEMID, QTY, ITEMTOTAL and TANKA name template
    ''' rows that GetDetailInfo clones once per line item.
    ''' </summary>
    Private Const OUTPUTNAME_ORDERNO As String = "注文番号"
    Private Const OUTPUTNAME_ORDERYMD As String = "受注日"
    Private Const OUTPUTNAME_ITEMID As String = "商品ID"
    Private Const OUTPUTNAME_ITEMMEI As String = "商品名"
    Private Const OUTPUTNAME_VARIATION As String = "バリエーション"
    Private Const OUTPUTNAME_TANKA As String = "単価"
    Private Const OUTPUTNAME_QTY As String = "注文数量"
    Private Const OUTPUTNAME_ITEMTOTAL As String = "商品小計"
    Private Const OUTPUTNAME_SUBTOTAL As String = "商品代金"
    Private Const OUTPUTNAME_SHIPPING As String = "送料"
    Private Const OUTPUTNAME_HANDLING As String = "代引き手数料"
    Private Const OUTPUTNAME_PAYMENT As String = "支払方法"
    Private Const OUTPUTNAME_TOTAL As String = "請求額"
    Private Const OUTPUTNAME_DELIVERYYMD As String = "配達日"
    Private Const OUTPUTNAME_DELIVERYTIME As String = "配達時間帯"
    Private Const OUTPUTNAME_YUBINNO As String = "郵便番号"
    Private Const OUTPUTNAME_JUSYO As String = "住所"
    Private Const OUTPUTNAME_SIMEIKANA As String = "氏名カナ"
    Private Const OUTPUTNAME_SIMEI As String = "氏名"
    Private Const OUTPUTNAME_TEL As String = "電話番号"
    Private Const OUTPUTNAME_EMAIL As String = "メールアドレス"
    Private Const OUTPUTNAME_ZYUBINNO As String = "送付先郵便番号"
    Private Const OUTPUTNAME_ZJUSYO As String = "送付先住所"
    Private Const OUTPUTNAME_ZSIMEIKANA As String = "送付先氏名カナ"
    Private Const OUTPUTNAME_ZSIMEI As String = "送付先氏名"
    Private Const OUTPUTNAME_ZTEL As String = "送付先電話番号"
    Private Const OUTPUTNAME_COMMENT As String = "意見"

    ''' <summary>
    ''' Working copy of the body with LF line ends; the helpers called by Execute cut their blocks
    ''' out of it, so its contents shrink as Execute proceeds.
    ''' </summary>
    Private _body As String = String.Empty
    Private _ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo
    ''' <summary>
    ''' Field table supplied by SetResult and filled in place. GetDetailInfo replaces it with new,
    ''' longer arrays, so callers must read it back through GetResult rather than keep the array
    ''' they passed in.
    ''' </summary>
    Private _result() As Result = Nothing

    Public WriteOnly Property Body() As String
        Set(value As String)
            ' Normalizes CRLF to LF so every later Split, and the '+ 1' skips after block
            ' headings, deal with a single LF per line end. A Nothing value fails here.
            _body = value.Replace(vbCrLf, vbLf)
        End Set
    End Property

    ''' <summary>
    ''' Stores the caller's array reference, so values written before GetDetailInfo runs land in
    ''' that same array until GetDetailInfo swaps in a new one.
    ''' </summary>
    Public Sub SetResult(ByRef value() As Result)
        _result = value
    End Sub

    Public Function GetResult() As Result()
        Return _result
    End Function

    ''' <summary>
    ''' Returns True whenever it finishes. GetOrderInfo, GetSendInfo and GetComment swallow their
    ''' own exceptions, so a missing or malformed block only leaves its fields unset.
    ''' </summary>
    Public Function Execute() As Boolean
        ' （例）請求先住所
        ' （例）お届け先住所
        ' ~~~~~~~~~~~~~~~~
        ' （例） --------------------
        ' （例）新しい注文:#1835
        ' [注文 #1835] (2018年10月14日 09:40)
        ' （例）--------------------
        ' （例）（商品名 X 数量 = 小計金額）以下、商品毎
        ' （例）（金額）
        ' 
        ' 小計:	¥ 29,400円
        ' 送料:	500円
        ' 代引き手数料:	330円
        ' 決済方法:	代金引換
        ' 合計金額:	30,360円(内消費税:1,680)
        ' 
        ' （例）配達予定日:	1970年01月23日
        ' 配達予定時間:	上旬
        Call GetOrderInfo()
        ' 送付先情報を取得
        '   後処理で利用している文字列が削除されるため、早い段階で処理
        Call GetSendInfo()
        ' コメントを取得
        '   後処理で利用している文字列が削除されるため、早い段階で処理
        Call GetComment()

        ' 詳細品目を取得
        '   後処理で利用している文字列が削除されるため、早い段階で処理
        Call GetDetailInfo()

        Dim pResult As Integer = -1
        Dim pJYUTYU As String = String.Empty
        Dim pYMD As String = String.Empty
        Dim pOFFSET As Integer = 0
        Dim pValue As String
        ' Scans what is left of _body after the four helpers; each recognised line sets one field
        ' and other lines are ignored.
        Dim pLines() As String = _body.Split(vbLf.ToCharArray)
        Dim pIndex As Integer = -1

        For Each pValue In pLines
            pIndex += 1

            ' The order number line must come before the date line, because the date prefix is
            ' built from pJYUTYU; with no number yet, the date line only matches '[注文 #] ('.
            If pValue.StartsWith(PREFIX_ORDERNO) Then
                ' 注文番号
                pJYUTYU = pValue.Substring(PREFIX_ORDERNO.Length)
                pResult = GetResultIndex(OUTPUTNAME_ORDERNO, String.Empty, _result)
                If -1 < pResult Then
                    _result(pResult).FieldValue = pJYUTYU
                End If
            ElseIf pValue.StartsWith(String.Format(PREFIX_ORDERYMD, pJYUTYU)) Then
                ' 受注日
                pResult = GetResultIndex(OUTPUTNAME_ORDERYMD, String.Empty, _result)
                If -1 < pResult Then
                    ' Example: '[注文 #1835] (2018年10月14日 09:40)' with pJYUTYU '1835' leaves
                    ' '2018年10月14日 09:40)'. The last character is dropped, the year and month
                    ' marks become slashes and the day mark is removed, giving '2018/10/14 09:40'.
                    pYMD = pValue.Substring(String.Format(PREFIX_ORDERYMD, pJYUTYU).Length)   ' 2018年10月14日 09:40)
                    pYMD = pYMD.Substring(0, pYMD.Length - 1)  ' 2018年10月14日 09:40
                    pYMD = pYMD.Replace("年", "/").Replace("月", "/").Replace("日", String.Empty)

                    GetResult()(pResult).FieldValue = pYMD
                End If
            ElseIf pValue.StartsWith(PREFIX_SUBTOTAL) Then
                ' 小計
                pResult = GetResultIndex(OUTPUTNAME_SUBTOTAL, String.Empty, _result)
                If -1 < pResult Then
                    ' The value keeps whatever follows the label, currency marks and units
                    ' included, trimmed of tabs and spaces; the shipping, handling and payment
                    ' branches below work the same way.
                    GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_SUBTOTAL.Length).Trim
                End If
            ElseIf pValue.StartsWith(PREFIX_SHIPPING) Then
                ' 送料
                pResult = GetResultIndex(OUTPUTNAME_SHIPPING, String.Empty, _result)
                If -1 < pResult Then
                    GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_SHIPPING.Length).Trim
                End If
            ElseIf pValue.StartsWith(PREFIX_HANDLING) Then
                ' 代引き手数料
                pResult = GetResultIndex(OUTPUTNAME_HANDLING, String.Empty, _result)
                If -1 < pResult Then
                    GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_HANDLING.Length).Trim
                End If
            ElseIf pValue.StartsWith(PREFIX_PAYMENT) Then
                ' 支払方法
                pResult = GetResultIndex(OUTPUTNAME_PAYMENT, String.Empty, _result)
                If -1 < pResult Then
                    GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_PAYMENT.Length).Trim
                End If
            ElseIf pValue.StartsWith(PREFIX_TOTAL) Then
                ' （内消費税）
                '   計上時の消費税金額が分からないため、ビジネスルールから移植せず削除
                pResult = GetResultIndex(OUTPUTNAME_TOTAL, String.Empty, _result)
                If -1 < pResult Then
                    pYMD = pValue.Substring(PREFIX_TOTAL.Length).Trim
                    ' Cuts at the first half-width '(' and also drops the character just before
                    ' it. For '30,360円(内消費税:1,680)' the '(' is at index 7, so Substring(0, 6)
                    ' gives '30,360'. A full-width '（' is not matched, so such a line keeps its
                    ' whole text.
                    pOFFSET = pYMD.IndexOf("("c)
                    If -1 < pOFFSET Then
                        pYMD = pYMD.Substring(0, pOFFSET - 1).Trim
                    End If
                    GetResult()(pResult).FieldValue = pYMD
                End If
            End If
        Next

        ' Runs once every field, the per-item clones included, has been filled.
        Call Common.Adjust(_result)

        Return True
    End Function

    ''' <summary>
    ''' Billing block: the text from the line after the billing heading up to the delivery heading.
    ''' Its non-empty lines are read from both ends. The first line is the postal code, and the last
    ''' four are, from the end, email, phone, name and kana name. Whatever lies between them is the
    ''' address.
    ''' </summary>
    Private Sub GetOrderInfo()
        Try
            Dim pOrderInfoSt As Integer = -1
            Dim pSendInfoSt As Integer = -1
            Dim pResult As Integer = -1
            Dim pValue As String = String.Empty
            Dim pOrderInfoValue As String
            Dim pLines() As String
            Dim pAssignedLines As List(Of Integer)
            Dim pJusyo As System.Text.StringBuilder
            Dim pJLoop As Integer

            ' 1. 開始位置を取得
            pOrderInfoSt = _body.IndexOf(PREFIX_ORDERINFO)
            If pOrderInfoSt = -1 Then Exit Try
            pSendInfoSt = _body.IndexOf(PREFIX_SENDINFO, pOrderInfoSt)
            If pSendInfoSt = -1 Then Exit Try

            ' 2. 注文情報部分を取得
            pOrderInfoValue = _body.Substring(pOrderInfoSt + PREFIX_ORDERINFO.Length + 1, pSendInfoSt - pOrderInfoSt - PREFIX_ORDERINFO.Length - 1)

            ' 3. 送り状データから情報部分を取り除く
            _body = _body.Substring(0, pOrderInfoSt) & _body.Substring(pSendInfoSt)

            ' 4. 割付済みの行番号をセットするためのコレクションを作成
            pLines = pOrderInfoValue.Split(vbLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            pAssignedLines = New List(Of Integer)
            pAssignedLines.Add(0)

            ' 5.1 郵便番号
            pResult = GetResultIndex(OUTPUTNAME_YUBINNO, String.Empty, _result)
            If -1 < pResult Then
                pValue = pLines(0)
                ' A leading 〒 mark is stripped, e.g. '〒100-0001' becomes '100-0001'.
                If pValue.StartsWith("〒") Then
                    pValue = pValue.Substring(1)
                End If
                GetResult()(pResult).FieldValue = pValue
            End If
            ' 5.2 メールアドレス（必須）
            pAssignedLines.Add(pLines.Length - 1)
            pResult = GetResultIndex(OUTPUTNAME_EMAIL, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pLines.Length - 1)
            End If
            ' 5.3 電話番号（必須）
            pAssignedLines.Add(pLines.Length - 2)
            pResult = GetResultIndex(OUTPUTNAME_TEL, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pLines.Length - 2)
            End If
            ' 5.4 氏名
            pAssignedLines.Add(pLines.Length - 3)
            pResult = GetResultIndex(OUTPUTNAME_SIMEI, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pLines.Length - 3)
                ' A trailing 様 is dropped unless it is the whole value, e.g. '山田太郎様' becomes
                ' '山田太郎'.
                If 1 < GetResult()(pResult).FieldValue.Length AndAlso GetResult()(pResult).FieldValue.EndsWith("様") Then
                    GetResult()(pResult).FieldValue = GetResult()(pResult).FieldValue.Substring(0, GetResult()(pResult).FieldValue.Length - 1)
                End If
            End If
            ' 5.5 氏名（カナ）
            pAssignedLines.Add(pLines.Length - 4)
            pResult = GetResultIndex(OUTPUTNAME_SIMEIKANA, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pLines.Length - 4)
            End If
            ' 5.6 住所
            pResult = GetResultIndex(OUTPUTNAME_JUSYO, String.Empty, _result)
            If -1 < pResult Then
                ' 割付済みの行を除いて連結する
                pJusyo = New System.Text.StringBuilder
                ' Example: seven lines postal, street, building, kana, name, phone, email give
                ' assigned indexes 0, 6, 5, 4 and 3, so the address is street and building joined
                ' by LF.
                For pJLoop = 0 To pLines.Length - 1
                    If Not pAssignedLines.Contains(pJLoop) Then
                        If 0 < pJusyo.Length Then
                            pJusyo.Append(vbLf)
                        End If
                        pJusyo.Append(pLines(pJLoop))
                    End If
                Next
                GetResult()(pResult).FieldValue = pJusyo.ToString
            End If
        Catch ex As Exception
            ' NOP
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Delivery block: from the line after the delivery heading to the first hyphen separator after
    ''' it. It is read like the billing block, but with no email line and an optional phone line.
    ''' The last line counts as the phone only if CheckValidTelNo accepts it, and the name and kana
    ''' name are taken from just above it.
    ''' </summary>
    Private Sub GetSendInfo()
        Try
            Dim pSendInfoSt As Integer = -1
            Dim pCommentSt As Integer = -1
            Dim pResult As Integer = -1
            Dim pValue As String = String.Empty
            Dim pSendInfoValue As String
            Dim pLines() As String
            Dim pAssignedLines As List(Of Integer)
            Dim pSendInfoCount As Integer
            Dim pJusyo As System.Text.StringBuilder
            Dim pJLoop As Integer

            ' 1. 開始位置を取得
            pSendInfoSt = _body.IndexOf(PREFIX_SENDINFO)
            If pSendInfoSt = -1 Then Exit Try
            pCommentSt = _body.IndexOf(PREFIX_COMMENT, pSendInfoSt)
            If pCommentSt = -1 Then Exit Try

            ' 2. 送付先情報部分を取得
            pSendInfoValue = _body.Substring(pSendInfoSt + PREFIX_SENDINFO.Length + 1, pCommentSt - pSendInfoSt - PREFIX_SENDINFO.Length - 1)

            ' 3. 送り状データから情報部分を取り除く
            _body = _body.Substring(0, pSendInfoSt) & _body.Substring(pCommentSt)

            ' 4. 割付済みの行番号をセットするためのコレクションを作成
            pLines = pSendInfoValue.Split(vbLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            pAssignedLines = New List(Of Integer)
            pAssignedLines.Add(0)

            ' 5.1 郵便番号（必須）
            pResult = GetResultIndex(OUTPUTNAME_ZYUBINNO, String.Empty, _result)
            If -1 < pResult Then
                pValue = pLines(0)
                If pValue.StartsWith("〒") Then
                    pValue = pValue.Substring(1)
                End If
                GetResult()(pResult).FieldValue = pValue
            End If
            pSendInfoCount = pLines.Length - 1
            ' 5.2 電話番号（任意）
            If CheckValidTelNo(pLines(pSendInfoCount)) Then
                pAssignedLines.Add(pSendInfoCount)
                pResult = GetResultIndex(OUTPUTNAME_ZTEL, String.Empty, _result)
                If -1 < pResult Then
                    GetResult()(pResult).FieldValue = pLines(pSendInfoCount)
                End If
                pSendInfoCount -= 1
            End If
            ' 5.3 氏名
            pAssignedLines.Add(pSendInfoCount)
            pResult = GetResultIndex(OUTPUTNAME_ZSIMEI, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pSendInfoCount)
                If 1 < GetResult()(pResult).FieldValue.Length AndAlso GetResult()(pResult).FieldValue.EndsWith("様") Then
                    GetResult()(pResult).FieldValue = GetResult()(pResult).FieldValue.Substring(0, GetResult()(pResult).FieldValue.Length - 1)
                End If
            End If
            pSendInfoCount -= 1
            ' 5.4 氏名（カナ）
            pAssignedLines.Add(pSendInfoCount)
            pResult = GetResultIndex(OUTPUTNAME_ZSIMEIKANA, String.Empty, _result)
            If -1 < pResult Then
                GetResult()(pResult).FieldValue = pLines(pSendInfoCount)
            End If
            pSendInfoCount -= 1
            ' 5.5 住所
            pResult = GetResultIndex(OUTPUTNAME_ZJUSYO, String.Empty, _result)
            If -1 < pResult Then
                ' 割付済みの行を除いて連結する
                pJusyo = New System.Text.StringBuilder
                For pJLoop = 0 To pLines.Length - 1
                    If Not pAssignedLines.Contains(pJLoop) Then
                        If 0 < pJusyo.Length Then
                            pJusyo.Append(vbLf)
                        End If
                        pJusyo.Append(pLines(pJLoop))
                    End If
                Next
                GetResult()(pResult).FieldValue = pJusyo.ToString
            End If
        Catch ex As Exception
            ' NOP
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Comment block: the text between the last two hyphen separators in _body. Delivery date and
    ''' time lines inside it fill their own fields. The remaining lines, with leading and trailing
    ''' empty lines trimmed, are joined with LF into the comment field.
    ''' </summary>
    Private Sub GetComment()
        Try
            Dim pCommentStart As Integer = -1
            Dim pCommentEnd As Integer = -1
            Dim pResult As Integer = -1
            Dim pValue As String
            Dim pCommentValue As String
            Dim pComments() As String
            Dim pCommentList As List(Of String)
            Dim pRemoved As Boolean
            Dim pRemovedValue As String

            ' 1. 開始位置を取得
            pCommentEnd = _body.LastIndexOf(PREFIX_COMMENT)
            If pCommentEnd = -1 Then Exit Try
            ' Searching backward from just before the last separator finds the one before it; with
            ' only one separator the block is skipped.
            pCommentStart = _body.LastIndexOf(PREFIX_COMMENT, pCommentEnd - 1)
            If pCommentStart = -1 Then Exit Try

            ' 2. コメント部分を取得
            pCommentValue = _body.Substring(pCommentStart + PREFIX_COMMENT.Length + 1, pCommentEnd - pCommentStart - PREFIX_COMMENT.Length - 1)

            ' 3. 送り状データからコメント部分を取り除く
            _body = _body.Substring(0, pCommentStart) & _body.Substring(pCommentEnd)

            pComments = pCommentValue.Split(vbLf.ToCharArray)
            TrimArray(pComments)
            pCommentList = New List(Of String)
            pRemoved = False
            pRemovedValue = String.Empty
            ' A '配達予定日時' heading line is dropped and sets pRemoved, which also drops the next line
            ' that is neither a date nor a time line. Example: heading, date line, time line,
            ' empty line, 'ご意見' leaves only 'ご意見' as the comment.
            For Each pValue In pComments
                If pValue.StartsWith("配達予定日時") Then
                    pRemoved = True
                ElseIf pValue.StartsWith(PREFIX_DELIVERYYMD) Then
                    pResult = GetResultIndex(OUTPUTNAME_DELIVERYYMD, String.Empty, _result)
                    If -1 < pResult Then
                        ' The delivery date is stored as written after the label, without the
                        ' slash conversion applied to the order date.
                        GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_DELIVERYYMD.Length).Trim
                    End If
                ElseIf pValue.StartsWith(PREFIX_DELIVERYTIME) Then
                    pResult = GetResultIndex(OUTPUTNAME_DELIVERYTIME, String.Empty, _result)
                    If -1 < pResult Then
                        GetResult()(pResult).FieldValue = pValue.Substring(PREFIX_DELIVERYTIME.Length).Trim
                    End If
                ElseIf pRemoved Then
                    pRemoved = False
                Else
                    pCommentList.Add(pValue)
                End If
            Next
            pComments = pCommentList.ToArray
            pResult = GetResultIndex(OUTPUTNAME_COMMENT, String.Empty, _result)
            If -1 < pResult Then
                ' With no remaining lines the comment field becomes an empty string.
                GetResult()(pResult).FieldValue = String.Join(vbLf, pComments)
            End If
        Catch ex As Exception
            ' NOP
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Item lines have the form 'name (#id) X qty =' followed by an amount line, and each such pair
    ''' is pulled out of _body. For each item, numbered from 1, the template rows for name, ID,
    ''' quantity, item total and unit price are cloned with the number appended to FieldName. The
    ''' templates are then removed from the table.
    ''' </summary>
    Private Sub GetDetailInfo()
        Const PREFIX_ITEMTOP As String = "(#"
        Const PREFIX_HALF_ITEMQTY As String = ") X "
        Const PREFIX_HALF_ITEMTOTAL As String = " ="
        Dim pDetailInfo As New List(Of String)
        Dim pLines() As String = _body.Split(vbLf.ToCharArray)
        Dim pIndex As Integer = -1
        Dim pPos As Integer = -1
        For Each pText As String In pLines
            pIndex += 1
            ' A line counts as an item line only when '(#', then ') X ', then ' =' appear in that
            ' order and another line follows it.
            pPos = pText.IndexOf(PREFIX_ITEMTOP)
            If pPos <> -1 Then
                pPos = pText.IndexOf(PREFIX_HALF_ITEMQTY, pPos)
                If pPos <> -1 Then
                    pPos = pText.IndexOf(PREFIX_HALF_ITEMTOTAL, pPos)
                    If pPos <> -1 AndAlso pIndex + 1 < pLines.Length Then
                        ' 品目行と金額行を取り出して送り状データから取り除く
                        pDetailInfo.Add(pLines(pIndex) & vbLf & pLines(pIndex + 1))
                        ' Blanking keeps the array length. Because For Each over an array reads
                        ' each element as it reaches it, the blanked amount line is not tested as
                        ' an item line on the next pass.
                        pLines(pIndex) = String.Empty
                        pLines(pIndex + 1) = String.Empty
                    End If
                End If
            End If
        Next
        ' The blanked lines stay in _body as empty lines, which Execute's line scan ignores.
        _body = String.Join(vbLf, pLines)

        Dim pResult As Integer = -1
        Dim pLoop As Integer = 0
        Dim pOutput As Result = Nothing
        Dim pValues() As String
        Dim pInsert As New List(Of Integer)
        Dim pItemTop As Integer = -1
        Dim pQtyTop As Integer = -1
        Dim pTotalTop As Integer = -1
        Dim pValue As String = String.Empty
        Dim pItemQty As Decimal = 0
        Dim pItemTotal As Decimal = 0
        For Each pLine In pDetailInfo

            pValues = pLine.Split(vbLf.ToCharArray)
            pLoop += 1
            pItemQty = 0 : pItemTotal = 0
            ' Positions are searched in the same order as in the selection pass, so each is found
            ' after the previous one.
            pItemTop = pValues(0).IndexOf(PREFIX_ITEMTOP)
            pQtyTop = pValues(0).IndexOf(PREFIX_HALF_ITEMQTY, pItemTop)
            pTotalTop = pValues(0).IndexOf(PREFIX_HALF_ITEMTOTAL, pQtyTop)

            ' 品目名
            pResult = GetResultIndex(OUTPUTNAME_ITEMMEI, String.Empty, _result)
            If -1 < pResult Then
                pOutput = New Result()
                _result(pResult).Copy(pOutput)
                ' The name is everything before '(#' less the one character just before it.
                ' Example: 'Tシャツ (#TS-01) X 2 =' gives name 'Tシャツ', ID 'TS-01' and quantity '2'.
                pValue = pValues(0).Substring(0, pItemTop - 1)
                pOutput.FieldValue = pValue
                ' Clones are appended at the end of the table, so the template index pResult and
                ' the indexes kept in pInsert stay valid while items are added.
                pOutput.FieldName &= pLoop.ToString
                pOutput.DestinationNo = 1
                _result = _result.Concat(New Result() {pOutput}).ToArray()
                If Not pInsert.Contains(pResult) Then
                    pInsert.Add(pResult)
                End If
            End If

            ' 品目ID
            pResult = GetResultIndex(OUTPUTNAME_ITEMID, String.Empty, _result)
            If -1 < pResult Then
                pOutput = New Result()
                _result(pResult).Copy(pOutput)
                pValue = pValues(0).Substring(pItemTop + PREFIX_ITEMTOP.Length, pQtyTop - pItemTop - PREFIX_ITEMTOP.Length)
                pOutput.FieldValue = pValue
                pOutput.FieldName &= pLoop.ToString
                pOutput.DestinationNo = 1
                _result = _result.Concat(New Result() {pOutput}).ToArray()
                If Not pInsert.Contains(pResult) Then
                    pInsert.Add(pResult)
                End If
            End If

            ' 数量
            pResult = GetResultIndex(OUTPUTNAME_QTY, String.Empty, _result)
            If -1 < pResult Then
                pOutput = New Result()
                _result(pResult).Copy(pOutput)
                pValue = pValues(0).Substring(pQtyTop + PREFIX_HALF_ITEMQTY.Length, pTotalTop - pQtyTop - PREFIX_HALF_ITEMQTY.Length)
                ' EmptyToZeroD gives the quantity as a number for the unit price below; the field
                ' itself keeps the text.
                pItemQty = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(pValue)
                pOutput.FieldValue = pValue
                pOutput.FieldName &= pLoop.ToString
                pOutput.DestinationNo = 1
                _result = _result.Concat(New Result() {pOutput}).ToArray()
                If Not pInsert.Contains(pResult) Then
                    pInsert.Add(pResult)
                End If
            End If

            ' 商品小計
            pResult = GetResultIndex(OUTPUTNAME_ITEMTOTAL, String.Empty, _result)
            If -1 < pResult Then
                pOutput = New Result()
                _result(pResult).Copy(pOutput)
                ' The item total is taken from the amount line, the second of the pair, through
                ' PicupNum.
                pValue = Tortevex.Tsuhan.Common.StringLib.PicupNum(pValues(1))
                pItemTotal = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(pValue)
                pOutput.FieldValue = pValue
                pOutput.FieldName &= pLoop.ToString
                pOutput.DestinationNo = 1
                _result = _result.Concat(New Result() {pOutput}).ToArray()
                If Not pInsert.Contains(pResult) Then
                    pInsert.Add(pResult)
                End If
            End If

            ' 単価
            pResult = GetResultIndex(OUTPUTNAME_TANKA, String.Empty, _result)
            If -1 < pResult Then
                pOutput = New Result()
                _result(pResult).Copy(pOutput)
                ' 単価は切り上げる
                If pItemQty <> 0 Then
                    pOutput.FieldValue = Tortevex.Tsuhan.Common.NumberLib.RoundUp(pItemTotal / pItemQty).ToString
                End If
                pOutput.FieldName &= pLoop.ToString
                pOutput.DestinationNo = 1
                _result = _result.Concat(New Result() {pOutput}).ToArray()
                If Not pInsert.Contains(pResult) Then
                    pInsert.Add(pResult)
                End If
            End If

        Next

        ' Removes each template row that was cloned, highest index first, so each RemoveAt leaves
        ' the lower indexes in place. With no items nothing is cloned and the templates stay in
        ' the table.
        If 0 < pInsert.Count Then
            pInsert.Sort()
            Dim pInsertPos() As Integer = pInsert.ToArray
            Dim pResultList As New List(Of Result)(_result)
            For pLoop = pInsertPos.Count - 1 To 0 Step -1
                pResultList.RemoveAt(pInsertPos(pLoop))
            Next
            _result = pResultList.ToArray
        End If
    End Sub

    ''' <summary>
    ''' Accepts a line as a phone number only when it is not blank, when LenB from the ShiftJis
    ''' helper equals its character count, and when it contains only digits and ( ) + -.
    ''' '03-1234-5678' and '+81(3)1234-5678' pass; a line with a space or letters fails.
    ''' </summary>
    Private Function CheckValidTelNo(ByVal value As String) As Boolean
        Dim pRet As Boolean = False

        If String.IsNullOrWhiteSpace(value) Then
            Return pRet
        End If

        Dim pBuff As New Tortevex.Tsuhan.Common.ShiftJis
        If Not pBuff.LenB(value) = value.Length Then
            Return pRet
        End If

        Dim pChar As Char = Nothing
        For Each pChar In value
            If Char.IsDigit(pChar) Then Continue For
            If "("c.Equals(pChar) Then Continue For
            If ")"c.Equals(pChar) Then Continue For
            If "+"c.Equals(pChar) Then Continue For
            If "-"c.Equals(pChar) Then Continue For
            Return pRet
        Next
        Return True
    End Function

    ''' <summary>
    ''' Drops null or empty entries from the start and end and keeps those in between;
    ''' whitespace-only entries count as content. Example: '', 'a', '', 'b', '' becomes 'a', '',
    ''' 'b', and an all-empty array becomes empty. ByRef replaces the caller's array.
    ''' </summary>
    Private Sub TrimArray(ByRef value As String())
        ' 先頭の空白行を削除する
        Dim pFirstList As New List(Of String)
        Dim pFirstAfter As Boolean = False
        For pLoop As Integer = 0 To value.Length - 1
            If Not pFirstAfter AndAlso Not (String.IsNullOrEmpty(value(pLoop))) Then
                pFirstAfter = True
            End If
            If pFirstAfter Then
                pFirstList.Add(value(pLoop))
            End If
        Next
        value = pFirstList.ToArray
        ' 末尾の空白行を削除する
        pFirstList.Clear()
        pFirstAfter = False
        ' This pass collects backward from the last non-empty entry, so the list is reversed
        ' before use.
        For pLoop As Integer = value.Length - 1 To 0 Step -1
            If Not pFirstAfter AndAlso Not (String.IsNullOrEmpty(value(pLoop))) Then
                pFirstAfter = True
            End If
            If pFirstAfter Then
                pFirstList.Add(value(pLoop))
            End If
        Next
        pFirstList.Reverse()
        value = pFirstList.ToArray
    End Sub

End Class
