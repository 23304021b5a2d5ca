Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
    'ActiveReports を使用して変更できます。
    'コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptTELDARASeikyu))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblYubinNo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblADDRESS1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCompany = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCompany2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldSyu_date = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblOrderID = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTransfer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblComment = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldJYUBIN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblJJUSYO1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldSHOP_NAME = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldJTEL = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblPageNo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItem_no10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_id10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_name10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNoshi10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldItem_suryo10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTani10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldItem_gaku10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblZoutou10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldShiharai = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldReply_syukka = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblPointTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldGok_gaku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldTax = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldShipping = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldHandling = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldPoint = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldSek_gaku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTiku = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo2_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFurikomisaki = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldID = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblYubin2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblLimitYmd = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAddress2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblNoAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.BarCode5 = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        Me.lblBarTitle1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblBarTitle2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo2_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFurikomisaki2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAddress3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblId = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo2_3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblBiko = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblYuseiKyoka = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedWord = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblReducedKbn10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblYubinNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblADDRESS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSyu_date, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOrderID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTransfer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldJYUBIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblJJUSYO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSHOP_NAME, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldJTEL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPageNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItem_no10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_id10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_name10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNoshi10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_suryo10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTani10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItem_gaku10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZoutou10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldShiharai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldReply_syukka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPointTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldGok_gaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldShipping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldHandling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSek_gaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTiku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFurikomisaki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblYubin2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLimitYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNoAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBarTitle1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBarTitle2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFurikomisaki2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAddress3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBiko, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblYuseiKyoka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedWord, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReducedKbn10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 0!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label2, Me.lblYubinNo, Me.lblADDRESS1, Me.lblCompany, Me.lblCompany2, Me.lblName1, Me.fldSyu_date, Me.lblOrderID, Me.lblTransfer, Me.lblComment, Me.Label3, Me.fldJYUBIN, Me.lblJJUSYO1, Me.fldSHOP_NAME, Me.fldJTEL, Me.lblPageNo, Me.lblItem_no1, Me.fldItem_id1, Me.fldItem_name1, Me.fldNoshi1, Me.fldItem_suryo1, Me.lblTani1, Me.lblTanka1, Me.fldItem_gaku1, Me.lblZoutou1, Me.lblItem_no2, Me.fldItem_id2, Me.fldItem_name2, Me.fldNoshi2, Me.fldItem_suryo2, Me.lblTani2, Me.lblTanka2, Me.fldItem_gaku2, Me.lblZoutou2, Me.lblItem_no3, Me.fldItem_id3, Me.fldItem_name3, Me.fldNoshi3, Me.fldItem_suryo3, Me.lblTani3, Me.lblTanka3, Me.fldItem_gaku3, Me.lblZoutou3, Me.lblItem_no4, Me.fldItem_id4, Me.fldItem_name4, Me.fldNoshi4, Me.fldItem_suryo4, Me.lblTani4, Me.lblTanka4, Me.fldItem_gaku4, Me.lblZoutou4, Me.lblItem_no5, Me.fldItem_id5, Me.fldItem_name5, Me.fldNoshi5, Me.fldItem_suryo5, Me.lblTani5, Me.lblTanka5, Me.fldItem_gaku5, Me.lblZoutou5, Me.lblItem_no6, Me.fldItem_id6, Me.fldItem_name6, Me.fldNoshi6, Me.fldItem_suryo6, Me.lblTani6, Me.lblTanka6, Me.fldItem_gaku6, Me.lblZoutou6, Me.lblItem_no7, Me.fldItem_id7, Me.fldItem_name7, Me.fldNoshi7, Me.fldItem_suryo7, Me.lblTani7, Me.lblTanka7, Me.fldItem_gaku7, Me.lblZoutou7, Me.lblItem_no8, Me.fldItem_id8, Me.fldItem_name8, Me.fldNoshi8, Me.fldItem_suryo8, Me.lblTani8, Me.lblTanka8, Me.fldItem_gaku8, Me.lblZoutou8, Me.lblItem_no9, Me.fldItem_id9, Me.fldItem_name9, Me.fldNoshi9, Me.fldItem_suryo9, Me.lblTani9, Me.lblTanka9, Me.fldItem_gaku9, Me.lblZoutou9, Me.lblItem_no10, Me.fldItem_id10, Me.fldItem_name10, Me.fldNoshi10, Me.fldItem_suryo10, Me.lblTani10, Me.lblTanka10, Me.fldItem_gaku10, Me.lblZoutou10, Me.fldShiharai, Me.fldReply_syukka, Me.lblPointTitle, Me.fldGok_gaku, Me.fldTax, Me.fldShipping, Me.fldHandling, Me.fldPoint, Me.fldSek_gaku, Me.lblTiku, Me.lblKoza_digit_1, Me.lblKoza_digit_2, Me.lblKoza_digit_3, Me.lblKoza_digit_4, Me.lblKoza_digit_5, Me.lblKoza_digit_6, Me.lblKoza_digit_7, Me.lblKoza_digit_8, Me.lblKoza_digit_9, Me.lblKoza_digit_10, Me.lblKoza_digit_11, Me.lblKoza_digit_12, Me.lblKoza_digit_13, Me.lblSek_gaku_1, Me.lblSek_gaku_2, Me.lblSek_gaku_3, Me.lblSek_gaku_4, Me.lblSek_gaku_5, Me.lblSek_gaku_6, Me.lblSek_gaku_7, Me.lblSek_gaku_8, Me.lblMemo2_1, Me.lblFurikomisaki, Me.fldID, Me.lblYubin2, Me.lblLimitYmd, Me.lblAddress2, Me.lblName2, Me.lblNoAddress, Me.fldTel, Me.BarCode5, Me.lblBarTitle1, Me.lblBarTitle2, Me.Label4, Me.Label5, Me.lblKoza_digit_21, Me.lblKoza_digit_22, Me.lblKoza_digit_23, Me.lblKoza_digit_24, Me.lblKoza_digit_25, Me.lblKoza_digit_26, Me.lblKoza_digit_27, Me.lblKoza_digit_28, Me.lblKoza_digit_29, Me.lblKoza_digit_30, Me.lblKoza_digit_31, Me.lblKoza_digit_32, Me.lblKoza_digit_33, Me.lblMemo2_2, Me.lblSek_gaku_21, Me.lblSek_gaku_22, Me.lblSek_gaku_23, Me.lblSek_gaku_24, Me.lblSek_gaku_25, Me.lblSek_gaku_26, Me.lblSek_gaku_27, Me.lblSek_gaku_28, Me.lblFurikomisaki2, Me.lblAddress3, Me.lblName3, Me.lblId, Me.lblName4, Me.lblMemo2_3, Me.lblSek_gaku, Me.lblBiko, Me.lblYuseiKyoka, Me.lblReducedWord, Me.lblReducedKbn1, Me.lblReducedKbn2, Me.lblReducedKbn3, Me.lblReducedKbn4, Me.lblReducedKbn5, Me.lblReducedKbn6, Me.lblReducedKbn7, Me.lblReducedKbn8, Me.lblReducedKbn9, Me.lblReducedKbn10})
        Me.Detail.Height = 10.54167!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        '
        'Label1
        '
        Me.Label1.Height = 0.1574803!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 4.054331!
        Me.Label1.MultiLine = False
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-weight: bold; text-align: center; vertical-align: top; white-space: nowrap; " &
    "ddo-wrap-mode: nowrap"
        Me.Label1.Text = "お買い上げ明細　兼　請求書"
        Me.Label1.Top = 0!
        Me.Label1.Width = 2.913386!
        '
        'Label2
        '
        Me.Label2.Height = 0.1964567!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.7082677!
        Me.Label2.MultiLine = False
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label2.Text = "〒"
        Me.Label2.Top = 0.3937008!
        Me.Label2.Width = 0.1574803!
        '
        'lblYubinNo
        '
        Me.lblYubinNo.Height = 0.1964567!
        Me.lblYubinNo.HyperLink = Nothing
        Me.lblYubinNo.Left = 0.9448819!
        Me.lblYubinNo.MultiLine = False
        Me.lblYubinNo.Name = "lblYubinNo"
        Me.lblYubinNo.Style = "vertical-align: top; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblYubinNo.Text = "Yubin"
        Me.lblYubinNo.Top = 0.3937008!
        Me.lblYubinNo.Width = 0.7866142!
        '
        'lblADDRESS1
        '
        Me.lblADDRESS1.Height = 0.4728346!
        Me.lblADDRESS1.HyperLink = Nothing
        Me.lblADDRESS1.Left = 0.7082677!
        Me.lblADDRESS1.Name = "lblADDRESS1"
        Me.lblADDRESS1.Style = "vertical-align: top"
        Me.lblADDRESS1.Text = "AFFRESS1"
        Me.lblADDRESS1.Top = 0.5901574!
        Me.lblADDRESS1.Width = 2.440551!
        '
        'lblCompany
        '
        Me.lblCompany.Height = 0.1570866!
        Me.lblCompany.HyperLink = Nothing
        Me.lblCompany.Left = 0.7082677!
        Me.lblCompany.MultiLine = False
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: nowrap;" &
    " ddo-wrap-mode: nowrap"
        Me.lblCompany.Text = "Company"
        Me.lblCompany.Top = 0.8507875!
        Me.lblCompany.Width = 2.559449!
        '
        'lblCompany2
        '
        Me.lblCompany2.Height = 0.1972441!
        Me.lblCompany2.HyperLink = Nothing
        Me.lblCompany2.Left = 0.7082677!
        Me.lblCompany2.MultiLine = False
        Me.lblCompany2.Name = "lblCompany2"
        Me.lblCompany2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: nowrap;" &
    " ddo-wrap-mode: nowrap"
        Me.lblCompany2.Text = "Company2"
        Me.lblCompany2.Top = 1.00748!
        Me.lblCompany2.Width = 2.559449!
        '
        'lblName1
        '
        Me.lblName1.Height = 0.3937008!
        Me.lblName1.HyperLink = Nothing
        Me.lblName1.Left = 0.7082677!
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Style = "font-size: 11.25pt; vertical-align: top"
        Me.lblName1.Text = "Name1"
        Me.lblName1.Top = 1.164961!
        Me.lblName1.Width = 2.440551!
        '
        'fldSyu_date
        '
        Me.fldSyu_date.DataField = "請求日"
        Me.fldSyu_date.Height = 0.2362205!
        Me.fldSyu_date.Left = 6.33819!
        Me.fldSyu_date.MultiLine = False
        Me.fldSyu_date.Name = "fldSyu_date"
        Me.fldSyu_date.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldSyu_date.Text = "請求日"
        Me.fldSyu_date.Top = 0.3153543!
        Me.fldSyu_date.Width = 1.180315!
        '
        'lblOrderID
        '
        Me.lblOrderID.Height = 0.2362205!
        Me.lblOrderID.HyperLink = Nothing
        Me.lblOrderID.Left = 6.33819!
        Me.lblOrderID.MultiLine = False
        Me.lblOrderID.Name = "lblOrderID"
        Me.lblOrderID.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; white-space: nowrap; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblOrderID.Text = "OrderID"
        Me.lblOrderID.Top = 0.5511811!
        Me.lblOrderID.Width = 1.377559!
        '
        'lblTransfer
        '
        Me.lblTransfer.Height = 0.2291339!
        Me.lblTransfer.HyperLink = Nothing
        Me.lblTransfer.Left = 6.342914!
        Me.lblTransfer.MultiLine = False
        Me.lblTransfer.Name = "lblTransfer"
        Me.lblTransfer.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; white-space: nowrap; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblTransfer.Text = "宅配業者"
        Me.lblTransfer.Top = 0.7917323!
        Me.lblTransfer.Width = 1.458268!
        '
        'lblComment
        '
        Me.lblComment.Height = 0.4720472!
        Me.lblComment.HyperLink = Nothing
        Me.lblComment.Left = 0.5901574!
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblComment.Text = "日頃は弊社をご愛顧いただきましてありがとうございます。ご請求額につきましては、下記の期日" &
    "までにお支払いくださるようお願い申しあげます。"
        Me.lblComment.Top = 2.558661!
        Me.lblComment.Width = 3.740551!
        '
        'Label3
        '
        Me.Label3.Height = 0.1570866!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 5.157087!
        Me.Label3.MultiLine = False
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Label3.Text = "〒"
        Me.Label3.Top = 1.968504!
        Me.Label3.Width = 0.2362205!
        '
        'fldJYUBIN
        '
        Me.fldJYUBIN.DataField = "ショップ郵便番号"
        Me.fldJYUBIN.Height = 0.1570866!
        Me.fldJYUBIN.Left = 5.392913!
        Me.fldJYUBIN.MultiLine = False
        Me.fldJYUBIN.Name = "fldJYUBIN"
        Me.fldJYUBIN.Style = "vertical-align: top; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldJYUBIN.Text = "JYUBIN"
        Me.fldJYUBIN.Top = 1.968504!
        Me.fldJYUBIN.Width = 0.5901574!
        '
        'lblJJUSYO1
        '
        Me.lblJJUSYO1.Height = 0.353937!
        Me.lblJJUSYO1.HyperLink = Nothing
        Me.lblJJUSYO1.Left = 5.196063!
        Me.lblJJUSYO1.Name = "lblJJUSYO1"
        Me.lblJJUSYO1.Style = "font-size: 8.25pt; vertical-align: top; white-space: inherit; ddo-wrap-mode: inherit"
        Me.lblJJUSYO1.Text = "JJUSYO1"
        Me.lblJJUSYO1.Top = 2.164961!
        Me.lblJJUSYO1.Width = 2.04685!
        '
        'fldSHOP_NAME
        '
        Me.fldSHOP_NAME.DataField = "ショップ名"
        Me.fldSHOP_NAME.Height = 0.2366142!
        Me.fldSHOP_NAME.Left = 5.235433!
        Me.fldSHOP_NAME.Name = "fldSHOP_NAME"
        Me.fldSHOP_NAME.Style = "vertical-align: top; white-space: inherit; ddo-wrap-mode: inherit"
        Me.fldSHOP_NAME.Text = "SHOP_NAME"
        Me.fldSHOP_NAME.Top = 2.519291!
        Me.fldSHOP_NAME.Width = 2.00748!
        '
        'fldJTEL
        '
        Me.fldJTEL.DataField = "ショップ電話番号"
        Me.fldJTEL.Height = 0.1570866!
        Me.fldJTEL.Left = 5.314567!
        Me.fldJTEL.MultiLine = False
        Me.fldJTEL.Name = "fldJTEL"
        Me.fldJTEL.Style = "vertical-align: top; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldJTEL.Text = "JTEL"
        Me.fldJTEL.Top = 2.755906!
        Me.fldJTEL.Width = 1.928346!
        '
        'lblPageNo
        '
        Me.lblPageNo.Height = 0.2362203!
        Me.lblPageNo.HyperLink = Nothing
        Me.lblPageNo.Left = 7.203938!
        Me.lblPageNo.MultiLine = False
        Me.lblPageNo.Name = "lblPageNo"
        Me.lblPageNo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-align: center; white-space: nowrap; " &
    "ddo-wrap-mode: nowrap"
        Me.lblPageNo.Text = "PageNo"
        Me.lblPageNo.Top = 3.34252!
        Me.lblPageNo.Width = 0.6692914!
        '
        'lblItem_no1
        '
        Me.lblItem_no1.Height = 0.1964567!
        Me.lblItem_no1.HyperLink = Nothing
        Me.lblItem_no1.Left = 0.2755905!
        Me.lblItem_no1.MultiLine = False
        Me.lblItem_no1.Name = "lblItem_no1"
        Me.lblItem_no1.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap" &
    ""
        Me.lblItem_no1.Text = "1"
        Me.lblItem_no1.Top = 3.739764!
        Me.lblItem_no1.Width = 0.1964567!
        '
        'fldItem_id1
        '
        Me.fldItem_id1.DataField = "商品ID1"
        Me.fldItem_id1.Height = 0.1964567!
        Me.fldItem_id1.Left = 0.4720472!
        Me.fldItem_id1.MultiLine = False
        Me.fldItem_id1.Name = "fldItem_id1"
        Me.fldItem_id1.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id1.Text = "商品ID1"
        Me.fldItem_id1.Top = 3.739764!
        Me.fldItem_id1.Width = 0.9055118!
        '
        'fldItem_name1
        '
        Me.fldItem_name1.DataField = "商品名1"
        Me.fldItem_name1.Height = 0.1964567!
        Me.fldItem_name1.Left = 1.377559!
        Me.fldItem_name1.MultiLine = False
        Me.fldItem_name1.Name = "fldItem_name1"
        Me.fldItem_name1.ShrinkToFit = True
        Me.fldItem_name1.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name1.Text = "商品名1"
        Me.fldItem_name1.Top = 3.739764!
        Me.fldItem_name1.Width = 2.401968!
        '
        'fldNoshi1
        '
        Me.fldNoshi1.DataField = "のし1"
        Me.fldNoshi1.Height = 0.1574803!
        Me.fldNoshi1.Left = 3.81811!
        Me.fldNoshi1.MultiLine = False
        Me.fldNoshi1.Name = "fldNoshi1"
        Me.fldNoshi1.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi1.Text = "１２３４５"
        Me.fldNoshi1.Top = 3.739764!
        Me.fldNoshi1.Width = 0.6299213!
        '
        'fldItem_suryo1
        '
        Me.fldItem_suryo1.Height = 0.1964567!
        Me.fldItem_suryo1.Left = 4.605512!
        Me.fldItem_suryo1.MultiLine = False
        Me.fldItem_suryo1.Name = "fldItem_suryo1"
        Me.fldItem_suryo1.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo1.Text = "注文数量1"
        Me.fldItem_suryo1.Top = 3.739764!
        Me.fldItem_suryo1.Width = 0.511811!
        '
        'lblTani1
        '
        Me.lblTani1.Height = 0.1964567!
        Me.lblTani1.HyperLink = Nothing
        Me.lblTani1.Left = 5.274803!
        Me.lblTani1.MultiLine = False
        Me.lblTani1.Name = "lblTani1"
        Me.lblTani1.ShrinkToFit = True
        Me.lblTani1.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani1.Text = "単位1"
        Me.lblTani1.Top = 3.739764!
        Me.lblTani1.Width = 0.4720472!
        '
        'lblTanka1
        '
        Me.lblTanka1.Height = 0.1964567!
        Me.lblTanka1.HyperLink = Nothing
        Me.lblTanka1.Left = 5.747244!
        Me.lblTanka1.MultiLine = False
        Me.lblTanka1.Name = "lblTanka1"
        Me.lblTanka1.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka1.Text = "単価1"
        Me.lblTanka1.Top = 3.739764!
        Me.lblTanka1.Width = 0.5909449!
        '
        'fldItem_gaku1
        '
        Me.fldItem_gaku1.DataField = "小計1"
        Me.fldItem_gaku1.Height = 0.1964567!
        Me.fldItem_gaku1.Left = 6.377165!
        Me.fldItem_gaku1.MultiLine = False
        Me.fldItem_gaku1.Name = "fldItem_gaku1"
        Me.fldItem_gaku1.OutputFormat = resources.GetString("fldItem_gaku1.OutputFormat")
        Me.fldItem_gaku1.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku1.Text = "小計1"
        Me.fldItem_gaku1.Top = 3.739764!
        Me.fldItem_gaku1.Width = 0.8290631!
        '
        'lblZoutou1
        '
        Me.lblZoutou1.Height = 0.1964567!
        Me.lblZoutou1.HyperLink = Nothing
        Me.lblZoutou1.Left = 7.341733!
        Me.lblZoutou1.MultiLine = False
        Me.lblZoutou1.Name = "lblZoutou1"
        Me.lblZoutou1.ShrinkToFit = True
        Me.lblZoutou1.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou1.Text = "備考1"
        Me.lblZoutou1.Top = 3.739764!
        Me.lblZoutou1.Width = 0.511811!
        '
        'lblItem_no2
        '
        Me.lblItem_no2.Height = 0.1964567!
        Me.lblItem_no2.HyperLink = Nothing
        Me.lblItem_no2.Left = 0.2755905!
        Me.lblItem_no2.MultiLine = False
        Me.lblItem_no2.Name = "lblItem_no2"
        Me.lblItem_no2.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no2.Text = "2"
        Me.lblItem_no2.Top = 3.920866!
        Me.lblItem_no2.Width = 0.1964567!
        '
        'fldItem_id2
        '
        Me.fldItem_id2.DataField = "商品ID2"
        Me.fldItem_id2.Height = 0.1964567!
        Me.fldItem_id2.Left = 0.4720472!
        Me.fldItem_id2.MultiLine = False
        Me.fldItem_id2.Name = "fldItem_id2"
        Me.fldItem_id2.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id2.Text = "商品ID2"
        Me.fldItem_id2.Top = 3.920866!
        Me.fldItem_id2.Width = 0.9055118!
        '
        'fldItem_name2
        '
        Me.fldItem_name2.DataField = "商品名2"
        Me.fldItem_name2.Height = 0.1964567!
        Me.fldItem_name2.Left = 1.377559!
        Me.fldItem_name2.MultiLine = False
        Me.fldItem_name2.Name = "fldItem_name2"
        Me.fldItem_name2.ShrinkToFit = True
        Me.fldItem_name2.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name2.Text = "商品名2"
        Me.fldItem_name2.Top = 3.920866!
        Me.fldItem_name2.Width = 2.401969!
        '
        'fldNoshi2
        '
        Me.fldNoshi2.DataField = "のし2"
        Me.fldNoshi2.Height = 0.1574803!
        Me.fldNoshi2.Left = 3.81811!
        Me.fldNoshi2.MultiLine = False
        Me.fldNoshi2.Name = "fldNoshi2"
        Me.fldNoshi2.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi2.Text = "１２３４５"
        Me.fldNoshi2.Top = 3.920866!
        Me.fldNoshi2.Width = 0.6299213!
        '
        'fldItem_suryo2
        '
        Me.fldItem_suryo2.Height = 0.1964567!
        Me.fldItem_suryo2.Left = 4.605512!
        Me.fldItem_suryo2.MultiLine = False
        Me.fldItem_suryo2.Name = "fldItem_suryo2"
        Me.fldItem_suryo2.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo2.Text = "注文数量2"
        Me.fldItem_suryo2.Top = 3.920866!
        Me.fldItem_suryo2.Width = 0.511811!
        '
        'lblTani2
        '
        Me.lblTani2.Height = 0.1964567!
        Me.lblTani2.HyperLink = Nothing
        Me.lblTani2.Left = 5.274803!
        Me.lblTani2.MultiLine = False
        Me.lblTani2.Name = "lblTani2"
        Me.lblTani2.ShrinkToFit = True
        Me.lblTani2.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani2.Text = "単位2"
        Me.lblTani2.Top = 3.920866!
        Me.lblTani2.Width = 0.4720472!
        '
        'lblTanka2
        '
        Me.lblTanka2.Height = 0.1964567!
        Me.lblTanka2.HyperLink = Nothing
        Me.lblTanka2.Left = 5.747244!
        Me.lblTanka2.MultiLine = False
        Me.lblTanka2.Name = "lblTanka2"
        Me.lblTanka2.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka2.Text = "単価2"
        Me.lblTanka2.Top = 3.920866!
        Me.lblTanka2.Width = 0.5909448!
        '
        'fldItem_gaku2
        '
        Me.fldItem_gaku2.DataField = "小計2"
        Me.fldItem_gaku2.Height = 0.1964567!
        Me.fldItem_gaku2.Left = 6.377165!
        Me.fldItem_gaku2.MultiLine = False
        Me.fldItem_gaku2.Name = "fldItem_gaku2"
        Me.fldItem_gaku2.OutputFormat = resources.GetString("fldItem_gaku2.OutputFormat")
        Me.fldItem_gaku2.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku2.Text = "小計2"
        Me.fldItem_gaku2.Top = 3.920866!
        Me.fldItem_gaku2.Width = 0.8290631!
        '
        'lblZoutou2
        '
        Me.lblZoutou2.Height = 0.1964567!
        Me.lblZoutou2.HyperLink = Nothing
        Me.lblZoutou2.Left = 7.341733!
        Me.lblZoutou2.MultiLine = False
        Me.lblZoutou2.Name = "lblZoutou2"
        Me.lblZoutou2.ShrinkToFit = True
        Me.lblZoutou2.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou2.Text = "備考2"
        Me.lblZoutou2.Top = 3.920866!
        Me.lblZoutou2.Width = 0.511811!
        '
        'lblItem_no3
        '
        Me.lblItem_no3.Height = 0.1964567!
        Me.lblItem_no3.HyperLink = Nothing
        Me.lblItem_no3.Left = 0.2755905!
        Me.lblItem_no3.MultiLine = False
        Me.lblItem_no3.Name = "lblItem_no3"
        Me.lblItem_no3.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no3.Text = "3"
        Me.lblItem_no3.Top = 4.109843!
        Me.lblItem_no3.Width = 0.1964567!
        '
        'fldItem_id3
        '
        Me.fldItem_id3.DataField = "商品ID3"
        Me.fldItem_id3.Height = 0.1964567!
        Me.fldItem_id3.Left = 0.4720472!
        Me.fldItem_id3.MultiLine = False
        Me.fldItem_id3.Name = "fldItem_id3"
        Me.fldItem_id3.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id3.Text = "商品ID3"
        Me.fldItem_id3.Top = 4.109843!
        Me.fldItem_id3.Width = 0.9055118!
        '
        'fldItem_name3
        '
        Me.fldItem_name3.DataField = "商品名3"
        Me.fldItem_name3.Height = 0.1964567!
        Me.fldItem_name3.Left = 1.377559!
        Me.fldItem_name3.MultiLine = False
        Me.fldItem_name3.Name = "fldItem_name3"
        Me.fldItem_name3.ShrinkToFit = True
        Me.fldItem_name3.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name3.Text = "商品名3"
        Me.fldItem_name3.Top = 4.109843!
        Me.fldItem_name3.Width = 2.401969!
        '
        'fldNoshi3
        '
        Me.fldNoshi3.DataField = "のし3"
        Me.fldNoshi3.Height = 0.1574803!
        Me.fldNoshi3.Left = 3.81811!
        Me.fldNoshi3.MultiLine = False
        Me.fldNoshi3.Name = "fldNoshi3"
        Me.fldNoshi3.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi3.Text = "１２３４５"
        Me.fldNoshi3.Top = 4.109843!
        Me.fldNoshi3.Width = 0.6299213!
        '
        'fldItem_suryo3
        '
        Me.fldItem_suryo3.Height = 0.1964567!
        Me.fldItem_suryo3.Left = 4.605512!
        Me.fldItem_suryo3.MultiLine = False
        Me.fldItem_suryo3.Name = "fldItem_suryo3"
        Me.fldItem_suryo3.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo3.Text = "注文数量3"
        Me.fldItem_suryo3.Top = 4.109843!
        Me.fldItem_suryo3.Width = 0.511811!
        '
        'lblTani3
        '
        Me.lblTani3.Height = 0.1964567!
        Me.lblTani3.HyperLink = Nothing
        Me.lblTani3.Left = 5.274803!
        Me.lblTani3.MultiLine = False
        Me.lblTani3.Name = "lblTani3"
        Me.lblTani3.ShrinkToFit = True
        Me.lblTani3.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani3.Text = "単位3"
        Me.lblTani3.Top = 4.109843!
        Me.lblTani3.Width = 0.4720472!
        '
        'lblTanka3
        '
        Me.lblTanka3.Height = 0.1964567!
        Me.lblTanka3.HyperLink = Nothing
        Me.lblTanka3.Left = 5.747244!
        Me.lblTanka3.MultiLine = False
        Me.lblTanka3.Name = "lblTanka3"
        Me.lblTanka3.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka3.Text = "単価3"
        Me.lblTanka3.Top = 4.109843!
        Me.lblTanka3.Width = 0.5909448!
        '
        'fldItem_gaku3
        '
        Me.fldItem_gaku3.DataField = "小計3"
        Me.fldItem_gaku3.Height = 0.1964567!
        Me.fldItem_gaku3.Left = 6.377165!
        Me.fldItem_gaku3.MultiLine = False
        Me.fldItem_gaku3.Name = "fldItem_gaku3"
        Me.fldItem_gaku3.OutputFormat = resources.GetString("fldItem_gaku3.OutputFormat")
        Me.fldItem_gaku3.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku3.Text = "小計3"
        Me.fldItem_gaku3.Top = 4.109843!
        Me.fldItem_gaku3.Width = 0.8290631!
        '
        'lblZoutou3
        '
        Me.lblZoutou3.Height = 0.1964567!
        Me.lblZoutou3.HyperLink = Nothing
        Me.lblZoutou3.Left = 7.341733!
        Me.lblZoutou3.MultiLine = False
        Me.lblZoutou3.Name = "lblZoutou3"
        Me.lblZoutou3.ShrinkToFit = True
        Me.lblZoutou3.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou3.Text = "備考3"
        Me.lblZoutou3.Top = 4.109843!
        Me.lblZoutou3.Width = 0.511811!
        '
        'lblItem_no4
        '
        Me.lblItem_no4.Height = 0.1964567!
        Me.lblItem_no4.HyperLink = Nothing
        Me.lblItem_no4.Left = 0.2755905!
        Me.lblItem_no4.MultiLine = False
        Me.lblItem_no4.Name = "lblItem_no4"
        Me.lblItem_no4.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no4.Text = "4"
        Me.lblItem_no4.Top = 4.298819!
        Me.lblItem_no4.Width = 0.1964567!
        '
        'fldItem_id4
        '
        Me.fldItem_id4.DataField = "商品ID4"
        Me.fldItem_id4.Height = 0.1964567!
        Me.fldItem_id4.Left = 0.4720472!
        Me.fldItem_id4.MultiLine = False
        Me.fldItem_id4.Name = "fldItem_id4"
        Me.fldItem_id4.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id4.Text = "商品ID4"
        Me.fldItem_id4.Top = 4.298819!
        Me.fldItem_id4.Width = 0.9055118!
        '
        'fldItem_name4
        '
        Me.fldItem_name4.DataField = "商品名4"
        Me.fldItem_name4.Height = 0.1964567!
        Me.fldItem_name4.Left = 1.377559!
        Me.fldItem_name4.MultiLine = False
        Me.fldItem_name4.Name = "fldItem_name4"
        Me.fldItem_name4.ShrinkToFit = True
        Me.fldItem_name4.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name4.Text = "商品名4"
        Me.fldItem_name4.Top = 4.298819!
        Me.fldItem_name4.Width = 2.401969!
        '
        'fldNoshi4
        '
        Me.fldNoshi4.DataField = "のし4"
        Me.fldNoshi4.Height = 0.1574803!
        Me.fldNoshi4.Left = 3.81811!
        Me.fldNoshi4.MultiLine = False
        Me.fldNoshi4.Name = "fldNoshi4"
        Me.fldNoshi4.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi4.Text = "１２３４５"
        Me.fldNoshi4.Top = 4.298819!
        Me.fldNoshi4.Width = 0.6299213!
        '
        'fldItem_suryo4
        '
        Me.fldItem_suryo4.Height = 0.1964567!
        Me.fldItem_suryo4.Left = 4.605512!
        Me.fldItem_suryo4.MultiLine = False
        Me.fldItem_suryo4.Name = "fldItem_suryo4"
        Me.fldItem_suryo4.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo4.Text = "注文数量4"
        Me.fldItem_suryo4.Top = 4.298819!
        Me.fldItem_suryo4.Width = 0.511811!
        '
        'lblTani4
        '
        Me.lblTani4.Height = 0.1964567!
        Me.lblTani4.HyperLink = Nothing
        Me.lblTani4.Left = 5.274803!
        Me.lblTani4.MultiLine = False
        Me.lblTani4.Name = "lblTani4"
        Me.lblTani4.ShrinkToFit = True
        Me.lblTani4.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani4.Text = "単位4"
        Me.lblTani4.Top = 4.298819!
        Me.lblTani4.Width = 0.4720472!
        '
        'lblTanka4
        '
        Me.lblTanka4.Height = 0.1964567!
        Me.lblTanka4.HyperLink = Nothing
        Me.lblTanka4.Left = 5.747244!
        Me.lblTanka4.MultiLine = False
        Me.lblTanka4.Name = "lblTanka4"
        Me.lblTanka4.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka4.Text = "単価4"
        Me.lblTanka4.Top = 4.298819!
        Me.lblTanka4.Width = 0.5909448!
        '
        'fldItem_gaku4
        '
        Me.fldItem_gaku4.DataField = "小計4"
        Me.fldItem_gaku4.Height = 0.1964567!
        Me.fldItem_gaku4.Left = 6.377165!
        Me.fldItem_gaku4.MultiLine = False
        Me.fldItem_gaku4.Name = "fldItem_gaku4"
        Me.fldItem_gaku4.OutputFormat = resources.GetString("fldItem_gaku4.OutputFormat")
        Me.fldItem_gaku4.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku4.Text = "小計4"
        Me.fldItem_gaku4.Top = 4.298819!
        Me.fldItem_gaku4.Width = 0.8290631!
        '
        'lblZoutou4
        '
        Me.lblZoutou4.Height = 0.1964567!
        Me.lblZoutou4.HyperLink = Nothing
        Me.lblZoutou4.Left = 7.341733!
        Me.lblZoutou4.MultiLine = False
        Me.lblZoutou4.Name = "lblZoutou4"
        Me.lblZoutou4.ShrinkToFit = True
        Me.lblZoutou4.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou4.Text = "備考4"
        Me.lblZoutou4.Top = 4.298819!
        Me.lblZoutou4.Width = 0.511811!
        '
        'lblItem_no5
        '
        Me.lblItem_no5.Height = 0.1964567!
        Me.lblItem_no5.HyperLink = Nothing
        Me.lblItem_no5.Left = 0.2755905!
        Me.lblItem_no5.MultiLine = False
        Me.lblItem_no5.Name = "lblItem_no5"
        Me.lblItem_no5.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no5.Text = "5"
        Me.lblItem_no5.Top = 4.487795!
        Me.lblItem_no5.Width = 0.1964567!
        '
        'fldItem_id5
        '
        Me.fldItem_id5.DataField = "商品ID5"
        Me.fldItem_id5.Height = 0.1964567!
        Me.fldItem_id5.Left = 0.4720472!
        Me.fldItem_id5.MultiLine = False
        Me.fldItem_id5.Name = "fldItem_id5"
        Me.fldItem_id5.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id5.Text = "商品ID5"
        Me.fldItem_id5.Top = 4.487795!
        Me.fldItem_id5.Width = 0.9055118!
        '
        'fldItem_name5
        '
        Me.fldItem_name5.DataField = "商品名5"
        Me.fldItem_name5.Height = 0.1964567!
        Me.fldItem_name5.Left = 1.377559!
        Me.fldItem_name5.MultiLine = False
        Me.fldItem_name5.Name = "fldItem_name5"
        Me.fldItem_name5.ShrinkToFit = True
        Me.fldItem_name5.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name5.Text = "商品名5"
        Me.fldItem_name5.Top = 4.487795!
        Me.fldItem_name5.Width = 2.401969!
        '
        'fldNoshi5
        '
        Me.fldNoshi5.DataField = "のし5"
        Me.fldNoshi5.Height = 0.1574803!
        Me.fldNoshi5.Left = 3.81811!
        Me.fldNoshi5.MultiLine = False
        Me.fldNoshi5.Name = "fldNoshi5"
        Me.fldNoshi5.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi5.Text = "１２３４５"
        Me.fldNoshi5.Top = 4.487795!
        Me.fldNoshi5.Width = 0.6299213!
        '
        'fldItem_suryo5
        '
        Me.fldItem_suryo5.Height = 0.1964567!
        Me.fldItem_suryo5.Left = 4.605512!
        Me.fldItem_suryo5.MultiLine = False
        Me.fldItem_suryo5.Name = "fldItem_suryo5"
        Me.fldItem_suryo5.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo5.Text = "注文数量5"
        Me.fldItem_suryo5.Top = 4.487795!
        Me.fldItem_suryo5.Width = 0.511811!
        '
        'lblTani5
        '
        Me.lblTani5.Height = 0.1964567!
        Me.lblTani5.HyperLink = Nothing
        Me.lblTani5.Left = 5.274803!
        Me.lblTani5.MultiLine = False
        Me.lblTani5.Name = "lblTani5"
        Me.lblTani5.ShrinkToFit = True
        Me.lblTani5.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani5.Text = "単位5"
        Me.lblTani5.Top = 4.487795!
        Me.lblTani5.Width = 0.4720472!
        '
        'lblTanka5
        '
        Me.lblTanka5.Height = 0.1964567!
        Me.lblTanka5.HyperLink = Nothing
        Me.lblTanka5.Left = 5.747244!
        Me.lblTanka5.MultiLine = False
        Me.lblTanka5.Name = "lblTanka5"
        Me.lblTanka5.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka5.Text = "単価5"
        Me.lblTanka5.Top = 4.487795!
        Me.lblTanka5.Width = 0.5909448!
        '
        'fldItem_gaku5
        '
        Me.fldItem_gaku5.DataField = "小計5"
        Me.fldItem_gaku5.Height = 0.1964567!
        Me.fldItem_gaku5.Left = 6.377165!
        Me.fldItem_gaku5.MultiLine = False
        Me.fldItem_gaku5.Name = "fldItem_gaku5"
        Me.fldItem_gaku5.OutputFormat = resources.GetString("fldItem_gaku5.OutputFormat")
        Me.fldItem_gaku5.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku5.Text = "小計5"
        Me.fldItem_gaku5.Top = 4.487795!
        Me.fldItem_gaku5.Width = 0.8290631!
        '
        'lblZoutou5
        '
        Me.lblZoutou5.Height = 0.1964567!
        Me.lblZoutou5.HyperLink = Nothing
        Me.lblZoutou5.Left = 7.341733!
        Me.lblZoutou5.MultiLine = False
        Me.lblZoutou5.Name = "lblZoutou5"
        Me.lblZoutou5.ShrinkToFit = True
        Me.lblZoutou5.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou5.Text = "備考5"
        Me.lblZoutou5.Top = 4.487795!
        Me.lblZoutou5.Width = 0.511811!
        '
        'lblItem_no6
        '
        Me.lblItem_no6.Height = 0.1964567!
        Me.lblItem_no6.HyperLink = Nothing
        Me.lblItem_no6.Left = 0.2755906!
        Me.lblItem_no6.MultiLine = False
        Me.lblItem_no6.Name = "lblItem_no6"
        Me.lblItem_no6.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no6.Text = "6"
        Me.lblItem_no6.Top = 4.676772!
        Me.lblItem_no6.Width = 0.1964567!
        '
        'fldItem_id6
        '
        Me.fldItem_id6.DataField = "商品ID6"
        Me.fldItem_id6.Height = 0.1964567!
        Me.fldItem_id6.Left = 0.4720472!
        Me.fldItem_id6.MultiLine = False
        Me.fldItem_id6.Name = "fldItem_id6"
        Me.fldItem_id6.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id6.Text = "商品ID6"
        Me.fldItem_id6.Top = 4.676772!
        Me.fldItem_id6.Width = 0.9055118!
        '
        'fldItem_name6
        '
        Me.fldItem_name6.DataField = "商品名6"
        Me.fldItem_name6.Height = 0.1964567!
        Me.fldItem_name6.Left = 1.377559!
        Me.fldItem_name6.MultiLine = False
        Me.fldItem_name6.Name = "fldItem_name6"
        Me.fldItem_name6.ShrinkToFit = True
        Me.fldItem_name6.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name6.Text = "商品名6"
        Me.fldItem_name6.Top = 4.676772!
        Me.fldItem_name6.Width = 2.401969!
        '
        'fldNoshi6
        '
        Me.fldNoshi6.DataField = "のし6"
        Me.fldNoshi6.Height = 0.1574803!
        Me.fldNoshi6.Left = 3.81811!
        Me.fldNoshi6.MultiLine = False
        Me.fldNoshi6.Name = "fldNoshi6"
        Me.fldNoshi6.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi6.Text = "１２３４５"
        Me.fldNoshi6.Top = 4.676772!
        Me.fldNoshi6.Width = 0.6299213!
        '
        'fldItem_suryo6
        '
        Me.fldItem_suryo6.Height = 0.1964567!
        Me.fldItem_suryo6.Left = 4.605512!
        Me.fldItem_suryo6.MultiLine = False
        Me.fldItem_suryo6.Name = "fldItem_suryo6"
        Me.fldItem_suryo6.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo6.Text = "注文数量6"
        Me.fldItem_suryo6.Top = 4.676772!
        Me.fldItem_suryo6.Width = 0.511811!
        '
        'lblTani6
        '
        Me.lblTani6.Height = 0.1964567!
        Me.lblTani6.HyperLink = Nothing
        Me.lblTani6.Left = 5.274803!
        Me.lblTani6.MultiLine = False
        Me.lblTani6.Name = "lblTani6"
        Me.lblTani6.ShrinkToFit = True
        Me.lblTani6.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani6.Text = "単位6"
        Me.lblTani6.Top = 4.676772!
        Me.lblTani6.Width = 0.4720472!
        '
        'lblTanka6
        '
        Me.lblTanka6.Height = 0.1964567!
        Me.lblTanka6.HyperLink = Nothing
        Me.lblTanka6.Left = 5.747244!
        Me.lblTanka6.MultiLine = False
        Me.lblTanka6.Name = "lblTanka6"
        Me.lblTanka6.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka6.Text = "単価6"
        Me.lblTanka6.Top = 4.676772!
        Me.lblTanka6.Width = 0.5909448!
        '
        'fldItem_gaku6
        '
        Me.fldItem_gaku6.DataField = "小計6"
        Me.fldItem_gaku6.Height = 0.1964567!
        Me.fldItem_gaku6.Left = 6.377165!
        Me.fldItem_gaku6.MultiLine = False
        Me.fldItem_gaku6.Name = "fldItem_gaku6"
        Me.fldItem_gaku6.OutputFormat = resources.GetString("fldItem_gaku6.OutputFormat")
        Me.fldItem_gaku6.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku6.Text = "小計6"
        Me.fldItem_gaku6.Top = 4.676772!
        Me.fldItem_gaku6.Width = 0.8290631!
        '
        'lblZoutou6
        '
        Me.lblZoutou6.Height = 0.1964567!
        Me.lblZoutou6.HyperLink = Nothing
        Me.lblZoutou6.Left = 7.341733!
        Me.lblZoutou6.MultiLine = False
        Me.lblZoutou6.Name = "lblZoutou6"
        Me.lblZoutou6.ShrinkToFit = True
        Me.lblZoutou6.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou6.Text = "備考6"
        Me.lblZoutou6.Top = 4.676772!
        Me.lblZoutou6.Width = 0.511811!
        '
        'lblItem_no7
        '
        Me.lblItem_no7.Height = 0.1964567!
        Me.lblItem_no7.HyperLink = Nothing
        Me.lblItem_no7.Left = 0.2755906!
        Me.lblItem_no7.MultiLine = False
        Me.lblItem_no7.Name = "lblItem_no7"
        Me.lblItem_no7.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no7.Text = "7"
        Me.lblItem_no7.Top = 4.865748!
        Me.lblItem_no7.Width = 0.1964567!
        '
        'fldItem_id7
        '
        Me.fldItem_id7.DataField = "商品ID7"
        Me.fldItem_id7.Height = 0.1964567!
        Me.fldItem_id7.Left = 0.4720472!
        Me.fldItem_id7.MultiLine = False
        Me.fldItem_id7.Name = "fldItem_id7"
        Me.fldItem_id7.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id7.Text = "商品ID7"
        Me.fldItem_id7.Top = 4.865748!
        Me.fldItem_id7.Width = 0.9055118!
        '
        'fldItem_name7
        '
        Me.fldItem_name7.DataField = "商品名7"
        Me.fldItem_name7.Height = 0.1964567!
        Me.fldItem_name7.Left = 1.377559!
        Me.fldItem_name7.MultiLine = False
        Me.fldItem_name7.Name = "fldItem_name7"
        Me.fldItem_name7.ShrinkToFit = True
        Me.fldItem_name7.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name7.Text = "商品名7"
        Me.fldItem_name7.Top = 4.865748!
        Me.fldItem_name7.Width = 2.401969!
        '
        'fldNoshi7
        '
        Me.fldNoshi7.DataField = "のし7"
        Me.fldNoshi7.Height = 0.1574803!
        Me.fldNoshi7.Left = 3.81811!
        Me.fldNoshi7.MultiLine = False
        Me.fldNoshi7.Name = "fldNoshi7"
        Me.fldNoshi7.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi7.Text = "１２３４５"
        Me.fldNoshi7.Top = 4.865748!
        Me.fldNoshi7.Width = 0.6299213!
        '
        'fldItem_suryo7
        '
        Me.fldItem_suryo7.Height = 0.1964567!
        Me.fldItem_suryo7.Left = 4.605512!
        Me.fldItem_suryo7.MultiLine = False
        Me.fldItem_suryo7.Name = "fldItem_suryo7"
        Me.fldItem_suryo7.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo7.Text = "注文数量7"
        Me.fldItem_suryo7.Top = 4.865748!
        Me.fldItem_suryo7.Width = 0.511811!
        '
        'lblTani7
        '
        Me.lblTani7.Height = 0.1964567!
        Me.lblTani7.HyperLink = Nothing
        Me.lblTani7.Left = 5.274803!
        Me.lblTani7.MultiLine = False
        Me.lblTani7.Name = "lblTani7"
        Me.lblTani7.ShrinkToFit = True
        Me.lblTani7.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani7.Text = "単位7"
        Me.lblTani7.Top = 4.865748!
        Me.lblTani7.Width = 0.4720472!
        '
        'lblTanka7
        '
        Me.lblTanka7.Height = 0.1964567!
        Me.lblTanka7.HyperLink = Nothing
        Me.lblTanka7.Left = 5.747244!
        Me.lblTanka7.MultiLine = False
        Me.lblTanka7.Name = "lblTanka7"
        Me.lblTanka7.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka7.Text = "単価7"
        Me.lblTanka7.Top = 4.865748!
        Me.lblTanka7.Width = 0.5909448!
        '
        'fldItem_gaku7
        '
        Me.fldItem_gaku7.DataField = "小計7"
        Me.fldItem_gaku7.Height = 0.1964567!
        Me.fldItem_gaku7.Left = 6.377165!
        Me.fldItem_gaku7.MultiLine = False
        Me.fldItem_gaku7.Name = "fldItem_gaku7"
        Me.fldItem_gaku7.OutputFormat = resources.GetString("fldItem_gaku7.OutputFormat")
        Me.fldItem_gaku7.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku7.Text = "小計7"
        Me.fldItem_gaku7.Top = 4.865748!
        Me.fldItem_gaku7.Width = 0.8290631!
        '
        'lblZoutou7
        '
        Me.lblZoutou7.Height = 0.1964567!
        Me.lblZoutou7.HyperLink = Nothing
        Me.lblZoutou7.Left = 7.341733!
        Me.lblZoutou7.MultiLine = False
        Me.lblZoutou7.Name = "lblZoutou7"
        Me.lblZoutou7.ShrinkToFit = True
        Me.lblZoutou7.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou7.Text = "備考7"
        Me.lblZoutou7.Top = 4.865748!
        Me.lblZoutou7.Width = 0.511811!
        '
        'lblItem_no8
        '
        Me.lblItem_no8.Height = 0.1964567!
        Me.lblItem_no8.HyperLink = Nothing
        Me.lblItem_no8.Left = 0.2755906!
        Me.lblItem_no8.MultiLine = False
        Me.lblItem_no8.Name = "lblItem_no8"
        Me.lblItem_no8.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no8.Text = "8"
        Me.lblItem_no8.Top = 5.054724!
        Me.lblItem_no8.Width = 0.1964567!
        '
        'fldItem_id8
        '
        Me.fldItem_id8.DataField = "商品ID8"
        Me.fldItem_id8.Height = 0.1964567!
        Me.fldItem_id8.Left = 0.4720472!
        Me.fldItem_id8.MultiLine = False
        Me.fldItem_id8.Name = "fldItem_id8"
        Me.fldItem_id8.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id8.Text = "商品ID8"
        Me.fldItem_id8.Top = 5.054724!
        Me.fldItem_id8.Width = 0.9055118!
        '
        'fldItem_name8
        '
        Me.fldItem_name8.DataField = "商品名8"
        Me.fldItem_name8.Height = 0.1964567!
        Me.fldItem_name8.Left = 1.377559!
        Me.fldItem_name8.MultiLine = False
        Me.fldItem_name8.Name = "fldItem_name8"
        Me.fldItem_name8.ShrinkToFit = True
        Me.fldItem_name8.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name8.Text = "商品名8"
        Me.fldItem_name8.Top = 5.054724!
        Me.fldItem_name8.Width = 2.401969!
        '
        'fldNoshi8
        '
        Me.fldNoshi8.DataField = "のし8"
        Me.fldNoshi8.Height = 0.1574803!
        Me.fldNoshi8.Left = 3.81811!
        Me.fldNoshi8.MultiLine = False
        Me.fldNoshi8.Name = "fldNoshi8"
        Me.fldNoshi8.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi8.Text = "１２３４５"
        Me.fldNoshi8.Top = 5.054724!
        Me.fldNoshi8.Width = 0.6299213!
        '
        'fldItem_suryo8
        '
        Me.fldItem_suryo8.Height = 0.1964567!
        Me.fldItem_suryo8.Left = 4.605512!
        Me.fldItem_suryo8.MultiLine = False
        Me.fldItem_suryo8.Name = "fldItem_suryo8"
        Me.fldItem_suryo8.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo8.Text = "注文数量8"
        Me.fldItem_suryo8.Top = 5.054724!
        Me.fldItem_suryo8.Width = 0.511811!
        '
        'lblTani8
        '
        Me.lblTani8.Height = 0.1964567!
        Me.lblTani8.HyperLink = Nothing
        Me.lblTani8.Left = 5.274803!
        Me.lblTani8.MultiLine = False
        Me.lblTani8.Name = "lblTani8"
        Me.lblTani8.ShrinkToFit = True
        Me.lblTani8.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani8.Text = "単位8"
        Me.lblTani8.Top = 5.054724!
        Me.lblTani8.Width = 0.4720472!
        '
        'lblTanka8
        '
        Me.lblTanka8.Height = 0.1964567!
        Me.lblTanka8.HyperLink = Nothing
        Me.lblTanka8.Left = 5.747244!
        Me.lblTanka8.MultiLine = False
        Me.lblTanka8.Name = "lblTanka8"
        Me.lblTanka8.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka8.Text = "単価8"
        Me.lblTanka8.Top = 5.054724!
        Me.lblTanka8.Width = 0.5909448!
        '
        'fldItem_gaku8
        '
        Me.fldItem_gaku8.DataField = "小計8"
        Me.fldItem_gaku8.Height = 0.1964567!
        Me.fldItem_gaku8.Left = 6.377165!
        Me.fldItem_gaku8.MultiLine = False
        Me.fldItem_gaku8.Name = "fldItem_gaku8"
        Me.fldItem_gaku8.OutputFormat = resources.GetString("fldItem_gaku8.OutputFormat")
        Me.fldItem_gaku8.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku8.Text = "小計8"
        Me.fldItem_gaku8.Top = 5.054724!
        Me.fldItem_gaku8.Width = 0.8290631!
        '
        'lblZoutou8
        '
        Me.lblZoutou8.Height = 0.1964567!
        Me.lblZoutou8.HyperLink = Nothing
        Me.lblZoutou8.Left = 7.341733!
        Me.lblZoutou8.MultiLine = False
        Me.lblZoutou8.Name = "lblZoutou8"
        Me.lblZoutou8.ShrinkToFit = True
        Me.lblZoutou8.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou8.Text = "備考8"
        Me.lblZoutou8.Top = 5.054724!
        Me.lblZoutou8.Width = 0.511811!
        '
        'lblItem_no9
        '
        Me.lblItem_no9.Height = 0.1964567!
        Me.lblItem_no9.HyperLink = Nothing
        Me.lblItem_no9.Left = 0.2755906!
        Me.lblItem_no9.MultiLine = False
        Me.lblItem_no9.Name = "lblItem_no9"
        Me.lblItem_no9.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no9.Text = "9"
        Me.lblItem_no9.Top = 5.243701!
        Me.lblItem_no9.Width = 0.1964567!
        '
        'fldItem_id9
        '
        Me.fldItem_id9.DataField = "商品ID9"
        Me.fldItem_id9.Height = 0.1964567!
        Me.fldItem_id9.Left = 0.4720472!
        Me.fldItem_id9.MultiLine = False
        Me.fldItem_id9.Name = "fldItem_id9"
        Me.fldItem_id9.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id9.Text = "商品ID9"
        Me.fldItem_id9.Top = 5.243701!
        Me.fldItem_id9.Width = 0.9055118!
        '
        'fldItem_name9
        '
        Me.fldItem_name9.DataField = "商品名9"
        Me.fldItem_name9.Height = 0.1964567!
        Me.fldItem_name9.Left = 1.377559!
        Me.fldItem_name9.MultiLine = False
        Me.fldItem_name9.Name = "fldItem_name9"
        Me.fldItem_name9.ShrinkToFit = True
        Me.fldItem_name9.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name9.Text = "商品名9"
        Me.fldItem_name9.Top = 5.243701!
        Me.fldItem_name9.Width = 2.401969!
        '
        'fldNoshi9
        '
        Me.fldNoshi9.DataField = "のし9"
        Me.fldNoshi9.Height = 0.1574803!
        Me.fldNoshi9.Left = 3.81811!
        Me.fldNoshi9.MultiLine = False
        Me.fldNoshi9.Name = "fldNoshi9"
        Me.fldNoshi9.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi9.Text = "１２３４５"
        Me.fldNoshi9.Top = 5.243701!
        Me.fldNoshi9.Width = 0.6299213!
        '
        'fldItem_suryo9
        '
        Me.fldItem_suryo9.Height = 0.1964567!
        Me.fldItem_suryo9.Left = 4.605512!
        Me.fldItem_suryo9.MultiLine = False
        Me.fldItem_suryo9.Name = "fldItem_suryo9"
        Me.fldItem_suryo9.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo9.Text = "注文数量9"
        Me.fldItem_suryo9.Top = 5.243701!
        Me.fldItem_suryo9.Width = 0.511811!
        '
        'lblTani9
        '
        Me.lblTani9.Height = 0.1964567!
        Me.lblTani9.HyperLink = Nothing
        Me.lblTani9.Left = 5.274803!
        Me.lblTani9.MultiLine = False
        Me.lblTani9.Name = "lblTani9"
        Me.lblTani9.ShrinkToFit = True
        Me.lblTani9.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; d" &
    "do-wrap-mode: nowrap"
        Me.lblTani9.Text = "単位9"
        Me.lblTani9.Top = 5.243701!
        Me.lblTani9.Width = 0.4720472!
        '
        'lblTanka9
        '
        Me.lblTanka9.Height = 0.1964567!
        Me.lblTanka9.HyperLink = Nothing
        Me.lblTanka9.Left = 5.747244!
        Me.lblTanka9.MultiLine = False
        Me.lblTanka9.Name = "lblTanka9"
        Me.lblTanka9.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka9.Text = "単価9"
        Me.lblTanka9.Top = 5.243701!
        Me.lblTanka9.Width = 0.5909448!
        '
        'fldItem_gaku9
        '
        Me.fldItem_gaku9.DataField = "小計9"
        Me.fldItem_gaku9.Height = 0.1964567!
        Me.fldItem_gaku9.Left = 6.377165!
        Me.fldItem_gaku9.MultiLine = False
        Me.fldItem_gaku9.Name = "fldItem_gaku9"
        Me.fldItem_gaku9.OutputFormat = resources.GetString("fldItem_gaku9.OutputFormat")
        Me.fldItem_gaku9.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku9.Text = "小計9"
        Me.fldItem_gaku9.Top = 5.243701!
        Me.fldItem_gaku9.Width = 0.8290631!
        '
        'lblZoutou9
        '
        Me.lblZoutou9.Height = 0.1964567!
        Me.lblZoutou9.HyperLink = Nothing
        Me.lblZoutou9.Left = 7.341733!
        Me.lblZoutou9.MultiLine = False
        Me.lblZoutou9.Name = "lblZoutou9"
        Me.lblZoutou9.ShrinkToFit = True
        Me.lblZoutou9.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou9.Text = "備考9"
        Me.lblZoutou9.Top = 5.243701!
        Me.lblZoutou9.Width = 0.511811!
        '
        'lblItem_no10
        '
        Me.lblItem_no10.Height = 0.1964567!
        Me.lblItem_no10.HyperLink = Nothing
        Me.lblItem_no10.Left = 0.2755906!
        Me.lblItem_no10.MultiLine = False
        Me.lblItem_no10.Name = "lblItem_no10"
        Me.lblItem_no10.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblItem_no10.Text = "10"
        Me.lblItem_no10.Top = 5.432677!
        Me.lblItem_no10.Width = 0.1964567!
        '
        'fldItem_id10
        '
        Me.fldItem_id10.DataField = "商品ID10"
        Me.fldItem_id10.Height = 0.1964567!
        Me.fldItem_id10.Left = 0.4720472!
        Me.fldItem_id10.MultiLine = False
        Me.fldItem_id10.Name = "fldItem_id10"
        Me.fldItem_id10.Style = "font-size: 11.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_id10.Text = "商品ID10"
        Me.fldItem_id10.Top = 5.432677!
        Me.fldItem_id10.Width = 0.9055118!
        '
        'fldItem_name10
        '
        Me.fldItem_name10.DataField = "商品名10"
        Me.fldItem_name10.Height = 0.1964567!
        Me.fldItem_name10.Left = 1.377559!
        Me.fldItem_name10.MultiLine = False
        Me.fldItem_name10.Name = "fldItem_name10"
        Me.fldItem_name10.ShrinkToFit = True
        Me.fldItem_name10.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowra" &
    "p"
        Me.fldItem_name10.Text = "商品名10"
        Me.fldItem_name10.Top = 5.432677!
        Me.fldItem_name10.Width = 2.401969!
        '
        'fldNoshi10
        '
        Me.fldNoshi10.DataField = "のし10"
        Me.fldNoshi10.Height = 0.1574803!
        Me.fldNoshi10.Left = 3.81811!
        Me.fldNoshi10.MultiLine = False
        Me.fldNoshi10.Name = "fldNoshi10"
        Me.fldNoshi10.Style = "font-size: 8.25pt; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldNoshi10.Text = "１２３４５"
        Me.fldNoshi10.Top = 5.432677!
        Me.fldNoshi10.Width = 0.6299213!
        '
        'fldItem_suryo10
        '
        Me.fldItem_suryo10.Height = 0.1964567!
        Me.fldItem_suryo10.Left = 4.605512!
        Me.fldItem_suryo10.MultiLine = False
        Me.fldItem_suryo10.Name = "fldItem_suryo10"
        Me.fldItem_suryo10.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_suryo10.Text = "注文数量10"
        Me.fldItem_suryo10.Top = 5.432677!
        Me.fldItem_suryo10.Width = 0.511811!
        '
        'lblTani10
        '
        Me.lblTani10.Height = 0.1964567!
        Me.lblTani10.HyperLink = Nothing
        Me.lblTani10.Left = 5.274803!
        Me.lblTani10.MultiLine = False
        Me.lblTani10.Name = "lblTani10"
        Me.lblTani10.ShrinkToFit = True
        Me.lblTani10.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true; " &
    "ddo-wrap-mode: nowrap"
        Me.lblTani10.Text = "単位10"
        Me.lblTani10.Top = 5.432677!
        Me.lblTani10.Width = 0.4720472!
        '
        'lblTanka10
        '
        Me.lblTanka10.Height = 0.1964567!
        Me.lblTanka10.HyperLink = Nothing
        Me.lblTanka10.Left = 5.747244!
        Me.lblTanka10.MultiLine = False
        Me.lblTanka10.Name = "lblTanka10"
        Me.lblTanka10.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTanka10.Text = "単価10"
        Me.lblTanka10.Top = 5.432677!
        Me.lblTanka10.Width = 0.5909448!
        '
        'fldItem_gaku10
        '
        Me.fldItem_gaku10.DataField = "小計10"
        Me.fldItem_gaku10.Height = 0.1964567!
        Me.fldItem_gaku10.Left = 6.377165!
        Me.fldItem_gaku10.MultiLine = False
        Me.fldItem_gaku10.Name = "fldItem_gaku10"
        Me.fldItem_gaku10.OutputFormat = resources.GetString("fldItem_gaku10.OutputFormat")
        Me.fldItem_gaku10.Style = "font-size: 12pt; text-align: right; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldItem_gaku10.Text = "小計10"
        Me.fldItem_gaku10.Top = 5.432677!
        Me.fldItem_gaku10.Width = 0.8290631!
        '
        'lblZoutou10
        '
        Me.lblZoutou10.Height = 0.1964567!
        Me.lblZoutou10.HyperLink = Nothing
        Me.lblZoutou10.Left = 7.341733!
        Me.lblZoutou10.MultiLine = False
        Me.lblZoutou10.Name = "lblZoutou10"
        Me.lblZoutou10.ShrinkToFit = True
        Me.lblZoutou10.Style = "font-size: 9.75pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" &
    "ap"
        Me.lblZoutou10.Text = "備考10"
        Me.lblZoutou10.Top = 5.432677!
        Me.lblZoutou10.Width = 0.511811!
        '
        'fldShiharai
        '
        Me.fldShiharai.DataField = "支払方法"
        Me.fldShiharai.Height = 0.1574803!
        Me.fldShiharai.Left = 1.377559!
        Me.fldShiharai.MultiLine = False
        Me.fldShiharai.Name = "fldShiharai"
        Me.fldShiharai.Style = "font-size: 11.25pt; vertical-align: top; white-space: nowrap; ddo-wrap-mode: nowrap" &
    ""
        Me.fldShiharai.Text = "支払方法"
        Me.fldShiharai.Top = 5.629134!
        Me.fldShiharai.Width = 0.9846457!
        '
        'fldReply_syukka
        '
        Me.fldReply_syukka.DataField = "返信（出荷）"
        Me.fldReply_syukka.Height = 0.865748!
        Me.fldReply_syukka.Left = 0.2755905!
        Me.fldReply_syukka.Name = "fldReply_syukka"
        Me.fldReply_syukka.Style = "font-family: ＭＳ Ｐゴシック; vertical-align: top; white-space: inherit; ddo-wrap-m" &
    "ode: char-wrap"
        Me.fldReply_syukka.Text = "返信（出荷）"
        Me.fldReply_syukka.Top = 5.865355!
        Me.fldReply_syukka.Width = 4.015355!
        '
        'lblPointTitle
        '
        Me.lblPointTitle.Height = 0.1964567!
        Me.lblPointTitle.HyperLink = Nothing
        Me.lblPointTitle.Left = 4.290945!
        Me.lblPointTitle.MultiLine = False
        Me.lblPointTitle.Name = "lblPointTitle"
        Me.lblPointTitle.Style = "text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblPointTitle.Text = "ポ　イ　ン　ト　利　用"
        Me.lblPointTitle.Top = 6.33819!
        Me.lblPointTitle.Width = 2.085827!
        '
        'fldGok_gaku
        '
        Me.fldGok_gaku.DataField = "商品代金"
        Me.fldGok_gaku.Height = 0.1574803!
        Me.fldGok_gaku.Left = 6.377165!
        Me.fldGok_gaku.MultiLine = False
        Me.fldGok_gaku.Name = "fldGok_gaku"
        Me.fldGok_gaku.OutputFormat = resources.GetString("fldGok_gaku.OutputFormat")
        Me.fldGok_gaku.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldGok_gaku.Text = "商品代金"
        Me.fldGok_gaku.Top = 5.629134!
        Me.fldGok_gaku.Width = 0.9055118!
        '
        'fldTax
        '
        Me.fldTax.DataField = "消費税"
        Me.fldTax.Height = 0.1574803!
        Me.fldTax.Left = 6.377165!
        Me.fldTax.MultiLine = False
        Me.fldTax.Name = "fldTax"
        Me.fldTax.OutputFormat = resources.GetString("fldTax.OutputFormat")
        Me.fldTax.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldTax.Text = "消費税"
        Me.fldTax.Top = 5.786614!
        Me.fldTax.Width = 0.9055118!
        '
        'fldShipping
        '
        Me.fldShipping.DataField = "送料"
        Me.fldShipping.Height = 0.1574803!
        Me.fldShipping.Left = 6.377165!
        Me.fldShipping.MultiLine = False
        Me.fldShipping.Name = "fldShipping"
        Me.fldShipping.OutputFormat = resources.GetString("fldShipping.OutputFormat")
        Me.fldShipping.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldShipping.Text = "送料"
        Me.fldShipping.Top = 5.964173!
        Me.fldShipping.Width = 0.9055118!
        '
        'fldHandling
        '
        Me.fldHandling.DataField = "決済手数料"
        Me.fldHandling.Height = 0.1574803!
        Me.fldHandling.Left = 6.377165!
        Me.fldHandling.MultiLine = False
        Me.fldHandling.Name = "fldHandling"
        Me.fldHandling.OutputFormat = resources.GetString("fldHandling.OutputFormat")
        Me.fldHandling.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldHandling.Text = "決済手数料"
        Me.fldHandling.Top = 6.152756!
        Me.fldHandling.Width = 0.9055118!
        '
        'fldPoint
        '
        Me.fldPoint.DataField = "ポイント利用"
        Me.fldPoint.Height = 0.1574803!
        Me.fldPoint.Left = 6.377165!
        Me.fldPoint.MultiLine = False
        Me.fldPoint.Name = "fldPoint"
        Me.fldPoint.OutputFormat = resources.GetString("fldPoint.OutputFormat")
        Me.fldPoint.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldPoint.Text = "ポイント利用"
        Me.fldPoint.Top = 6.33819!
        Me.fldPoint.Width = 0.9055118!
        '
        'fldSek_gaku
        '
        Me.fldSek_gaku.DataField = "請求額"
        Me.fldSek_gaku.Height = 0.1574803!
        Me.fldSek_gaku.Left = 6.377165!
        Me.fldSek_gaku.MultiLine = False
        Me.fldSek_gaku.Name = "fldSek_gaku"
        Me.fldSek_gaku.OutputFormat = resources.GetString("fldSek_gaku.OutputFormat")
        Me.fldSek_gaku.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: nowrap; ddo-w" &
    "rap-mode: nowrap"
        Me.fldSek_gaku.Text = "請求額"
        Me.fldSek_gaku.Top = 6.534646!
        Me.fldSek_gaku.Width = 0.9055118!
        '
        'lblTiku
        '
        Me.lblTiku.Height = 0.1964567!
        Me.lblTiku.HyperLink = Nothing
        Me.lblTiku.Left = 0.2755905!
        Me.lblTiku.Name = "lblTiku"
        Me.lblTiku.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTiku.Text = "地区"
        Me.lblTiku.Top = 7.085826!
        Me.lblTiku.Width = 0.5901574!
        '
        'lblKoza_digit_1
        '
        Me.lblKoza_digit_1.Height = 0.3153543!
        Me.lblKoza_digit_1.HyperLink = Nothing
        Me.lblKoza_digit_1.Left = 0!
        Me.lblKoza_digit_1.MultiLine = False
        Me.lblKoza_digit_1.Name = "lblKoza_digit_1"
        Me.lblKoza_digit_1.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_1.Text = "0"
        Me.lblKoza_digit_1.Top = 7.440158!
        Me.lblKoza_digit_1.Width = 0.1964567!
        '
        'lblKoza_digit_2
        '
        Me.lblKoza_digit_2.Height = 0.3153544!
        Me.lblKoza_digit_2.HyperLink = Nothing
        Me.lblKoza_digit_2.Left = 0.1964567!
        Me.lblKoza_digit_2.MultiLine = False
        Me.lblKoza_digit_2.Name = "lblKoza_digit_2"
        Me.lblKoza_digit_2.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_2.Text = "0"
        Me.lblKoza_digit_2.Top = 7.440158!
        Me.lblKoza_digit_2.Width = 0.1964567!
        '
        'lblKoza_digit_3
        '
        Me.lblKoza_digit_3.Height = 0.3153544!
        Me.lblKoza_digit_3.HyperLink = Nothing
        Me.lblKoza_digit_3.Left = 0.3937008!
        Me.lblKoza_digit_3.MultiLine = False
        Me.lblKoza_digit_3.Name = "lblKoza_digit_3"
        Me.lblKoza_digit_3.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_3.Text = "0"
        Me.lblKoza_digit_3.Top = 7.440158!
        Me.lblKoza_digit_3.Width = 0.1964567!
        '
        'lblKoza_digit_4
        '
        Me.lblKoza_digit_4.Height = 0.3153544!
        Me.lblKoza_digit_4.HyperLink = Nothing
        Me.lblKoza_digit_4.Left = 0.5901574!
        Me.lblKoza_digit_4.MultiLine = False
        Me.lblKoza_digit_4.Name = "lblKoza_digit_4"
        Me.lblKoza_digit_4.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_4.Text = "0"
        Me.lblKoza_digit_4.Top = 7.440158!
        Me.lblKoza_digit_4.Width = 0.1964567!
        '
        'lblKoza_digit_5
        '
        Me.lblKoza_digit_5.Height = 0.3153544!
        Me.lblKoza_digit_5.HyperLink = Nothing
        Me.lblKoza_digit_5.Left = 0.7874016!
        Me.lblKoza_digit_5.MultiLine = False
        Me.lblKoza_digit_5.Name = "lblKoza_digit_5"
        Me.lblKoza_digit_5.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_5.Text = "0"
        Me.lblKoza_digit_5.Top = 7.440158!
        Me.lblKoza_digit_5.Width = 0.1964567!
        '
        'lblKoza_digit_6
        '
        Me.lblKoza_digit_6.Height = 0.3153544!
        Me.lblKoza_digit_6.HyperLink = Nothing
        Me.lblKoza_digit_6.Left = 1.062992!
        Me.lblKoza_digit_6.MultiLine = False
        Me.lblKoza_digit_6.Name = "lblKoza_digit_6"
        Me.lblKoza_digit_6.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_6.Text = "0"
        Me.lblKoza_digit_6.Top = 7.440158!
        Me.lblKoza_digit_6.Width = 0.2755905!
        '
        'lblKoza_digit_7
        '
        Me.lblKoza_digit_7.Height = 0.3153544!
        Me.lblKoza_digit_7.HyperLink = Nothing
        Me.lblKoza_digit_7.Left = 1.417323!
        Me.lblKoza_digit_7.MultiLine = False
        Me.lblKoza_digit_7.Name = "lblKoza_digit_7"
        Me.lblKoza_digit_7.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_7.Text = "0"
        Me.lblKoza_digit_7.Top = 7.440158!
        Me.lblKoza_digit_7.Width = 0.1964567!
        '
        'lblKoza_digit_8
        '
        Me.lblKoza_digit_8.Height = 0.3153544!
        Me.lblKoza_digit_8.HyperLink = Nothing
        Me.lblKoza_digit_8.Left = 1.61378!
        Me.lblKoza_digit_8.MultiLine = False
        Me.lblKoza_digit_8.Name = "lblKoza_digit_8"
        Me.lblKoza_digit_8.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_8.Text = "0"
        Me.lblKoza_digit_8.Top = 7.440158!
        Me.lblKoza_digit_8.Width = 0.1964567!
        '
        'lblKoza_digit_9
        '
        Me.lblKoza_digit_9.Height = 0.3153544!
        Me.lblKoza_digit_9.HyperLink = Nothing
        Me.lblKoza_digit_9.Left = 1.811024!
        Me.lblKoza_digit_9.MultiLine = False
        Me.lblKoza_digit_9.Name = "lblKoza_digit_9"
        Me.lblKoza_digit_9.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_9.Text = "0"
        Me.lblKoza_digit_9.Top = 7.440158!
        Me.lblKoza_digit_9.Width = 0.1964567!
        '
        'lblKoza_digit_10
        '
        Me.lblKoza_digit_10.Height = 0.3153544!
        Me.lblKoza_digit_10.HyperLink = Nothing
        Me.lblKoza_digit_10.Left = 2.00748!
        Me.lblKoza_digit_10.MultiLine = False
        Me.lblKoza_digit_10.Name = "lblKoza_digit_10"
        Me.lblKoza_digit_10.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_10.Text = "0"
        Me.lblKoza_digit_10.Top = 7.440158!
        Me.lblKoza_digit_10.Width = 0.1964567!
        '
        'lblKoza_digit_11
        '
        Me.lblKoza_digit_11.Height = 0.3153544!
        Me.lblKoza_digit_11.HyperLink = Nothing
        Me.lblKoza_digit_11.Left = 2.204724!
        Me.lblKoza_digit_11.MultiLine = False
        Me.lblKoza_digit_11.Name = "lblKoza_digit_11"
        Me.lblKoza_digit_11.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_11.Text = "0"
        Me.lblKoza_digit_11.Top = 7.440158!
        Me.lblKoza_digit_11.Width = 0.1964567!
        '
        'lblKoza_digit_12
        '
        Me.lblKoza_digit_12.Height = 0.3153544!
        Me.lblKoza_digit_12.HyperLink = Nothing
        Me.lblKoza_digit_12.Left = 2.401181!
        Me.lblKoza_digit_12.MultiLine = False
        Me.lblKoza_digit_12.Name = "lblKoza_digit_12"
        Me.lblKoza_digit_12.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_12.Text = "0"
        Me.lblKoza_digit_12.Top = 7.440158!
        Me.lblKoza_digit_12.Width = 0.1964567!
        '
        'lblKoza_digit_13
        '
        Me.lblKoza_digit_13.Height = 0.3153544!
        Me.lblKoza_digit_13.HyperLink = Nothing
        Me.lblKoza_digit_13.Left = 2.598425!
        Me.lblKoza_digit_13.MultiLine = False
        Me.lblKoza_digit_13.Name = "lblKoza_digit_13"
        Me.lblKoza_digit_13.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_13.Text = "0"
        Me.lblKoza_digit_13.Top = 7.440158!
        Me.lblKoza_digit_13.Width = 0.1964567!
        '
        'lblSek_gaku_1
        '
        Me.lblSek_gaku_1.Height = 0.3153544!
        Me.lblSek_gaku_1.HyperLink = Nothing
        Me.lblSek_gaku_1.Left = 3.030709!
        Me.lblSek_gaku_1.MultiLine = False
        Me.lblSek_gaku_1.Name = "lblSek_gaku_1"
        Me.lblSek_gaku_1.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_1.Text = "0"
        Me.lblSek_gaku_1.Top = 7.440158!
        Me.lblSek_gaku_1.Width = 0.1964567!
        '
        'lblSek_gaku_2
        '
        Me.lblSek_gaku_2.Height = 0.3153544!
        Me.lblSek_gaku_2.HyperLink = Nothing
        Me.lblSek_gaku_2.Left = 3.227953!
        Me.lblSek_gaku_2.MultiLine = False
        Me.lblSek_gaku_2.Name = "lblSek_gaku_2"
        Me.lblSek_gaku_2.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_2.Text = "0"
        Me.lblSek_gaku_2.Top = 7.440158!
        Me.lblSek_gaku_2.Width = 0.1964567!
        '
        'lblSek_gaku_3
        '
        Me.lblSek_gaku_3.Height = 0.3153544!
        Me.lblSek_gaku_3.HyperLink = Nothing
        Me.lblSek_gaku_3.Left = 3.424409!
        Me.lblSek_gaku_3.MultiLine = False
        Me.lblSek_gaku_3.Name = "lblSek_gaku_3"
        Me.lblSek_gaku_3.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_3.Text = "0"
        Me.lblSek_gaku_3.Top = 7.440158!
        Me.lblSek_gaku_3.Width = 0.1964567!
        '
        'lblSek_gaku_4
        '
        Me.lblSek_gaku_4.Height = 0.3153544!
        Me.lblSek_gaku_4.HyperLink = Nothing
        Me.lblSek_gaku_4.Left = 3.621654!
        Me.lblSek_gaku_4.MultiLine = False
        Me.lblSek_gaku_4.Name = "lblSek_gaku_4"
        Me.lblSek_gaku_4.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_4.Text = "0"
        Me.lblSek_gaku_4.Top = 7.440158!
        Me.lblSek_gaku_4.Width = 0.1964567!
        '
        'lblSek_gaku_5
        '
        Me.lblSek_gaku_5.Height = 0.3153544!
        Me.lblSek_gaku_5.HyperLink = Nothing
        Me.lblSek_gaku_5.Left = 3.81811!
        Me.lblSek_gaku_5.MultiLine = False
        Me.lblSek_gaku_5.Name = "lblSek_gaku_5"
        Me.lblSek_gaku_5.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_5.Text = "0"
        Me.lblSek_gaku_5.Top = 7.440158!
        Me.lblSek_gaku_5.Width = 0.1964567!
        '
        'lblSek_gaku_6
        '
        Me.lblSek_gaku_6.Height = 0.3153544!
        Me.lblSek_gaku_6.HyperLink = Nothing
        Me.lblSek_gaku_6.Left = 4.015355!
        Me.lblSek_gaku_6.MultiLine = False
        Me.lblSek_gaku_6.Name = "lblSek_gaku_6"
        Me.lblSek_gaku_6.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_6.Text = "0"
        Me.lblSek_gaku_6.Top = 7.440158!
        Me.lblSek_gaku_6.Width = 0.1964567!
        '
        'lblSek_gaku_7
        '
        Me.lblSek_gaku_7.Height = 0.3153544!
        Me.lblSek_gaku_7.HyperLink = Nothing
        Me.lblSek_gaku_7.Left = 4.211811!
        Me.lblSek_gaku_7.MultiLine = False
        Me.lblSek_gaku_7.Name = "lblSek_gaku_7"
        Me.lblSek_gaku_7.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_7.Text = "0"
        Me.lblSek_gaku_7.Top = 7.440158!
        Me.lblSek_gaku_7.Width = 0.1964567!
        '
        'lblSek_gaku_8
        '
        Me.lblSek_gaku_8.Height = 0.3153544!
        Me.lblSek_gaku_8.HyperLink = Nothing
        Me.lblSek_gaku_8.Left = 4.409055!
        Me.lblSek_gaku_8.MultiLine = False
        Me.lblSek_gaku_8.Name = "lblSek_gaku_8"
        Me.lblSek_gaku_8.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_8.Text = "0"
        Me.lblSek_gaku_8.Top = 7.440158!
        Me.lblSek_gaku_8.Width = 0.1964567!
        '
        'lblMemo2_1
        '
        Me.lblMemo2_1.Height = 0.353937!
        Me.lblMemo2_1.HyperLink = Nothing
        Me.lblMemo2_1.Left = 0.1964567!
        Me.lblMemo2_1.Name = "lblMemo2_1"
        Me.lblMemo2_1.Style = "font-size: 11.25pt; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblMemo2_1.Text = "Memo2_1"
        Me.lblMemo2_1.Top = 7.794095!
        Me.lblMemo2_1.Width = 2.519685!
        '
        'lblFurikomisaki
        '
        Me.lblFurikomisaki.Height = 0.1972441!
        Me.lblFurikomisaki.HyperLink = Nothing
        Me.lblFurikomisaki.Left = 0.3937008!
        Me.lblFurikomisaki.MultiLine = False
        Me.lblFurikomisaki.Name = "lblFurikomisaki"
        Me.lblFurikomisaki.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblFurikomisaki.Text = "電信扱　福井銀行　北四ツ居支店　普通　1234567"
        Me.lblFurikomisaki.Top = 8.148425!
        Me.lblFurikomisaki.Width = 3.975984!
        '
        'fldID
        '
        Me.fldID.DataField = "ID"
        Me.fldID.Height = 0.1574803!
        Me.fldID.Left = 0.7476378!
        Me.fldID.MultiLine = False
        Me.fldID.Name = "fldID"
        Me.fldID.OutputFormat = resources.GetString("fldID.OutputFormat")
        Me.fldID.Style = "text-align: center; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldID.Text = "顧客ｺｰﾄﾞ"
        Me.fldID.Top = 8.424016!
        Me.fldID.Width = 1.023622!
        '
        'lblYubin2
        '
        Me.lblYubin2.Height = 0.1188976!
        Me.lblYubin2.HyperLink = Nothing
        Me.lblYubin2.Left = 0.7874016!
        Me.lblYubin2.Name = "lblYubin2"
        Me.lblYubin2.Style = "vertical-align: top"
        Me.lblYubin2.Text = "Yubin"
        Me.lblYubin2.Top = 8.659842!
        Me.lblYubin2.Visible = False
        Me.lblYubin2.Width = 0.7476378!
        '
        'lblLimitYmd
        '
        Me.lblLimitYmd.Height = 0.1590568!
        Me.lblLimitYmd.HyperLink = Nothing
        Me.lblLimitYmd.Left = 2.598425!
        Me.lblLimitYmd.MultiLine = False
        Me.lblLimitYmd.Name = "lblLimitYmd"
        Me.lblLimitYmd.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblLimitYmd.Text = "支払期限"
        Me.lblLimitYmd.Top = 8.659842!
        Me.lblLimitYmd.Width = 1.967717!
        '
        'lblAddress2
        '
        Me.lblAddress2.Height = 0.1181102!
        Me.lblAddress2.HyperLink = Nothing
        Me.lblAddress2.Left = 0.7874016!
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Style = "vertical-align: top"
        Me.lblAddress2.Text = "AFFRESS2"
        Me.lblAddress2.Top = 8.778741!
        Me.lblAddress2.Visible = False
        Me.lblAddress2.Width = 3.148819!
        '
        'lblName2
        '
        Me.lblName2.Height = 0.3145669!
        Me.lblName2.HyperLink = Nothing
        Me.lblName2.Left = 0.7874016!
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Style = "font-size: 11.25pt; vertical-align: top; white-space: inherit; ddo-wrap-mode: char-" &
    "wrap"
        Me.lblName2.Text = "NAME2"
        Me.lblName2.Top = 8.81811!
        Me.lblName2.Width = 3.148819!
        '
        'lblNoAddress
        '
        Me.lblNoAddress.Height = 0.2362205!
        Me.lblNoAddress.HyperLink = Nothing
        Me.lblNoAddress.Left = 0.7874016!
        Me.lblNoAddress.Name = "lblNoAddress"
        Me.lblNoAddress.Style = "vertical-align: top"
        Me.lblNoAddress.Text = "※住所等非表示払込書"
        Me.lblNoAddress.Top = 9.133071!
        Me.lblNoAddress.Width = 3.149606!
        '
        'fldTel
        '
        Me.fldTel.DataField = "電話番号"
        Me.fldTel.Height = 0.1574803!
        Me.fldTel.Left = 2.598425!
        Me.fldTel.MultiLine = False
        Me.fldTel.Name = "fldTel"
        Me.fldTel.Style = "vertical-align: top; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.fldTel.Text = "TEL"
        Me.fldTel.Top = 9.211417!
        Me.fldTel.Visible = False
        Me.fldTel.Width = 1.967717!
        '
        'BarCode5
        '
        Me.BarCode5.AutoSize = False
        Me.BarCode5.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.BarCode5.Height = 0.2748032!
        Me.BarCode5.Left = 0.4720472!
        Me.BarCode5.Name = "BarCode5"
        Me.BarCode5.QuietZoneBottom = 0!
        Me.BarCode5.QuietZoneLeft = 0!
        Me.BarCode5.QuietZoneRight = 0!
        Me.BarCode5.QuietZoneTop = 0!
        Me.BarCode5.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.EAN128FNC1
        Me.BarCode5.Text = "91912345000000000000004520875004013100295006"
        Me.BarCode5.Top = 9.447245!
        Me.BarCode5.Width = 2.066929!
        '
        'lblBarTitle1
        '
        Me.lblBarTitle1.Height = 0.1590506!
        Me.lblBarTitle1.HyperLink = Nothing
        Me.lblBarTitle1.Left = 0.4720472!
        Me.lblBarTitle1.Name = "lblBarTitle1"
        Me.lblBarTitle1.Style = "font-size: 8.25pt; ddo-char-set: 128"
        Me.lblBarTitle1.Text = "(91)000000"
        Me.lblBarTitle1.Top = 9.959055!
        Me.lblBarTitle1.Width = 3.346063!
        '
        'lblBarTitle2
        '
        Me.lblBarTitle2.Height = 0.1590506!
        Me.lblBarTitle2.HyperLink = Nothing
        Me.lblBarTitle2.Left = 0.4720472!
        Me.lblBarTitle2.Name = "lblBarTitle2"
        Me.lblBarTitle2.Style = "font-size: 8.25pt; ddo-char-set: 128"
        Me.lblBarTitle2.Text = "(91)000000"
        Me.lblBarTitle2.Top = 10.07717!
        Me.lblBarTitle2.Width = 3.425197!
        '
        'Label4
        '
        Me.Label4.Height = 0.1181102!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 1.456693!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-size: 7pt; vertical-align: top; ddo-char-set: 1"
        Me.Label4.Text = "(ゆうちょ銀行)(承認番号           )"
        Me.Label4.Top = 10.39252!
        Me.Label4.Width = 2.243307!
        '
        'Label5
        '
        Me.Label5.Height = 0.1181102!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.1964567!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-size: 6pt; vertical-align: top; ddo-char-set: 1"
        Me.Label5.Text = "裏面の注意事項をお読み下さい。"
        Me.Label5.Top = 10.39252!
        Me.Label5.Width = 1.496457!
        '
        'lblKoza_digit_21
        '
        Me.lblKoza_digit_21.Height = 0.353937!
        Me.lblKoza_digit_21.HyperLink = Nothing
        Me.lblKoza_digit_21.Left = 5.196063!
        Me.lblKoza_digit_21.MultiLine = False
        Me.lblKoza_digit_21.Name = "lblKoza_digit_21"
        Me.lblKoza_digit_21.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_21.Text = "0"
        Me.lblKoza_digit_21.Top = 7.440158!
        Me.lblKoza_digit_21.Width = 0.1972441!
        '
        'lblKoza_digit_22
        '
        Me.lblKoza_digit_22.Height = 0.353937!
        Me.lblKoza_digit_22.HyperLink = Nothing
        Me.lblKoza_digit_22.Left = 5.392913!
        Me.lblKoza_digit_22.MultiLine = False
        Me.lblKoza_digit_22.Name = "lblKoza_digit_22"
        Me.lblKoza_digit_22.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_22.Text = "0"
        Me.lblKoza_digit_22.Top = 7.440158!
        Me.lblKoza_digit_22.Width = 0.1972441!
        '
        'lblKoza_digit_23
        '
        Me.lblKoza_digit_23.Height = 0.353937!
        Me.lblKoza_digit_23.HyperLink = Nothing
        Me.lblKoza_digit_23.Left = 5.589764!
        Me.lblKoza_digit_23.MultiLine = False
        Me.lblKoza_digit_23.Name = "lblKoza_digit_23"
        Me.lblKoza_digit_23.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_23.Text = "0"
        Me.lblKoza_digit_23.Top = 7.440158!
        Me.lblKoza_digit_23.Width = 0.1972441!
        '
        'lblKoza_digit_24
        '
        Me.lblKoza_digit_24.Height = 0.353937!
        Me.lblKoza_digit_24.HyperLink = Nothing
        Me.lblKoza_digit_24.Left = 5.786614!
        Me.lblKoza_digit_24.MultiLine = False
        Me.lblKoza_digit_24.Name = "lblKoza_digit_24"
        Me.lblKoza_digit_24.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_24.Text = "0"
        Me.lblKoza_digit_24.Top = 7.440158!
        Me.lblKoza_digit_24.Width = 0.1972441!
        '
        'lblKoza_digit_25
        '
        Me.lblKoza_digit_25.Height = 0.353937!
        Me.lblKoza_digit_25.HyperLink = Nothing
        Me.lblKoza_digit_25.Left = 5.983465!
        Me.lblKoza_digit_25.MultiLine = False
        Me.lblKoza_digit_25.Name = "lblKoza_digit_25"
        Me.lblKoza_digit_25.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_25.Text = "0"
        Me.lblKoza_digit_25.Top = 7.440158!
        Me.lblKoza_digit_25.Width = 0.1972441!
        '
        'lblKoza_digit_26
        '
        Me.lblKoza_digit_26.Height = 0.353937!
        Me.lblKoza_digit_26.HyperLink = Nothing
        Me.lblKoza_digit_26.Left = 6.180315!
        Me.lblKoza_digit_26.MultiLine = False
        Me.lblKoza_digit_26.Name = "lblKoza_digit_26"
        Me.lblKoza_digit_26.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_26.Text = "0"
        Me.lblKoza_digit_26.Top = 7.440158!
        Me.lblKoza_digit_26.Width = 0.3937008!
        '
        'lblKoza_digit_27
        '
        Me.lblKoza_digit_27.Height = 0.3145669!
        Me.lblKoza_digit_27.HyperLink = Nothing
        Me.lblKoza_digit_27.Left = 5.392913!
        Me.lblKoza_digit_27.MultiLine = False
        Me.lblKoza_digit_27.Name = "lblKoza_digit_27"
        Me.lblKoza_digit_27.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_27.Text = "0"
        Me.lblKoza_digit_27.Top = 7.873228!
        Me.lblKoza_digit_27.Width = 0.1972441!
        '
        'lblKoza_digit_28
        '
        Me.lblKoza_digit_28.Height = 0.3145669!
        Me.lblKoza_digit_28.HyperLink = Nothing
        Me.lblKoza_digit_28.Left = 5.589764!
        Me.lblKoza_digit_28.MultiLine = False
        Me.lblKoza_digit_28.Name = "lblKoza_digit_28"
        Me.lblKoza_digit_28.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_28.Text = "0"
        Me.lblKoza_digit_28.Top = 7.873228!
        Me.lblKoza_digit_28.Width = 0.1972441!
        '
        'lblKoza_digit_29
        '
        Me.lblKoza_digit_29.Height = 0.3145669!
        Me.lblKoza_digit_29.HyperLink = Nothing
        Me.lblKoza_digit_29.Left = 5.786614!
        Me.lblKoza_digit_29.MultiLine = False
        Me.lblKoza_digit_29.Name = "lblKoza_digit_29"
        Me.lblKoza_digit_29.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_29.Text = "0"
        Me.lblKoza_digit_29.Top = 7.873228!
        Me.lblKoza_digit_29.Width = 0.1972441!
        '
        'lblKoza_digit_30
        '
        Me.lblKoza_digit_30.Height = 0.3145669!
        Me.lblKoza_digit_30.HyperLink = Nothing
        Me.lblKoza_digit_30.Left = 5.983465!
        Me.lblKoza_digit_30.MultiLine = False
        Me.lblKoza_digit_30.Name = "lblKoza_digit_30"
        Me.lblKoza_digit_30.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_30.Text = "0"
        Me.lblKoza_digit_30.Top = 7.873228!
        Me.lblKoza_digit_30.Width = 0.1972441!
        '
        'lblKoza_digit_31
        '
        Me.lblKoza_digit_31.Height = 0.3145669!
        Me.lblKoza_digit_31.HyperLink = Nothing
        Me.lblKoza_digit_31.Left = 6.180315!
        Me.lblKoza_digit_31.MultiLine = False
        Me.lblKoza_digit_31.Name = "lblKoza_digit_31"
        Me.lblKoza_digit_31.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_31.Text = "0"
        Me.lblKoza_digit_31.Top = 7.873228!
        Me.lblKoza_digit_31.Width = 0.1972441!
        '
        'lblKoza_digit_32
        '
        Me.lblKoza_digit_32.Height = 0.3145669!
        Me.lblKoza_digit_32.HyperLink = Nothing
        Me.lblKoza_digit_32.Left = 6.377165!
        Me.lblKoza_digit_32.MultiLine = False
        Me.lblKoza_digit_32.Name = "lblKoza_digit_32"
        Me.lblKoza_digit_32.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_32.Text = "0"
        Me.lblKoza_digit_32.Top = 7.873228!
        Me.lblKoza_digit_32.Width = 0.1972441!
        '
        'lblKoza_digit_33
        '
        Me.lblKoza_digit_33.Height = 0.3145669!
        Me.lblKoza_digit_33.HyperLink = Nothing
        Me.lblKoza_digit_33.Left = 6.574016!
        Me.lblKoza_digit_33.MultiLine = False
        Me.lblKoza_digit_33.Name = "lblKoza_digit_33"
        Me.lblKoza_digit_33.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblKoza_digit_33.Text = "0"
        Me.lblKoza_digit_33.Top = 7.873228!
        Me.lblKoza_digit_33.Width = 0.1972441!
        '
        'lblMemo2_2
        '
        Me.lblMemo2_2.Height = 0.3153543!
        Me.lblMemo2_2.HyperLink = Nothing
        Me.lblMemo2_2.Left = 5.196063!
        Me.lblMemo2_2.Name = "lblMemo2_2"
        Me.lblMemo2_2.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblMemo2_2.Text = "Memo2_2"
        Me.lblMemo2_2.Top = 8.187796!
        Me.lblMemo2_2.Width = 1.456693!
        '
        'lblSek_gaku_21
        '
        Me.lblSek_gaku_21.Height = 0.3145669!
        Me.lblSek_gaku_21.HyperLink = Nothing
        Me.lblSek_gaku_21.Left = 5.196063!
        Me.lblSek_gaku_21.MultiLine = False
        Me.lblSek_gaku_21.Name = "lblSek_gaku_21"
        Me.lblSek_gaku_21.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_21.Text = "0"
        Me.lblSek_gaku_21.Top = 8.621261!
        Me.lblSek_gaku_21.Width = 0.1964567!
        '
        'lblSek_gaku_22
        '
        Me.lblSek_gaku_22.Height = 0.3145669!
        Me.lblSek_gaku_22.HyperLink = Nothing
        Me.lblSek_gaku_22.Left = 5.392913!
        Me.lblSek_gaku_22.MultiLine = False
        Me.lblSek_gaku_22.Name = "lblSek_gaku_22"
        Me.lblSek_gaku_22.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_22.Text = "0"
        Me.lblSek_gaku_22.Top = 8.621261!
        Me.lblSek_gaku_22.Width = 0.1964567!
        '
        'lblSek_gaku_23
        '
        Me.lblSek_gaku_23.Height = 0.3145669!
        Me.lblSek_gaku_23.HyperLink = Nothing
        Me.lblSek_gaku_23.Left = 5.589764!
        Me.lblSek_gaku_23.MultiLine = False
        Me.lblSek_gaku_23.Name = "lblSek_gaku_23"
        Me.lblSek_gaku_23.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_23.Text = "0"
        Me.lblSek_gaku_23.Top = 8.621261!
        Me.lblSek_gaku_23.Width = 0.1964567!
        '
        'lblSek_gaku_24
        '
        Me.lblSek_gaku_24.Height = 0.3145669!
        Me.lblSek_gaku_24.HyperLink = Nothing
        Me.lblSek_gaku_24.Left = 5.786614!
        Me.lblSek_gaku_24.MultiLine = False
        Me.lblSek_gaku_24.Name = "lblSek_gaku_24"
        Me.lblSek_gaku_24.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_24.Text = "0"
        Me.lblSek_gaku_24.Top = 8.621261!
        Me.lblSek_gaku_24.Width = 0.1964567!
        '
        'lblSek_gaku_25
        '
        Me.lblSek_gaku_25.Height = 0.3145669!
        Me.lblSek_gaku_25.HyperLink = Nothing
        Me.lblSek_gaku_25.Left = 5.983465!
        Me.lblSek_gaku_25.MultiLine = False
        Me.lblSek_gaku_25.Name = "lblSek_gaku_25"
        Me.lblSek_gaku_25.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_25.Text = "0"
        Me.lblSek_gaku_25.Top = 8.621261!
        Me.lblSek_gaku_25.Width = 0.1964567!
        '
        'lblSek_gaku_26
        '
        Me.lblSek_gaku_26.Height = 0.3145669!
        Me.lblSek_gaku_26.HyperLink = Nothing
        Me.lblSek_gaku_26.Left = 6.180315!
        Me.lblSek_gaku_26.MultiLine = False
        Me.lblSek_gaku_26.Name = "lblSek_gaku_26"
        Me.lblSek_gaku_26.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_26.Text = "0"
        Me.lblSek_gaku_26.Top = 8.621261!
        Me.lblSek_gaku_26.Width = 0.1964567!
        '
        'lblSek_gaku_27
        '
        Me.lblSek_gaku_27.Height = 0.3145669!
        Me.lblSek_gaku_27.HyperLink = Nothing
        Me.lblSek_gaku_27.Left = 6.377165!
        Me.lblSek_gaku_27.MultiLine = False
        Me.lblSek_gaku_27.Name = "lblSek_gaku_27"
        Me.lblSek_gaku_27.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_27.Text = "0"
        Me.lblSek_gaku_27.Top = 8.621261!
        Me.lblSek_gaku_27.Width = 0.1964567!
        '
        'lblSek_gaku_28
        '
        Me.lblSek_gaku_28.Height = 0.3145669!
        Me.lblSek_gaku_28.HyperLink = Nothing
        Me.lblSek_gaku_28.Left = 6.574016!
        Me.lblSek_gaku_28.MultiLine = False
        Me.lblSek_gaku_28.Name = "lblSek_gaku_28"
        Me.lblSek_gaku_28.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" &
    "p-mode: nowrap"
        Me.lblSek_gaku_28.Text = "0"
        Me.lblSek_gaku_28.Top = 8.621261!
        Me.lblSek_gaku_28.Width = 0.1964567!
        '
        'lblFurikomisaki2
        '
        Me.lblFurikomisaki2.Height = 0.1972441!
        Me.lblFurikomisaki2.HyperLink = Nothing
        Me.lblFurikomisaki2.Left = 5.196063!
        Me.lblFurikomisaki2.Name = "lblFurikomisaki2"
        Me.lblFurikomisaki2.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblFurikomisaki2.Text = "振込先2"
        Me.lblFurikomisaki2.Top = 8.935827!
        Me.lblFurikomisaki2.Width = 1.496457!
        '
        'lblAddress3
        '
        Me.lblAddress3.Height = 0.2362205!
        Me.lblAddress3.HyperLink = Nothing
        Me.lblAddress3.Left = 5.196063!
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Style = "font-size: 8.25pt; vertical-align: top"
        Me.lblAddress3.Text = "AFFRESS3"
        Me.lblAddress3.Top = 9.250788!
        Me.lblAddress3.Visible = False
        Me.lblAddress3.Width = 1.614567!
        '
        'lblName3
        '
        Me.lblName3.Height = 0.353937!
        Me.lblName3.HyperLink = Nothing
        Me.lblName3.Left = 5.196063!
        Me.lblName3.Name = "lblName3"
        Me.lblName3.Style = "font-size: 8.25pt; vertical-align: top"
        Me.lblName3.Text = "NAME3"
        Me.lblName3.Top = 9.526772!
        Me.lblName3.Width = 1.614567!
        '
        'lblId
        '
        Me.lblId.Height = 0.1964567!
        Me.lblId.HyperLink = Nothing
        Me.lblId.Left = 7.124803!
        Me.lblId.Name = "lblId"
        Me.lblId.Style = "text-align: center; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblId.Text = "ID"
        Me.lblId.Top = 7.479527!
        Me.lblId.Width = 0.7484252!
        '
        'lblName4
        '
        Me.lblName4.Height = 0.3145669!
        Me.lblName4.HyperLink = Nothing
        Me.lblName4.Left = 7.124803!
        Me.lblName4.Name = "lblName4"
        Me.lblName4.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wra" &
    "p-mode: char-wrap"
        Me.lblName4.Text = "ご依頼人"
        Me.lblName4.Top = 7.873228!
        Me.lblName4.Width = 0.7484252!
        '
        'lblMemo2_3
        '
        Me.lblMemo2_3.Height = 0.4334646!
        Me.lblMemo2_3.HyperLink = Nothing
        Me.lblMemo2_3.Left = 7.124803!
        Me.lblMemo2_3.Name = "lblMemo2_3"
        Me.lblMemo2_3.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wra" &
    "p-mode: char-wrap"
        Me.lblMemo2_3.Text = "受取人"
        Me.lblMemo2_3.Top = 8.305905!
        Me.lblMemo2_3.Width = 0.7484252!
        '
        'lblSek_gaku
        '
        Me.lblSek_gaku.Height = 0.3153543!
        Me.lblSek_gaku.HyperLink = Nothing
        Me.lblSek_gaku.Left = 7.124803!
        Me.lblSek_gaku.Name = "lblSek_gaku"
        Me.lblSek_gaku.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: inherit; ddo-" &
    "wrap-mode: char-wrap"
        Me.lblSek_gaku.Text = "金額"
        Me.lblSek_gaku.Top = 8.975198!
        Me.lblSek_gaku.Width = 0.7484252!
        '
        'lblBiko
        '
        Me.lblBiko.Height = 0.353937!
        Me.lblBiko.HyperLink = Nothing
        Me.lblBiko.Left = 7.124803!
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wrap" &
    "-mode: char-wrap"
        Me.lblBiko.Text = "備考"
        Me.lblBiko.Top = 9.487008!
        Me.lblBiko.Width = 0.7484252!
        '
        'lblYuseiKyoka
        '
        Me.lblYuseiKyoka.Height = 0.1181102!
        Me.lblYuseiKyoka.HyperLink = Nothing
        Me.lblYuseiKyoka.Left = 2.598425!
        Me.lblYuseiKyoka.MultiLine = False
        Me.lblYuseiKyoka.Name = "lblYuseiKyoka"
        Me.lblYuseiKyoka.Style = "font-size: 7pt; vertical-align: top; white-space: nowrap; ddo-char-set: 1; ddo-wrap" &
    "-mode: nowrap"
        Me.lblYuseiKyoka.Text = "金第12345号"
        Me.lblYuseiKyoka.Top = 10.39252!
        Me.lblYuseiKyoka.Width = 1.574803!
        '
        'lblReducedWord
        '
        Me.lblReducedWord.Height = 0.1576192!
        Me.lblReducedWord.HyperLink = Nothing
        Me.lblReducedWord.Left = 0.27566!
        Me.lblReducedWord.Name = "lblReducedWord"
        Me.lblReducedWord.Style = "vertical-align: top"
        Me.lblReducedWord.Text = REDUCED_WORD_LABEL
        Me.lblReducedWord.Top = 6.731103!
        Me.lblReducedWord.Width = 7.598356!
        '
        'lblReducedKbn1
        '
        Me.lblReducedKbn1.Height = 0.1978919!
        Me.lblReducedKbn1.HyperLink = Nothing
        Me.lblReducedKbn1.Left = 7.082448!
        Me.lblReducedKbn1.Name = "lblReducedKbn1"
        Me.lblReducedKbn1.Style = "text-align: right"
        Me.lblReducedKbn1.Text = "*"
        Me.lblReducedKbn1.Top = 3.739116!
        Me.lblReducedKbn1.Width = 0.1978919!
        '
        'lblReducedKbn2
        '
        Me.lblReducedKbn2.Height = 0.1978919!
        Me.lblReducedKbn2.HyperLink = Nothing
        Me.lblReducedKbn2.Left = 7.082448!
        Me.lblReducedKbn2.Name = "lblReducedKbn2"
        Me.lblReducedKbn2.Style = "text-align: right"
        Me.lblReducedKbn2.Text = "*"
        Me.lblReducedKbn2.Top = 3.920148!
        Me.lblReducedKbn2.Width = 0.1978919!
        '
        'lblReducedKbn3
        '
        Me.lblReducedKbn3.Height = 0.1978919!
        Me.lblReducedKbn3.HyperLink = Nothing
        Me.lblReducedKbn3.Left = 7.082448!
        Me.lblReducedKbn3.Name = "lblReducedKbn3"
        Me.lblReducedKbn3.Style = "text-align: right"
        Me.lblReducedKbn3.Text = "*"
        Me.lblReducedKbn3.Top = 4.109125!
        Me.lblReducedKbn3.Width = 0.1978919!
        '
        'lblReducedKbn4
        '
        Me.lblReducedKbn4.Height = 0.1978919!
        Me.lblReducedKbn4.HyperLink = Nothing
        Me.lblReducedKbn4.Left = 7.082448!
        Me.lblReducedKbn4.Name = "lblReducedKbn4"
        Me.lblReducedKbn4.Style = "text-align: right"
        Me.lblReducedKbn4.Text = "*"
        Me.lblReducedKbn4.Top = 4.298101!
        Me.lblReducedKbn4.Width = 0.1978919!
        '
        'lblReducedKbn5
        '
        Me.lblReducedKbn5.Height = 0.1978919!
        Me.lblReducedKbn5.HyperLink = Nothing
        Me.lblReducedKbn5.Left = 7.082448!
        Me.lblReducedKbn5.Name = "lblReducedKbn5"
        Me.lblReducedKbn5.Style = "text-align: right"
        Me.lblReducedKbn5.Text = "*"
        Me.lblReducedKbn5.Top = 4.487077!
        Me.lblReducedKbn5.Width = 0.1978919!
        '
        'lblReducedKbn6
        '
        Me.lblReducedKbn6.Height = 0.1978919!
        Me.lblReducedKbn6.HyperLink = Nothing
        Me.lblReducedKbn6.Left = 7.082448!
        Me.lblReducedKbn6.Name = "lblReducedKbn6"
        Me.lblReducedKbn6.Style = "text-align: right"
        Me.lblReducedKbn6.Text = "*"
        Me.lblReducedKbn6.Top = 4.676054!
        Me.lblReducedKbn6.Width = 0.1978919!
        '
        'lblReducedKbn7
        '
        Me.lblReducedKbn7.Height = 0.1978919!
        Me.lblReducedKbn7.HyperLink = Nothing
        Me.lblReducedKbn7.Left = 7.082448!
        Me.lblReducedKbn7.Name = "lblReducedKbn7"
        Me.lblReducedKbn7.Style = "text-align: right"
        Me.lblReducedKbn7.Text = "*"
        Me.lblReducedKbn7.Top = 4.86503!
        Me.lblReducedKbn7.Width = 0.1978919!
        '
        'lblReducedKbn8
        '
        Me.lblReducedKbn8.Height = 0.1978919!
        Me.lblReducedKbn8.HyperLink = Nothing
        Me.lblReducedKbn8.Left = 7.082448!
        Me.lblReducedKbn8.Name = "lblReducedKbn8"
        Me.lblReducedKbn8.Style = "text-align: right"
        Me.lblReducedKbn8.Text = "*"
        Me.lblReducedKbn8.Top = 5.054007!
        Me.lblReducedKbn8.Width = 0.1978919!
        '
        'lblReducedKbn9
        '
        Me.lblReducedKbn9.Height = 0.1978919!
        Me.lblReducedKbn9.HyperLink = Nothing
        Me.lblReducedKbn9.Left = 7.082448!
        Me.lblReducedKbn9.Name = "lblReducedKbn9"
        Me.lblReducedKbn9.Style = "text-align: right"
        Me.lblReducedKbn9.Text = "*"
        Me.lblReducedKbn9.Top = 5.242983!
        Me.lblReducedKbn9.Width = 0.1978919!
        '
        'lblReducedKbn10
        '
        Me.lblReducedKbn10.Height = 0.1978919!
        Me.lblReducedKbn10.HyperLink = Nothing
        Me.lblReducedKbn10.Left = 7.082448!
        Me.lblReducedKbn10.Name = "lblReducedKbn10"
        Me.lblReducedKbn10.Style = "text-align: right"
        Me.lblReducedKbn10.Text = "*"
        Me.lblReducedKbn10.Top = 5.431959!
        Me.lblReducedKbn10.Width = 0.1978919!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0!
        Me.PageFooter.Name = "PageFooter"
        '
        'rptTELDARASeikyu
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.3937008!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.972603!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-family: " &
            """ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "He" &
            "ading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; ddo-" &
            "char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYubinNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSyu_date, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOrderID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTransfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblJJUSYO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSHOP_NAME, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJTEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPageNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldShiharai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldReply_syukka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPointTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldGok_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldShipping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldHandling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSek_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTiku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFurikomisaki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYubin2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLimitYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNoAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBarTitle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBarTitle2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFurikomisaki2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBiko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYuseiKyoka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedWord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
