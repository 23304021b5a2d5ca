''' <summary>
''' Finds where each known column sits in a comma-separated order export by reading only the file's
''' header record. For each recognised column title it stores the title's zero-based position. Clear
''' sets every position to -1, and both the constructor and Parse call it first, so a column missing
''' from the header stays -1 and nothing from an earlier parse carries over. Parse matches each
''' title against one or two accepted spellings, and the read-only properties return those positions
''' unchanged. IsValid reports whether both the order number and order date columns were found.
''' </summary>
Public Class CSVIndexForRakuten
    ''' <summary>
    ''' Each field holds the zero-based column position of one header title, or -1 when Parse did
    ''' not find that title. For example, with the header record 受注番号,注文日,商品名 this field becomes 0,
    ''' _orderdate becomes 1 and _item_name becomes 2.
    ''' </summary>
    Private _orderno As Integer
    Private _recno As Integer
    Private _orderdatetime As Integer
    Private _orderdate As Integer
    Private _ordertime As Integer
    Private _item_name As Integer
    Private _item_no As Integer
    Private _item_qty As Integer
    Private _item_tanka As Integer
    Private _item_variation As Integer
    Private _item_includetax As Integer
    ''' <summary>
    ''' The simei fields take the positions of titles beginning with 注文者, such as 注文者名字 or 注文者姓. The
    ''' z-prefixed fields further down take the matching 送付先 titles of the same shape.
    ''' </summary>
    Private _simei_myoji As Integer
    Private _simei_namae As Integer
    Private _simei_myoji_kana As Integer
    Private _simei_namae_kana As Integer
    Private _email As Integer
    ''' <summary>
    ''' The numbered postal-code and telephone fields are separate columns. Parse accepts each one
    ''' with either a full-width or an ASCII digit, so 注文者郵便番号１ and 注文者郵便番号1 both fill _yubin1.
    ''' </summary>
    Private _yubin1 As Integer
    Private _yubin2 As Integer
    Private _prefecture As Integer
    Private _city As Integer
    Private _tyoiki As Integer
    Private _tel1 As Integer
    Private _tel2 As Integer
    Private _tel3 As Integer
    Private _sex As Integer
    Private _birthday As Integer
    ''' <summary>
    ''' Filled from the 送付先 titles, in parallel with the 注文者 fields above. A header can carry one
    ''' set without the other, leaving that set at -1.
    ''' </summary>
    Private _zsimei_myoji As Integer
    Private _zsimei_namae As Integer
    Private _zsimei_myoji_kana As Integer
    Private _zsimei_namae_kana As Integer
    Private _zyubin1 As Integer
    Private _zyubin2 As Integer
    Private _zprefecture As Integer
    Private _zcity As Integer
    Private _ztyoiki As Integer
    Private _ztel1 As Integer
    Private _ztel2 As Integer
    Private _ztel3 As Integer
    Private _noshi As Integer
    Private _payment As Integer
    Private _card_type As Integer
    Private _card_no As Integer
    Private _card_meigi As Integer
    Private _card_expire As Integer
    Private _card_split As Integer
    Private _card_split_biko As Integer
    Private _transfer As Integer
    Private _comment As Integer
    ''' <summary>
    ''' The _hoso fields come from titles marked (包装紙) or numbered 1, and the _ribbon fields from
    ''' titles marked (リボン) or numbered 2. Type, name, price and tax-class columns therefore pair up
    ''' by that suffix.
    ''' </summary>
    Private _wrapping_type_hoso As Integer
    Private _wrapping_type_ribbon As Integer
    Private _wrapping_name_hoso As Integer
    Private _wrapping_name_ribbon As Integer
    Private _wrapping_price_hoso As Integer
    Private _wrapping_price_ribbon As Integer
    Private _wrapping_taxkbn_hoso As Integer
    Private _wrapping_taxkbn_ribbon As Integer
    Private _isgift As Integer
    Private _itemgaku As Integer
    Private _shipping As Integer
    Private _tax As Integer
    Private _handling As Integer
    Private _total As Integer
    Private _client As Integer
    Private _isusepoint As Integer
    Private _usepointwhere As Integer
    Private _usepoint As Integer
    Private _poing_status As Integer
    Private _seigaku As Integer
    Private _rakutenbank_handling As Integer
    Private _memo As Integer
    Private _asuraku As Integer
    Private _coupon_gaku As Integer
    Private _delitime As Integer
    Private _deliymd As Integer
    Private _atobarai_tesuryo As Integer
    Private _atobarai_orderfutan As Integer
    Private _atobarai_tenpofutan As Integer
    ''' <summary>
    ''' From _sotozeiTotal down to _zeiRate, each field is filled from a tax-summary title with
    ''' exactly one accepted spelling.
    ''' </summary>
    Private _sotozeiTotal As Integer
    Private _handlingZeiRate As Integer
    Private _wrapping1ZeiRate As Integer
    Private _wrapping1ZeiKin As Integer
    Private _wrapping2ZeiRate As Integer
    Private _wrapping2ZeiKin As Integer
    Private _soufusakiSotozeiTotal As Integer
    Private _soufusakiShippingZeiRate As Integer
    Private _soufusakiHandlingZeiRate As Integer
    Private _zeiRate As Integer
    Private _zeikomiTanka As Integer
    ''' <summary>
    ''' Three groups of seven fields, one group for each rate prefix: 10%, 8% and 0%. Each group
    ''' holds the positions of the rate, billed amount, tax on that amount, total, fee, coupon
    ''' discount and points columns. Each group is filled on its own, so a header may supply one
    ''' rate group and not another.
    ''' </summary>
    Private _zeiRate10 As Integer
    Private _seiKin10 As Integer
    Private _seiZei10 As Integer
    Private _goukeiKin10 As Integer
    Private _handling10 As Integer
    Private _coupon10 As Integer
    Private _point10 As Integer
    Private _zeiRate8 As Integer
    Private _seiKin8 As Integer
    Private _seiZei8 As Integer
    Private _goukeiKin8 As Integer
    Private _handling8 As Integer
    Private _coupon8 As Integer
    Private _point8 As Integer
    Private _zeiRate0 As Integer
    Private _seiKin0 As Integer
    Private _seiZei0 As Integer
    Private _goukeiKin0 As Integer
    Private _handling0 As Integer
    Private _coupon0 As Integer
    Private _point0 As Integer
    ''' <summary>
    ''' This is the last field Clear resets. A newly added field must also be set to -1 in Clear, or
    ''' it starts at the Integer default of 0, which looks like a real match on the first column.
    ''' </summary>
    Private _item_id As Integer

    ''' <summary>
    ''' Each read-only property returns its field unchanged: a zero-based position from the last
    ''' Parse, or -1 when the title was absent or Parse has not run. Callers must test for -1 before
    ''' using the value as an array index, because -1 is never a valid index.
    ''' </summary>
    Public ReadOnly Property orderno() As Integer
        Get
            Return _orderno
        End Get
    End Property
    Public ReadOnly Property recno() As Integer
        Get
            Return _recno
        End Get
    End Property
    Public ReadOnly Property orderdatetime() As Integer
        Get
            Return _orderdatetime
        End Get
    End Property
    Public ReadOnly Property orderdate() As Integer
        Get
            Return _orderdate
        End Get
    End Property
    Public ReadOnly Property ordertime() As Integer
        Get
            Return _ordertime
        End Get
    End Property
    Public ReadOnly Property item_name() As Integer
        Get
            Return _item_name
        End Get
    End Property
    Public ReadOnly Property item_no() As Integer
        Get
            Return _item_no
        End Get
    End Property
    Public ReadOnly Property item_qty() As Integer
        Get
            Return _item_qty
        End Get
    End Property
    Public ReadOnly Property item_tanka() As Integer
        Get
            Return _item_tanka
        End Get
    End Property
    Public ReadOnly Property item_variation() As Integer
        Get
            Return _item_variation
        End Get
    End Property
    Public ReadOnly Property item_includetax() As Integer
        Get
            Return _item_includetax
        End Get
    End Property
    Public ReadOnly Property simei_myoji() As Integer
        Get
            Return _simei_myoji
        End Get
    End Property
    Public ReadOnly Property simei_namae() As Integer
        Get
            Return _simei_namae
        End Get
    End Property
    Public ReadOnly Property simei_myoji_kana() As Integer
        Get
            Return _simei_myoji_kana
        End Get
    End Property
    Public ReadOnly Property simei_namae_kana() As Integer
        Get
            Return _simei_namae_kana
        End Get
    End Property
    Public ReadOnly Property email() As Integer
        Get
            Return _email
        End Get
    End Property
    Public ReadOnly Property yubin1() As Integer
        Get
            Return _yubin1
        End Get
    End Property
    Public ReadOnly Property yubin2() As Integer
        Get
            Return _yubin2
        End Get
    End Property
    Public ReadOnly Property prefecture() As Integer
        Get
            Return _prefecture
        End Get
    End Property
    Public ReadOnly Property city() As Integer
        Get
            Return _city
        End Get
    End Property
    Public ReadOnly Property tyoiki() As Integer
        Get
            Return _tyoiki
        End Get
    End Property
    Public ReadOnly Property tel1() As Integer
        Get
            Return _tel1
        End Get
    End Property
    Public ReadOnly Property tel2() As Integer
        Get
            Return _tel2
        End Get
    End Property
    Public ReadOnly Property tel3() As Integer
        Get
            Return _tel3
        End Get
    End Property
    Public ReadOnly Property sex() As Integer
        Get
            Return _sex
        End Get
    End Property
    Public ReadOnly Property birthday() As Integer
        Get
            Return _birthday
        End Get
    End Property
    ''' <summary>
    ''' These z-prefixed properties expose the positions of the 送付先 titles. The simei, yubin,
    ''' prefecture, city, tyoiki and tel properties above expose the 注文者 titles.
    ''' </summary>
    Public ReadOnly Property zsimei_myoji() As Integer
        Get
            Return _zsimei_myoji
        End Get
    End Property
    Public ReadOnly Property zsimei_namae() As Integer
        Get
            Return _zsimei_namae
        End Get
    End Property
    Public ReadOnly Property zsimei_myoji_kana() As Integer
        Get
            Return _zsimei_myoji_kana
        End Get
    End Property
    Public ReadOnly Property zsimei_namae_kana() As Integer
        Get
            Return _zsimei_namae_kana
        End Get
    End Property
    Public ReadOnly Property zyubin1() As Integer
        Get
            Return _zyubin1
        End Get
    End Property
    Public ReadOnly Property zyubin2() As Integer
        Get
            Return _zyubin2
        End Get
    End Property
    Public ReadOnly Property zprefecture() As Integer
        Get
            Return _zprefecture
        End Get
    End Property
    Public ReadOnly Property zcity() As Integer
        Get
            Return _zcity
        End Get
    End Property
    Public ReadOnly Property ztyoiki() As Integer
        Get
            Return _ztyoiki
        End Get
    End Property
    Public ReadOnly Property ztel1() As Integer
        Get
            Return _ztel1
        End Get
    End Property
    Public ReadOnly Property ztel2() As Integer
        Get
            Return _ztel2
        End Get
    End Property
    Public ReadOnly Property ztel3() As Integer
        Get
            Return _ztel3
        End Get
    End Property
    Public ReadOnly Property noshi() As Integer
        Get
            Return _noshi
        End Get
    End Property
    Public ReadOnly Property payment() As Integer
        Get
            Return _payment
        End Get
    End Property
    Public ReadOnly Property card_type() As Integer
        Get
            Return _card_type
        End Get
    End Property
    Public ReadOnly Property card_no() As Integer
        Get
            Return _card_no
        End Get
    End Property
    Public ReadOnly Property card_meigi() As Integer
        Get
            Return _card_meigi
        End Get
    End Property
    Public ReadOnly Property card_expire() As Integer
        Get
            Return _card_expire
        End Get
    End Property
    Public ReadOnly Property card_split() As Integer
        Get
            Return _card_split
        End Get
    End Property
    Public ReadOnly Property card_split_biko() As Integer
        Get
            Return _card_split_biko
        End Get
    End Property
    Public ReadOnly Property transfer() As Integer
        Get
            Return _transfer
        End Get
    End Property
    Public ReadOnly Property comment() As Integer
        Get
            Return _comment
        End Get
    End Property
    ''' <summary>
    ''' The hoso and ribbon properties mirror the paired wrapping fields. A header using the
    ''' numbered form, such as ラッピング種類1, and one using the bracketed form, such as ラッピング種類(包装紙),
    ''' both fill wrapping_type_hoso.
    ''' </summary>
    Public ReadOnly Property wrapping_type_hoso() As Integer
        Get
            Return _wrapping_type_hoso
        End Get
    End Property
    Public ReadOnly Property wrapping_type_ribbon() As Integer
        Get
            Return _wrapping_type_ribbon
        End Get
    End Property
    Public ReadOnly Property wrapping_name_hoso() As Integer
        Get
            Return _wrapping_name_hoso
        End Get
    End Property
    Public ReadOnly Property wrapping_name_ribbon() As Integer
        Get
            Return _wrapping_name_ribbon
        End Get
    End Property
    Public ReadOnly Property wrapping_price_hoso() As Integer
        Get
            Return _wrapping_price_hoso
        End Get
    End Property
    Public ReadOnly Property wrapping_price_ribbon() As Integer
        Get
            Return _wrapping_price_ribbon
        End Get
    End Property
    Public ReadOnly Property wrapping_taxkbn_hoso() As Integer
        Get
            Return _wrapping_taxkbn_hoso
        End Get
    End Property
    Public ReadOnly Property wrapping_taxkbn_ribbon() As Integer
        Get
            Return _wrapping_taxkbn_ribbon
        End Get
    End Property
    Public ReadOnly Property isgift() As Integer
        Get
            Return _isgift
        End Get
    End Property
    Public ReadOnly Property itemgaku() As Integer
        Get
            Return _itemgaku
        End Get
    End Property
    Public ReadOnly Property shipping() As Integer
        Get
            Return _shipping
        End Get
    End Property
    Public ReadOnly Property tax() As Integer
        Get
            Return _tax
        End Get
    End Property
    Public ReadOnly Property handling() As Integer
        Get
            Return _handling
        End Get
    End Property
    Public ReadOnly Property total() As Integer
        Get
            Return _total
        End Get
    End Property
    Public ReadOnly Property client() As Integer
        Get
            Return _client
        End Get
    End Property
    Public ReadOnly Property isusepoint() As Integer
        Get
            Return _isusepoint
        End Get
    End Property
    Public ReadOnly Property usepointwhere() As Integer
        Get
            Return _usepointwhere
        End Get
    End Property
    Public ReadOnly Property usepoint() As Integer
        Get
            Return _usepoint
        End Get
    End Property
    Public ReadOnly Property poing_status() As Integer
        Get
            Return _poing_status
        End Get
    End Property
    Public ReadOnly Property seigaku() As Integer
        Get
            Return _seigaku
        End Get
    End Property
    Public ReadOnly Property rakutenbank_handling() As Integer
        Get
            Return _rakutenbank_handling
        End Get
    End Property
    Public ReadOnly Property memo() As Integer
        Get
            Return _memo
        End Get
    End Property
    Public ReadOnly Property asuraku() As Integer
        Get
            Return _asuraku
        End Get
    End Property
    Public ReadOnly Property coupon_gaku() As Integer
        Get
            Return _coupon_gaku
        End Get
    End Property
    Public ReadOnly Property delitime() As Integer
        Get
            Return _delitime
        End Get
    End Property
    Public ReadOnly Property deliymd() As Integer
        Get
            Return _deliymd
        End Get
    End Property
    Public ReadOnly Property atobarai_tesuryo() As Integer
        Get
            Return _atobarai_tesuryo
        End Get
    End Property
    Public ReadOnly Property atobarai_orderfutan() As Integer
        Get
            Return _atobarai_orderfutan
        End Get
    End Property
    Public ReadOnly Property atobarai_tenpofutan() As Integer
        Get
            Return _atobarai_tenpofutan
        End Get
    End Property
    ''' <summary>
    ''' From here to Item_id the property names are capitalised, but they behave exactly like the
    ''' lower-case ones above: a position, or -1.
    ''' </summary>
    Public ReadOnly Property SotozeiTotal As Integer
        Get
            Return _sotozeiTotal
        End Get
    End Property
    Public ReadOnly Property HandlingZeiRate As Integer
        Get
            Return _handlingZeiRate
        End Get
    End Property
    Public ReadOnly Property Wrapping1ZeiRate As Integer
        Get
            Return _wrapping1ZeiRate
        End Get
    End Property
    Public ReadOnly Property Wrapping1ZeiKin As Integer
        Get
            Return _wrapping1ZeiKin
        End Get
    End Property
    Public ReadOnly Property Wrapping2ZeiRate As Integer
        Get
            Return _wrapping2ZeiRate
        End Get
    End Property
    Public ReadOnly Property Wrapping2ZeiKin As Integer
        Get
            Return _wrapping2ZeiKin
        End Get
    End Property
    Public ReadOnly Property SoufusakiSotozeiTotal As Integer
        Get
            Return _soufusakiSotozeiTotal
        End Get
    End Property
    Public ReadOnly Property SoufusakiShippingZeiRate As Integer
        Get
            Return _soufusakiShippingZeiRate
        End Get
    End Property
    Public ReadOnly Property SoufusakiHandlingZeiRate As Integer
        Get
            Return _soufusakiHandlingZeiRate
        End Get
    End Property
    Public ReadOnly Property ZeiRate As Integer
        Get
            Return _zeiRate
        End Get
    End Property
    Public ReadOnly Property ZeikomiTanka As Integer
        Get
            Return _zeikomiTanka
        End Get
    End Property
    ''' <summary>
    ''' ZeiRate10 through Point10 belong to the 10% group. The same seven kinds repeat for 8% and 0%
    ''' below, and each group can be fully present, partly present or entirely -1.
    ''' </summary>
    Public ReadOnly Property ZeiRate10 As Integer
        Get
            Return _zeiRate10
        End Get
    End Property
    Public ReadOnly Property SeiKin10 As Integer
        Get
            Return _seiKin10
        End Get
    End Property
    Public ReadOnly Property SeiZei10 As Integer
        Get
            Return _seiZei10
        End Get
    End Property
    Public ReadOnly Property GoukeiKin10 As Integer
        Get
            Return _goukeiKin10
        End Get
    End Property
    Public ReadOnly Property Handling10 As Integer
        Get
            Return _handling10
        End Get
    End Property
    Public ReadOnly Property Coupon10 As Integer
        Get
            Return _coupon10
        End Get
    End Property
    Public ReadOnly Property Point10 As Integer
        Get
            Return _point10
        End Get
    End Property
    Public ReadOnly Property ZeiRate8 As Integer
        Get
            Return _zeiRate8
        End Get
    End Property
    Public ReadOnly Property SeiKin8 As Integer
        Get
            Return _seiKin8
        End Get
    End Property
    Public ReadOnly Property SeiZei8 As Integer
        Get
            Return _seiZei8
        End Get
    End Property
    Public ReadOnly Property GoukeiKin8 As Integer
        Get
            Return _goukeiKin8
        End Get
    End Property
    Public ReadOnly Property Handling8 As Integer
        Get
            Return _handling8
        End Get
    End Property
    Public ReadOnly Property Coupon8 As Integer
        Get
            Return _coupon8
        End Get
    End Property
    Public ReadOnly Property Point8 As Integer
        Get
            Return _point8
        End Get
    End Property
    Public ReadOnly Property ZeiRate0 As Integer
        Get
            Return _zeiRate0
        End Get
    End Property
    Public ReadOnly Property SeiKin0 As Integer
        Get
            Return _seiKin0
        End Get
    End Property
    Public ReadOnly Property SeiZei0 As Integer
        Get
            Return _seiZei0
        End Get
    End Property
    Public ReadOnly Property GoukeiKin0 As Integer
        Get
            Return _goukeiKin0
        End Get
    End Property
    Public ReadOnly Property Handling0 As Integer
        Get
            Return _handling0
        End Get
    End Property
    Public ReadOnly Property Coupon0 As Integer
        Get
            Return _coupon0
        End Get
    End Property
    Public ReadOnly Property Point0 As Integer
        Get
            Return _point0
        End Get
    End Property
    ''' <summary>
    ''' Item_id is filled only from the title 商品ID. A header without it leaves Item_id at -1 even
    ''' when the 商品番号 column filled item_no.
    ''' </summary>
    Public ReadOnly Property Item_id As Integer
        Get
            Return _item_id
        End Get
    End Property
    ''' <summary>
    ''' True only when both the order number and order date positions are set; either one still at
    ''' -1 gives False. A header with 受注番号 and 注文日時 but no 注文日 is invalid, because only _orderdate
    ''' is checked, not the combined date-time column. Before any Parse, or after parsing an empty
    ''' file, both are -1 and the result is False.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            ' Either accepted title, 受注番号 or 注文番号, sets this position, so either one satisfies the
            ' check.
            If _orderno = -1 Then
                Return False
            End If
            If _orderdate = -1 Then
                Return False
            End If
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Calls Clear so a fresh instance reports every column as missing (-1) rather than 0, which
    ''' would point at the first column.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub
    ''' <summary>
    ''' Reads the header record of the file at the given path and records column positions. Clear
    ''' runs before the file is opened, so if the path is missing or unreadable, the exception from
    ''' TextFieldParser reaches the caller with every position already reset to -1.
    ''' </summary>
    Public Sub Parse(ByVal file As String)
        ' Resetting first means a column absent from this file reads -1 instead of keeping its
        ' position from a file parsed earlier by the same instance.
        Clear()
        ' header holds the title currently being compared, after any leftover quotes are stripped.
        ' headers stays Nothing if the parser returns no record.
        Dim header As String = Nothing
        Dim headers() As String = Nothing
        Dim i As Integer
        ' Code page 932 is the Windows Japanese Shift JIS encoding. The titles compared below are
        ' Japanese text, so a file in another encoding would decode into titles that fail to
        ' match.
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(file, System.Text.Encoding.GetEncoding(932))
            ' The settings make the parser split on commas and honour quoted fields, so a quoted
            ' title containing a comma stays one field.
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.Delimiters = New String() {","}
            parser.HasFieldsEnclosedInQuotes = True
            ' Whitespace is kept, so a title with leading or trailing spaces matches no case below
            ' and its column stays -1.
            parser.TrimWhiteSpace = False
            ' Only the first record is read. ReadFields returns Nothing when the file has no
            ' records at all.
            headers = parser.ReadFields()
            ' Closing right after the header means data rows are never read here; the Using block
            ' then disposes the parser.
            parser.Close()
        End Using
        ' An empty file leaves headers as Nothing, so every position stays -1 and IsValid returns
        ' False.
        If headers Is Nothing Then Exit Sub
        ' i serves as both the loop counter and the stored position, so positions are zero-based
        ' in header order.
        For i = 0 To headers.GetUpperBound(0)
            header = headers(i)
            ' Strips one surrounding pair of double quotes that survives the parser's own quote
            ' handling. A field written as """注文日""" reaches here as "注文日", and this step turns it
            ' into 注文日.
            If header.StartsWith("""") AndAlso header.EndsWith("""") Then
                ' Length - 2 drops the first and last characters. For the 5-character text "注文日"
                ' with its quotes, Substring(1, 3) yields 注文日.
                header = header.Substring(1, header.Length - 2)
            End If
            ' Each title is compared as a whole string, so it must equal one of the listed
            ' spellings exactly; titles that match nothing are skipped. If a title occurs twice,
            ' or both spellings of one column appear, the later position overwrites the earlier
            ' one. For example, 受注番号 at 0 and 注文番号 at 5 give orderno 5.
            Select Case header
                ' Most cases accept two alternative titles, so headers from either naming scheme
                ' fill the same properties.
                Case "受注番号", "注文番号"
                    _orderno = i
                Case "レコードナンバー", "送付先ID"
                    _recno = i
                ' 注文日時 and 注文日 go to separate fields. Only 注文日 feeds IsValid.
                Case "注文日時"
                    _orderdatetime = i
                Case "注文日"
                    _orderdate = i
                Case "注文時間"
                    _ordertime = i
                Case "商品名"
                    _item_name = i
                Case "商品番号"
                    _item_no = i
                Case "個数"
                    _item_qty = i
                Case "単価"
                    _item_tanka = i
                Case "項目・選択肢"
                    _item_variation = i
                Case "税込別"
                    _item_includetax = i
                Case "注文者名字", "注文者姓"
                    _simei_myoji = i
                Case "注文者名前", "注文者名"
                    _simei_namae = i
                Case "注文者名字フリガナ", "注文者姓カナ"
                    _simei_myoji_kana = i
                Case "注文者名前フリガナ", "注文者名カナ"
                    _simei_namae_kana = i
                Case "メールアドレス", "注文者メールアドレス"
                    _email = i
                ' Each numbered title is accepted with a full-width digit or an ASCII digit, which
                ' are different characters and would not otherwise match.
                Case "注文者郵便番号１", "注文者郵便番号1"
                    _yubin1 = i
                Case "注文者郵便番号２", "注文者郵便番号2"
                    _yubin2 = i
                ' The address titles are accepted with a full-width colon, as in 注文者住所：都道府県, or
                ' without one, as in 注文者住所都道府県.
                Case "注文者住所：都道府県", "注文者住所都道府県"
                    _prefecture = i
                Case "注文者住所：都市区", "注文者住所郡市区"
                    _city = i
                Case "注文者住所：町以降", "注文者住所それ以降の住所"
                    _tyoiki = i
                Case "注文者電話番号１", "注文者電話番号1"
                    _tel1 = i
                Case "注文者電話番号２", "注文者電話番号2"
                    _tel2 = i
                Case "注文者電話番号３", "注文者電話番号3"
                    _tel3 = i
                Case "注文者性別"
                    _sex = i
                Case "注文者誕生日"
                    _birthday = i
                Case "送付先名字", "送付先姓"
                    _zsimei_myoji = i
                Case "送付先名前", "送付先名"
                    _zsimei_namae = i
                Case "送付先名字フリガナ", "送付先姓カナ"
                    _zsimei_myoji_kana = i
                Case "送付先名前フリガナ", "送付先名カナ"
                    _zsimei_namae_kana = i
                Case "送付先郵便番号１", "送付先郵便番号1"
                    _zyubin1 = i
                Case "送付先郵便番号２", "送付先郵便番号2"
                    _zyubin2 = i
                Case "送付先住所：都道府県", "送付先住所都道府県"
                    _zprefecture = i
                Case "送付先住所：都市区", "送付先住所郡市区"
                    _zcity = i
                Case "送付先住所：町以降", "送付先住所それ以降の住所"
                    _ztyoiki = i
                Case "送付先電話番号１", "送付先電話番号1"
                    _ztel1 = i
                Case "送付先電話番号２", "送付先電話番号2"
                    _ztel2 = i
                Case "送付先電話番号３", "送付先電話番号3"
                    _ztel3 = i
                Case "のし"
                    _noshi = i
                Case "決済方法", "支払方法名"
                    _payment = i
                Case "クレジットカード種類"
                    _card_type = i
                Case "クレジットカード番号"
                    _card_no = i
                Case "クレジットカード名義人"
                    _card_meigi = i
                Case "クレジットカード有効期限"
                    _card_expire = i
                Case "クレジットカード分割選択", "クレジットカード支払い方法"
                    _card_split = i
                Case "クレジットカード分割備考", "クレジットカード支払い回数"
                    _card_split_biko = i
                Case "配送方法"
                    _transfer = i
                Case "コメント"
                    _comment = i
                Case "ラッピング種類(包装紙)", "ラッピング種類1"
                    _wrapping_type_hoso = i
                Case "ラッピング種類(リボン)", "ラッピング種類2"
                    _wrapping_type_ribbon = i
                Case "ラッピング名(包装紙)", "ラッピング名1"
                    _wrapping_name_hoso = i
                Case "ラッピング名(リボン)", "ラッピング名2"
                    _wrapping_name_ribbon = i
                Case "ラッピング料金(包装紙)", "ラッピング料金1"
                    _wrapping_price_hoso = i
                Case "ラッピング料金(リボン)", "ラッピング料金2"
                    _wrapping_price_ribbon = i
                Case "税込別(包装紙)", "ラッピング税込別1"
                    _wrapping_taxkbn_hoso = i
                Case "税込別(リボン)", "ラッピング税込別2"
                    _wrapping_taxkbn_ribbon = i
                ' The gift-check title must match including its full-width parentheses and inner
                ' text; otherwise only ギフト配送希望 sets _isgift.
                Case "ギフトチェック（0:なし/1:あり）", "ギフト配送希望"
                    _isgift = i
                ' The bare title 合計 maps to _itemgaku together with 商品合計金額, so a column titled 合計
                ' fills itemgaku.
                Case "合計", "商品合計金額"
                    _itemgaku = i
                ' One spelling of each of these titles carries the literal suffix (-99999=無効値) and
                ' the other does not. Only the exact forms listed match.
                Case "送料(-99999=無効値)", "送料合計"
                    _shipping = i
                Case "消費税(-99999=無効値)", "消費税合計"
                    _tax = i
                Case "代引料(-99999=無効値)", "代引料合計"
                    _handling = i
                Case "請求金額(-99999=無効値)", "請求金額"
                    _seigaku = i
                Case "利用端末"
                    _client = i
                Case "ポイント利用有無"
                    _isusepoint = i
                Case "ポイント利用条件"
                    _usepointwhere = i
                Case "ポイント利用額"
                    _usepoint = i
                Case "ポイントステータス"
                    _poing_status = i
                Case "楽天バンク決済手数料"
                    _rakutenbank_handling = i
                Case "ひとことメモ"
                    _memo = i
                Case "あす楽希望", "あす楽希望フラグ"
                    _asuraku = i
                Case "クーポン利用額", "クーポン利用総額"
                    _coupon_gaku = i
                Case "お届け時間帯"
                    _delitime = i
                Case "お届け日指定"
                    _deliymd = i
                Case "決済手数料"
                    _atobarai_tesuryo = i
                Case "注文者負担金合計"
                    _atobarai_orderfutan = i
                Case "店舗負担金合計"
                    _atobarai_tenpofutan = i
                ' From 外税合計 down to 商品税率, each column has a single accepted spelling.
                Case "外税合計"
                    _sotozeiTotal = i
                Case "決済手数料税率"
                    _handlingZeiRate = i
                Case "ラッピング税率1"
                    _wrapping1ZeiRate = i
                Case "ラッピング税額1"
                    _wrapping1ZeiKin = i
                Case "ラッピング税率2"
                    _wrapping2ZeiRate = i
                Case "ラッピング税額2"
                    _wrapping2ZeiKin = i
                Case "送付先外税合計"
                    _soufusakiSotozeiTotal = i
                Case "送付先送料税率"
                    _soufusakiShippingZeiRate = i
                Case "送付先代引料税率"
                    _soufusakiHandlingZeiRate = i
                Case "商品税率"
                    _zeiRate = i
                Case "商品毎税込価格", "商品税込価格"
                    _zeikomiTanka = i
                ' For each rate group, the rate title accepts either full-width ％ or ASCII %. The
                ' amount titles accept a plain form or one with the (-99999=無効値) suffix, and the
                ' coupon and point titles accept one form only.
                Case "10％税率", "10%税率"
                    _zeiRate10 = i
                Case "10%請求金額", "10%請求金額(-99999=無効値)"
                    _seiKin10 = i
                Case "10%請求額に対する税額", "10%請求額に対する税額(-99999=無効値)"
                    _seiZei10 = i
                Case "10%合計金額", "10%合計金額(-99999=無効値)"
                    _goukeiKin10 = i
                Case "10%決済手数料", "10%決済手数料(-99999=無効値)"
                    _handling10 = i
                Case "10%クーポン割引額"
                    _coupon10 = i
                Case "10%利用ポイント数"
                    _point10 = i
                Case "8％税率", "8%税率"
                    _zeiRate8 = i
                Case "8%請求金額", "8%請求金額(-99999=無効値)"
                    _seiKin8 = i
                Case "8%請求額に対する税額", "8%請求額に対する税額(-99999=無効値)"
                    _seiZei8 = i
                Case "8%合計金額", "8%合計金額(-99999=無効値)"
                    _goukeiKin8 = i
                Case "8%決済手数料", "8%決済手数料(-99999=無効値)"
                    _handling8 = i
                Case "8%クーポン割引額"
                    _coupon8 = i
                Case "8%利用ポイント数"
                    _point8 = i
                Case "0％税率", "0%税率"
                    _zeiRate0 = i
                Case "0%請求金額", "0%請求金額(-99999=無効値)"
                    _seiKin0 = i
                Case "0%請求額に対する税額", "0%請求額に対する税額(-99999=無効値)"
                    _seiZei0 = i
                Case "0%合計金額", "0%合計金額(-99999=無効値)"
                    _goukeiKin0 = i
                Case "0%決済手数料", "0%決済手数料(-99999=無効値)"
                    _handling0 = i
                Case "0%クーポン割引額"
                    _coupon0 = i
                Case "0%利用ポイント数"
                    _point0 = i
                ' 商品ID is the last recognised title. With no Case Else, any other title falls
                ' through without effect.
                Case "商品ID"
                    _item_id = i
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Sets every index field to -1, the value that the properties and IsValid treat as "column not
    ''' found".
    ''' </summary>
    Private Sub Clear()
        ' The list must name the same fields as the declarations. A field left out would keep its
        ' previous value across Parse calls on one instance, or start at 0 on a new one.
        _orderno = -1
        _recno = -1
        _orderdatetime = -1
        _orderdate = -1
        _ordertime = -1
        _item_name = -1
        _item_no = -1
        _item_qty = -1
        _item_tanka = -1
        _item_variation = -1
        _item_includetax = -1
        _simei_myoji = -1
        _simei_namae = -1
        _simei_myoji_kana = -1
        _simei_namae_kana = -1
        _email = -1
        _yubin1 = -1
        _yubin2 = -1
        _prefecture = -1
        _city = -1
        _tyoiki = -1
        _tel1 = -1
        _tel2 = -1
        _tel3 = -1
        _sex = -1
        _birthday = -1
        _zsimei_myoji = -1
        _zsimei_namae = -1
        _zsimei_myoji_kana = -1
        _zsimei_namae_kana = -1
        _zyubin1 = -1
        _zyubin2 = -1
        _zprefecture = -1
        _zcity = -1
        _ztyoiki = -1
        _ztel1 = -1
        _ztel2 = -1
        _ztel3 = -1
        _noshi = -1
        _payment = -1
        _card_type = -1
        _card_no = -1
        _card_meigi = -1
        _card_expire = -1
        _card_split = -1
        _card_split_biko = -1
        _transfer = -1
        _comment = -1
        _wrapping_type_hoso = -1
        _wrapping_type_ribbon = -1
        _wrapping_name_hoso = -1
        _wrapping_name_ribbon = -1
        _wrapping_price_hoso = -1
        _wrapping_price_ribbon = -1
        _wrapping_taxkbn_hoso = -1
        _wrapping_taxkbn_ribbon = -1
        _isgift = -1
        _itemgaku = -1
        _shipping = -1
        _tax = -1
        _handling = -1
        _total = -1
        _client = -1
        _isusepoint = -1
        _usepointwhere = -1
        _usepoint = -1
        _poing_status = -1
        _seigaku = -1
        _rakutenbank_handling = -1
        _memo = -1
        _asuraku = -1
        _coupon_gaku = -1
        _delitime = -1
        _deliymd = -1
        _atobarai_tesuryo = -1
        _atobarai_orderfutan = -1
        _atobarai_tenpofutan = -1
        _sotozeiTotal = -1
        _handlingZeiRate = -1
        _wrapping1ZeiRate = -1
        _wrapping1ZeiKin = -1
        _wrapping2ZeiRate = -1
        _wrapping2ZeiKin = -1
        _soufusakiSotozeiTotal = -1
        _soufusakiShippingZeiRate = -1
        _soufusakiHandlingZeiRate = -1
        _zeiRate = -1
        _zeikomiTanka = -1
        _zeiRate10 = -1
        _seiKin10 = -1
        _seiZei10 = -1
        _goukeiKin10 = -1
        _handling10 = -1
        _coupon10 = -1
        _point10 = -1
        _zeiRate8 = -1
        _seiKin8 = -1
        _seiZei8 = -1
        _goukeiKin8 = -1
        _handling8 = -1
        _coupon8 = -1
        _point8 = -1
        _zeiRate0 = -1
        _seiKin0 = -1
        _seiZei0 = -1
        _goukeiKin0 = -1
        _handling0 = -1
        _coupon0 = -1
        _point0 = -1
        _item_id = -1
    End Sub
End Class
