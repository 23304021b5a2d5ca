Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Me.fldInvoiceName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldInvoiceNo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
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
        CType(Me.fldInvoiceName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldInvoiceNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 0!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label2, Me.lblYubinNo, Me.lblADDRESS1, Me.lblCompany, Me.lblCompany2, Me.lblName1, Me.fldSyu_date, Me.lblOrderID, Me.lblTransfer, Me.lblComment, Me.Label3, Me.fldJYUBIN, Me.lblJJUSYO1, Me.fldSHOP_NAME, Me.fldJTEL, Me.lblPageNo, Me.lblItem_no1, Me.fldItem_id1, Me.fldItem_name1, Me.fldNoshi1, Me.fldItem_suryo1, Me.lblTani1, Me.lblTanka1, Me.fldItem_gaku1, Me.lblZoutou1, Me.lblItem_no2, Me.fldItem_id2, Me.fldItem_name2, Me.fldNoshi2, Me.fldItem_suryo2, Me.lblTani2, Me.lblTanka2, Me.fldItem_gaku2, Me.lblZoutou2, Me.lblItem_no3, Me.fldItem_id3, Me.fldItem_name3, Me.fldNoshi3, Me.fldItem_suryo3, Me.lblTani3, Me.lblTanka3, Me.fldItem_gaku3, Me.lblZoutou3, Me.lblItem_no4, Me.fldItem_id4, Me.fldItem_name4, Me.fldNoshi4, Me.fldItem_suryo4, Me.lblTani4, Me.lblTanka4, Me.fldItem_gaku4, Me.lblZoutou4, Me.lblItem_no5, Me.fldItem_id5, Me.fldItem_name5, Me.fldNoshi5, Me.fldItem_suryo5, Me.lblTani5, Me.lblTanka5, Me.fldItem_gaku5, Me.lblZoutou5, Me.lblItem_no6, Me.fldItem_id6, Me.fldItem_name6, Me.fldNoshi6, Me.fldItem_suryo6, Me.lblTani6, Me.lblTanka6, Me.fldItem_gaku6, Me.lblZoutou6, Me.lblItem_no7, Me.fldItem_id7, Me.fldItem_name7, Me.fldNoshi7, Me.fldItem_suryo7, Me.lblTani7, Me.lblTanka7, Me.fldItem_gaku7, Me.lblZoutou7, Me.lblItem_no8, Me.fldItem_id8, Me.fldItem_name8, Me.fldNoshi8, Me.fldItem_suryo8, Me.lblTani8, Me.lblTanka8, Me.fldItem_gaku8, Me.lblZoutou8, Me.lblItem_no9, Me.fldItem_id9, Me.fldItem_name9, Me.fldNoshi9, Me.fldItem_suryo9, Me.lblTani9, Me.lblTanka9, Me.fldItem_gaku9, Me.lblZoutou9, Me.lblItem_no10, Me.fldItem_id10, Me.fldItem_name10, Me.fldNoshi10, Me.fldItem_suryo10, Me.lblTani10, Me.lblTanka10, Me.fldItem_gaku10, Me.lblZoutou10, Me.fldShiharai, Me.fldReply_syukka, Me.lblPointTitle, Me.fldGok_gaku, Me.fldTax, Me.fldShipping, Me.fldHandling, Me.fldPoint, Me.fldSek_gaku, Me.lblTiku, Me.lblKoza_digit_1, Me.lblKoza_digit_2, Me.lblKoza_digit_3, Me.lblKoza_digit_4, Me.lblKoza_digit_5, Me.lblKoza_digit_6, Me.lblKoza_digit_7, Me.lblKoza_digit_8, Me.lblKoza_digit_9, Me.lblKoza_digit_10, Me.lblKoza_digit_11, Me.lblKoza_digit_12, Me.lblKoza_digit_13, Me.lblSek_gaku_1, Me.lblSek_gaku_2, Me.lblSek_gaku_3, Me.lblSek_gaku_4, Me.lblSek_gaku_5, Me.lblSek_gaku_6, Me.lblSek_gaku_7, Me.lblSek_gaku_8, Me.lblMemo2_1, Me.lblFurikomisaki, Me.fldID, Me.lblYubin2, Me.lblLimitYmd, Me.lblAddress2, Me.lblName2, Me.lblNoAddress, Me.fldTel, Me.BarCode5, Me.lblBarTitle1, Me.lblBarTitle2, Me.Label4, Me.Label5, Me.lblKoza_digit_21, Me.lblKoza_digit_22, Me.lblKoza_digit_23, Me.lblKoza_digit_24, Me.lblKoza_digit_25, Me.lblKoza_digit_26, Me.lblKoza_digit_27, Me.lblKoza_digit_28, Me.lblKoza_digit_29, Me.lblKoza_digit_30, Me.lblKoza_digit_31, Me.lblKoza_digit_32, Me.lblKoza_digit_33, Me.lblMemo2_2, Me.lblSek_gaku_21, Me.lblSek_gaku_22, Me.lblSek_gaku_23, Me.lblSek_gaku_24, Me.lblSek_gaku_25, Me.lblSek_gaku_26, Me.lblSek_gaku_27, Me.lblSek_gaku_28, Me.lblFurikomisaki2, Me.lblAddress3, Me.lblName3, Me.lblId, Me.lblName4, Me.lblMemo2_3, Me.lblSek_gaku, Me.lblBiko, Me.lblYuseiKyoka, Me.lblReducedWord, Me.lblReducedKbn1, Me.lblReducedKbn2, Me.lblReducedKbn3, Me.lblReducedKbn4, Me.lblReducedKbn5, Me.lblReducedKbn6, Me.lblReducedKbn7, Me.lblReducedKbn8, Me.lblReducedKbn9, Me.lblReducedKbn10, Me.fldInvoiceName, Me.fldInvoiceNo})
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
        Me.Label1.Style = "font-weight: bold; text-align: center; vertical-align: top; white-space: nowrap;" & " ddo-wrap-mode: nowrap"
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
        Me.lblCompany.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: nowr" & "ap; ddo-wrap-mode: nowrap"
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
        Me.lblCompany2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: nowr" & "ap; ddo-wrap-mode: nowrap"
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
        Me.lblOrderID.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; white-space: nowrap; ddo-wrap-mode: no" & "wrap"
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
        Me.lblTransfer.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; white-space: nowrap; ddo-wrap-mode: no" & "wrap"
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
        Me.lblComment.Text = "日頃は弊社をご愛顧いただきましてありがとうございます。ご請求額につきましては、下記の期日" & "までにお支払いくださるようお願い申しあげます。"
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
        Me.lblJJUSYO1.Style = "font-size: 8.25pt; vertical-align: top; white-space: inherit; ddo-wrap-mode: inher" & "it"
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
        Me.lblPageNo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-align: center; white-space: nowra" & "p; ddo-wrap-mode: nowrap"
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
        Me.lblItem_no1.Style = "font-size: 11.25pt; text-align: center; white-space: nowrap; ddo-wrap-mode: nowra" & "p"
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
        Me.fldItem_name1.Style = "font-size: 12pt; white-space: nowrap; ddo-shrink-to-fit: true; ddo-wrap-mode: nowr" & "ap"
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
        Me.lblTani1.Style = "font-size: 12pt; text-align: center; white-space: nowrap; ddo-shrink-to-fit: true;" & " ddo-wrap-mode: nowrap"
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
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
