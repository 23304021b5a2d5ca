' Loads one print-settings row from the REPORT table, chosen by a ReportNo value, and exposes its
' columns as read-only properties. The constructor stores the Database and calls GetData at once.
' Reload calls GetData again with the REPORT_NO kept from the last load, so changes in the table
' show up without a new object. GetData overwrites the fields only when a row exists, so a missing
' row leaves whatever the fields held before. Field texts and remark fields are filled only where
' their matching label is non-empty.
Imports Tortevex.Tsuhan.Common

''' <summary>
''' レポート出力設定クラス
''' </summary>
Public Class Report

#Region "レポート識別番号"
	''' <summary>
	''' レポート識別番号
	''' </summary>
	Public Enum ReportNo As Short
		''' <summary>納品書</summary>
		NOUHIN_NO = 0
		''' <summary>ラベル郵便振替</summary>
		YUBINFURIKAE_NO = 1
		''' <summary>ラベルヤマト</summary>
		YAMATO_NO = 2
		''' <summary>ヤマトコレクト</summary>
		YAMATOCOLECT_NO = 3
		''' <summary>注文リスト</summary>
		CHUMON_LIST_NO = 4
		''' <summary>出荷日次リスト</summary>
		SYUKKA_LIST_NO = 5
		''' <summary>入金リスト</summary>
		NYUKIN_LIST_NO = 6
		''' <summary>出荷予定リスト</summary>
		SYUKKAYOTEI_LIST_NO = 7
		''' <summary>未入金リスト</summary>
		MINYUKIN_LIST_NO = 8
		''' <summary>商品予定リスト</summary>
		HINMOKU_YOTEI_LIST_NO = 9
		''' <summary>ラベルヤマト（ユーザー）</summary>
		YAMATOLABEL_NO = 10
		''' <summary>ラベル（ユーザー）</summary>
		LABEL_NO = 11
		''' <summary>ラベル郵便振替（ユーザー）</summary>
		YUBINUSER_NO = 12
		''' <summary>納品書の注文者住所とお届け先の住所を切り捨てる</summary>
		LABELUSER_NO = 13
		''' <summary>納品書でヤマトのみフォーム（ユーザー）</summary>
		YAMATOUSER_NO = 14
		''' <summary>納品書でヤマト、郵便をフォーム（ユーザー）</summary>
		NOUHINUSER_NO = 15
		''' <summary>ニットラベル</summary>
		NITTU_NO = 16
		''' <summary>ニットラベルコレクト</summary>
		NITTUCOLECT_NO = 17
		''' <summary>佐川３２連のみ</summary>
		SAGAWA_NO = 18
		''' <summary>佐川３２連ラベルコレクト</summary>
		SAGAWACOLECT_NO = 19
		''' <summary>連ラベル</summary>
		YUPAK_NO = 20
		''' <summary>連ラベルコレクト</summary>
		YUPAKCOLECT_NO = 21
		''' <summary>12面ラベル納品(2007年以前)</summary>
		LABEL12_NO = 22
		''' <summary>12面ラベル見込み(2007年以前)</summary>
		LABEL12MIKOMI_NO = 23
		''' <summary>キャンゼル請求</summary>
		CNSSEIKYU_NO = 38
		''' <summary>ヤマトラベルNEW仕様</summary>
		YAMATONEW_NO = 25
		''' <summary>ヤマトコレクトラベル</summary>
		YAMATOCOLECTNEW_NO = 26
		''' <summary>封筒詰め</summary>
		MOUSIKOMI_NO = 27
		''' <summary>出荷予定リスト（郵便区分有り）</summary>
		SYUKKA_YUBIN_LIST_NO = 28
		''' <summary>宛先指定でのヤマト</summary>
		CUSTOMER_YAMATONEW_NO = 29
		''' <summary>宛先指定でのヤマトコレクト</summary>
		CUSTOMER_YAMATOCOLECTNEW_NO = 30
		''' <summary>福山通運</summary>
		FUKUYAMA_NO = 31
		''' <summary>福山通運コレクト</summary>
		FUKUYAMACOLECT_NO = 32
		''' <summary>西濃</summary>
		SEINO_NO = 33
		''' <summary>西濃着払い</summary>
		SEINOCOLECT_NO = 34
		''' <summary>商品リスト</summary>
		ITEMLIST_NO = 35
		''' <summary>ウェルネット品請求書</summary>
		WELLNETSEIKYU_NO = 36
		''' <summary>ゆうパックコレクト（新仕様）</summary>
		YUPACKCOLECTNEW_NO = 40
		''' <summary>ゆうパックコレクト（郵便有り）</summary>
		YUPACKCOLECTNEWE_NO = 41
		''' <summary>ニットラベル（新仕様）</summary>
		NITTUNEW_NO = 42
		''' <summary>ニットラベル　コレクト（新仕様）</summary>
		NITTUCOLECTNEW_NO = 43
		''' <summary>日次売上表</summary>
		URIAGEDAY_NO = 44
		''' <summary>週売上表</summary>
		URIAGEWEEK_NO = 45
		''' <summary>月売上表</summary>
		URIAGEMONTH_NO = 46
		''' <summary>ゆうパック（2010年新仕様）</summary>
		YUPAK2010_NO = 47
		''' <summary>ゆうパックコレクト（2010年新仕様）</summary>
		YUPAKCOLECT2010_NO = 48
		''' <summary>ゆうパックコレクト（2010年新仕様）郵便有り</summary>
		YUPAKCOLECTE2010_NO = 49
		''' <summary>福山通運コレクト</summary>
		FUKUYAMACOLECTNEW_NO = 50
		''' <summary>佐川</summary>
		SAGAWA2010_NO = 51
		''' <summary>佐川コレクト</summary>
		SAGAWACOLECT2010_NO = 52
		''' <summary>福山通運</summary>
		FUKUYAMANEW_NO = 53
		''' <summary>ピッキングリスト 出荷</summary>
		PICKINGLIST_SYU_NO = 54
		''' <summary>ピッキングリスト 出荷予定</summary>
		PICKINGLIST_SYUYOTEI_NO = 55
		''' <summary>
		''' None of the members from here on has a summary. The values are not contiguous: 24, 37,
		''' 39, 58 to 88 and 100 are unused, and CNSSEIKYU_NO (38) sits out of numeric order. A new
		''' value must therefore be checked against the whole list, not only the member above it.
		''' </summary>
		NOUHIN_INVOICE_NO = 56
		CNSSEIKYU_INVOICE_NO = 57
		YUPACKPRINTV4_NO = 89
		ICATS_NO = 90
		EHIDEN_NO = 91
		WELLNET_NO = 92
		NPURIAGE_NO = 93
		NPSYUKKA_NO = 94
		YUPACKPRINT_NO = 95
		EHIDEN2_NO = 96
		ICATSV6_NO = 97
		ABURIAGE_NO = 98
		ABSYUKKA_NO = 99
		AMAZON_NO = 101
		YUPACKPRINTR_NO = 102
		CUSCSV_NO = 103
		EHIDEN3_NO = 104
		''' <summary>
		''' GetData puts CInt of the chosen member straight into its WHERE clause. Each value must
		''' equal a REPORT_NO stored in the table, or the object keeps only its defaults.
		''' </summary>
		CNSRECVLIST = 999
	End Enum
#End Region

	''' <summary>
	''' Kept for the object's lifetime so that Reload can query again through the same Database.
	''' </summary>
	Private _db As Database = Nothing

	''' <summary>レポート識別番号</summary>
	Private _report_no As Short = 0
	''' <summary>レポート名称</summary>
	Private _report_name As String = String.Empty
	''' <summary>レポート出力フラグ</summary>
	Private _enabled As Byte = 0
	''' <summary>用紙タイプの使用フラグ</summary>
	Private _use_paper_type As Byte = 0
	''' <summary>用紙タイプ</summary>
	Private _paper_type As Int32 = 0
	''' <summary>出力デバイス名称</summary>
	Private _device_name As String = String.Empty
	''' <summary>用紙サイズ</summary>
	Private _paper_size As Short = 0
	''' <summary>給紙方法</summary>
	Private _paper_bin As Short = 0
	''' <summary>左マージン</summary>
	Private _margin_left As Int32 = 0
	''' <summary>右マージン</summary>
	Private _margin_right As Int32 = 0
	''' <summary>上マージン</summary>
	Private _margin_top As Int32 = 0
	''' <summary>下マージン</summary>
	Private _margin_bottom As Int32 = 0
	''' <summary>印刷方向</summary>
	Private _orientation As Short = 0
	''' <summary>メモ1</summary>
	Private _memo1 As String = String.Empty
	''' <summary>メモ2</summary>
	Private _memo2 As String = String.Empty
	''' <summary>メモ3</summary>
	Private _memo3 As String = String.Empty
	''' <summary>出力順</summary>
	Private _ord As Byte = 0
	''' <summary>注文者住所・発送先住所ラフトフラグ</summary>
	Private _where As Byte = 0
	''' <summary>日付ラベル</summary>
	Private _date_label As String = String.Empty
	''' <summary>日付フィールド</summary>
	Private _date_field As String = String.Empty
	''' <summary>指定フィールドのラベル１</summary>
	Private _fld_lbl1 As String = String.Empty
	''' <summary>指定フィールドのラベル２</summary>
	Private _fld_lbl2 As String = String.Empty
	''' <summary>指定フィールドのラベル３</summary>
	Private _fld_lbl3 As String = String.Empty
	''' <summary>指定フィールドのラベル４</summary>
	Private _fld_lbl4 As String = String.Empty
	''' <summary>指定フィールドのラベル５</summary>
	Private _fld_lbl5 As String = String.Empty
	''' <summary>指定フィールドのフィールド１</summary>
	Private _fld_txt1 As String = String.Empty
	''' <summary>指定フィールドのフィールド２</summary>
	Private _fld_txt2 As String = String.Empty
	''' <summary>指定フィールドのフィールド３</summary>
	Private _fld_txt3 As String = String.Empty
	''' <summary>指定フィールドのフィールド４</summary>
	Private _fld_txt4 As String = String.Empty
	''' <summary>指定フィールドのフィールド５</summary>
	Private _fld_txt5 As String = String.Empty
	''' <summary>支払方法初期化フラグ</summary>
	Private _payment_init As Byte = 0
	''' <summary>売上先・発送先備考ラベル１</summary>
	Private _biko_lbl1 As String = String.Empty
	''' <summary>売上先・発送先備考ラベル２</summary>
	Private _biko_lbl2 As String = String.Empty
	''' <summary>売上先・発送先備考ラベル３</summary>
	Private _biko_lbl3 As String = String.Empty
	''' <summary>売上先・発送先備考フィールド１</summary>
	Private _biko_fld1 As String = String.Empty
	''' <summary>売上先・発送先備考フィールド２</summary>
	Private _biko_fld2 As String = String.Empty
	''' <summary>売上先・発送先備考フィールド３</summary>
	Private _biko_fld3 As String = String.Empty
	''' <summary>ラベルと納品書の表示切り替え</summary>
	Private _lbl_rpt As Byte = 0
	''' <summary>注文情報ではなく、リストを使用するフラグ</summary>
	Private _other_tbl_name As String = String.Empty
	''' <summary>メニュー表示番号</summary>
	Private _menu_no As Byte = 0
	''' <summary>フィールドのツールチップ１</summary>
	Private _fld_tooltip1 As String = String.Empty
	''' <summary>フィールドのツールチップ２</summary>
	Private _fld_tooltip2 As String = String.Empty
	''' <summary>フィールドのツールチップ３</summary>
	Private _fld_tooltip3 As String = String.Empty
	''' <summary>フィールドのツールチップ４</summary>
	Private _fld_tooltip4 As String = String.Empty
	''' <summary>フィールドのツールチップ５</summary>
	Private _fld_tooltip5 As String = String.Empty
	''' <summary>用紙サイズ名称</summary>
	Private _paper_size_name As String = String.Empty
	''' <summary>給紙方法名称</summary>
	Private _paper_bin_name As String = String.Empty

#Region "プロパティ"
	''' <summary>レポート識別番号</summary>
	Public ReadOnly Property Report_no() As Short
		Get
			' Comes from the loaded row's REPORT_NO column, not from the constructor argument, and
			' stays 0 if the first load found no row.
			Return Me._report_no
		End Get
	End Property

	''' <summary>レポート名称</summary>
	Public ReadOnly Property Report_name() As String
		Get
			Return Me._report_name
		End Get
	End Property

	''' <summary>レポート出力フラグ</summary>
	Public ReadOnly Property Enabled() As Byte
		Get
			' The raw byte from ENABLED. Nothing in this class acts on it.
			Return Me._enabled
		End Get
	End Property

	''' <summary>用紙タイプの使用フラグ</summary>
	Public ReadOnly Property Use_paper_type() As Byte
		Get
			Return Me._use_paper_type
		End Get
	End Property

	''' <summary>用紙タイプ</summary>
	Public ReadOnly Property Paper_type() As Int32
		Get
			Return Me._paper_type
		End Get
	End Property

	''' <summary>出力デバイス名称</summary>
	Public ReadOnly Property Device_name() As String
		Get
			Return Me._device_name
		End Get
	End Property

	''' <summary>用紙サイズ</summary>
	Public ReadOnly Property Paper_size() As Short
		Get
			' Paper_size and Paper_bin are numeric codes. Their display text is loaded separately
			' into Paper_size_name and Paper_bin_name, and the class does not cross-check the two.
			Return Me._paper_size
		End Get
	End Property

	''' <summary>給紙方法</summary>
	Public ReadOnly Property Paper_bin() As Short
		Get
			Return Me._paper_bin
		End Get
	End Property

	''' <summary>左マージン</summary>
	Public ReadOnly Property Margin_left() As Int32
		Get
			' All four margins are returned exactly as stored, with no unit conversion here.
			Return Me._margin_left
		End Get
	End Property

	''' <summary>右マージン</summary>
	Public ReadOnly Property Margin_right() As Int32
		Get
			Return Me._margin_right
		End Get
	End Property

	''' <summary>上マージン</summary>
	Public ReadOnly Property Margin_top() As Int32
		Get
			Return Me._margin_top
		End Get
	End Property

	''' <summary>下マージン</summary>
	Public ReadOnly Property Margin_bottom() As Int32
		Get
			Return Me._margin_bottom
		End Get
	End Property

	''' <summary>印刷方向</summary>
	Public ReadOnly Property Orientation() As Short
		Get
			Return Me._orientation
		End Get
	End Property

	''' <summary>メモ1</summary>
	Public ReadOnly Property Memo1() As String
		Get
			Return Me._memo1
		End Get
	End Property

	''' <summary>メモ2</summary>
	Public ReadOnly Property Memo2() As String
		Get
			Return Me._memo2
		End Get
	End Property

	''' <summary>メモ3</summary>
	Public ReadOnly Property Memo3() As String
		Get
			Return Me._memo3
		End Get
	End Property

	''' <summary>出力順</summary>
	Public ReadOnly Property Ord() As Byte
		Get
			Return Me._ord
		End Get
	End Property

	''' <summary>注文者住所・発送先住所ラフトフラグ</summary>
	Public ReadOnly Property Where() As Byte
		Get
			' Read from a column whose name is the SQL keyword WHERE. GetData reaches it through
			' the row indexer, which needs no brackets.
			Return Me._where
		End Get
	End Property

	''' <summary>日付ラベル</summary>
	Public ReadOnly Property Date_label() As String
		Get
			Return Me._date_label
		End Get
	End Property

	''' <summary>日付フィールド</summary>
	Public ReadOnly Property Date_field() As String
		Get
			Return Me._date_field
		End Get
	End Property

	''' <summary>指定フィールドのラベル１</summary>
	Public ReadOnly Property Fld_lbl1() As String
		Get
			Return Me._fld_lbl1
		End Get
	End Property

	''' <summary>指定フィールドのラベル２</summary>
	Public ReadOnly Property Fld_lbl2() As String
		Get
			Return Me._fld_lbl2
		End Get
	End Property

	''' <summary>指定フィールドのラベル３</summary>
	Public ReadOnly Property Fld_lbl3() As String
		Get
			Return Me._fld_lbl3
		End Get
	End Property

	''' <summary>指定フィールドのラベル４</summary>
	Public ReadOnly Property Fld_lbl4() As String
		Get
			Return Me._fld_lbl4
		End Get
	End Property

	''' <summary>指定フィールドのラベル５</summary>
	Public ReadOnly Property Fld_lbl5() As String
		Get
			Return Me._fld_lbl5
		End Get
	End Property

	''' <summary>指定フィールドのフィールド１</summary>
	Public ReadOnly Property Fld_txt1() As String
		Get
			' Empty whenever Fld_lbl1 was empty at load, even if FLD_TXT1 holds text. The same
			' rule ties Fld_txt2 to Fld_txt5 to their own labels.
			Return Me._fld_txt1
		End Get
	End Property

	''' <summary>指定フィールドのフィールド２</summary>
	Public ReadOnly Property Fld_txt2() As String
		Get
			Return Me._fld_txt2
		End Get
	End Property

	''' <summary>指定フィールドのフィールド３</summary>
	Public ReadOnly Property Fld_txt3() As String
		Get
			Return Me._fld_txt3
		End Get
	End Property

	''' <summary>指定フィールドのフィールド４</summary>
	Public ReadOnly Property Fld_txt4() As String
		Get
			Return Me._fld_txt4
		End Get
	End Property

	''' <summary>指定フィールドのフィールド５</summary>
	Public ReadOnly Property Fld_txt5() As String
		Get
			Return Me._fld_txt5
		End Get
	End Property

	''' <summary>支払方法初期化フラグ</summary>
	Public ReadOnly Property Payment_init() As Byte
		Get
			Return Me._payment_init
		End Get
	End Property

	''' <summary>売上先・発送先備考ラベル１</summary>
	Public ReadOnly Property Biko_lbl1() As String
		Get
			Return Me._biko_lbl1
		End Get
	End Property

	''' <summary>売上先・発送先備考ラベル２</summary>
	Public ReadOnly Property Biko_lbl2() As String
		Get
			Return Me._biko_lbl2
		End Get
	End Property

	''' <summary>売上先・発送先備考ラベル３</summary>
	Public ReadOnly Property Biko_lbl3() As String
		Get
			Return Me._biko_lbl3
		End Get
	End Property

	''' <summary>売上先・発送先備考フィールド１</summary>
	Public ReadOnly Property Biko_fld1() As String
		Get
			' Empty whenever Biko_lbl1 was empty at load. Biko_fld2 and Biko_fld3 follow their own
			' labels the same way.
			Return Me._biko_fld1
		End Get
	End Property

	''' <summary>売上先・発送先備考フィールド２</summary>
	Public ReadOnly Property Biko_fld2() As String
		Get
			Return Me._biko_fld2
		End Get
	End Property

	''' <summary>売上先・発送先備考フィールド３</summary>
	Public ReadOnly Property Biko_fld3() As String
		Get
			Return Me._biko_fld3
		End Get
	End Property

	''' <summary>ラベルと納品書の表示切り替え</summary>
	Public ReadOnly Property Lbl_rpt() As Byte
		Get
			Return Me._lbl_rpt
		End Get
	End Property

	''' <summary>注文情報ではなく、リストを使用するフラグ</summary>
	Public ReadOnly Property Other_tbl_name() As String
		Get
			' Stored as read. No query in this class uses it.
			Return Me._other_tbl_name
		End Get
	End Property

	''' <summary>メニュー表示番号</summary>
	Public ReadOnly Property Menu_no() As Byte
		Get
			Return Me._menu_no
		End Get
	End Property

	''' <summary>フィールドのツールチップ１</summary>
	Public ReadOnly Property Fld_tooltip1() As String
		Get
			Return Me._fld_tooltip1
		End Get
	End Property

	''' <summary>フィールドのツールチップ2</summary>
	Public ReadOnly Property Fld_tooltip2() As String
		Get
			Return Me._fld_tooltip2
		End Get
	End Property

	''' <summary>フィールドのツールチップ３</summary>
	Public ReadOnly Property Fld_tooltip3() As String
		Get
			Return Me._fld_tooltip3
		End Get
	End Property

	''' <summary>フィールドのツールチップ４</summary>
	Public ReadOnly Property Fld_tooltip4() As String
		Get
			Return Me._fld_tooltip4
		End Get
	End Property

	''' <summary>フィールドのツールチップ５</summary>
	Public ReadOnly Property Fld_tooltip5() As String
		Get
			Return Me._fld_tooltip5
		End Get
	End Property

	''' <summary>用紙サイズ名称</summary>
	Public ReadOnly Property Paper_size_name() As String
		Get
			Return Me._paper_size_name
		End Get
	End Property

	''' <summary>給紙方法名称</summary>
	Public ReadOnly Property Paper_bin_name() As String
		Get
			Return Me._paper_bin_name
		End Get
	End Property
#End Region

	''' <summary>
	''' コンストラクタ（取得）
	''' </summary>
	''' <param name="db">データベース</param>
	''' <param name="no">レポート識別番号</param>
	Public Sub New(ByRef db As Database, no As ReportNo)
		' Loads immediately, so _db must be set first. A number with no REPORT row gives an object
		' whose properties all return their initializers.
		Me._db = db
		Me.GetData(no)
	End Sub

	''' <summary>
	''' データを再取得
	''' </summary>
	Public Sub Reload()
		' Queries with the stored _report_no, not with the number first requested. For example,
		' New(db, ReportNo.YAMATO_NO) with no row leaves _report_no at 0, so Reload queries
		' REPORT_NO 0, the NOUHIN_NO row. After a successful load, the two numbers are the same.
		Me.GetData(CType(Me._report_no, ReportNo))
	End Sub

	''' <summary>
	''' データを取得する
	''' </summary>
	''' <param name="no">レポート識別番号</param>
	Private Sub GetData(no As ReportNo)

		' CInt makes the number an integer literal, so it needs no quotes or escaping. Trimming
		' the literal and turning tabs into spaces gives a single SQL string.
		Dim sql As String = <SQL>
				SELECT
					*
				FROM [REPORT]
				WHERE [REPORT_NO] = <%= CInt(no) %></SQL>.Value.Trim().Replace(vbTab, " ")
		' dt is assigned before the Try, so if Read throws, the Finally block never runs.
		Dim dt As DataTable = Me._db.Read(sql)
		Try
			' Only the first row is read. With no row nothing is assigned, so on Reload the
			' previous values survive rather than being reset.
			If (0 < dt.Rows.Count) Then
				' ----- 存在する -----
				Dim row As DataRow = dt.Rows(0)
				' DBNull.ToString gives an empty string, so a null column reaches each StringLib
				' helper as empty. The helper used matches the type of the field it fills.
				Me._report_no = StringLib.EmptyToZeroS(row("REPORT_NO").ToString())
				Me._report_name = StringLib.NullToEmpty(row("REPORT_NAME").ToString())
				Me._enabled = StringLib.EmptyToZeroB(row("ENABLED").ToString())
				Me._use_paper_type = StringLib.EmptyToZeroB(row("USE_PAPER_TYPE").ToString())
				Me._paper_type = StringLib.EmptyToZeroI(row("PAPER_TYPE").ToString())
				Me._device_name = StringLib.NullToEmpty(row("DEVICE_NAME").ToString())
				Me._paper_size = StringLib.EmptyToZeroS(row("PAPER_SIZE").ToString())
				Me._paper_bin = StringLib.EmptyToZeroS(row("PAPER_BIN").ToString())
				Me._margin_left = StringLib.EmptyToZeroI(row("MARGIN_LEFT").ToString())
				Me._margin_right = StringLib.EmptyToZeroI(row("MARGIN_RIGHT").ToString())
				Me._margin_top = StringLib.EmptyToZeroI(row("MARGIN_TOP").ToString())
				Me._margin_bottom = StringLib.EmptyToZeroI(row("MARGIN_BOTTOM").ToString())
				Me._orientation = StringLib.EmptyToZeroS(row("ORIENTATION").ToString())
				Me._memo1 = StringLib.NullToEmpty(row("MEMO1").ToString())
				Me._memo2 = StringLib.NullToEmpty(row("MEMO2").ToString())
				Me._memo3 = StringLib.NullToEmpty(row("MEMO3").ToString())
				Me._ord = StringLib.EmptyToZeroB(row("ORD").ToString())
				Me._where = StringLib.EmptyToZeroB(row("WHERE").ToString())
				Me._date_label = StringLib.NullToEmpty(row("DATE_LABEL").ToString())
				Me._date_field = StringLib.NullToEmpty(row("DATE_FIELD").ToString())
				' All five labels are read before any text, because the checks below test these
				' fields. A text read placed above its label would test the label from the
				' previous load.
				Me._fld_lbl1 = StringLib.NullToEmpty(row("FLD_LBL1").ToString())
				Me._fld_lbl2 = StringLib.NullToEmpty(row("FLD_LBL2").ToString())
				Me._fld_lbl3 = StringLib.NullToEmpty(row("FLD_LBL3").ToString())
				Me._fld_lbl4 = StringLib.NullToEmpty(row("FLD_LBL4").ToString())
				Me._fld_lbl5 = StringLib.NullToEmpty(row("FLD_LBL5").ToString())
				' Len of an empty label is 0, so FLD_TXT1 is skipped and the field is cleared
				' explicitly. The clearing matters on Reload, where old text would otherwise
				' remain. For example, FLD_LBL1 "x" with FLD_TXT1 "y" gives "y", while an empty
				' FLD_LBL1 gives "" whatever FLD_TXT1 holds.
				If (0 < Len(Me._fld_lbl1)) Then
					Me._fld_txt1 = StringLib.NullToEmpty(row("FLD_TXT1").ToString())
				Else
					Me._fld_txt1 = String.Empty
				End If
				If (0 < Len(Me._fld_lbl2)) Then
					Me._fld_txt2 = StringLib.NullToEmpty(row("FLD_TXT2").ToString())
				Else
					Me._fld_txt2 = String.Empty
				End If
				If (0 < Len(Me._fld_lbl3)) Then
					Me._fld_txt3 = StringLib.NullToEmpty(row("FLD_TXT3").ToString())
				Else
					Me._fld_txt3 = String.Empty
				End If
				If (0 < Len(Me._fld_lbl4)) Then
					Me._fld_txt4 = StringLib.NullToEmpty(row("FLD_TXT4").ToString())
				Else
					Me._fld_txt4 = String.Empty
				End If
				If (0 < Len(Me._fld_lbl5)) Then
					Me._fld_txt5 = StringLib.NullToEmpty(row("FLD_TXT5").ToString())
				Else
					Me._fld_txt5 = String.Empty
				End If
				Me._payment_init = StringLib.EmptyToZeroB(row("PAYMENT_INIT").ToString())
				' As with the field labels, all three remark labels are set before the checks
				' below read them.
				Me._biko_lbl1 = StringLib.NullToEmpty(row("BIKO_LBL1").ToString())
				Me._biko_lbl2 = StringLib.NullToEmpty(row("BIKO_LBL2").ToString())
				Me._biko_lbl3 = StringLib.NullToEmpty(row("BIKO_LBL3").ToString())
				' Same gating as the field texts: BIKO_FLDn is kept only when BIKO_LBLn is
				' non-empty, and otherwise cleared.
				If (0 < Len(Me._biko_lbl1)) Then
					Me._biko_fld1 = StringLib.NullToEmpty(row("BIKO_FLD1").ToString())
				Else
					Me._biko_fld1 = String.Empty
				End If
				If (0 < Len(Me._biko_lbl2)) Then
					Me._biko_fld2 = StringLib.NullToEmpty(row("BIKO_FLD2").ToString())
				Else
					Me._biko_fld2 = String.Empty
				End If
				If (0 < Len(Me._biko_lbl3)) Then
					Me._biko_fld3 = StringLib.NullToEmpty(row("BIKO_FLD3").ToString())
				Else
					Me._biko_fld3 = String.Empty
				End If
				Me._lbl_rpt = StringLib.EmptyToZeroB(row("LBL_RPT").ToString())
				Me._other_tbl_name = StringLib.NullToEmpty(row("OTHER_TBL_NAME").ToString())
				Me._menu_no = StringLib.EmptyToZeroB(row("MENU_NO").ToString())
				' Unlike the field texts, the tooltips are read whether or not their labels are
				' empty.
				Me._fld_tooltip1 = StringLib.NullToEmpty(row("FLD_TOOLTIP1").ToString())
				Me._fld_tooltip2 = StringLib.NullToEmpty(row("FLD_TOOLTIP2").ToString())
				Me._fld_tooltip3 = StringLib.NullToEmpty(row("FLD_TOOLTIP3").ToString())
				Me._fld_tooltip4 = StringLib.NullToEmpty(row("FLD_TOOLTIP4").ToString())
				Me._fld_tooltip5 = StringLib.NullToEmpty(row("FLD_TOOLTIP5").ToString())
				Me._paper_size_name = StringLib.NullToEmpty(row("PAPER_SIZE_NAME").ToString())
				Me._paper_bin_name = StringLib.NullToEmpty(row("PAPER_BIN_NAME").ToString())
			End If
		Finally
			' Disposes the table whether a row was found or a conversion threw partway through the
			' assignments.
			If (Not IsNothing(dt)) Then
				dt.Dispose()
			End If
		End Try
	End Sub

End Class
