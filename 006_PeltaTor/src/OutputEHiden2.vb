' Builds a comma-separated shipping-label import file with quoted fields and writes one line per
' output entry. The file is encoded through the ShiftJis helper and written to the path held in
' the "EHidenPath" setting. A Report must first be handed over through SetterReport. Output then
' reads the report's shop overrides and its six-hour flag, loads option codes from an optional
' text file, and for each entry joins CHUMON with the matching CHUMON_Z destination row to choose
' recipient and sender details. Recipient address and name lines are packed by AdjustDispArr and
' sender lines by SplitLength, field widths are capped by CheckLength, and delivery times are
' mapped to codes by ChangeTime2Code. The option array, the shop info and the time flag are
' instance state that each Output call refreshes before its loop.
Imports System.IO
Imports System.Text
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Friend Class OutputEHiden2
    ''' <summary>
    ''' Database used both by the per-entry join query in Output and by the detail-row query in
    ''' GetItem2Info; only the constructor sets it.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    ''' <summary>
    ''' Supplies the encoding for both the output file and the option file, and the LenB and LeftB
    ''' measures that CheckLength uses to cap field widths.
    ''' </summary>
    Private sjis As Tortevex.Tsuhan.Common.ShiftJis = New ShiftJis()

#Region "宅配便定数"
    ''' <summary>指定配達時間帯コード(AM)</summary>
    Private Const pcHAITATU_AM As String = "01"
    ''' <summary>指定配達時間帯コード(12)</summary>
    Private Const pcHAITATU_12 As String = "12"
    ''' <summary>指定配達時間帯コード(14)</summary>
    Private Const pcHAITATU_14 As String = "14"
    ''' <summary>指定配達時間帯コード(16)</summary>
    Private Const pcHAITATU_16 As String = "16"
    ''' <summary>指定配達時間帯コード(18)</summary>
    Private Const pcHAITATU_18 As String = "04"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_AM_6 As String = "01"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_12_6 As String = "12"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_14_6 As String = "14"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_16_6 As String = "16"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_18_6 As String = "18"
    ''' <summary>指定配達時間帯コード(6時間)</summary>
    Private Const pcHAITATU_19_6 As String = "19"

    ''' <summary>
    ''' Chooses which constant set ChangeTime2Code returns; Output sets it from whether the report's
    ''' Fld_txt4 is non-empty. The two sets hold the same values for the morning, 12, 14 and 16
    ''' bands and differ only in the evening. With the flag off, every hour from 18 to 21 gives
    ''' pcHAITATU_18 ("04"); with it on, 18 gives "18" and 19 to 21 give "19".
    ''' </summary>
    Private isTime6Part As Boolean = False

#End Region
    ''' <summary>
    ''' オプション定数
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum OptionStrKind
        ''' <summary>荷姿コード</summary>
        Nisugata = 0
        ''' <summary>便種（スピード）</summary>
        Speed = 1
        ''' <summary>便種（クール便指定）</summary>
        Temp = 2
        ''' <summary>指定シール①</summary>
        Seal1 = 3
        ''' <summary>指定シール②</summary>
        Seal2 = 4
        ''' <summary>指定シール③</summary>
        Seal3 = 5
    End Enum
    ''' <summary>
    ''' ショップ情報格納構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure ShopInfo
        ''' <summary>ショップ名</summary>
        Public ShopName As String
        ''' <summary>ショップ郵便番号</summary>
        Public ShopYub As String
        ''' <summary>ショップ電話番号</summary>
        Public ShopTel As String
        ''' <summary>ショップ住所</summary>
        Public ShopAddr As String
    End Structure
    ''' <summary>ショップ情報</summary>
    Private _shopInfo As ShopInfo = Nothing
    ''' <summary>オプション情報</summary>
    Private optionStr(5) As String
    ''' <summary>
    ''' Report stored by SetterReport; while it is Nothing, Output returns at once. Output copies
    ''' Fld_txt1, 2, 3 and 5 into the shop name, postal code, phone and address, and uses Fld_txt4
    ''' only as the time-code switch.
    ''' </summary>
    Private dbRep As Report = Nothing
    ''' <summary>
    ''' Reportオブジェクトセッター(移行後追加)
    ''' </summary>
    ''' <param name="rep">設定するReportオブジェクト</param>
    Public Sub SetterReport(ByRef rep As Report)
        ' The report is reloaded before it is kept; Output later reads its fields without
        ' reloading them.
        rep.Reload()
        Me.dbRep = rep
    End Sub

    ''' <summary>
    ''' The database is only stored here; nothing is queried until Output runs.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        _db = db
    End Sub

    ''' <summary>
    ''' 配架データ出力
    ''' </summary>
    ''' <param name="outputList">出荷データリスト</param>
    ''' <remarks></remarks>
    Public Sub Output(outputList As List(Of OutputData))
        ' Without a report the call ends silently, so no file is created or overwritten.
        If Me.dbRep Is Nothing Then Return
        ' An empty setting is treated as a configuration error; there is no default output path.
        Dim outPath As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "EHidenPath")
        If String.IsNullOrEmpty(outPath) Then
            Throw New ApplicationException("出荷データ出力先が設定されていません。")
        End If
        ' These trimmed report values take precedence over the per-order shop columns. Each sender
        ' field below falls back to the row's shop column only when the matching value here is
        ' empty, unless the orderer's own details are chosen instead.
        _shopInfo.ShopName = Me.dbRep.Fld_txt1.Trim()
        _shopInfo.ShopYub = Me.dbRep.Fld_txt2.Trim()
        _shopInfo.ShopTel = Me.dbRep.Fld_txt3.Trim()
        _shopInfo.ShopAddr = Me.dbRep.Fld_txt5.Trim()
        ' Any non-empty Fld_txt4 turns on the six-hour set, including text that is only
        ' whitespace, because it is not trimmed; its content is not otherwise read.
        If Not String.IsNullOrEmpty(Me.dbRep.Fld_txt4) Then
            Me.isTime6Part = True
        Else
            Me.isTime6Part = False
        End If
        '初期化
        GetOption()
        '品名取得
        Dim itemName As String = CommonClass.GetTakuhaiItemName()

        Dim rowData As StringBuilder
        Dim addrStr As StringBuilder
        Dim tempValue As StringBuilder
        Dim nameStr As StringBuilder
        Dim shopName As String
        Dim delivedDateDt As DateTime
        Dim arrString() As String
        Dim strname2 As String
        Dim strname3 As String
        Dim strname4 As String
        Dim strname5 As String

        ' The file is overwritten on each run, since append is False. Rows are written as they are
        ' built, so an exception thrown partway through leaves the earlier rows in the file when
        ' the Using block disposes the writer.
        Using sw As New StreamWriter(outPath, False, Me.sjis.Encoding)
            '書込レコード
            rowData = New StringBuilder()

            ' Reused for every entry and cleared at the top of the loop.
            Dim sqlStr As StringBuilder = New StringBuilder()
            Dim items As DataRow = Nothing
            Dim shopData As Shop = Nothing
            ' True only for the two cash-on-delivery payment spellings; it gates the
            ' collect-amount and included-tax columns.
            Dim calcDeliDate As Boolean = False
            '異なっているかどうか？
            Dim useSouf As Boolean = False

            Dim strCompany As String = String.Empty
            Dim strSyozoku As String = String.Empty
            Dim resultShopStr As String = String.Empty
            shopName = String.Empty

            ' Five display slots, allocated once and fully rewritten for each entry, then
            ' rearranged in place by AdjustDispArr. Slots 0 to 2 become the recipient address
            ' columns and slots 3 and 4 the recipient name columns.
            arrString = New String(4) {}
            addrStr = New StringBuilder()
            tempValue = New StringBuilder()
            nameStr = New StringBuilder()

            strname2 = String.Empty
            strname3 = String.Empty
            strname4 = String.Empty
            strname5 = String.Empty

            delivedDateDt = DateTime.MinValue

            For Each itm As OutputData In outputList
                '読込データ取得
                sqlStr.Length = 0
                sqlStr.Append("SELECT")
                sqlStr.Append(" [CHUMON].*")
                sqlStr.Append(",[CHUMON_Z].[SOUF_COMPANY]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_DIVISION]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_SIMEI]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_YUBIN]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_JUSYO]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_TEL]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_DELIDATE]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_DELITIME]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_TRANSFER]")
                sqlStr.Append(",[CHUMON_Z].[SOUF_TRANSFERKBN]")
                sqlStr.Append(" FROM [CHUMON]")
                sqlStr.Append(" INNER JOIN [CHUMON_Z]")
                sqlStr.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                ' ID and SOUFUNO are inserted into the SQL text as unquoted literals. The join
                ' limits the result to this entry's single destination number.
                sqlStr.AppendFormat(" AND [CHUMON_Z].[SOUF_NO] = {0}", itm.SOUFUNO)
                sqlStr.AppendFormat(" WHERE [CHUMON].[ID] = {0}", itm.ID)
                'データを読込
                Using tmp As DataTable = _db.Read(sqlStr.ToString())
                    ' When no CHUMON_Z row matches this destination, the entry is skipped without
                    ' writing a line or raising an error.
                    If tmp.Rows.Count = 0 Then
                        Continue For
                    End If
                    ' Only the first row is used; the ID and destination number are expected to
                    ' identify one row.
                    items = tmp.Rows(0)
                    ' Only the shop's Atena value is read below, where it decides whose details
                    ' appear as the sender.
                    shopData = New Shop(_db, StringLib.NullToEmpty(items("ショップID").ToString()))
                    ' Fills strname2 to strname5 from the second to fifth detail rows. They are
                    ' reset to empty on each call, so names never carry over from the previous
                    ' entry.
                    GetItem2Info(itm, strname2, strname3, strname4, strname5)

                    calcDeliDate = False
                    ' Both spellings of cash on delivery are accepted. Any other payment method
                    ' leaves the amount columns empty.
                    If StringLib.CompareText(items("支払方法").ToString(), "代引き") = 0 Then
                        '日付計算処理する
                        calcDeliDate = True
                    ElseIf StringLib.CompareText(items("支払方法").ToString(), "代金引換") = 0 Then
                        calcDeliDate = True
                    End If
                    useSouf = False
                    ' Each pair is passed through MakeCompareString before comparing, so
                    ' differences that it removes do not count. A single remaining difference in
                    ' any of the six fields is enough to switch to the CHUMON_Z recipient.
                    If StringLib.CompareText(StringLib.MakeCompareString(items("会社名").ToString()), _
                                             StringLib.MakeCompareString(items("SOUF_COMPANY").ToString())) <> 0 OrElse _
                        StringLib.CompareText(StringLib.MakeCompareString(items("所属").ToString()), _
                                              StringLib.MakeCompareString(items("SOUF_DIVISION").ToString())) <> 0 OrElse _
                        StringLib.CompareText(StringLib.MakeCompareString(items("氏名").ToString()), _
                                              StringLib.MakeCompareString(items("SOUF_SIMEI").ToString())) <> 0 OrElse _
                        StringLib.CompareText(StringLib.MakeCompareString(items("郵便番号").ToString()), _
                                              StringLib.MakeCompareString(items("SOUF_YUBIN").ToString())) <> 0 OrElse _
                        StringLib.CompareText(StringLib.MakeCompareString(items("住所").ToString()), _
                                              StringLib.MakeCompareString(items("SOUF_JUSYO").ToString())) <> 0 OrElse _
                        StringLib.CompareText(StringLib.MakeCompareString(items("電話番号").ToString()), _
                                              StringLib.MakeCompareString(items("SOUF_TEL").ToString())) <> 0 Then
                        '相手先リスト以外が異なっていた
                        useSouf = True
                    End If
                    ''相手先情報の調整
                    '会社名
                    strCompany = String.Empty
                    strSyozoku = String.Empty
                    resultShopStr = String.Empty
                    shopName = String.Empty
                    ' In the non-destination branches, company and name come from the OutputData
                    ' entry (itm.COMPANY and itm.SIMEI), while division and address come from the
                    ' CHUMON row.
                    If useSouf Then
                        '相手先の会社名を優先
                        strCompany = ConvertHan2Zen(StringLib.NullToEmpty(items("SOUF_COMPANY").ToString()))
                    Else
                        strCompany = ConvertHan2Zen(itm.COMPANY)
                    End If

                    '所属
                    If useSouf Then
                        '相手先の所属を優先
                        strSyozoku = ConvertHan2Zen(StringLib.NullToEmpty(items("SOUF_DIVISION").ToString()))
                    Else
                        strSyozoku = ConvertHan2Zen(StringLib.NullToEmpty(items("所属").ToString()))
                    End If

                    'ご住所２
                    If useSouf Then
                        '相手先の住所を優先
                        resultShopStr = ConvertHan2Zen(StringLib.NullToEmpty(items("SOUF_JUSYO").ToString()).Replace(Environment.NewLine, String.Empty))
                    Else
                        ' Line breaks are removed outright here, whereas the sender address below
                        ' replaces them with a full-width space.
                        resultShopStr = ConvertHan2Zen(StringLib.NullToEmpty(items("住所").ToString()).Replace(Environment.NewLine, String.Empty))
                    End If
                    ' Address and name are mandatory. An empty value aborts the whole run with the
                    ' order ID in the message instead of skipping the entry.
                    If String.IsNullOrEmpty(resultShopStr) Then
                        Throw New ApplicationException("ID:" & itm.ID.ToString() & "の住所が設定されていません")
                    End If

                    '名称
                    If useSouf Then
                        '相手先の名称を優先
                        shopName = ConvertHan2Zen(StringLib.NullToEmpty(items("SOUF_SIMEI").ToString()))
                    Else
                        shopName = ConvertHan2Zen(itm.SIMEI)
                    End If
                    If (String.IsNullOrEmpty(shopName)) Then
                        Throw New ApplicationException("ID:" & itm.ID.ToString() & "の名前が設定されていません。")
                    End If
                    ' Slot order matters to AdjustDispArr: the address goes in slot 0, then
                    ' company, division and name go in slots 1 to 3, which it treats as
                    ' department, tenant and group. Slot 4 starts empty.
                    arrString(0) = resultShopStr
                    arrString(1) = strCompany                 ' 所属　会社名　氏名
                    arrString(2) = strSyozoku                 ' 所属　会社名　氏名
                    arrString(3) = shopName                  ' 所属　会社名　氏名
                    arrString(4) = String.Empty
                    '宛先文字数調整
                    AdjustDispArr(arrString)

                    '各データに加工
                    rowData.Length = 0
                    'お客様管理コード
                    rowData.Append("""""")
                    'お客様電話番号
                    addrStr.Length = 0
                    ' The recipient phone is capped at 14 with hyphen removal. Unlike the sender
                    ' phone, it is not converted to half-width first.
                    If useSouf Then
                        '相手先を優先
                        addrStr.Append(CheckLength(14, StringLib.NullToEmpty(items("SOUF_TEL").ToString()), True))
                    Else
                        addrStr.Append(CheckLength(14, StringLib.NullToEmpty(items("電話番号").ToString()), True))
                    End If
                    ' CheckLength returns empty only for empty input, so this catches a missing
                    ' phone number.
                    If addrStr.Length = 0 Then
                        Throw New ApplicationException("ID:" & itm.ID.ToString() & "の電話番号が設定されていません")
                    End If
                    ' Every text field is CSV-escaped and wrapped in double quotes, and an empty
                    ' field is written as an empty quoted pair.
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))

                    addrStr.Length = 0
                    'お客様郵便番号
                    If useSouf Then
                        '相手先を優先
                        addrStr.Append(CheckLength(8, StringLib.NullToEmpty(items("SOUF_YUBIN").ToString()), False))
                    Else
                        ' A missing postal code is not an error; the column is simply written
                        ' empty.
                        addrStr.Append(CheckLength(8, StringLib.NullToEmpty(items("郵便番号").ToString()), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'お客様住所１
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(arrString(0)))
                    'お客様住所２
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(arrString(1)))
                    'お客様住所３
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(arrString(2)))
                    'お客様名称１
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(arrString(3)))
                    'お客様名称２
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(arrString(4)))
                    'お客様部署
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(Me.CheckLength(16, String.Concat(itm.ID.ToString(), "-", itm.SOUFUNO.ToString()), False)))
                    '伝票番号
                    rowData.Append(",""""")
                    'お届け先コード
                    rowData.Append(",""""")
                    'ご依頼主電話番号
                    addrStr.Length = 0
                    ' This first sender phone ignores useSouf and Atena. It is always the shop's
                    ' number, taken from the report when set and otherwise from the order row, and
                    ' it is converted to half-width before the 14-unit cap.
                    If String.IsNullOrEmpty(_shopInfo.ShopTel) Then
                        addrStr.Append(CheckLength(14, ConvertZenToHan(StringLib.NullToEmpty(items("ショップ電話番号").ToString())), True))
                    Else
                        addrStr.Append(CheckLength(14, ConvertZenToHan(_shopInfo.ShopTel), True))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))

                    'ご依頼主帰社電話番号（第１）
                    addrStr.Length = 0
                    ' This second sender phone, and the postal code, address and name after it,
                    ' switch to the orderer's own CHUMON details when the recipient differs and
                    ' the shop's Atena is 0. Otherwise they follow the same report-then-row
                    ' fallback. This value is written without a length cap or half-width
                    ' conversion.
                    If useSouf AndAlso shopData.Atena = 0 Then
                        addrStr.Append(StringLib.NullToEmpty(items("電話番号").ToString()))
                    ElseIf String.IsNullOrEmpty(_shopInfo.ShopTel) Then
                        addrStr.Append(StringLib.NullToEmpty(items("ショップ電話番号").ToString()))
                    Else
                        addrStr.Append(_shopInfo.ShopTel)
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'ご依頼主郵便番号
                    addrStr.Length = 0
                    ' Same three-way choice as the phone above. Postal codes are converted to
                    ' half-width and capped at 8.
                    If useSouf AndAlso shopData.Atena = 0 Then
                        addrStr.Append(CheckLength(8, ConvertZenToHan(StringLib.NullToEmpty(items("郵便番号").ToString())), False))
                    ElseIf String.IsNullOrEmpty(_shopInfo.ShopYub) Then
                        addrStr.Append(CheckLength(8, ConvertZenToHan(StringLib.NullToEmpty(items("ショップ郵便番号").ToString())), False))
                    Else
                        addrStr.Append(CheckLength(8, ConvertZenToHan(_shopInfo.ShopYub), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))

                    '住所編集
                    tempValue.Length = 0
                    addrStr.Length = 0

                    '補正
                    If useSouf AndAlso shopData.Atena = 0 Then
                        ' Line breaks become full-width spaces, so the address stays one string
                        ' before SplitLength cuts it into 16-character pieces.
                        tempValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(items("住所").ToString()).Replace(Environment.NewLine, "　")))
                    ElseIf String.IsNullOrEmpty(_shopInfo.ShopAddr) Then
                        tempValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(items("ショップ住所").ToString()).Replace(Environment.NewLine, "　")))
                    Else
                        tempValue.Append(ConvertHan2Zen(_shopInfo.ShopAddr.Replace(Environment.NewLine, "　")))
                    End If

                    'ご依頼主住所１
                    addrStr.Append(SplitLength(tempValue.ToString(), 0))
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))

                    'ご依頼主住所２
                    addrStr.Length = 0
                    ' Only the first two 16-character pieces are written; anything SplitLength
                    ' places in its third piece, from character 33 on, is dropped from the sender
                    ' address.
                    addrStr.Append(SplitLength(tempValue.ToString(), 1))
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'ご依頼主名称住所１
                    nameStr.Length = 0
                    addrStr.Length = 0
                    '補正
                    If useSouf AndAlso shopData.Atena = 0 Then
                        nameStr.Append(ConvertHan2Zen(StringLib.NullToEmpty(items("氏名").ToString())))
                    ElseIf String.IsNullOrEmpty(_shopInfo.ShopName) Then
                        nameStr.Append(ConvertHan2Zen(StringLib.NullToEmpty(items("ショップ名").ToString())))
                    Else
                        nameStr.Append(ConvertHan2Zen(_shopInfo.ShopName))
                    End If
                    ' The sender name is cut the same way, so at most 32 characters reach the two
                    ' name columns.
                    addrStr.Append(SplitLength(nameStr.ToString(), 0))
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'ご依頼主名称住所２
                    addrStr.Length = 0
                    addrStr.Append(SplitLength(nameStr.ToString(), 1))

                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '品名コード１
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(Me.optionStr(OptionStrKind.Nisugata)))
                    '品名１
                    addrStr.Length = 0
                    ' A fixed item name from CommonClass, when present, replaces all per-entry
                    ' names: item 1 gets it and items 2 to 5 stay empty. Otherwise item 1 is the
                    ' entry's BIKO1 and items 2 to 5 come from GetItem2Info. Each name is
                    ' converted to full-width and capped at 32.
                    If String.IsNullOrEmpty(itemName) Then
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(itm.BIKO1), False))
                    Else
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(itemName), False))
                    End If

                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '品名２
                    addrStr.Length = 0
                    If String.IsNullOrEmpty(itemName) Then
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(strname2), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '品名３
                    addrStr.Length = 0
                    If String.IsNullOrEmpty(itemName) Then
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(strname3), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '品名４
                    addrStr.Length = 0
                    If String.IsNullOrEmpty(itemName) Then
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(strname4), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '品名５
                    addrStr.Length = 0

                    If String.IsNullOrEmpty(itemName) Then
                        addrStr.Append(CheckLength(32, ConvertHan2Zen(strname5), False))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '個数
                    rowData.Append(",""1""")
                    '単位
                    addrStr.Length = 0
                    ' Empty option values fall back to "000" for speed and "001" for temperature.
                    ' The package code and the three seal codes are written empty instead.
                    If String.IsNullOrEmpty(Me.optionStr(OptionStrKind.Speed)) Then
                        addrStr.Append("000")
                    Else
                        addrStr.Append(Me.optionStr(OptionStrKind.Speed))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    '温度帯
                    addrStr.Length = 0
                    If String.IsNullOrEmpty(Me.optionStr(OptionStrKind.Temp)) Then
                        addrStr.Append("001")
                    Else
                        addrStr.Append(Me.optionStr(OptionStrKind.Temp))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'お届け予定日
                    addrStr.Length = 0
                    ' An empty or unparseable date leaves the column empty. delivedDateDt is only
                    ' read after a successful parse, so a value left from an earlier entry is
                    ' never written.
                    If DateTime.TryParse(items("SOUF_DELIDATE").ToString(), delivedDateDt) Then
                        addrStr.Append(delivedDateDt.ToString("yyyyMMdd"))
                    End If
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'お届け予定時間（時間帯）
                    addrStr.Length = 0

                    ' Free-text time preferences are reduced to a band code, or to empty text when
                    ' no band applies.
                    addrStr.Append(Me.ChangeTime2Code(StringLib.NullToEmpty(items("SOUF_DELITIME").ToString())))
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(addrStr.ToString()))
                    'お客様取扱い商品コード
                    rowData.Append(",""""")
                    '代引金額
                    addrStr.Length = 0
                    ' Amounts are numeric ToString output and are written without CSV escaping.
                    ' Entries that are not cash on delivery get empty quoted fields.
                    If calcDeliDate Then
                        addrStr.Append(itm.SEIGAKU.ToString())
                    End If
                    rowData.AppendFormat(",""{0}""", addrStr.ToString())
                    '内消費税額
                    addrStr.Length = 0
                    If calcDeliDate Then
                        addrStr.Append(itm.UCHIZEI.ToString())
                    End If
                    rowData.AppendFormat(",""{0}""", addrStr.ToString())

                    rowData.Append(",""""")
                    '着払金額
                    rowData.Append(",""""")
                    '空白
                    rowData.Append(",""""")
                    '指定シール①
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(Me.optionStr(OptionStrKind.Seal1)))
                    '指定シール②
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(Me.optionStr(OptionStrKind.Seal2)))
                    '指定シール③
                    rowData.AppendFormat(",""{0}""", StringLib.EscapeForCSV(Me.optionStr(OptionStrKind.Seal3)))
                    '配達先郵便番号付加番号（３桁）
                    rowData.Append(",""""")
                    '配達先電話番号（枝番付）
                    rowData.Append(",""""")
                    'お客様枝番
                    rowData.Append(",""""")
                    '特殊取扱情報
                    rowData.Append(",""1""")
                    ' One line per entry, ended with the writer's line terminator.
                    sw.WriteLine(rowData.ToString())
                End Using
            Next
            ' Dispose at End Using would also flush and close the writer.
            sw.Flush()
            sw.Close()
        End Using
    End Sub
    ''' <summary>
    ''' 指定された長さに達するまで頭からデータを取得
    ''' </summary>
    ''' <param name="length">戻り値の長さ</param>
    ''' <param name="value">文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckLength(length As Integer, value As String, isTel As Boolean) As String
        ' Length is measured with the ShiftJis helper's LenB rather than by character count.
        ' Values within the limit are returned unchanged, and empty or Nothing gives an empty
        ' string. A phone number that is too long has its hyphens removed first and is returned
        ' whole if that fits. Only a value that is still too long, or any non-phone value over the
        ' limit, is cut with LeftB. Example: a 15-unit phone with three hyphens against a limit of
        ' 14 becomes 12 units and is returned without truncation.
        Dim result As String = String.Empty
        If Not String.IsNullOrEmpty(value) Then
            If length < Me.sjis.LenB(value) Then
                If isTel Then
                    '電話番号で長い場合は数字のみに
                    value = value.Replace("-", String.Empty)
                    If Me.sjis.LenB(value) <= length Then
                        Return value
                    End If
                End If
                result = Me.sjis.LeftB(value, length)
            Else
                result = value
            End If

        End If
        Return result
    End Function
    ''' <summary>
    ''' 半角を全角に変換
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertHan2Zen(value As String) As String
        ' Converts one character at a time with StrConv Wide and joins the results; empty or
        ' Nothing yields an empty string. Every recipient and sender name and address field passes
        ' through here, so those columns are sent in full-width form.
        Dim result As String = String.Empty
        If Not String.IsNullOrEmpty(value) Then
            Dim temp As String
            For Each c As Char In value
                temp = c
                result &= StrConv(temp, VbStrConv.Wide)
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' 全角を半角に変換
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertZenToHan(value As String) As String
        ' Character-by-character StrConv Narrow, the reverse of ConvertHan2Zen. It is applied to
        ' sender phone and postal values before their caps, and in ChangeTime2Code so that
        ' full-width digits can be read.
        Dim result As String = String.Empty
        If Not String.IsNullOrEmpty(value) Then
            Dim temp As String
            For Each c As Char In value
                temp = c
                result &= StrConv(temp, VbStrConv.Narrow)
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' 住所を３分割し、指定された部分を返す
    ''' </summary>
    ''' <param name="strAddr"></param>
    ''' <param name="intKBN">分割済みインデックス</param>
    ''' <remarks></remarks>
    Private Function SplitLength(strAddr As String, intKBN As Integer) As String
        ' Cuts the text into up to three pieces: characters 1 to 16, then the rest from 17 trimmed
        ' and limited to 16, then the rest from 33 trimmed and limited to 16. intKBN picks piece
        ' 0, 1 or 2. Because trimming happens after each cut point, leading spaces there are
        ' dropped and later characters move forward. Blank input leaves every piece as Nothing,
        ' and that is what is returned. Example: a 40-character address gives characters 1 to 16,
        ' 17 to 32 and 33 to 40.
        Dim strTemp(2) As String
        If Not String.IsNullOrWhiteSpace(strAddr) Then
            strTemp(0) = Mid(strAddr, 1, 16)
            strTemp(1) = Mid(Trim(Mid(strAddr, 17)), 1, 16)
            strTemp(2) = Mid(Trim(Mid(strAddr, 33)), 1, 16)
        End If
        Return strTemp(intKBN)
    End Function
    ''' <summary>
    ''' 分割数を調整
    ''' </summary>
    ''' <param name="strSend">分割の対象となる文字列郡のポインタ</param>
    ''' <remarks></remarks>
    Private Sub AdjustDispArr(ByRef strSend() As String)
        ' Rearranges the five slots in place. Slots 0 to 2 take the address cut into 16-character
        ' pieces in the same way as SplitLength. Slots 3 and 4 take department, tenant and group
        ' joined by full-width spaces and cut at 16 each. Lengths are counted in characters with
        ' Len.
        Dim strTate As String
        Dim strDept As String
        Dim strTenant As String
        Dim strGroup As String
        strTate = strSend(0)
        strDept = strSend(1)
        strTenant = strSend(2)
        strGroup = strSend(3)

        strSend(0) = String.Empty
        strSend(1) = String.Empty
        strSend(2) = String.Empty
        strSend(3) = String.Empty
        strSend(4) = String.Empty

        '1段目に上書き
        strSend(0) = Mid(strTate, 1, 16)
        strSend(1) = Mid(Trim(Mid(strTate, 17)), 1, 16)
        strSend(2) = Mid(Trim(Mid(strTate, 33)), 1, 16)
        '2段目調整
        Select Case Len(strDept & "　" & strTenant)
            ' With no department or tenant, the group alone fills slots 3 and 4, up to 32
            ' characters. Example: empty company and division with a 20-character name give 16
            ' characters in slot 3 and 4 in slot 4.
            Case 1
                strSend(3) = Mid(strGroup, 1, 16)
                strSend(4) = Mid(Trim(Mid(strGroup, 17)), 1, 16)
            ' Example: a 5-character company and a 4-character division give 10. With an
            ' 8-character name, slot 3 holds the company and division joined by a full-width
            ' space, and slot 4 holds the name.
            Case Is <= 16 '１６文字以内の場合は空白も含めて２行目の１行目へ
                If Len(strGroup) <= 16 Then
                    strSend(3) = strDept & "　" & strTenant
                    strSend(4) = strGroup
                Else
                    ' Example: 5 + 1 + 4 + 1 + 20 = 31, which is within 32, so the joined text is
                    ' cut at 16 across slots 3 and 4.
                    If Len(strDept & "　" & strTenant & "　" & strGroup) <= 32 Then '空白を含めて３２文字以内なら　リミットオーバーの場合は無視
                        strSend(3) = Mid(strDept & "　" & strTenant & "　" & strGroup, 1, 16)
                        strSend(4) = Mid(Trim(Mid(strDept & "　" & strTenant & "　" & strGroup, 17)), 1, 16)
                    Else '建物名が最低名のため削除できない
                        ' An address of 32 characters or fewer leaves slot 2 empty, so the
                        ' department moves there and tenant plus group share slots 3 and 4.
                        ' Example: a 5-character company, a 4-character division and a
                        ' 30-character name total 41. With a 20-character address, slot 2 gets the
                        ' company, and the division, space and name (35 characters) are cut to 32
                        ' across slots 3 and 4.
                        If Len(strTate) <= 32 Then '部名がリミットオーバーのため部名を上段に上げる
                            strSend(2) = strDept
                            strSend(3) = Mid(strTenant & "　" & strGroup, 1, 16)
                            strSend(4) = Mid(Trim(Mid(strTenant & "　" & strGroup, 17)), 1, 16)
                        Else '建物名が最低名のため削除できない。部名を上段にあげる事も不可能。
                            ' No free slot remains, so the joined text is cut to 32 characters and
                            ' the rest is lost.
                            strSend(3) = Mid(strDept & "　" & strTenant & "　" & strGroup, 1, 16)
                            strSend(4) = Mid(Trim(Mid(strDept & "　" & strTenant & "　" & strGroup, 17)), 1, 16)
                        End If
                    End If
                End If
            ' This branch is reached when department plus tenant already exceed 16 characters.
            Case Else '2段目のみ32文字
                If Len(strDept & "　" & strTenant & "　" & strGroup) <= 32 Then
                    strSend(3) = Mid(strDept & "　" & strTenant & "　" & strGroup, 1, 16)
                    strSend(4) = Mid(Trim(Mid(strDept & "　" & strTenant & "　" & strGroup, 17)), 1, 16)
                Else
                    If Len(strTate) <= 32 Then
                        ' The department moves up only if it fits in one 16-character line.
                        ' Otherwise all three parts stay in slots 3 and 4 and are cut at 32.
                        If Len(strDept) <= 16 Then
                            strSend(2) = strDept
                            strSend(3) = Mid(strTenant & "　" & strGroup, 1, 16)
                            strSend(4) = Mid(Trim(Mid(strTenant & "　" & strGroup, 17)), 1, 16)
                        Else
                            strSend(3) = Mid(strDept & "　" & strTenant & "　" & strGroup, 1, 16)
                            strSend(4) = Mid(Trim(Mid(strDept & "　" & strTenant & "　" & strGroup, 17)), 1, 16)
                        End If
                    Else
                        strSend(3) = Mid(strDept & "　" & strTenant & "　" & strGroup, 1, 16)
                        strSend(4) = Mid(Trim(Mid(strDept & "　" & strTenant & "　" & strGroup, 17)), 1, 16)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' オプションファイルから情報を取得
    ''' </summary>
    Private Sub GetOption()
        'オプション情報初期化
        For i As Integer = 0 To Me.optionStr.Length - 1
            ' Clearing first means that a missing file, or a label absent from the file, leaves
            ' that option empty. It also stops values from an earlier Output call from carrying
            ' over.
            optionStr(i) = String.Empty
        Next
        '配架データの指定が必須項目のため、デフォルトは無し
        'オプションファイルの作成は任意なので存在しない場合は終了
        Dim optFile As String = CommonClass.GetStartupPath() & "\ehiden2_option.txt"
        ' The file ehiden2_option.txt in the startup folder is optional. Without it, Output uses
        ' the fallback speed and temperature codes and writes empty package and seal codes.
        If Not System.IO.File.Exists(optFile) Then Return
        '読込済データ
        Using fw As New StreamReader(optFile, Me.sjis.Encoding)
            Dim sb As New StringBuilder()
            Dim buf As String
            While Not fw.EndOfStream
                '読込
                sb.Length = 0
                sb.Append(fw.ReadLine())
                buf = sb.ToString()
                ' Each line is matched by a label prefix ending in a full-width colon. Everything
                ' after the prefix, untrimmed, is stored at the index that OptionStrKind gives for
                ' that label. Lines with no known prefix are ignored, and a repeated label
                ' overwrites the earlier value.
                If buf.StartsWith("荷姿コード：") Then
                    sb.Remove(0, "荷姿コード：".Length)
                    Me.optionStr(0) = sb.ToString()
                ElseIf buf.StartsWith("便種（スピード）：") Then
                    sb.Remove(0, "便種（スピード）：".Length)
                    Me.optionStr(1) = sb.ToString()
                ElseIf buf.StartsWith("便種（クール便指定）：") Then
                    sb.Remove(0, "便種（クール便指定）：".Length)
                    Me.optionStr(2) = sb.ToString()
                ElseIf buf.StartsWith("指定シール①：") Then
                    sb.Remove(0, "指定シール①：".Length)
                    Me.optionStr(3) = sb.ToString()
                ElseIf buf.StartsWith("指定シール②：") Then
                    sb.Remove(0, "指定シール②：".Length)
                    Me.optionStr(4) = sb.ToString()
                ElseIf buf.StartsWith("指定シール③：") Then
                    sb.Remove(0, "指定シール③：".Length)
                    Me.optionStr(5) = sb.ToString()
                End If
            End While
        End Using
    End Sub
    ''' <summary>
    ''' 品目情報追加
    ''' </summary>
    ''' <param name="data">出力データ</param>
    ''' <param name="itemName2">品目２退避場所</param>
    ''' <param name="itemName3">品目３退避場所</param>
    ''' <param name="itemName4">品目４退避場所</param>
    ''' <param name="itemName5">品目５退避場所</param>
    ''' <remarks></remarks>
    Private Sub GetItem2Info(ByRef data As OutputData, ByRef itemName2 As String, ByRef itemName3 As String, ByRef itemName4 As String, ByRef itemName5 As String)
        ' The outputs are reset on every call, so an entry with fewer detail rows gets empty names
        ' for the missing positions.
        itemName2 = String.Empty
        itemName3 = String.Empty
        itemName4 = String.Empty
        itemName5 = String.Empty

        Dim sbsql As New StringBuilder()
        sbsql.Append("SELECT")
        sbsql.Append(" ITEM_NO")
        sbsql.Append(",ITEM_MEI")
        sbsql.Append(" FROM [CHUMON_D]")
        sbsql.AppendFormat(" WHERE [ID] = {0}", data.ID)
        ' ID and destination number are inserted into the SQL text as unquoted literals, and the
        ' rows are ordered by ITEM_NO so the positions below are stable.
        sbsql.AppendFormat(" AND [ITEM_DESTNO] = {0}", data.SOUFUNO)
        sbsql.Append(" ORDER BY")
        sbsql.Append(" ITEM_NO")
        Using dt As DataTable = Me._db.Read(sbsql.ToString())
            '２件目以降を別データ
            Dim cnt As Integer = 0

            ' The first row is passed over because Output fills item name 1 from BIKO1. Rows 2 to
            ' 5 fill the four outputs in ITEM_NO order, and the loop stops at the sixth row.
            For Each dr As DataRow In dt.Rows
                cnt += 1
                Select Case cnt
                    Case 1
                        'なにもしない
                    Case 2
                        itemName2 = StringLib.NullToEmpty(dr("ITEM_MEI").ToString())
                    Case 3
                        itemName3 = StringLib.NullToEmpty(dr("ITEM_MEI").ToString())
                    Case 4
                        itemName4 = StringLib.NullToEmpty(dr("ITEM_MEI").ToString())
                    Case 5
                        itemName5 = StringLib.NullToEmpty(dr("ITEM_MEI").ToString())
                    Case Else
                        Exit For
                End Select
            Next
        End Using
    End Sub
    ''' <summary>
    ''' 時間を時間コードに変換
    ''' </summary>
    ''' <param name="value">時間文字列</param>
    ''' <returns>時間コード</returns>
    ''' <remarks></remarks>
    Private Function ChangeTime2Code(value As String) As String
        '戻り値
        Dim Result As String = String.Empty
        ' Exact phrases are checked on the trimmed raw text first. The two no-preference phrases
        ' and empty text give an empty code, and 午前中 gives the morning code, which is "01" in both
        ' sets.
        Dim Time As String = Trim(value)

        Select Case Time
            Case "指定無し", "指定なし", ""
                Result = ""
            Case "午前中"
                If Me.isTime6Part = False Then
                    Result = pcHAITATU_AM
                Else
                    Result = pcHAITATU_AM_6
                End If
            Case Else
                Dim Tempstr As String = String.Empty
                Dim CharStr As String = String.Empty
                Dim pmchk As Boolean
                Dim hourLen As Integer
                Dim i As Integer

                ' Converting to half-width turns full-width digits and letters into ordinary ones,
                ' so IsNumeric and the "pm" check can read them.
                value = ConvertZenToHan(Trim(value))

                '時間帯取得
                Select Case LCase(Left(value, 2))
                    Case "午後", "pm"
                        pmchk = True
                    Case Else
                        pmchk = False
                End Select

                hourLen = Len(Trim(value))
                ' Collects the first run of digits and stops at the first non-digit after it, so
                ' only the starting hour of a range counts. Example: "14:00-16:00" yields 14, and
                ' "午後2時" yields 2, which becomes 14 after the pm shift.
                For i = 1 To hourLen
                    If IsNumeric(Mid(value, i, 1)) Then
                        '数字の場合
                        Tempstr = Tempstr & Mid(value, i, 1)
                    Else
                        '数字以外
                        If Tempstr <> "" Then
                            Exit For
                        End If
                    End If
                Next

                ' Text with no digits gives an empty code.
                If Trim(Tempstr) <> String.Empty Then
                    If pmchk = True Then
                        Tempstr = (CInt(Tempstr) + 12).ToString()
                    End If
                    ' Hours 9 to 21 map to a band, and any other hour gives an empty code.
                    ' Example: "午後6時" becomes 18, which gives "04" normally and "18" with the
                    ' six-hour set; "20時" gives "04" or "19".
                    Select Case CInt(Tempstr)
                        Case 9, 10, 11
                            If Me.isTime6Part = False Then
                                Result = pcHAITATU_AM
                            Else
                                Result = pcHAITATU_AM_6
                            End If
                        Case 12, 13
                            If Me.isTime6Part = False Then
                                Result = pcHAITATU_12
                            Else
                                Result = pcHAITATU_12_6
                            End If
                        Case 14, 15
                            If Me.isTime6Part = False Then
                                Result = pcHAITATU_14
                            Else
                                Result = pcHAITATU_14_6
                            End If
                        Case 16, 17
                            If Me.isTime6Part = False Then
                                Result = pcHAITATU_16
                            Else
                                Result = pcHAITATU_16_6
                            End If
                        Case 18, 19, 20, 21
                            If Me.isTime6Part = False Then
                                Result = pcHAITATU_18
                            Else
                                Select Case CInt(Tempstr)
                                    Case 18
                                        Result = pcHAITATU_18_6
                                    Case Else
                                        Result = pcHAITATU_19_6
                                End Select
                            End If

                        Case Else
                            Result = ""
                    End Select
                End If
        End Select

        Return Result
    End Function

End Class
