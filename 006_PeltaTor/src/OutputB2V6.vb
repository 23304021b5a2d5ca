' Writes one Shift-JIS CSV record per OutputData entry to the path stored under the "ICatsPath"
' setting, overwriting that file. Each record has a fixed column layout, filled from the CHUMON
' and CHUMON_Z rows for that order and destination number. SetterReport must be called before
' Output: it supplies a Report whose five text fields hold the sender name, postal code, phone,
' comma-separated billing codes and address, and Output does nothing while no report is set. For
' each record, Output decides whether the shipping destination differs from the orderer and picks
' the recipient and sender columns from that. It then passes values through CheckLength for byte
' limits, ConvertHan2Zen and InsertSpaceForJusyo for splitting addresses, ChangeTime2Code for the
' delivery-time code and GetItem2Info for the second detail line. A missing required value throws
' ApplicationException, and the file then holds only the records already written.
Imports ExcelCreator.Xlsx
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Text
Imports Newtonsoft.Json
Imports GrapeCity.ActiveReports
Imports System.IO

Friend Class OutputB2V6

    ''' <summary>
    ''' Database that Output and GetItem2Info run their text-built SELECT statements against; the
    ''' constructor sets it once.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Encoding helper that supplies the writer's encoding, plus the byte counting (LenB) and
    ''' byte-based cutting (LeftB) that CheckLength applies to every limited column.
    ''' </summary>
    Private sjis As ShiftJis = New ShiftJis
    ''' <summary>
    ''' ShopInfo is a Structure, so this field holds a default instance rather than no object, and
    ''' Output can assign its fields directly; each Output call overwrites all five fields.
    ''' </summary>
    Private _shopInfo As ShopInfo = Nothing
    ''' <summary>
    ''' Report set by SetterReport; Output returns at once while this is Nothing.
    ''' </summary>
    Private dbRep As Report = Nothing


#Region "プロパティ"

    ''' <summary>
    ''' 配達希望日を出力しないよう制御するフラグ
    ''' <remarks>
    ''' True:  配達希望日を出力しない
    ''' False: 配達希望日を出力する
    ''' </remarks>
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsNoOutputDeliverDate() As Boolean = False
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' Only keeps the database for later queries; nothing is read here.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        _db = db
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' ヤマトB2用CSVファイル出力
    ''' </summary>
    ''' <param name="outputList"></param>
    ''' <remarks></remarks>
    Public Sub Output(outputList As List(Of OutputData))

        ' Without a report there are no sender settings, so the call writes no file and reports no
        ' error.
        If IsNothing(Me.dbRep) Then
            Exit Sub
        End If

        Dim filePath As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ICatsPath")

        ' An empty path setting is rejected before any file is opened, so an existing output file
        ' stays as it was.
        If String.IsNullOrEmpty(filePath) Then
            Throw New ApplicationException("出荷データ出力先が設定されていません。")
        End If

        ' Copies the report's text fields into _shopInfo after trimming; a blank value here makes
        ' the sender columns fall back to the shop columns of the CHUMON row.
        _shopInfo.ShopName = dbRep.Fld_txt1.Trim()
        _shopInfo.ShopYub = dbRep.Fld_txt2.Trim()
        _shopInfo.ShopTel = dbRep.Fld_txt3.Trim()
        _shopInfo.SekCode = dbRep.Fld_txt4.Trim()
        _shopInfo.ShopAddr = dbRep.Fld_txt5.Trim()

        Dim strKaito As String
        Dim arr() As String = Nothing

        ' SekCode holds the comma-separated billing codes used for three columns near the end of
        ' each record. With fewer than three parts the array is padded: "A,B" becomes
        ' ("A","B",Nothing), and CheckLength turns the Nothing into an empty column. Parts after
        ' the third are not written.
        If Not String.IsNullOrWhiteSpace(_shopInfo.SekCode) Then
            arr = _shopInfo.SekCode.Split(","c)
            If arr.Count < 3 Then
                ReDim Preserve arr(2)
            End If
        Else
            ' With no codes set, all three billing columns are written empty.
            arr = New String(2) {}
            arr(0) = String.Empty
            arr(1) = String.Empty
            arr(2) = String.Empty
        End If

        '---user option
        strKaito = CommonClass.GetTakuhaiItemName()

        ' False overwrites any existing file; the writer's Shift-JIS encoding matches the byte
        ' counts that CheckLength uses for the column limits.
        Using streamWriter As New IO.StreamWriter(filePath, False, sjis.Encoding)

            ' strLine collects one CSV record. strWork is reused in the same iteration, first for
            ' the SQL text and later as a scratch buffer while addresses are split into columns.
            Dim strLine As New Text.StringBuilder
            Dim strWork As New Text.StringBuilder
            Dim dr As DataRow = Nothing
            Dim dbShop As Shop = Nothing

            ' blnCOD selects the cash-on-delivery columns and blnNp the electronic-payment
            ' columns. blnDestChanged chooses between orderer and destination data. All three are
            ' reset for every record.
            Dim blnCOD As Boolean = False
            Dim blnNp As Boolean = False
            Dim blnDestChanged As Boolean = False

            Dim sb As New Text.StringBuilder()
            ' sbValue holds the column being built; sbOfficeName and sbBusyoName hold company and
            ' division until they are merged into the address overflow columns.
            Dim sbValue As New Text.StringBuilder()
            Dim sbOfficeName As New Text.StringBuilder()
            Dim sbBusyoName As New Text.StringBuilder()

            ' GetItem2Info refills these for each record with the second detail line's item ID and
            ' name, or with empty strings.
            Dim itemID As String = String.Empty
            Dim itemName As String = String.Empty

            ' Records are written in list order. A record whose query returns no row is skipped
            ' and leaves no line in the file.
            For Each data As OutputData In outputList

                ' Joins the order header with the destination row picked by SOUFUNO; both numbers
                ' are formatted straight into the SQL text.
                strWork.Length = 0
                strWork.Append("SELECT")
                strWork.Append(" [CHUMON].*")
                strWork.Append(",[CHUMON_Z].[SOUF_COMPANY]") '--3:会社名
                strWork.Append(",[CHUMON_Z].[SOUF_DIVISION]") '--4:所属
                strWork.Append(",[CHUMON_Z].[SOUF_SIMEI]") '--5:名前(発送元）
                strWork.Append(",[CHUMON_Z].[SOUF_YUBIN]") '--8:郵便番号
                strWork.Append(",[CHUMON_Z].[SOUF_JUSYO]") '--9:住所
                strWork.Append(",[CHUMON_Z].[SOUF_TEL]") '--12：電話番号
                strWork.Append(",[CHUMON_Z].[SOUF_DELIDATE]") '--23：配達希望日
                strWork.Append(",[CHUMON_Z].[SOUF_DELITIME]") '--24：配達希望時間帯
                strWork.Append(",[CHUMON_Z].[SOUF_TRANSFER]") '--30：便種類
                strWork.Append(",[CHUMON_Z].[SOUF_TRANSFERKBN]") '--30：便種類（冷蔵、冷凍、常温）
                strWork.Append(" FROM [CHUMON]")
                strWork.Append(" INNER JOIN [CHUMON_Z]")
                strWork.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
                strWork.AppendFormat(" AND [CHUMON_Z].[SOUF_NO] = {0}", data.SOUFUNO)
                strWork.AppendFormat(" WHERE [CHUMON].[ID] = {0}", data.ID)


                ' The table is disposed at the end of each iteration, and only its first row is
                ' used.
                Using tbl As DataTable = _db.Read(strWork.ToString())

                    If tbl.Rows.Count = 0 Then
                        Continue For
                    End If

                    dr = tbl.Rows(0)

                    '---Get shop info
                    dbShop = New Shop(_db, StringLib.NullToEmpty(dr("ショップID").ToString))


                    ' Runs before the item columns are built and clears itemID and itemName first,
                    ' so values from the previous record never carry over.
                    GetItem2Info(data, itemID, itemName)

                    ' The payment method text sets the flags: 代引き and 代金引換 mark cash on delivery,
                    ' クロネコ＠ペイメント and クロネコwebコレクト mark electronic payment, and any other text
                    ' leaves both False.
                    blnCOD = False
                    blnNp = False
                    If StringLib.CompareText(dr("支払方法").ToString, "代引き") = 0 Then
                        blnCOD = True
                    ElseIf StringLib.CompareText(dr("支払方法").ToString, "代金引換") = 0 Then
                        blnCOD = True
                    ElseIf StringLib.CompareText(dr("支払方法").ToString, "クロネコ＠ペイメント") = 0 Then
                        blnNp = True
                    ElseIf StringLib.CompareText(dr("支払方法").ToString, "クロネコwebコレクト") = 0 Then
                        blnNp = True
                    End If

                    ' The destination counts as changed when any one of company, division, name,
                    ' postal code, address or phone differs between CHUMON and CHUMON_Z after
                    ' MakeCompareString normalization. A changed destination makes the recipient
                    ' columns use the SOUF_ values. When the shop's Atena is also 0, the orderer
                    ' goes into the sender columns.
                    blnDestChanged = False
                    If StringLib.CompareText(StringLib.MakeCompareString(dr("会社名").ToString), StringLib.MakeCompareString(dr("SOUF_COMPANY").ToString)) <> 0 _
                        OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("所属").ToString), StringLib.MakeCompareString(dr("SOUF_DIVISION").ToString)) <> 0 _
                        OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("氏名").ToString), StringLib.MakeCompareString(dr("SOUF_SIMEI").ToString)) <> 0 _
                        OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("郵便番号").ToString), StringLib.MakeCompareString(dr("SOUF_YUBIN").ToString)) <> 0 _
                        OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("住所").ToString), StringLib.MakeCompareString(dr("SOUF_JUSYO").ToString)) <> 0 _
                        OrElse StringLib.CompareText(StringLib.MakeCompareString(dr("電話番号").ToString), StringLib.MakeCompareString(dr("SOUF_TEL").ToString)) <> 0 Then
                        blnDestChanged = True
                    End If

                    ' The first column joins ID and SOUFUNO with a hyphen and cuts the result to
                    ' 20 bytes; for example, ID 1234 and destination 2 give "1234-2".
                    strLine.Length = 0

                    '---1:管理
                    strLine.AppendFormat("""{0}""", StringLib.EscapeForCSV(CheckLength(20, data.ID.ToString & "-" & data.SOUFUNO.ToString, False)))

                    '---3:送り状種類
                    '------Change PCF to Number
                    If blnCOD Then
                        ' For the invoice type, cash on delivery takes precedence over any
                        ' transfer text. The 速達 test must stay before the plain メール便 test, or
                        ' express mail would get "3" instead of "6". When SOUF_TRANSFER names none
                        ' of these, SOUF_TRANSFERKBN is compared exactly, and the default is "0".
                        strLine.Append(",""" & "2" & """")
                    ElseIf StringLib.IndexOfText(StringLib.NullToEmpty(dr("SOUF_TRANSFER").ToString), "メール便") > -1 _
                        AndAlso StringLib.IndexOfText(StringLib.NullToEmpty(dr("SOUF_TRANSFER").ToString), "速達") > -1 Then
                        strLine.Append(",""" & "6" & """")
                    ElseIf StringLib.IndexOfText(StringLib.NullToEmpty(dr("SOUF_TRANSFER").ToString), "メール便") > -1 Then
                        strLine.Append(",""" & "3" & """")
                    ElseIf StringLib.IndexOfText(StringLib.NullToEmpty(dr("SOUF_TRANSFER").ToString), "ネコポス") > -1 Then
                        strLine.Append(",""" & "7" & """")
                    Else
                        If StringLib.CompareText(dr("SOUF_TRANSFERKBN").ToString, "メール便") = 0 Then
                            strLine.Append(",""" & "3" & """")
                        ElseIf StringLib.CompareText(dr("SOUF_TRANSFERKBN").ToString, "ネコポス") = 0 Then
                            strLine.Append(",""" & "7" & """")
                        Else
                            strLine.Append(",""" & "0" & """")
                        End If
                    End If

                    '---4:クール区分
                    '------Change PCF to Number
                    If StringLib.CompareText(dr("SOUF_TRANSFERKBN").ToString, "冷蔵") = 0 Then
                        ' Cool type: 冷蔵 maps to "2" and 冷凍 to "1". Any other SOUF_TRANSFERKBN
                        ' value, including the mail values above, leaves this column empty.
                        strLine.Append(",""" & "2" & """")
                    ElseIf StringLib.CompareText(dr("SOUF_TRANSFERKBN").ToString, "冷凍") = 0 Then
                        strLine.Append(",""" & "1" & """")
                    Else
                        strLine.Append(",""""")
                    End If

                    '---5:伝票番号
                    strLine.Append(",""""")

                    '---6:出荷予定日
                    If String.IsNullOrEmpty(data.SYUYOTEIDATE) Then
                        ' The planned ship date comes from OutputData, not from the database, and
                        ' an empty date stops the whole output.
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の出荷日を入力して下さい。")
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(data.SYUYOTEIDATE))

                    '---7:お届け予定（指定）日

                    If Not Me.IsNoOutputDeliverDate Then
                        ' The requested delivery date is written exactly as stored in
                        ' SOUF_DELIDATE, with no reformatting.
                        strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(dr("SOUF_DELIDATE").ToString)))
                    Else
                        ' When the date is suppressed, an empty column is still written so that
                        ' later columns keep their positions.
                        strLine.AppendFormat(",""{0}""", String.Empty)
                    End If

                    '---8:配達時間帯
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(ChangeTime2Code(StringLib.NullToEmpty(dr("SOUF_DELITIME").ToString))))


                    '---9:お届け先コード
                    strLine.Append(",""""")

                    '---10:お届け先電話番号
                    sbValue.Length = 0
                    ' The recipient phone is the destination's phone when the destination changed,
                    ' otherwise the orderer's. CheckLength with isTel strips hyphens only when the
                    ' number is longer than 15 bytes.
                    If blnDestChanged Then
                        sbValue.Append(StringLib.NullToEmpty(dr("SOUF_TEL").ToString))
                    Else
                        sbValue.Append(StringLib.NullToEmpty(dr("電話番号").ToString))
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の電話番号が設定されていません。")
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(15, sbValue.ToString, True)))

                    '---11:お届け先電話番号以降の入力方法
                    strLine.Append(",""""")

                    '---12:お届け先郵便番号
                    sbValue.Length = 0
                    ' The postal code loses its hyphens before the 7-byte cut; for example,
                    ' "100-0001" becomes "1000001".
                    If blnDestChanged Then
                        sbValue.Append(StringLib.NullToEmpty(dr("SOUF_YUBIN").ToString))
                    Else
                        sbValue.Append(StringLib.NullToEmpty(dr("郵便番号").ToString))
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の郵便番号が設定されていません。")
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(7, sbValue.ToString.Replace("-", String.Empty), False)))

                    '---13:お届け先住所
                    sbValue.Length = 0
                    ' The address is widened and its CRLFs become full-width spaces, so
                    ' InsertSpaceForJusyo and the split below work only with full-width
                    ' separators.
                    If blnDestChanged Then
                        sbValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(dr("SOUF_JUSYO").ToString).Replace(vbCrLf, "　")))
                    Else
                        sbValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(dr("住所").ToString).Replace(vbCrLf, "　")))
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の住所が設定されていません。")
                    End If

                    strWork.Length = 0
                    strWork.Append(Me.InsertSpaceForJusyo(sbValue.ToString))

                    sbValue.Length = 0
                    If strWork.ToString.IndexOf("　") > -1 Then
                        sbValue.Append(CheckLength(64, strWork.ToString.Substring(0, strWork.ToString.IndexOf("　")), False))
                    Else
                        sbValue.Append(CheckLength(64, strWork.ToString, False))
                    End If
                    ' Removes the text just written from the scratch buffer, then drops the
                    ' separating space so the remainder starts with the building part.
                    strWork.Replace(sbValue.ToString, String.Empty)
                    If strWork.ToString.StartsWith("　") Then
                        strWork.Remove(0, 1)
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---14:達先住所（アパートマンション名）
                    sbValue.Length = 0
                    ' Column 14 takes up to 32 bytes of what is left, and that text is removed so
                    ' that only overflow remains.
                    sbValue.Append(CheckLength(32, strWork.ToString, False))
                    If 0 < sbValue.Length Then
                        strWork.Replace(sbValue.ToString, String.Empty)
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---15:（空）---16:（空）
                    sbValue.Length = 0
                    ' The company comes from the destination when the destination changed,
                    ' otherwise from OutputData.COMPANY.
                    sbOfficeName.Length = 0
                    If blnDestChanged Then
                        sbOfficeName.Append(StringLib.NullToEmpty(dr("SOUF_COMPANY").ToString))
                    Else
                        sbOfficeName.Append(data.COMPANY)
                    End If
                    ' When the address is used up, the company itself fills column 15, and
                    ' sbOfficeName is cleared so the company is not repeated in column 16.
                    If strWork.Length = 0 Then
                        strWork.Append(sbOfficeName.ToString)
                        sbOfficeName.Length = 0
                    End If
                    ' Column 15 gets at most 50 bytes of the overflow (or of the company), and
                    ' that text is then removed from the scratch buffer.
                    sbValue.Append(CheckLength(50, strWork.ToString, False))
                    If 0 < sbValue.Length Then
                        strWork.Replace(sbValue.ToString, String.Empty)
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    sbBusyoName.Length = 0
                    sbValue.Length = 0
                    If blnDestChanged Then
                        sbBusyoName.Append(StringLib.NullToEmpty(dr("SOUF_DIVISION").ToString))
                    Else
                        sbBusyoName.Append(StringLib.NullToEmpty(dr("所属").ToString))
                    End If
                    ' sbOfficeName is non-empty only when address overflow took column 15. In that
                    ' case company and division are joined with a space and appended after any
                    ' remaining overflow; otherwise only the division follows. Example: with no
                    ' overflow, company "ABC" and division "営業部", column 15 is "ABC" and column 16
                    ' is "営業部".
                    If 0 < sbOfficeName.Length Then
                        sbOfficeName.AppendFormat(" {0}", sbBusyoName.ToString)
                        If strWork.Length = 0 Then
                            strWork.Append(sbOfficeName.ToString)
                        Else
                            strWork.AppendFormat(" {0}", sbOfficeName.ToString)
                        End If
                    Else
                        If strWork.Length = 0 Then
                            strWork.Append(sbBusyoName.ToString)
                        Else
                            strWork.AppendFormat(" {0}", sbBusyoName.ToString)
                        End If
                    End If

                    ' Column 16 is cut to 50 bytes, and nothing beyond that is written.
                    sbValue.Append(CheckLength(50, strWork.ToString, False))

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))


                    '---17:お届け先名1
                    sbValue.Length = 0
                    ' The destination's name is cut to 32 bytes, while OutputData.SIMEI is written
                    ' as given; an empty name stops the output.
                    If blnDestChanged Then
                        sbValue.Append(CheckLength(32, StringLib.NullToEmpty(dr("SOUF_SIMEI").ToString), False))
                    Else
                        sbValue.Append(data.SIMEI)
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の名前が設定されていません。")
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---18:お届け先名2
                    strLine.Append(",""""")

                    '---19:お届け先敬称
                    strLine.Append(",""様""")

                    '---20:（空）
                    strLine.Append(",""""")

                    '---17:ご依頼主電話番号
                    sbValue.Length = 0
                    ' In the sender block, a changed destination with Atena = 0 makes the orderer
                    ' the sender. Otherwise the report's shop values are used, each falling back
                    ' on its own to the shop column of the CHUMON row when blank. The same
                    ' condition is repeated for postal code, address and name, so all four sender
                    ' columns switch between orderer and shop together.
                    If blnDestChanged AndAlso dbShop.Atena = 0 Then
                        sbValue.Append(CheckLength(15, StringLib.NullToEmpty(dr("電話番号").ToString), True))
                    Else
                        If String.IsNullOrEmpty(_shopInfo.ShopTel) Then
                            sbValue.Append(CheckLength(15, StringLib.NullToEmpty(dr("ショップ電話番号").ToString), True))
                        Else
                            sbValue.Append(CheckLength(15, _shopInfo.ShopTel, True))
                        End If
                    End If

                    ' The sender phone is required whichever source supplied it.
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "のショップ電話番号が設定されていません。")
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---18:ご依頼主電話番号以降の入力方法
                    strLine.Append(",""""")

                    '---19:ご依頼主郵便番号
                    sbValue.Length = 0
                    ' The sender postal code gets the same hyphen removal and 7-byte cut as the
                    ' recipient's.
                    If blnDestChanged AndAlso dbShop.Atena = 0 Then
                        sbValue.Append(CheckLength(7, StringLib.NullToEmpty(dr("郵便番号").ToString).Replace("-", String.Empty), False))
                    Else
                        If String.IsNullOrEmpty(_shopInfo.ShopYub) Then
                            sbValue.Append(CheckLength(7, StringLib.NullToEmpty(dr("ショップ郵便番号").ToString).Replace("-", String.Empty), False))
                        Else
                            sbValue.Append(CheckLength(7, _shopInfo.ShopYub.Replace("-", String.Empty), False))
                        End If
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "のショップ郵便番号が設定されていません")
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---20:ご依頼主住所
                    sbValue.Length = 0
                    ' Clears the scratch buffer so that recipient address overflow cannot leak
                    ' into the sender address.
                    strWork.Length = 0
                    If blnDestChanged AndAlso dbShop.Atena = 0 Then
                        sbValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(dr("住所").ToString).Replace(vbCrLf, "　")))
                    Else
                        If String.IsNullOrEmpty(_shopInfo.ShopAddr) Then
                            sbValue.Append(ConvertHan2Zen(StringLib.NullToEmpty(dr("ショップ住所").ToString).Replace(vbCrLf, "　")))
                        Else
                            sbValue.Append(ConvertHan2Zen(_shopInfo.ShopAddr.Replace(vbCrLf, "　")))
                        End If
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "のショップ住所が設定されていません")
                    End If

                    ' The sender address is split like the recipient's: up to 64 bytes go to this
                    ' column and the next 32 bytes to the following one, and any overflow past
                    ' that is not written.
                    strWork.Append(Me.InsertSpaceForJusyo(sbValue.ToString))

                    sbValue.Length = 0
                    If strWork.ToString.IndexOf("　") > -1 Then
                        sbValue.Append(CheckLength(64, strWork.ToString.Substring(0, strWork.ToString.IndexOf("　")), False))
                    Else
                        sbValue.Append(CheckLength(64, strWork.ToString, False))
                    End If
                    strWork.Replace(sbValue.ToString, String.Empty)
                    If strWork.ToString.StartsWith("　") Then
                        strWork.Remove(0, 1)
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---達先住所（アパートマンション名）
                    sbValue.Length = 0
                    sbValue.Append(CheckLength(32, strWork.ToString, False))
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---22:（空）---23:（空）
                    sbValue.Length = 0
                    ' The sender name, from orderer or shop, is cut to 32 bytes, and an empty
                    ' result stops the output.
                    If blnDestChanged AndAlso dbShop.Atena = 0 Then
                        sbValue.Append(CheckLength(32, StringLib.NullToEmpty(dr("氏名").ToString), False))
                    Else
                        If String.IsNullOrEmpty(_shopInfo.ShopName) Then
                            sbValue.Append(CheckLength(32, StringLib.NullToEmpty(dr("ショップ名").ToString), False))
                        Else
                            sbValue.Append(CheckLength(32, _shopInfo.ShopName, False))
                        End If
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "のショップ名が設定されていません")
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---24:ご依頼主名2
                    strLine.Append(",""""")

                    '---25:品名（30バイト以内）
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(30, data.ITEMID, False)))


                    '---26:品名2
                    sbValue.Length = 0
                    ' Product name 2 takes the name from CommonClass.GetTakuhaiItemName when it is
                    ' set, otherwise BIKO1, and an empty result stops the output.
                    If String.IsNullOrEmpty(strKaito) Then
                        sbValue.Append(CheckLength(50, data.BIKO1, False))
                    Else
                        sbValue.Append(CheckLength(50, strKaito, False))
                    End If
                    If String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "の商品名1が設定されていません")
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---27:品名3
                    sbValue.Length = 0
                    ' When that name is set, the next two item columns stay empty. Otherwise they
                    ' carry the second detail line's ID (30 bytes) and name (50 bytes).
                    If String.IsNullOrEmpty(strKaito) Then
                        sbValue.Append(CheckLength(30, itemID, False))
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---28:品名4
                    sbValue.Length = 0
                    If String.IsNullOrEmpty(strKaito) Then
                        sbValue.Append(CheckLength(50, itemName, False))
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---29:出荷場所名
                    strLine.Append(",""""")
                    '---30:出荷場所コード
                    strLine.Append(",""""")

                    '---31:荷扱い1
                    sbValue.Length = 0
                    ' This handling column carries the shop name, cut to 24 bytes, and is filled
                    ' only for changed destinations.
                    If blnDestChanged Then
                        sbValue.Append(CheckLength(24, StringLib.NullToEmpty(dr("ショップ名").ToString), False))
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---34:コレクト代金引換額（税込）
                    sbValue.Length = 0
                    ' The collect amount and its included tax come from OutputData only for cash
                    ' on delivery; other payments write "0". These numbers are written without CSV
                    ' escaping.
                    If blnCOD Then
                        sbValue.Append(data.SEIGAKU.ToString)
                    Else
                        sbValue.Append("0")
                    End If
                    strLine.AppendFormat(",""{0}""", sbValue.ToString)

                    '---35:コレクト内消費税額等
                    sbValue.Length = 0
                    If blnCOD Then
                        sbValue.Append(data.UCHIZEI.ToString)
                    Else
                        sbValue.Append("0")
                    End If
                    strLine.AppendFormat(",""{0}""", sbValue.ToString)

                    '---36:営業所止置き
                    strLine.Append(",""" & "0" & """")

                    '---37:営業所コード(SOUF_SITANO)
                    strLine.Append(",""""")

                    '---37:発送日(今日)
                    strLine.Append(",""" & "1" & """")

                    '---39:請求先顧客コード
                    strLine.Append(",""" & "2" & """")

                    '---40:請求先分類コード
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(12, arr(0), False)))

                    '---41:運賃管理番号
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(3, arr(1), False)))

                    '---42:注文時カード払い加盟店番号
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(CheckLength(2, arr(2), False)))

                    '---43:請求先かっこ内部課コード
                    '---43:課コード 
                    '---44:請求先かっこ内名称
                    '---44:課名
                    sbValue.Length = 0
                    ' Electronic-payment flag: "1" for the two electronic methods, "0" otherwise.
                    If blnNp Then
                        '--If NP画面から取得した内容を設定する
                        sbValue.Append("1")
                    Else
                        sbValue.Append("0")
                    End If

                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    '---45:運賃負担区分
                    strLine.Append(",""""")

                    '---46: 電子決済受付No
                    sbValue.Length = 0
                    ' The payment acceptance number is cut to 23 bytes. It is required only for
                    ' electronic payment, and other methods may leave it empty.
                    sbValue.Append(CheckLength(23, StringLib.NullToEmpty(dr("電子決済受付No").ToString), False))
                    If blnNp AndAlso String.IsNullOrEmpty(sbValue.ToString) Then
                        Throw New ApplicationException("ID:" & data.ID.ToString() & "のペイメント申込受付番号が設定されていません")
                    End If
                    strLine.AppendFormat(",""{0}""", StringLib.EscapeForCSV(sbValue.ToString))

                    ' The remaining 26 columns are fixed values: empty except for "0" in the
                    ' third, seventh and eighth, which keeps every record the same width.
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""0""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""0""")
                    strLine.Append(",""0""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")
                    strLine.Append(",""""")

                    ' A record is written only after all its columns succeed, so a throw never
                    ' leaves a partial line in the file.
                    streamWriter.WriteLine(strLine.ToString)

                End Using
            Next

            ' Flushes the buffered output before the Using block disposes the writer.
            streamWriter.Flush()
            streamWriter.Close()

        End Using

    End Sub

#End Region

#Region "プライベートメソッド"
    ''' <summary>
    ''' 指定された長さ(length)以下になるよう、文字列を抽出します。
    ''' 指定された長さに該当する文字がない場合(半角全角混同の)、2バイト文字を1個減らし空白(1個)を1個加算する
    ''' </summary>
    ''' <param name="length"></param>
    ''' <param name="value"></param>
    ''' <param name="isTel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckLength(length As Integer, value As String, isTel As Boolean) As String

        ' Returns empty for Nothing or empty input, and the value unchanged when its byte length
        ' from sjis.LenB fits. A longer value is cut to the first length bytes with sjis.LeftB.
        ' For phone numbers, hyphens are removed first, and the result is returned if it then
        ' fits: "03-1234-5678-901" (16 bytes) with limit 15 becomes "0312345678901". A number that
        ' already fits keeps its hyphens.
        Dim retValue As String = String.Empty

        If Not String.IsNullOrEmpty(value) Then

            If length < sjis.LenB(value) Then
                If isTel Then
                    '--Remove char (-)
                    value = value.Replace("-", String.Empty)
                    ' A number still too long after stripping is cut in its hyphen-free form, not
                    ' as the original text.
                    If sjis.LenB(value) <= length Then
                        Return value
                    End If
                End If
                retValue = sjis.LeftB(value, length)
            Else
                retValue = value
            End If

        End If

        Return retValue

    End Function

    ''' <summary>
    ''' 半角文字を全角文字に変換する
    ''' </summary>
    ''' <param name="value">変換対象の半角文字</param>
    ''' <returns>変換後の全角文字</returns>
    Private Function ConvertHan2Zen(ByVal value As String) As String
        ' Converts one character at a time with StrConv Wide, locale 0; for example, "12A" becomes
        ' "１２Ａ". Nothing or empty input gives an empty string.
        Dim zenBuf As String = String.Empty
        Dim hanBuf As String

        If Not String.IsNullOrEmpty(value) Then
            For Each hanBuf In value
                zenBuf += StrConv(hanBuf, VbStrConv.Wide, 0)
            Next
        End If

        Return zenBuf
    End Function

    ''' <summary>
    ''' 時間帯情報をヤマトB2用のコードに変換する
    ''' </summary>
    ''' <param name="value">変換対象の時間帯情報</param>
    ''' <returns>変換後の時間帯コード</returns>
    ''' <remarks></remarks>
    Private Function ChangeTime2Code(ByVal value As String) As String

        Dim isPM As Boolean = False

        '--時間開始
        Dim startHour As Integer = 0

        '--時間終了
        Dim endHour As Integer = 0

        Dim retVal As String = String.Empty

        Dim index As Integer = -1

        ' Half-width spaces are removed first, so "14 - 16" is read as "14-16".
        value = value.Replace(" ", String.Empty)

        ' Empty input and the four "no preference" phrases give an empty column, and 午前中 maps
        ' straight to the morning code. These comparisons are exact and happen before width
        ' conversion.
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If

        If String.Compare(value, "指定なし") = 0 Then
            Return String.Empty
        End If

        If String.Compare(value, "指定無し") = 0 Then
            Return String.Empty
        End If

        If String.Compare(value, "希望なし") = 0 Then
            Return String.Empty
        End If

        If String.Compare(value, "希望無し") = 0 Then
            Return String.Empty
        End If

        If String.Compare(value, "午前中") = 0 Then
            Return "0812"
        End If

        ' Narrowing and upper-casing make full-width digits and letters half-width, so "ＰＭ２－４" is
        ' parsed the same way as "PM2-4".
        value = StrConv(value, VbStrConv.Narrow, 0).ToUpper()

        ' Three forms are parsed: a leading digit ("14-16"), an AM prefix ("AM10-12") and a PM
        ' prefix ("PM2-4"). The separator may be "-", "～" or "~", searched in that order. Any
        ' other form leaves startHour at 0.
        If Char.IsDigit(value.Chars(0)) Then
            If StringLib.IndexOfText(value, "-") > -1 Then
                index = StringLib.IndexOfText(value, "-")
            ElseIf StringLib.IndexOfText(value, "～") > -1 Then
                index = StringLib.IndexOfText(value, "～")
            ElseIf StringLib.IndexOfText(value, "~") > -1 Then
                index = StringLib.IndexOfText(value, "~")
            End If

            ' Without a separator both hours stay 0, so a plain "14" gives an empty code.
            If index > -1 Then
                startHour = StringLib.ValI(value.Substring(0, index))
                endHour = StringLib.ValI(value.Substring(index + 1))
            End If

        ElseIf value.StartsWith("AM") Then
            If StringLib.IndexOfText(value, "-") > -1 Then
                index = StringLib.IndexOfText(value, "-")
            ElseIf StringLib.IndexOfText(value, "～") > -1 Then
                index = StringLib.IndexOfText(value, "～")
            ElseIf StringLib.IndexOfText(value, "~") > -1 Then
                index = StringLib.IndexOfText(value, "~")
            End If

            If index > -1 Then
                ' For "AM10-AM12" the index is 4, so the start is read as "10" from position 2,
                ' and a repeated "AM" after the separator is skipped by reading three characters
                ' on.
                startHour = StringLib.ValI(value.Substring(2, index - 2))
                If value.Substring(index + 1).StartsWith("AM") Then
                    endHour = StringLib.ValI(value.Substring(index + 3))
                Else
                    endHour = StringLib.ValI(value.Substring(index + 1))
                End If
            End If

        ElseIf value.StartsWith("PM") Then
            ' isPM adds 12 below: "PM2-4" gives a start of 2, which becomes 14 and then "1416".
            isPM = True
            If StringLib.IndexOfText(value, "-") > -1 Then
                index = StringLib.IndexOfText(value, "-")
            ElseIf StringLib.IndexOfText(value, "～") > -1 Then
                index = StringLib.IndexOfText(value, "～")
            ElseIf StringLib.IndexOfText(value, "~") > -1 Then
                index = StringLib.IndexOfText(value, "~")
            End If

            If index > -1 Then
                startHour = StringLib.ValI(value.Substring(2, index - 2))
                If value.Substring(index + 1).StartsWith("PM") Then
                    endHour = StringLib.ValI(value.Substring(index + 3))
                Else
                    endHour = StringLib.ValI(value.Substring(index + 1))
                End If
            End If
        End If

        ' A PM value with no readable start hour still becomes 12, so "PM" alone maps to "1214".
        ' Values without PM keep their hours.
        If startHour <> 0 AndAlso isPM <> False Then
            startHour += 12
            endHour += 12
        Else
            If startHour = 0 Then
                If isPM Then
                    startHour += 12
                    endHour += 12
                End If
            End If
        End If

        ' Only the start hour picks the code: 1 to 11 map to the morning band, and 12–13, 14–15,
        ' 16–17, 18, 19 and 20–21 each map to their band. A start of 0 or above 21 gives an empty
        ' string. Example: "19-21" starts at 19 and gives "1921".
        Select Case startHour
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11
                retVal = "0812" : Exit Select
            Case 12, 13
                retVal = "1214" : Exit Select
            Case 14, 15
                retVal = "1416" : Exit Select
            Case 16, 17
                retVal = "1618" : Exit Select
            Case 18
                retVal = "1820" : Exit Select
            Case 19
                retVal = "1921" : Exit Select
            Case 20, 21
                retVal = "2021" : Exit Select
        End Select

        Return retVal
    End Function

    ''' <summary>
    '''  住所の一部をスペースに変換
    ''' </summary>
    ''' <param name="strIN">住所情報１</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertSpaceForJusyo(ByVal strIN As String) As String

        ' Copies the address one character at a time, with Trim dropping half-width spaces. At the
        ' first point where the house-number part ends, it adds a full-width space, appends the
        ' rest and stops. That point follows 号 without a digit after it, 番 without a digit or 地
        ' after it, 番地 without a digit or の after it, 丁目 without a digit after it, or a digit
        ' followed by something other than ー, －, ノ, 番, 号, 丁目 or 番地.
        Dim strOutJusyo As String = ""
        Dim int As Integer

        For int = 1 To Len(strIN)
            strOutJusyo = strOutJusyo & Trim(Mid(strIN, int, 1) & "")
            Select Case Trim(Mid(strIN, int, 1) & "")
                Case "号"
                    If int > 1 Then
                        If int <> Len(strIN) Then
                            If Not IsNumeric(Trim(Mid(strIN, int + 1, 1) & "")) Then
                                strOutJusyo = strOutJusyo & "　" & Trim(Mid(strIN, int + 1) & "")
                                Exit For
                            End If
                        End If
                    End If
                Case "番"
                    If int > 1 Then
                        If int <> Len(strIN) Then
                            If Not IsNumeric(Trim(Mid(strIN, int + 1, 1) & "")) And Not Trim(Mid(strIN, int + 1, 1) & "") = "地" Then
                                strOutJusyo = strOutJusyo & "　" & Trim(Mid(strIN, int + 1) & "")
                                Exit For
                            End If
                        End If
                    End If
                Case "地"
                    If int > 1 Then
                        If Trim(Mid(strIN, int - 1, 1) & "") = "番" Then
                            If int <> Len(strIN) Then
                                If Not IsNumeric(Trim(Mid(strIN, int + 1, 1) & "")) And Not Trim(Mid(strIN, int + 1, 1) & "") = "の" Then
                                    strOutJusyo = strOutJusyo & "　" & Trim(Mid(strIN, int + 1) & "")
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Case "目"
                    If int > 1 Then
                        If Trim(Mid(strIN, int - 1, 1) & "") = "丁" Then
                            If int <> Len(strIN) Then
                                If Not IsNumeric(Trim(Mid(strIN, int + 1, 1) & "")) Then
                                    strOutJusyo = strOutJusyo & "　" & Trim(Mid(strIN, int + 1) & "")
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Case Else
                    If IsNumeric(Trim(Mid(strIN, int, 1) & "")) Then
                        If int <> Len(strIN) Then
                            If Not IsNumeric(Trim(Mid(strIN, int + 1, 1) & "")) Then
                                Select Case Trim(Mid(strIN, int + 1, 1) & "")
                                    Case "ー"
                                    Case "－"
                                    Case "ノ"
                                    Case "番"
                                    Case "号"
                                    Case Else
                                        If int + 1 < Len(strIN) Then
                                            ' This two-character look-ahead keeps 丁目 and 番地
                                            ' attached to the number before them. It runs only
                                            ' when at least two characters follow the digit, so a
                                            ' digit followed by one last character adds no space.
                                            Select Case Trim(Mid(strIN, int + 1, 2) & "")
                                                Case "丁目"
                                                Case "番地"
                                                Case Else
                                                    strOutJusyo = strOutJusyo & "　" & Trim(Mid(strIN, int + 1) & "")
                                                    Exit For
                                            End Select
                                        End If
                                End Select
                            End If
                        End If
                    End If
            End Select
        Next int

        Return strOutJusyo

    End Function

    ''' <summary>
    ''' Reads the detail lines for this order and destination in ITEM_NO order and returns the ID
    ''' and name of the second line only. With fewer than two lines both stay empty, and data is
    ''' only read.
    ''' </summary>
    Private Sub GetItem2Info(ByRef data As OutputData, ByRef itemId As String, ByRef itemName As String)

        ' Clearing first means a record with a single detail line does not reuse the previous
        ' record's values.
        itemId = String.Empty
        itemName = String.Empty

        Dim sb As New StringBuilder

        sb.Append("SELECT")
        sb.Append(" ITEM_NO")
        sb.Append(",ITEM_ID")
        sb.Append(",ITEM_MEI")
        sb.Append(" FROM [CHUMON_D]")
        sb.AppendFormat(" WHERE [ID] = {0}", data.ID)
        sb.AppendFormat(" AND [ITEM_DESTNO] = {0}", data.SOUFUNO)
        sb.Append(" ORDER BY")
        sb.Append(" ITEM_NO")

        ' The loop counts rows and exits at the second, so the first line is skipped on purpose
        ' and any later lines are ignored.
        Using tbl As DataTable = _db.Read(sb.ToString)
            Dim cnt As Integer = 0
            For Each row As DataRow In tbl.Rows
                cnt += 1
                If 1 < cnt Then
                    itemId = StringLib.NullToEmpty(row("ITEM_ID").ToString)
                    itemName = StringLib.NullToEmpty(row("ITEM_MEI").ToString)
                    Exit For
                End If
            Next

        End Using

    End Sub

#End Region

#Region "構造体"
    ''' <summary>
    ''' Holds the sender settings read from the report on each Output call; SekCode is the
    ''' comma-separated source of the three billing columns.
    ''' </summary>
    Private Structure ShopInfo
        '--ショップ名
        Public ShopName As String

        '--郵便番号
        Public ShopYub As String

        '--電話番号
        Public ShopTel As String

        '--請求先分類コード
        Public SekCode As String

        '発送元_住所
        Public ShopAddr As String
    End Structure
#End Region


    ''' <summary>
    ''' Reloads the report, then keeps it for Output, which reads its Fld_txt fields and does
    ''' nothing until this method has been called.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Report)
        rep.Reload()
        dbRep = rep
    End Sub

End Class
