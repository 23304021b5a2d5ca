' Writes a delivery-slip CSV whose header names the ゆうパック columns, using the Encoding that
' ShiftJis supplies, with one fixed header row and one data row for each order found in the
' database. A caller builds the object with a Database, passes a Report through SetterReport, then
' calls Output with the list of orders; Output does nothing until a Report has been set. For each
' list entry, Output reads the order joined to one delivery record by ID and delivery number. It
' then decides whether the delivery address differs from the orderer's and fills the destination,
' sender and pickup column groups from the order, the delivery record or the shop columns.
' ChangeTime2Code turns the free-text delivery time into a two-digit band code for one column.
Imports System.Text
Imports System.IO
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

''' <summary>
''' One instance keeps one Database and one Report; each Output call reuses them for every order in
''' the list and rewrites the whole file at the configured path.
''' </summary>
Friend Class OutputYupackR
    ''' <summary>
    ''' データベース
    ''' </summary>
    ''' <remarks></remarks>
    Private _db As Database = Nothing
    ''' <summary>
    ''' ShiftJis文字列出力クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private sjis As New ShiftJis
    ''' <summary>
    ''' 設定情報
    ''' </summary>
    ''' <remarks></remarks>
    Private _shopInfo As ShopInfo = Nothing
    ''' <summary>
    ''' レポートクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private dbRep As Report = Nothing
    ''' <summary>
    ''' 自社情報の設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetterReport(ByRef rep As Report)
        ' The report is reloaded before it is kept. Storing it is what lets Output run: until this
        ' is called, dbRep stays Nothing and Output returns without writing anything.
        rep.Reload()
        dbRep = rep
    End Sub
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="db"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database)
        ' The same Database serves every order query in Output and is handed to each Shop built
        ' there, so it must stay open for as long as Output runs.
        _db = db
    End Sub
    ''' <summary>
    ''' 出力処理
    ''' </summary>
    ''' <param name="outputList"></param>
    ''' <remarks></remarks>
    Public Sub Output(outputList As List(Of OutputData))
        ' Without a report, Output returns before reading the path, so no file is created or
        ' overwritten and no error is raised.
        If dbRep Is Nothing Then
            Return
        End If
        ' The output path comes from the setting named YupackPath. An empty value stops the run
        ' with an ApplicationException before any file is opened.
        Dim path As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "YupackPath")
        If String.IsNullOrEmpty(path) Then
            Throw New ApplicationException("出荷データ出力先が設定されていません。")
        End If

        ' The five report text fields are trimmed into the ShopInfo value, so each must be
        ' non-Nothing or Trim throws. ShopInfo is a structure, so the Nothing it got at
        ' declaration is a default value whose fields can be set directly here.
        _shopInfo.ShopName = dbRep.Fld_txt1.Trim
        _shopInfo.ShopYub = dbRep.Fld_txt2.Trim
        _shopInfo.ShopTel = dbRep.Fld_txt3.Trim
        _shopInfo.SekCode = dbRep.Fld_txt4.Trim
        _shopInfo.ShopAddr = dbRep.Fld_txt5.Trim
        'フォーマットタイプ「楽天」時に使用　2015/02/05
        Dim fname As String = CommonClass.GetTakuhaiItemName

        ' Append is False, so an existing file at the path is replaced. The header is written even
        ' when the list is empty or no order is found, leaving a file with one line.
        Using sw As StreamWriter = New StreamWriter(path, False, sjis.Encoding)
            'タイトル出力
            Dim oneData As New StringBuilder

            'No	項目名
            '01	お客様側管理番号
            '13	お届け先 コード
            '14	お届け先 郵便番号
            '15	お届け先 住所1
            '16	お届け先 住所2
            '17	お届け先 住所3
            '18	お届け先 名称1
            '19	お届け先 名称2
            '20	お届け先 敬称区分
            '21	お届け先 電話番号
            '22	お届け先 メールアドレス１
            '55	商品番号（明細）
            '56	品名（明細）
            '57	個数（明細）
            oneData.Append("お客様側管理番号")
            ' The first header name has no leading comma and each later one has one. That fixes
            ' the column count and order that every data row below must match field for field, or
            ' all later columns shift.
            oneData.Append(",お問い合わせ番号")
            oneData.Append(",代表お問い合わせ番号")
            oneData.Append(",発送予定日")
            oneData.Append(",発送予定時間区分")
            oneData.Append(",出荷期限日")
            oneData.Append(",到着期限日")
            oneData.Append(",郵便種別")
            oneData.Append(",保冷種別")
            oneData.Append(",元／着払／代引")
            oneData.Append(",書留／セキュリティ種別")
            oneData.Append(",配達時間帯指定郵便種別")
            oneData.Append(",送り状種別")
            oneData.Append(",お届け先 コード")
            oneData.Append(",お届け先 郵便番号")
            oneData.Append(",お届け先 住所1")
            oneData.Append(",お届け先 住所2")
            oneData.Append(",お届け先 住所3")
            oneData.Append(",お届け先 名称1")
            oneData.Append(",お届け先 名称2")
            oneData.Append(",お届け先 敬称区分")
            oneData.Append(",お届け先 電話番号")
            oneData.Append(",お届け先 メールアドレス１")
            oneData.Append(",お届け先 局留め区分")
            oneData.Append(",お届け先 局留め郵便局名")
            oneData.Append(",お届け先 局留めメール使用区分")
            oneData.Append(",お届け先 局留め郵便番号")
            oneData.Append(",お届け先 配達予告メール使用区分")
            oneData.Append(",お届け先 再配達予告メール使用区分")
            oneData.Append(",ご依頼主 コード")
            oneData.Append(",ご依頼主 集荷先と同一区分")
            oneData.Append(",ご依頼主 郵便番号")
            oneData.Append(",ご依頼主 住所1")
            oneData.Append(",ご依頼主 住所2")
            oneData.Append(",ご依頼主 住所3")
            oneData.Append(",ご依頼主 名称1")
            oneData.Append(",ご依頼主 名称2")
            oneData.Append(",ご依頼主 敬称")
            oneData.Append(",ご依頼主 電話番号")
            oneData.Append(",ご依頼主 メールアドレス１")
            oneData.Append(",ご依頼主 荷送人指図区分")
            oneData.Append(",ご依頼主 お届け通知メール使用区分")
            oneData.Append(",ご依頼主 お届け通知はがき使用区分")
            oneData.Append(",集荷先 コード")
            oneData.Append(",集荷先連携可否区分")
            oneData.Append(",集荷先 会社コード")
            oneData.Append(",集荷先 依頼先店所名")
            oneData.Append(",集荷先 郵便番号")
            oneData.Append(",集荷先 住所1")
            oneData.Append(",集荷先 住所2")
            oneData.Append(",集荷先 住所3")
            oneData.Append(",集荷先 名称1")
            oneData.Append(",集荷先 名称2")
            oneData.Append(",集荷先 敬称")
            oneData.Append(",集荷先 電話番号")
            oneData.Append(",受注番号")
            oneData.Append(",こわれもの区分")
            oneData.Append(",なまもの区分")
            oneData.Append(",ビン類区分")
            oneData.Append(",逆さま厳禁区分")
            oneData.Append(",下積み厳禁区分")
            oneData.Append(",商品サイズ区分")
            oneData.Append(",重量（ｇ）")
            oneData.Append(",25kg超重量物区分")
            oneData.Append(",損害要償額")
            oneData.Append(",速達・配達日指定種別")
            oneData.Append(",配達指定日／希望日")
            oneData.Append(",配達時間帯区分")
            oneData.Append(",差出方法区分")
            oneData.Append(",ゆうパック複数個割引")
            oneData.Append(",ゆうパック同一割引")
            oneData.Append(",セット商品コード")
            oneData.Append(",セット品名ラベル印字区分")
            oneData.Append(",複数個口数")
            oneData.Append(",記事名１")
            oneData.Append(",記事名２")
            oneData.Append(",フリー項目０１")
            oneData.Append(",フリー項目０２")
            oneData.Append(",フリー項目０３")
            oneData.Append(",フリー項目０４")
            oneData.Append(",フリー項目０５")
            oneData.Append(",フリー項目０６")
            oneData.Append(",フリー項目０７")
            oneData.Append(",フリー項目０８")
            oneData.Append(",フリー項目０９")
            oneData.Append(",フリー項目１０")
            oneData.Append(",空港利用区分")
            oneData.Append(",空港・局／支店名")
            oneData.Append(",航空会社名")
            oneData.Append(",利用便名")
            oneData.Append(",レジャー区分")
            oneData.Append(",プレー・搭乗日")
            oneData.Append(",プレー・搭乗時間")
            oneData.Append(",クラブ本数")
            oneData.Append(",復路集貨日")
            oneData.Append(",出荷先登録名")
            oneData.Append(",集荷希望区分")
            oneData.Append(",集荷日付")
            oneData.Append(",集荷時間帯区分")
            oneData.Append(",支店連携先選択用名称")
            oneData.Append(",代引金額")
            oneData.Append(",代引消費税金額")
            oneData.Append(",送り状発行年月日")
            oneData.Append(",商品番号（明細）")
            oneData.Append(",品名（明細）")
            oneData.Append(",個数（明細）")
            oneData.Append(",重量（ｇ）　（明細）")
            oneData.Append(",単価（明細）")
            oneData.Append(",金額（明細）")
            oneData.Append(",商品備考０１（明細）")
            oneData.Append(",商品備考０２（明細）")
            oneData.Append(",商品備考０３（明細）")
            oneData.Append(",商品備考０４（明細）")
            oneData.Append(",商品備考０５（明細）")
            oneData.Append(",商品備考０６（明細）")
            oneData.Append(",商品備考０７（明細）")
            oneData.Append(",商品備考０８（明細）")
            oneData.Append(",商品備考０９（明細）")
            oneData.Append(",商品備考１０（明細）")

            ' The header is written before any query runs, so it reaches the file even if a later
            ' order fails.
            sw.WriteLine(oneData.ToString())

            Dim sql As New StringBuilder
            Dim row As DataRow = Nothing
            Dim sp As Shop = Nothing
            Dim isDaibiki As Boolean = False
            Dim useSoufShop As Boolean = False
            Dim strdata As String = String.Empty
            Dim linedata As String = String.Empty
            ' These buffers live across iterations. isDaibiki, useSoufShop, strdata and oneData
            ' are each reset near the top of the loop, and linedata is always assigned before it
            ' is read, so no value carries over from the previous order.
            For Each data As OutputData In outputList
                ' Setting Length to 0 empties the builder so the previous order's query text does
                ' not remain.
                sql.Length = 0
                sql.Append("SELECT")
                '標準項目
                sql.Append(" [CHUMON].*")
                '送り先指定
                sql.Append(",[CHUMON_Z].[SOUF_COMPANY]")
                sql.Append(",[CHUMON_Z].[SOUF_DIVISION]")
                sql.Append(",[CHUMON_Z].[SOUF_SIMEI]")
                sql.Append(",[CHUMON_Z].[SOUF_YUBIN]")
                sql.Append(",[CHUMON_Z].[SOUF_JUSYO]")
                sql.Append(",[CHUMON_Z].[SOUF_TEL]")
                sql.Append(",[CHUMON_Z].[SOUF_DELIDATE]")
                sql.Append(",[CHUMON_Z].[SOUF_DELITIME]")
                sql.Append(",[CHUMON_Z].[SOUF_TRANSFER]")
                sql.Append(",[CHUMON_Z].[SOUF_TRANSFERKBN]")
                ' Only these delivery-record columns are added to the order's own columns. The
                ' code below reads the SOUF_ names for a separate destination and the plain names
                ' for the orderer. Because the join is inner, an order with no delivery record
                ' under that number returns no row.
                sql.Append(" FROM [CHUMON]")
                sql.Append(" INNER JOIN [CHUMON_Z]")
                sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                sql.AppendFormat(" AND [CHUMON_Z].[SOUF_NO] = {0}", data.SOUFUNO)
                sql.AppendFormat(" WHERE [CHUMON].[ID] = {0}", data.ID)

                ' A query with no row skips the order, writing no line and raising no error.
                ' Continue For inside the Using block still disposes the table.
                Using dr As DataTable = _db.Read(sql.ToString())
                    If dr.Rows.Count = 0 Then
                        Continue For
                    End If

                    ' Only the first row is used; any further rows are ignored.
                    row = dr.Rows.Item(0)

                    'ショップ
                    sp = New Shop(_db, NullToEmpty(row.Item("ショップID").ToString()))

                    ' The Shop is built from the order's shop ID, and only its Atena value is
                    ' read, in the sender columns. isDaibiki is cleared for each order before the
                    ' payment check.
                    isDaibiki = False
                    ' Cash on delivery is recognised only when CompareText returns 0 against one
                    ' of the two listed payment texts. Every other method, including an empty one,
                    ' counts as not cash on delivery.
                    If CompareText(row.Item("支払方法").ToString(), "代引き") = 0 Then
                        isDaibiki = True
                    ElseIf CompareText(row.Item("支払方法").ToString(), "代金引換") = 0 Then
                        isDaibiki = True
                    End If

                    '送り先指定チェック
                    useSoufShop = False
                    ' The six pairs are checked in order, and the first one that differs after
                    ' MakeCompareString sets the flag. Example: same name and address but a
                    ' different phone number still sets useSoufShop to True. When all six match,
                    ' the order's own fields fill the destination.
                    If CompareText(MakeCompareString(row.Item("会社名").ToString()), MakeCompareString(row.Item("SOUF_COMPANY").ToString())) <> 0 Then
                        useSoufShop = True
                    ElseIf CompareText(MakeCompareString(row.Item("所属").ToString()), MakeCompareString(row.Item("SOUF_DIVISION").ToString())) <> 0 Then
                        useSoufShop = True
                    ElseIf CompareText(MakeCompareString(row.Item("氏名").ToString()), MakeCompareString(row.Item("SOUF_SIMEI").ToString())) <> 0 Then
                        useSoufShop = True
                    ElseIf CompareText(MakeCompareString(row.Item("郵便番号").ToString()), MakeCompareString(row.Item("SOUF_YUBIN").ToString())) <> 0 Then
                        useSoufShop = True
                    ElseIf CompareText(MakeCompareString(row.Item("住所").ToString()), MakeCompareString(row.Item("SOUF_JUSYO").ToString())) <> 0 Then
                        useSoufShop = True
                    ElseIf CompareText(MakeCompareString(row.Item("電話番号").ToString()), MakeCompareString(row.Item("SOUF_TEL").ToString())) <> 0 Then
                        useSoufShop = True
                    End If

                    ' strdata is cleared and oneData emptied just below. The first field joins
                    ' order ID and delivery number with a hyphen: ID 1234 and delivery 2 give
                    ' "1234-2". Two deliveries of one order therefore get different management
                    ' numbers, while 受注番号 later carries the ID alone.
                    strdata = String.Empty

                    'データ生成 1
                    oneData.Length = 0
                    'お客様管理番号
                    oneData.AppendFormat("""{0}""", EscapeForCSV(data.ID.ToString() & "-" & data.SOUFUNO.ToString()))
                    'お問い合わせ番号
                    oneData.Append(",")
                    '代表お問い合わせ番号
                    oneData.Append(",")
                    '発送予定日
                    oneData.AppendFormat(",""{0}""", PicupNum(data.SYUYOTEIDATE))
                    '発送予定時間区分
                    oneData.Append(",")
                    '出荷期限日
                    oneData.Append(",")
                    '到着期限日
                    oneData.Append(",")
                    '郵便種別
                    If -1 < IndexOfText(NullToEmpty(row.Item("SOUF_TRANSFER").ToString()), "メール") Then
                        ' A transfer method that contains "メール" anywhere gives "1". That check
                        ' runs before the exact "普通郵便" match that gives "2", so the first one wins
                        ' if both could apply. Anything else, including empty, gives "0".
                        oneData.Append(",""1""")
                    ElseIf CompareText(NullToEmpty(row.Item("SOUF_TRANSFER").ToString()), "普通郵便") = 0 Then
                        oneData.Append(",""2""")
                    Else
                        oneData.Append(",""0""")
                    End If
                    '保冷種別
                    oneData.Append(",")
                    '元／着払／代引
                    If isDaibiki = True Then
                        ' Cash-on-delivery rows get "2" here and also fill the two amount columns
                        ' near the end; other rows get "0" here and write 0 in those amounts.
                        oneData.Append(",""2""")
                    Else
                        oneData.Append(",""0""")
                    End If
                    '書留／セキュリティ種別
                    oneData.Append(",")
                    '配達時間帯指定郵便種別
                    oneData.Append(",")
                    '送り状種別
                    oneData.Append(",")
                    'お届け先 コード
                    oneData.Append(",")
                    'お届け先 郵便番号
                    If useSoufShop = True Then
                        ' Destination values come from the delivery record when useSoufShop is
                        ' set, otherwise from the order itself. The same choice is made for the
                        ' address, names and phone below.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("SOUF_YUBIN").ToString())))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("郵便番号").ToString())))
                    End If
                    '住所１、２
                    If useSoufShop = True Then
                        ' Line breaks are removed first so the address cannot break the CSV row
                        ' and the length measure covers one line.
                        strdata = NullToEmpty(row.Item("SOUF_JUSYO").ToString()).Replace(vbCrLf, String.Empty)
                    Else
                        strdata = NullToEmpty(row.Item("住所").ToString()).Replace(vbCrLf, String.Empty)
                    End If
                    ' The address is split by LenB into up to three columns, the first two capped
                    ' at 50 units. If LeftB returns a 50-unit prefix: LenB 40 goes whole into
                    ' address 1; LenB 80 gives 50 and 30; LenB 120 gives 50, 50 and the remaining
                    ' 20 in address 3.
                    If sjis.LenB(strdata) <= 50 Then
                        '全てお届け先住所１に確定
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata))
                        'お届け先 住所2
                        oneData.Append(",")
                        'お届け先 住所3
                        oneData.Append(",")
                    ElseIf sjis.LenB(strdata) <= 100 Then
                        ' Substring uses the character count of the LeftB result. This relies on
                        ' LeftB returning a leading part of strdata, so address 2 starts exactly
                        ' where address 1 ended.
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                        'お届け先 住所3
                        oneData.Append(",")
                    Else
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))

                        ' strdata is cut to the remainder so the second LeftB measures from where
                        ' address 1 ended. The third column then takes everything left, with no
                        ' 50-unit limit.
                        strdata = strdata.Substring(linedata.Length)

                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                    End If
                    'お届け先 名称1、お届け先 名称2
                    If useSoufShop = True Then
                        ' When company or division is present, name 1 is the two joined with a
                        ' space and name 2 is the person. Otherwise the person goes in name 1 and
                        ' name 2 is empty. Company "ABC" with no division gives "ABC " with a
                        ' trailing space.
                        If Not String.IsNullOrEmpty(row.Item("SOUF_COMPANY").ToString()) OrElse Not String.IsNullOrEmpty(row.Item("SOUF_DIVISION").ToString()) Then
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("SOUF_COMPANY").ToString()) & " " & NullToEmpty(row.Item("SOUF_DIVISION").ToString())))
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("SOUF_SIMEI").ToString())))
                        Else
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("SOUF_SIMEI").ToString())))
                            oneData.Append(",")
                        End If
                    Else
                        ' The same company-or-person rule, applied to the orderer's own columns
                        ' when the destination matches the order.
                        If Not String.IsNullOrEmpty(row.Item("会社名").ToString()) OrElse Not String.IsNullOrEmpty(row.Item("所属").ToString()) Then
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("会社名").ToString()) & " " & NullToEmpty(row.Item("所属").ToString())))
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("氏名").ToString())))
                        Else
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("氏名").ToString())))
                            oneData.Append(",")
                        End If
                    End If
                    'お届け先 敬称区分
                    oneData.Append(",")
                    'お届け先 電話番号
                    If useSoufShop = True Then
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("SOUF_TEL").ToString())))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("電話番号").ToString())))
                    End If
                    'お届け先 メールアドレス１
                    If useSoufShop = True Then
                        ' The query reads no email column from the delivery record, so a separate
                        ' destination leaves this field empty. Otherwise the orderer's email is
                        ' used.
                        oneData.Append(",")
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("メールアドレス").ToString())))
                    End If
                    'お届け先 局留め区分
                    oneData.Append(",")
                    'お届け先 局留め「郵便局名」
                    oneData.Append(",")
                    'お届け先 局留め「メール使用区分」
                    oneData.Append(",")
                    'お届け先 局留め「郵便番号」
                    oneData.Append(",")
                    'お届け先 配達予告メール使用区分
                    oneData.Append(",")
                    'お届け先 再配達予告メール使用区分
                    oneData.Append(",")
                    '---- '21年12月追加 ----
                    'ご依頼主 コード
                    oneData.Append(",")
                    'ご依頼主 集荷先と同一区分
                    oneData.Append(",")
                    'ご依頼主 郵便番号
                    If useSoufShop = True AndAlso sp.Atena = 0 Then
                        ' The orderer is the sender only when the destination differs and the
                        ' shop's Atena is 0. Every other case, including a matching destination or
                        ' Atena 1 with a differing destination, uses the shop columns of the order
                        ' row. The same test governs address, names, phone and email in this
                        ' group.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("郵便番号").ToString())))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ郵便番号").ToString())))
                    End If
                    'ご依頼主 住所１、２
                    If useSoufShop = True AndAlso sp.Atena = 0 Then
                        ' Line breaks are removed before the sender address is measured, as for
                        ' the destination.
                        strdata = NullToEmpty(row.Item("住所").ToString()).Replace(vbCrLf, String.Empty)
                    Else
                        strdata = NullToEmpty(row.Item("ショップ住所").ToString()).Replace(vbCrLf, String.Empty)
                    End If
                    ' This is the same three-way split as the destination address, applied to the
                    ' sender address. For example, a shop address of LenB 60 gives 50 units in
                    ' address 1 and the last 10 in address 2.
                    If sjis.LenB(strdata) <= 50 Then
                        '全てご依頼主住所１に確定
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata))
                        'ご依頼主 住所2
                        oneData.Append(",")
                        'ご依頼主 住所3
                        oneData.Append(",")
                    ElseIf sjis.LenB(strdata) <= 100 Then
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                        'ご依頼主 住所3
                        oneData.Append(",")
                    Else
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))

                        strdata = strdata.Substring(linedata.Length)

                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                    End If
                    'ご依頼主 名称1、２
                    If useSoufShop = True AndAlso sp.Atena = 0 Then
                        If Not String.IsNullOrEmpty(row.Item("会社名").ToString()) OrElse Not String.IsNullOrEmpty(row.Item("所属").ToString()) Then
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("会社名").ToString()) & " " & NullToEmpty(row.Item("所属").ToString())))
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("氏名").ToString())))
                        Else
                            oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("氏名").ToString())))
                            oneData.Append(",")
                        End If
                    Else
                        ' A shop sender fills only name 1, with the shop name; name 2 is left
                        ' empty.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ名").ToString())))
                        oneData.Append(",")
                    End If
                    'ご依頼主 敬称
                    oneData.Append(",")
                    'ご依頼主 電話番号
                    If useSoufShop = True AndAlso sp.Atena = 0 Then
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("電話番号").ToString())))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ電話番号").ToString())))
                    End If
                    'ご依頼主 メールアドレス１
                    If useSoufShop = True AndAlso sp.Atena = 0 Then
                        ' With a shop sender, the shop's inquiry email goes here; otherwise it is
                        ' the orderer's email.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("メールアドレス").ToString())))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ問合せメールアドレス").ToString())))
                    End If
                    'ご依頼主 荷送人指図区分
                    oneData.Append(",")
                    'ご依頼主 お届け通知メール使用区分
                    oneData.Append(",")
                    'ご依頼主 お届け通知はがき使用区分
                    oneData.Append(",")
                    '集荷先 コード
                    oneData.Append(",")
                    '集荷先連携可否区分
                    oneData.Append(",")
                    '集荷先 会社コード
                    oneData.Append(",")
                    '集荷先 依頼先店所名
                    oneData.Append(",")
                    '集荷先 郵便番号
                    oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ郵便番号").ToString())))
                    '集荷先 住所１、２
                    strdata = NullToEmpty(row.Item("ショップ住所").ToString()).Replace(vbCrLf, String.Empty)

                    ' The pickup group always uses the shop columns of the order row, whatever
                    ' useSoufShop and Atena are. Its address is split by the same LenB rule into
                    ' up to three columns.
                    If sjis.LenB(strdata) <= 50 Then
                        '全て集荷先住所１に確定
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata))
                        '集荷先 住所2
                        oneData.Append(",")
                        '集荷先 住所3
                        oneData.Append(",")
                    ElseIf sjis.LenB(strdata) <= 100 Then
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                        '集荷先 住所3
                        oneData.Append(",")
                    Else
                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))

                        strdata = strdata.Substring(linedata.Length)

                        linedata = sjis.LeftB(strdata, 50)
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(linedata))
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(strdata.Substring(linedata.Length)))
                    End If
                    '集荷先 名称１
                    oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ名").ToString())))
                    '集荷先 名称２
                    oneData.Append(",")
                    '集荷先 敬称
                    oneData.Append(",")
                    '集荷先 電話番号
                    oneData.AppendFormat(",""{0}""", EscapeForCSV(NullToEmpty(row.Item("ショップ電話番号").ToString())))
                    '受注番号
                    oneData.AppendFormat(",""{0}""", EscapeForCSV(data.ID.ToString()))
                    '---- '21年12月追加ここまで ----
                    'こわれもの区分
                    oneData.Append(",")
                    'なまもの区分
                    oneData.Append(",")
                    'ビン類区分
                    oneData.Append(",")
                    '逆さま厳禁区分
                    oneData.Append(",")
                    '下積み厳禁区分
                    oneData.Append(",")
                    '商品サイズ区分
                    oneData.Append(",")
                    '重量（ｇ）
                    oneData.Append(",")
                    '25kg超重量物区分
                    oneData.Append(",")
                    '損害要償額
                    oneData.Append(",")
                    '速達・配達日指定種別
                    oneData.Append(",")
                    '配達指定日／希望日
                    If Not String.IsNullOrEmpty(row.Item("SOUF_DELIDATE").ToString()) Then
                        ' A non-empty delivery date passes through PicupNum, as the ship date does
                        ' for the first date column; an empty one leaves the field empty.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(PicupNum(row.Item("SOUF_DELIDATE").ToString())))
                    Else
                        ' The time-band field after this is always quoted. Empty or unparsed times
                        ' come back from ChangeTime2Code as "00", never as an empty field.
                        oneData.Append(",")
                    End If
                    '配達時間帯区分・予備
                    oneData.AppendFormat(",""{0}""", ChangeTime2Code(NullToEmpty(row.Item("SOUF_DELITIME").ToString())))
                    '差出方法区分
                    oneData.Append(",")
                    'ゆうパック複数個割引に係る☆
                    oneData.Append(",")
                    'ゆうパック同一割引に係る●
                    oneData.Append(",")
                    'セット商品コード
                    oneData.Append(",")
                    'セット品名ラベル印字区分
                    oneData.Append(",")
                    '複数個口数
                    oneData.Append(",")
                    '記事名１、２
                    oneData.Append(",")
                    ' Two empty fields, one for each article-name column.
                    oneData.Append(",")
                    'フリー項目０１～１０
                    oneData.Append(",")
                    ' Together with the comma just above, these give ten empty free-item fields.
                    ' Removing one would shift every later column against the header.
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    oneData.Append(",")
                    '空港利用区分
                    oneData.Append(",")
                    '空港・局／支店名
                    oneData.Append(",")
                    '航空会社名
                    oneData.Append(",")
                    '利用便名
                    oneData.Append(",")
                    'レジャー区分
                    oneData.Append(",")
                    'プレー・搭乗日
                    oneData.Append(",")
                    'プレー・搭乗時間
                    oneData.Append(",")
                    'クラブ本数
                    oneData.Append(",")
                    '復路集貨日
                    oneData.Append(",")
                    '出荷先登録名
                    oneData.Append(",")
                    '集荷希望区分
                    oneData.Append(",")
                    '集荷日付
                    oneData.Append(",")
                    '集荷時間帯区分
                    oneData.Append(",")
                    '支店連携先選択用名称
                    oneData.Append(",")
                    '代引金額
                    If isDaibiki = True Then
                        ' The billed amount is written without quotes, unlike the text fields.
                        ' Rows that are not cash on delivery write 0 rather than leaving the field
                        ' empty.
                        oneData.AppendFormat(",{0}", NullToEmpty(row.Item("請求額").ToString()))
                    Else
                        oneData.Append(",0")
                    End If
                    '代引消費税金額
                    If isDaibiki = True Then
                        ' The tax figure comes from the list entry, not from the database row, so
                        ' it is whatever the caller put in UCHIZEI.
                        oneData.AppendFormat(",{0}", data.UCHIZEI.ToString())
                    Else
                        oneData.Append(",0")
                    End If
                    '送り状発行年月日
                    oneData.Append(",")
                    '商品番号（明細）
                    oneData.AppendFormat(",""{0}""", EscapeForCSV(data.ITEMID))
                    '品名（明細）
                    If String.IsNullOrEmpty(fname) Then
                        ' The item name from GetTakuhaiItemName is read once before the loop. When
                        ' it is non-empty it replaces BIKO1 on every row; BIKO1 is used only when
                        ' that name is empty.
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(data.BIKO1))
                    Else
                        oneData.AppendFormat(",""{0}""", EscapeForCSV(fname))
                    End If
                    '個数（明細）
                    oneData.Append(",")
                    '重量（ｇ）　（明細）
                    oneData.Append(",")
                    '単価（明細）
                    oneData.Append(",")
                    '金額（明細）
                    oneData.Append(",")
                    '商品備考０１（明細）
                    oneData.Append(",")
                    '商品備考０２（明細）
                    oneData.Append(",")
                    '商品備考０３（明細）
                    oneData.Append(",")
                    '商品備考０４（明細）
                    oneData.Append(",")
                    '商品備考０５（明細）
                    oneData.Append(",")
                    '商品備考０６（明細）
                    oneData.Append(",")
                    '商品備考０７（明細）
                    oneData.Append(",")
                    '商品備考０８（明細）
                    oneData.Append(",")
                    '商品備考０９（明細）
                    oneData.Append(",")
                    '商品備考１０（明細）
                    oneData.Append(",")

                    ' The row is written only after all its columns are appended. A failure
                    ' part-way through an order, such as a column name the row lacks, writes no
                    ' partial line for it. Earlier rows stay in the file, which the Using block
                    ' closes.
                    sw.WriteLine(oneData.ToString())
                End Using
            Next
        End Using
    End Sub
    ''' <summary>
    ''' 配達希望時間を数値に変換する
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChangeTime2Code(value As String) As String
        ' The locals start at 0 and False. separatorPos stays 0 when no separator is found, which
        ' leaves startHour at 0 and gives "00" unless a PM prefix was seen.
        Dim endHour As Integer
        Dim separatorPos As Integer
        Dim startHour As Integer
        Dim isPM As Boolean = False
        '空白文字をすべて除外
        Dim timeText As String = Replace(value, Space(1), String.Empty, 1, -1, CompareMethod.Text)
        ' Only half-width spaces were removed above, and these exact matches run before narrowing
        ' and upper-casing. "指定 なし" becomes "指定なし" and returns "00". "午前10時～12時" matches nothing
        ' here, does not start with a digit, AM or PM, keeps startHour 0 and gives "00".
        Select Case timeText
            Case String.Empty, "指定なし", "指定無し", "希望なし", "希望無し"
                Return "00"
            Case "午前中", "午前"
                Return "51"
        End Select
        '英字を全て大文字にする
        timeText = UCase(StrConv(timeText, VbStrConv.Narrow))
        '先頭が数字
        If IsNumeric(Left$(timeText, 1)) = True Then
            ' A leading digit with no "-" or "～" leaves separatorPos at 0 and startHour at 0, so
            ' "14時" gives "00". "-" is checked first, so it wins when both appear.
            If 0 < InStr(1, timeText, "-", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "-", CompareMethod.Text)
            ElseIf 0 < InStr(1, timeText, "～", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "～", CompareMethod.Text)
            End If
            ' Text before the separator is read as the start hour and text after it as the end
            ' hour. For "19-21", separatorPos is 3, giving 19 and 21 when ValI reads them as
            ' numbers, and code "55".
            If Not (separatorPos = 0) Then
                startHour = ValI(Left$(timeText, separatorPos - 1))
                endHour = ValI(Mid$(timeText, separatorPos + 1))
            End If
        ElseIf Left$(timeText, 2) = "AM" Then
            ' AM hours are kept as read, with no adjustment. "AM9-12" has separatorPos 4, start 9
            ' and code "51".
            If 0 < InStr(1, timeText, "-", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "-", CompareMethod.Text)
            ElseIf 0 < InStr(1, timeText, "～", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "～", CompareMethod.Text)
            End If
            If separatorPos <> 0 Then
                ' Mid$ from position 3 skips the "AM" prefix. For "AM10-12", separatorPos is 5 and
                ' the hour text is "10". An "AM" after the separator is skipped the same way.
                startHour = ValI(Mid$(timeText, 3, separatorPos - 3))
                If Mid$(timeText, separatorPos + 1, 2) = "AM" Then
                    endHour = ValI(Mid$(timeText, separatorPos + 3))
                Else
                    endHour = ValI(Mid$(timeText, separatorPos + 1))
                End If
            End If
        ElseIf Left$(timeText, 2) = "PM" Then
            ' isPM is set before the separator search, so it still holds when no separator is
            ' found and the hours stay 0.
            isPM = True
            If 0 < InStr(1, timeText, "-", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "-", CompareMethod.Text)
            ElseIf 0 < InStr(1, timeText, "～", CompareMethod.Text) Then
                separatorPos = InStr(1, timeText, "～", CompareMethod.Text)
            End If
            If separatorPos <> 0 Then
                ' As in the AM branch, Mid$ from position 3 skips "PM". "PM2-4" has separatorPos
                ' 4, start 2 and end 4, which become 14 and 16 below and give "53". "PM2～PM4"
                ' reads the same end hour after skipping the second "PM".
                startHour = ValI(Mid$(timeText, 3, separatorPos - 3))
                If Mid$(timeText, separatorPos + 1, 2) = "PM" Then
                    endHour = ValI(Mid$(timeText, separatorPos + 3))
                Else
                    endHour = ValI(Mid$(timeText, separatorPos + 1))
                End If
            End If
        End If
        ' Both branches add 12 whenever a PM prefix was seen, even if no hour was read. So "PM"
        ' alone gives startHour 12 and code "52", and "PM12-14" gives startHour 24 and falls to
        ' "00".
        If startHour <> 0 And isPM Then
            startHour += 12
            endHour += 12
        ElseIf startHour = 0 And isPM Then
            startHour += 12
            endHour += 12
        End If

        ' Only startHour picks the code; the end hour does not. The bands are 1–11 "51",
        ' 12–13 "52", 14–15 "53", 16–17 "54", 18–19 "55" and 20–21 "56". Zero and 22 or more give
        ' "00", so "14-16" gives "53".
        Select Case startHour
            Case 0
                Return "00"
            Case 1 To 11
                Return "51"
            Case 12, 13
                Return "52"
            Case 14, 15
                Return "53"
            Case 16, 17
                Return "54"
            Case 18, 19
                Return "55"
            Case 20, 21
                Return "56"
            Case Else
                Return "00"
        End Select
    End Function
    ''' <summary>
    ''' Holds the shop's name, postal code, phone, SekCode and address, each trimmed from the
    ''' report's five text fields at the start of Output. Being a structure, it is stored inline in
    ''' its field, not as a separate object.
    ''' </summary>
    Private Structure ShopInfo
        ''' <summary>
        ''' ショップ名
        ''' </summary>
        ''' <remarks></remarks>
        Public ShopName As String
        ''' <summary>
        ''' 郵便番号
        ''' </summary>
        ''' <remarks></remarks>
        Public ShopYub As String
        ''' <summary>
        ''' 電話番号
        ''' </summary>
        ''' <remarks></remarks>
        Public ShopTel As String
        ''' <summary>
        ''' Filled at the start of Output from the report's fourth text field, trimmed.
        ''' </summary>
        Public SekCode As String
        ''' <summary>
        ''' 住所
        ''' </summary>
        ''' <remarks></remarks>
        Public ShopAddr As String
    End Structure
End Class
