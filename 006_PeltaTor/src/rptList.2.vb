Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class rptList
    Inherits GrapeCity.ActiveReports.SectionReport

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptList))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail
        Me.txtItemId = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemMei = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemColor = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemSize = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemTanka = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtItemGenka = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemQty = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemPrice = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.lblTaxDiv = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Me.grhShopID = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtShopName = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtPageNo = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtPageTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.lblDateTitle = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label29 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label37 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label39 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label40 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label41 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label36 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.grfShopID = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtShipping2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label42 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtHandlingTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label43 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtUsePointTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label44 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label46 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label38 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtShippingTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtTaxTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtUseCouponTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label45 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtSeiGakuTotal = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtPaymentTtl = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.grhID = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.txtID = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.lblCompany = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtName = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtJusyo = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtCustomerID = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtEMail = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtOrdDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtSyuDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtNyuDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtNyuGaku = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtIken = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtMemo = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.grfID = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtShipping = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtHandling = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtUsePoint = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtUseCoupon = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtItemQtySum = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtItemPriceSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtShippingSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtTaxSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtSeiGakuSum = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtPayment = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.grhSoufNo = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.lblZCompany = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtZName = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtZJusyo = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtZTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.lblNosi = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.txtHDeliDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtHDeliTime = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtDeliDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtDeliTime = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.grfSoufNo = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.txtShopID = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        CType(Me.txtItemId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemMei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemGenka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTaxDiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShopName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDateTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShipping2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHandlingTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsePointTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShippingTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaxTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUseCouponTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeiGakuTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPaymentTtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJusyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrdDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSyuDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNyuDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNyuGaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShipping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHandling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsePoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUseCoupon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemQtySum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemPriceSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShippingSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaxSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeiGakuSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblZCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZJusyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNosi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHDeliDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHDeliTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeliDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeliTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShopID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 0.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtItemId, Me.txtItemMei, Me.txtItemColor, Me.txtItemSize, Me.txtItemTanka, Me.Label1, Me.Label6, Me.txtItemGenka, Me.txtItemQty, Me.txtItemPrice, Me.lblTaxDiv})
        Me.Detail.Height = 0.4479166!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'txtItemId
        '
        Me.txtItemId.DataField = "ITEM_ID"
        Me.txtItemId.Height = 0.2!
        Me.txtItemId.Left = 1.291339!
        Me.txtItemId.MultiLine = False
        Me.txtItemId.Name = "txtItemId"
        Me.txtItemId.Text = "商品ID"
        Me.txtItemId.Top = 0.0!
        Me.txtItemId.Width = 1.102362!
        '
        'txtItemMei
        '
        Me.txtItemMei.DataField = "ITEM_MEI"
        Me.txtItemMei.Height = 0.2!
        Me.txtItemMei.Left = 2.472441!
        Me.txtItemMei.MultiLine = False
        Me.txtItemMei.Name = "txtItemMei"
        Me.txtItemMei.Text = "商品名"
        Me.txtItemMei.Top = 0.0!
        Me.txtItemMei.Width = 3.275591!
        '
        'txtItemColor
        '
        Me.txtItemColor.DataField = "ITEM_COLOR"
        Me.txtItemColor.Height = 0.2!
        Me.txtItemColor.Left = 2.472441!
        Me.txtItemColor.MultiLine = False
        Me.txtItemColor.Name = "txtItemColor"
        Me.txtItemColor.Text = "商品カラー"
        Me.txtItemColor.Top = 0.2125984!
        Me.txtItemColor.Width = 1.574803!
        '
        'txtItemSize
        '
        Me.txtItemSize.DataField = "ITEM_SIZE"
        Me.txtItemSize.Height = 0.2!
        Me.txtItemSize.Left = 4.173228!
        Me.txtItemSize.MultiLine = False
        Me.txtItemSize.Name = "txtItemSize"
        Me.txtItemSize.Text = "商品サイズ"
        Me.txtItemSize.Top = 0.2125984!
        Me.txtItemSize.Width = 1.574803!
        '
        'txtItemTanka
        '
        Me.txtItemTanka.DataField = "ITEM_TANKA"
        Me.txtItemTanka.Height = 0.2!
        Me.txtItemTanka.Left = 5.870079!
        Me.txtItemTanka.MultiLine = False
        Me.txtItemTanka.Name = "txtItemTanka"
        Me.txtItemTanka.OutputFormat = resources.GetString("txtItemTanka.OutputFormat")
        Me.txtItemTanka.Style = "text-align: right"
        Me.txtItemTanka.Text = "商品単価"
        Me.txtItemTanka.Top = 0.0!
        Me.txtItemTanka.Width = 0.5983868!
        '
        'Label1
        '
        Me.Label1.Height = 0.2!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 5.803188!
        Me.Label1.MultiLine = False
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "text-align: right"
        Me.Label1.Text = "("
        Me.Label1.Top = 0.2125984!
        Me.Label1.Width = 0.07873964!
        '
        'Label6
        '
        Me.Label6.Height = 0.2!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 6.637795!
        Me.Label6.MultiLine = False
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "text-align: right"
        Me.Label6.Text = ")"
        Me.Label6.Top = 0.2125984!
        Me.Label6.Width = 0.07873965!
        '
        'txtItemGenka
        '
        Me.txtItemGenka.DataField = "ITEM_GENKA"
        Me.txtItemGenka.Height = 0.2!
        Me.txtItemGenka.Left = 5.870079!
        Me.txtItemGenka.MultiLine = False
        Me.txtItemGenka.Name = "txtItemGenka"
        Me.txtItemGenka.OutputFormat = resources.GetString("txtItemGenka.OutputFormat")
        Me.txtItemGenka.Style = "text-align: right"
        Me.txtItemGenka.Text = "商品原価"
        Me.txtItemGenka.Top = 0.2125984!
        Me.txtItemGenka.Width = 0.7283465!
        '
        'txtItemQty
        '
        Me.txtItemQty.DataField = "ITEM_QTY"
        Me.txtItemQty.Height = 0.2!
        Me.txtItemQty.Left = 6.751969!
        Me.txtItemQty.MultiLine = False
        Me.txtItemQty.Name = "txtItemQty"
        Me.txtItemQty.OutputFormat = resources.GetString("txtItemQty.OutputFormat")
        Me.txtItemQty.Style = "text-align: right"
        Me.txtItemQty.Text = "商品数量"
        Me.txtItemQty.Top = 0.0!
        Me.txtItemQty.Width = 0.5590167!
        '
        'txtItemPrice
        '
        Me.txtItemPrice.DataField = "ITEM_PRICE"
        Me.txtItemPrice.Height = 0.2!
        Me.txtItemPrice.Left = 7.330709!
        Me.txtItemPrice.MultiLine = False
        Me.txtItemPrice.Name = "txtItemPrice"
        Me.txtItemPrice.OutputFormat = resources.GetString("txtItemPrice.OutputFormat")
        Me.txtItemPrice.Style = "text-align: right"
        Me.txtItemPrice.Text = "商品小計"
        Me.txtItemPrice.Top = 0.0!
        Me.txtItemPrice.Width = 0.5983868!
        '
        'lblTaxDiv
        '
        Me.lblTaxDiv.Height = 0.2!
        Me.lblTaxDiv.HyperLink = Nothing
        Me.lblTaxDiv.Left = 8.72833!
        Me.lblTaxDiv.Name = "lblTaxDiv"
        Me.lblTaxDiv.Style = "text-align: center"
        Me.lblTaxDiv.Text = "込"
        Me.lblTaxDiv.Top = 0.0!
        Me.lblTaxDiv.Width = 0.3149605!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'grhShopID
        '
        Me.grhShopID.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label2, Me.txtShopName, Me.lblTitle, Me.lblPrintDate, Me.txtPageNo, Me.Label3, Me.txtPageTotal, Me.Line1, Me.lblDateTitle, Me.Line5, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.Label19, Me.Label20, Me.Label21, Me.Label22, Me.Label23, Me.Label24, Me.Label25, Me.Label26, Me.Label27, Me.Label28, Me.Label29, Me.Label30, Me.Label31, Me.Label32, Me.Label33, Me.Label37, Me.Label39, Me.Label40, Me.Label41, Me.Line6, Me.Label34, Me.Label35, Me.Label36})
        Me.grhShopID.DataField = "ショップID"
        Me.grhShopID.Height = 1.833333!
        Me.grhShopID.KeepTogether = True
        Me.grhShopID.Name = "grhShopID"
        Me.grhShopID.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        Me.grhShopID.RepeatStyle = GrapeCity.ActiveReports.SectionReportModel.RepeatStyle.OnPageIncludeNoDetail
        '
        'Label2
        '
        Me.Label2.Height = 0.2!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.0!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = ""
        Me.Label2.Text = "ショップ："
        Me.Label2.Top = 0.0472441!
        Me.Label2.Width = 0.7086615!
        '
        'txtShopName
        '
        Me.txtShopName.DataField = "ショップ名"
        Me.txtShopName.Height = 0.2!
        Me.txtShopName.Left = 0.7086616!
        Me.txtShopName.MultiLine = False
        Me.txtShopName.Name = "txtShopName"
        Me.txtShopName.Text = "ショップ名"
        Me.txtShopName.Top = 0.0472441!
        Me.txtShopName.Width = 2.440945!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.3149607!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 3.149606!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-size: 14.25pt; text-align: center"
        Me.lblTitle.Text = "Label3"
        Me.lblTitle.Top = 0.0!
        Me.lblTitle.Width = 4.330709!
        '
        'lblPrintDate
        '
        Me.lblPrintDate.Height = 0.2!
        Me.lblPrintDate.HyperLink = Nothing
        Me.lblPrintDate.Left = 8.031497!
        Me.lblPrintDate.MultiLine = False
        Me.lblPrintDate.Name = "lblPrintDate"
        Me.lblPrintDate.Style = "vertical-align: bottom"
        Me.lblPrintDate.Text = "yyyy/MM/dd HH:mm:ss"
        Me.lblPrintDate.Top = 0.0472441!
        Me.lblPrintDate.Width = 1.417322!
        '
        'txtPageNo
        '
        Me.txtPageNo.Height = 0.2!
        Me.txtPageNo.Left = 9.763781!
        Me.txtPageNo.MultiLine = False
        Me.txtPageNo.Name = "txtPageNo"
        Me.txtPageNo.Style = "text-align: right; vertical-align: bottom"
        Me.txtPageNo.SummaryGroup = "grhShopID"
        Me.txtPageNo.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.txtPageNo.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.PageCount
        Me.txtPageNo.Text = "999"
        Me.txtPageNo.Top = 0.0472441!
        Me.txtPageNo.Width = 0.3937001!
        '
        'Label3
        '
        Me.Label3.Height = 0.2!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 10.15748!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "vertical-align: bottom"
        Me.Label3.Text = "/"
        Me.Label3.Top = 0.0472441!
        Me.Label3.Width = 0.1574798!
        '
        'txtPageTotal
        '
        Me.txtPageTotal.Height = 0.2!
        Me.txtPageTotal.Left = 10.31496!
        Me.txtPageTotal.MultiLine = False
        Me.txtPageTotal.Name = "txtPageTotal"
        Me.txtPageTotal.Style = "text-align: right; vertical-align: bottom"
        Me.txtPageTotal.SummaryGroup = "grhShopID"
        Me.txtPageTotal.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.PageCount
        Me.txtPageTotal.Text = "999"
        Me.txtPageTotal.Top = 0.0472441!
        Me.txtPageTotal.Width = 0.3937002!
        '
        'Line1
        '
        Me.Line1.Height = 0.0!
        Me.Line1.Left = 0.0!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.2913386!
        Me.Line1.Width = 10.74803!
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 10.74803!
        Me.Line1.Y1 = 0.2913386!
        Me.Line1.Y2 = 0.2913386!
        '
        'lblDateTitle
        '
        Me.lblDateTitle.Height = 0.2!
        Me.lblDateTitle.HyperLink = Nothing
        Me.lblDateTitle.Left = 0.0!
        Me.lblDateTitle.Name = "lblDateTitle"
        Me.lblDateTitle.Style = "text-align: center"
        Me.lblDateTitle.Text = "日付ﾀｲﾄﾙ"
        Me.lblDateTitle.Top = 0.3149607!
        Me.lblDateTitle.Width = 0.7874016!
        '
        'Line5
        '
        Me.Line5.Height = 0.0!
        Me.Line5.Left = 0.0!
        Me.Line5.LineWeight = 1.0!
        Me.Line5.Name = "Line5"
        Me.Line5.Top = 1.798425!
        Me.Line5.Width = 10.74803!
        Me.Line5.X1 = 0.0!
        Me.Line5.X2 = 10.74803!
        Me.Line5.Y1 = 1.798425!
        Me.Line5.Y2 = 1.798425!
        '
        'Label13
        '
        Me.Label13.Height = 0.2!
        Me.Label13.HyperLink = Nothing
        Me.Label13.Left = 0.8661418!
        Me.Label13.Name = "Label13"
        Me.Label13.Style = ""
        Me.Label13.Text = "会社名・所属"
        Me.Label13.Top = 0.3149607!
        Me.Label13.Width = 1.0!
        '
        'Label14
        '
        Me.Label14.Height = 0.2!
        Me.Label14.HyperLink = Nothing
        Me.Label14.Left = 0.8661418!
        Me.Label14.Name = "Label14"
        Me.Label14.Style = ""
        Me.Label14.Text = "氏名"
        Me.Label14.Top = 0.5196851!
        Me.Label14.Width = 1.0!
        '
        'Label15
        '
        Me.Label15.Height = 0.2!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 0.3149605!
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "text-align: right"
        Me.Label15.Text = "ID"
        Me.Label15.Top = 0.5196851!
        Me.Label15.Width = 0.4724411!
        '
        'Label16
        '
        Me.Label16.Height = 0.2!
        Me.Label16.HyperLink = Nothing
        Me.Label16.Left = 0.0!
        Me.Label16.Name = "Label16"
        Me.Label16.Style = "text-align: right"
        Me.Label16.Text = "顧客番号"
        Me.Label16.Top = 0.7322835!
        Me.Label16.Width = 0.7874016!
        '
        'Label17
        '
        Me.Label17.Height = 0.2!
        Me.Label17.HyperLink = Nothing
        Me.Label17.Left = 0.8661418!
        Me.Label17.Name = "Label17"
        Me.Label17.Style = ""
        Me.Label17.Text = "E-Mail"
        Me.Label17.Top = 0.7322835!
        Me.Label17.Width = 1.0!
        '
        'Label18
        '
        Me.Label18.Height = 0.2!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 2.834646!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = ""
        Me.Label18.Text = "住所"
        Me.Label18.Top = 0.5196851!
        Me.Label18.Width = 1.0!
        '
        'Label19
        '
        Me.Label19.Height = 0.2!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 2.834646!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = ""
        Me.Label19.Text = "TEL"
        Me.Label19.Top = 0.7322835!
        Me.Label19.Width = 1.0!
        '
        'Label20
        '
        Me.Label20.Height = 0.2!
        Me.Label20.HyperLink = Nothing
        Me.Label20.Left = 5.590551!
        Me.Label20.Name = "Label20"
        Me.Label20.Style = ""
        Me.Label20.Text = "受注日"
        Me.Label20.Top = 0.3149607!
        Me.Label20.Width = 0.7874016!
        '
        'Label21
        '
        Me.Label21.Height = 0.2!
        Me.Label21.HyperLink = Nothing
        Me.Label21.Left = 6.456693!
        Me.Label21.Name = "Label21"
        Me.Label21.Style = ""
        Me.Label21.Text = "出荷日"
        Me.Label21.Top = 0.3149607!
        Me.Label21.Width = 0.7874014!
        '
        'Label22
        '
        Me.Label22.Height = 0.2!
        Me.Label22.HyperLink = Nothing
        Me.Label22.Left = 7.322835!
        Me.Label22.Name = "Label22"
        Me.Label22.Style = ""
        Me.Label22.Text = "入金日"
        Me.Label22.Top = 0.3149607!
        Me.Label22.Width = 0.7874014!
        '
        'Label23
        '
        Me.Label23.Height = 0.2!
        Me.Label23.HyperLink = Nothing
        Me.Label23.Left = 7.322835!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "text-align: right"
        Me.Label23.Text = "入金額"
        Me.Label23.Top = 0.5196851!
        Me.Label23.Width = 0.7874014!
        '
        'Label24
        '
        Me.Label24.Height = 0.2!
        Me.Label24.HyperLink = Nothing
        Me.Label24.Left = 8.267717!
        Me.Label24.Name = "Label24"
        Me.Label24.Style = ""
        Me.Label24.Text = "配達希望日"
        Me.Label24.Top = 1.149606!
        Me.Label24.Width = 0.7874014!
        '
        'Label25
        '
        Me.Label25.Height = 0.2!
        Me.Label25.HyperLink = Nothing
        Me.Label25.Left = 8.267717!
        Me.Label25.Name = "Label25"
        Me.Label25.Style = ""
        Me.Label25.Text = "配達希望時間帯"
        Me.Label25.Top = 1.338583!
        Me.Label25.Width = 1.0!
        '
        'Label26
        '
        Me.Label26.Height = 0.2!
        Me.Label26.HyperLink = Nothing
        Me.Label26.Left = 9.6063!
        Me.Label26.Name = "Label26"
        Me.Label26.Style = ""
        Me.Label26.Text = "配達時間帯"
        Me.Label26.Top = 1.338583!
        Me.Label26.Width = 1.0!
        '
        'Label27
        '
        Me.Label27.Height = 0.2!
        Me.Label27.HyperLink = Nothing
        Me.Label27.Left = 9.6063!
        Me.Label27.Name = "Label27"
        Me.Label27.Style = ""
        Me.Label27.Text = "配達日"
        Me.Label27.Top = 1.149606!
        Me.Label27.Width = 0.7874014!
        '
        'Label28
        '
        Me.Label28.Height = 0.2!
        Me.Label28.HyperLink = Nothing
        Me.Label28.Left = 0.8661418!
        Me.Label28.Name = "Label28"
        Me.Label28.Style = ""
        Me.Label28.Text = "送付先会社名・所属"
        Me.Label28.Top = 0.940945!
        Me.Label28.Width = 1.653543!
        '
        'Label29
        '
        Me.Label29.Height = 0.2!
        Me.Label29.HyperLink = Nothing
        Me.Label29.Left = 0.8661418!
        Me.Label29.Name = "Label29"
        Me.Label29.Style = ""
        Me.Label29.Text = "送付先氏名"
        Me.Label29.Top = 1.149606!
        Me.Label29.Width = 1.0!
        '
        'Label30
        '
        Me.Label30.Height = 0.2!
        Me.Label30.HyperLink = Nothing
        Me.Label30.Left = 2.834646!
        Me.Label30.Name = "Label30"
        Me.Label30.Style = ""
        Me.Label30.Text = "送付先住所"
        Me.Label30.Top = 1.149606!
        Me.Label30.Width = 1.0!
        '
        'Label31
        '
        Me.Label31.Height = 0.2!
        Me.Label31.HyperLink = Nothing
        Me.Label31.Left = 2.834646!
        Me.Label31.Name = "Label31"
        Me.Label31.Style = ""
        Me.Label31.Text = "送付先TEL"
        Me.Label31.Top = 1.338583!
        Me.Label31.Width = 1.0!
        '
        'Label32
        '
        Me.Label32.Height = 0.2!
        Me.Label32.HyperLink = Nothing
        Me.Label32.Left = 5.590551!
        Me.Label32.Name = "Label32"
        Me.Label32.Style = ""
        Me.Label32.Text = "のし"
        Me.Label32.Top = 1.338583!
        Me.Label32.Width = 0.7874014!
        '
        'Label33
        '
        Me.Label33.Height = 0.2!
        Me.Label33.HyperLink = Nothing
        Me.Label33.Left = 1.291339!
        Me.Label33.Name = "Label33"
        Me.Label33.Style = ""
        Me.Label33.Text = "商品"
        Me.Label33.Top = 1.574803!
        Me.Label33.Width = 1.0!
        '
        'Label37
        '
        Me.Label37.Height = 0.2!
        Me.Label37.HyperLink = Nothing
        Me.Label37.Left = 5.468466!
        Me.Label37.Name = "Label37"
        Me.Label37.Style = "text-align: right"
        Me.Label37.Text = "単価/原価"
        Me.Label37.Top = 1.574803!
        Me.Label37.Width = 1.0!
        '
        'Label39
        '
        Me.Label39.Height = 0.2!
        Me.Label39.HyperLink = Nothing
        Me.Label39.Left = 6.602324!
        Me.Label39.Name = "Label39"
        Me.Label39.Style = "text-align: right"
        Me.Label39.Text = "数量"
        Me.Label39.Top = 1.574803!
        Me.Label39.Width = 0.7086611!
        '
        'Label40
        '
        Me.Label40.Height = 0.2!
        Me.Label40.HyperLink = Nothing
        Me.Label40.Left = 7.330709!
        Me.Label40.Name = "Label40"
        Me.Label40.Style = "text-align: right"
        Me.Label40.Text = "小計"
        Me.Label40.Top = 1.574803!
        Me.Label40.Width = 0.5983868!
        '
        'Label41
        '
        Me.Label41.Height = 0.2!
        Me.Label41.HyperLink = Nothing
        Me.Label41.Left = 8.72833!
        Me.Label41.Name = "Label41"
        Me.Label41.Style = "text-align: center"
        Me.Label41.Text = "税"
        Me.Label41.Top = 1.574803!
        Me.Label41.Width = 0.3149605!
        '
        'Line6
        '
        Me.Line6.Height = 0.0!
        Me.Line6.Left = 0.8661417!
        Me.Line6.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.Line6.LineWeight = 1.0!
        Me.Line6.Name = "Line6"
        Me.Line6.Top = 0.940945!
        Me.Line6.Width = 9.881888!
        Me.Line6.X1 = 0.8661417!
        Me.Line6.X2 = 10.74803!
        Me.Line6.Y1 = 0.940945!
        Me.Line6.Y2 = 0.940945!
        '
        'Label34
        '
        Me.Label34.Height = 0.2!
        Me.Label34.HyperLink = Nothing
        Me.Label34.Left = 7.956694!
        Me.Label34.Name = "Label34"
        Me.Label34.Style = "text-align: right"
        Me.Label34.Text = "送料等"
        Me.Label34.Top = 1.574803!
        Me.Label34.Width = 0.5983867!
        '
        'Label35
        '
        Me.Label35.Height = 0.2!
        Me.Label35.HyperLink = Nothing
        Me.Label35.Left = 9.216537!
        Me.Label35.Name = "Label35"
        Me.Label35.Style = "text-align: right"
        Me.Label35.Text = "合計"
        Me.Label35.Top = 1.574803!
        Me.Label35.Width = 0.5983867!
        '
        'Label36
        '
        Me.Label36.Height = 0.2!
        Me.Label36.HyperLink = Nothing
        Me.Label36.Left = 9.842521!
        Me.Label36.Name = "Label36"
        Me.Label36.Style = ""
        Me.Label36.Text = "支払方法"
        Me.Label36.Top = 1.574803!
        Me.Label36.Width = 0.6299212!
        '
        'grfShopID
        '
        Me.grfShopID.CanShrink = True
        Me.grfShopID.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox6, Me.txtShipping2, Me.Label42, Me.txtHandlingTotal, Me.Label43, Me.txtUsePointTotal, Me.Label44, Me.Label46, Me.TextBox5, Me.Label38, Me.txtShippingTotal, Me.txtTaxTotal, Me.txtUseCouponTotal, Me.Label45, Me.txtSeiGakuTotal, Me.txtPaymentTtl, Me.txtShopID})
        Me.grfShopID.Height = 0.8020834!
        Me.grfShopID.KeepTogether = True
        Me.grfShopID.Name = "grfShopID"
        '
        'TextBox6
        '
        Me.TextBox6.DataField = "ITEM_PRICE"
        Me.TextBox6.Height = 0.2!
        Me.TextBox6.Left = 7.330709!
        Me.TextBox6.MultiLine = False
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.OutputFormat = resources.GetString("TextBox6.OutputFormat")
        Me.TextBox6.Style = "text-align: right"
        Me.TextBox6.SummaryGroup = "grhShopID"
        Me.TextBox6.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox6.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox6.Text = "商品小計"
        Me.TextBox6.Top = 0.0!
        Me.TextBox6.Width = 0.5983867!
        '
        'txtShipping2
        '
        Me.txtShipping2.DataField = "送料"
        Me.txtShipping2.Height = 0.2!
        Me.txtShipping2.Left = 4.417324!
        Me.txtShipping2.MultiLine = False
        Me.txtShipping2.Name = "txtShipping2"
        Me.txtShipping2.OutputFormat = resources.GetString("txtShipping2.OutputFormat")
        Me.txtShipping2.Style = "text-align: right"
        Me.txtShipping2.Text = "送料"
        Me.txtShipping2.Top = 0.2204724!
        Me.txtShipping2.Width = 0.5983867!
        '
        'Label42
        '
        Me.Label42.Height = 0.2!
        Me.Label42.HyperLink = Nothing
        Me.Label42.Left = 5.078742!
        Me.Label42.MultiLine = False
        Me.Label42.Name = "Label42"
        Me.Label42.Style = ""
        Me.Label42.Text = "決済手数料:"
        Me.Label42.Top = 0.2204724!
        Me.Label42.Width = 0.7874014!
        '
        'txtHandlingTotal
        '
        Me.txtHandlingTotal.DataField = "決済手数料"
        Me.txtHandlingTotal.Height = 0.2!
        Me.txtHandlingTotal.Left = 5.881891!
        Me.txtHandlingTotal.MultiLine = False
        Me.txtHandlingTotal.Name = "txtHandlingTotal"
        Me.txtHandlingTotal.OutputFormat = resources.GetString("txtHandlingTotal.OutputFormat")
        Me.txtHandlingTotal.Style = "text-align: right"
        Me.txtHandlingTotal.Text = "決済手数料"
        Me.txtHandlingTotal.Top = 0.2204724!
        Me.txtHandlingTotal.Width = 0.5983867!
        '
        'Label43
        '
        Me.Label43.Height = 0.2!
        Me.Label43.HyperLink = Nothing
        Me.Label43.Left = 6.551183!
        Me.Label43.MultiLine = False
        Me.Label43.Name = "Label43"
        Me.Label43.Style = ""
        Me.Label43.Text = "ポイント利用分:"
        Me.Label43.Top = 0.2204724!
        Me.Label43.Width = 1.023622!
        '
        'txtUsePointTotal
        '
        Me.txtUsePointTotal.DataField = "USEPOINT"
        Me.txtUsePointTotal.Height = 0.2!
        Me.txtUsePointTotal.Left = 7.582679!
        Me.txtUsePointTotal.MultiLine = False
        Me.txtUsePointTotal.Name = "txtUsePointTotal"
        Me.txtUsePointTotal.OutputFormat = resources.GetString("txtUsePointTotal.OutputFormat")
        Me.txtUsePointTotal.Style = "text-align: right"
        Me.txtUsePointTotal.Text = "ポイント利用"
        Me.txtUsePointTotal.Top = 0.2204724!
        Me.txtUsePointTotal.Width = 0.5983867!
        '
        'Label44
        '
        Me.Label44.Height = 0.2!
        Me.Label44.HyperLink = Nothing
        Me.Label44.Left = 8.259845!
        Me.Label44.MultiLine = False
        Me.Label44.Name = "Label44"
        Me.Label44.Style = ""
        Me.Label44.Text = "クーポン利用分"
        Me.Label44.Top = 0.2204724!
        Me.Label44.Width = 1.0!
        '
        'Label46
        '
        Me.Label46.Height = 0.2!
        Me.Label46.HyperLink = Nothing
        Me.Label46.Left = 6.074765!
        Me.Label46.MultiLine = False
        Me.Label46.Name = "Label46"
        Me.Label46.Style = "text-align: right"
        Me.Label46.Text = "総計"
        Me.Label46.Top = 0.0!
        Me.Label46.Width = 0.3937005!
        '
        'TextBox5
        '
        Me.TextBox5.DataField = "ITEM_QTY"
        Me.TextBox5.Height = 0.2!
        Me.TextBox5.Left = 6.751969!
        Me.TextBox5.MultiLine = False
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.OutputFormat = resources.GetString("TextBox5.OutputFormat")
        Me.TextBox5.Style = "text-align: right"
        Me.TextBox5.SummaryGroup = "grhShopID"
        Me.TextBox5.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.TextBox5.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.TextBox5.Text = "商品数量"
        Me.TextBox5.Top = 0.0!
        Me.TextBox5.Width = 0.5590167!
        '
        'Label38
        '
        Me.Label38.Height = 0.2!
        Me.Label38.HyperLink = Nothing
        Me.Label38.Left = 3.299213!
        Me.Label38.MultiLine = False
        Me.Label38.Name = "Label38"
        Me.Label38.Style = ""
        Me.Label38.Text = "送料等内訳(送料:"
        Me.Label38.Top = 0.2204724!
        Me.Label38.Width = 1.102363!
        '
        'txtShippingTotal
        '
        Me.txtShippingTotal.DataField = "SHIPPINGSUM"
        Me.txtShippingTotal.Height = 0.2!
        Me.txtShippingTotal.Left = 7.956694!
        Me.txtShippingTotal.MultiLine = False
        Me.txtShippingTotal.Name = "txtShippingTotal"
        Me.txtShippingTotal.OutputFormat = resources.GetString("txtShippingTotal.OutputFormat")
        Me.txtShippingTotal.Style = "text-align: right"
        Me.txtShippingTotal.SummaryGroup = "grhShopID"
        Me.txtShippingTotal.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.txtShippingTotal.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtShippingTotal.Text = "送料等"
        Me.txtShippingTotal.Top = 0.0!
        Me.txtShippingTotal.Width = 0.5983867!
        '
        'txtTaxTotal
        '
        Me.txtTaxTotal.DataField = "消費税"
        Me.txtTaxTotal.Height = 0.2!
        Me.txtTaxTotal.Left = 8.586617!
        Me.txtTaxTotal.MultiLine = False
        Me.txtTaxTotal.Name = "txtTaxTotal"
        Me.txtTaxTotal.OutputFormat = resources.GetString("txtTaxTotal.OutputFormat")
        Me.txtTaxTotal.Style = "text-align: right"
        Me.txtTaxTotal.Text = "消費税"
        Me.txtTaxTotal.Top = 0.0!
        Me.txtTaxTotal.Width = 0.5983867!
        '
        'txtUseCouponTotal
        '
        Me.txtUseCouponTotal.DataField = "USECOUPON"
        Me.txtUseCouponTotal.Height = 0.2!
        Me.txtUseCouponTotal.Left = 9.263782!
        Me.txtUseCouponTotal.MultiLine = False
        Me.txtUseCouponTotal.Name = "txtUseCouponTotal"
        Me.txtUseCouponTotal.OutputFormat = resources.GetString("txtUseCouponTotal.OutputFormat")
        Me.txtUseCouponTotal.Style = "text-align: right"
        Me.txtUseCouponTotal.Text = "クーポン利用"
        Me.txtUseCouponTotal.Top = 0.2204724!
        Me.txtUseCouponTotal.Width = 0.5983867!
        '
        'Label45
        '
        Me.Label45.Height = 0.2!
        Me.Label45.HyperLink = Nothing
        Me.Label45.Left = 9.834647!
        Me.Label45.MultiLine = False
        Me.Label45.Name = "Label45"
        Me.Label45.Style = "text-align: right"
        Me.Label45.Text = ")"
        Me.Label45.Top = 0.2204724!
        Me.Label45.Width = 0.07873965!
        '
        'txtSeiGakuTotal
        '
        Me.txtSeiGakuTotal.DataField = "請求額"
        Me.txtSeiGakuTotal.Height = 0.2!
        Me.txtSeiGakuTotal.Left = 9.216537!
        Me.txtSeiGakuTotal.MultiLine = False
        Me.txtSeiGakuTotal.Name = "txtSeiGakuTotal"
        Me.txtSeiGakuTotal.OutputFormat = resources.GetString("txtSeiGakuTotal.OutputFormat")
        Me.txtSeiGakuTotal.Style = "text-align: right"
        Me.txtSeiGakuTotal.Text = "請求額"
        Me.txtSeiGakuTotal.Top = 0.0!
        Me.txtSeiGakuTotal.Width = 0.5983867!
        '
        'txtPaymentTtl
        '
        Me.txtPaymentTtl.CanShrink = True
        Me.txtPaymentTtl.Height = 0.2!
        Me.txtPaymentTtl.Left = 7.322835!
        Me.txtPaymentTtl.Name = "txtPaymentTtl"
        Me.txtPaymentTtl.Style = "vertical-align: top"
        Me.txtPaymentTtl.Text = "支払方法別"
        Me.txtPaymentTtl.Top = 0.472441!
        Me.txtPaymentTtl.Width = 2.913385!
        '
        'grhID
        '
        Me.grhID.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtID, Me.txtDate, Me.lblCompany, Me.txtName, Me.txtJusyo, Me.txtCustomerID, Me.txtEMail, Me.txtTel, Me.txtOrdDate, Me.txtSyuDate, Me.txtNyuDate, Me.txtNyuGaku, Me.Label4, Me.txtIken, Me.Label5, Me.txtMemo, Me.Line2})
        Me.grhID.DataField = "ID"
        Me.grhID.Height = 0.8541667!
        Me.grhID.KeepTogether = True
        Me.grhID.Name = "grhID"
        '
        'txtID
        '
        Me.txtID.DataField = "ID"
        Me.txtID.Height = 0.2!
        Me.txtID.Left = 0.0!
        Me.txtID.MultiLine = False
        Me.txtID.Name = "txtID"
        Me.txtID.Style = "text-align: right"
        Me.txtID.Text = "ID"
        Me.txtID.Top = 0.2125984!
        Me.txtID.Width = 0.7874016!
        '
        'txtDate
        '
        Me.txtDate.Height = 0.2!
        Me.txtDate.Left = 0.0!
        Me.txtDate.MultiLine = False
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Style = "text-align: center"
        Me.txtDate.Text = "yyyy/MM/dd"
        Me.txtDate.Top = 0.0!
        Me.txtDate.Width = 0.7874016!
        '
        'lblCompany
        '
        Me.lblCompany.Height = 0.2!
        Me.lblCompany.HyperLink = Nothing
        Me.lblCompany.Left = 0.8661418!
        Me.lblCompany.MultiLine = False
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Style = ""
        Me.lblCompany.Text = "会社名・所属"
        Me.lblCompany.Top = 0.0!
        Me.lblCompany.Width = 4.566929!
        '
        'txtName
        '
        Me.txtName.DataField = "SIMEI"
        Me.txtName.Height = 0.2!
        Me.txtName.Left = 0.8661418!
        Me.txtName.MultiLine = False
        Me.txtName.Name = "txtName"
        Me.txtName.Text = "名前"
        Me.txtName.Top = 0.2125984!
        Me.txtName.Width = 1.889764!
        '
        'txtJusyo
        '
        Me.txtJusyo.Height = 0.2!
        Me.txtJusyo.Left = 2.834646!
        Me.txtJusyo.MultiLine = False
        Me.txtJusyo.Name = "txtJusyo"
        Me.txtJusyo.Text = "住所"
        Me.txtJusyo.Top = 0.2125984!
        Me.txtJusyo.Width = 4.409449!
        '
        'txtCustomerID
        '
        Me.txtCustomerID.DataField = "顧客番号"
        Me.txtCustomerID.Height = 0.2!
        Me.txtCustomerID.Left = 0.0!
        Me.txtCustomerID.MultiLine = False
        Me.txtCustomerID.Name = "txtCustomerID"
        Me.txtCustomerID.Style = "text-align: right"
        Me.txtCustomerID.Text = "顧客番号"
        Me.txtCustomerID.Top = 0.4212599!
        Me.txtCustomerID.Width = 0.7874016!
        '
        'txtEMail
        '
        Me.txtEMail.DataField = "EMAIL"
        Me.txtEMail.Height = 0.2!
        Me.txtEMail.Left = 0.8661418!
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Text = "EMail"
        Me.txtEMail.Top = 0.4212599!
        Me.txtEMail.Width = 1.889764!
        '
        'txtTel
        '
        Me.txtTel.DataField = "TEL"
        Me.txtTel.Height = 0.2!
        Me.txtTel.Left = 2.834646!
        Me.txtTel.MultiLine = False
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Text = "TEL"
        Me.txtTel.Top = 0.4212599!
        Me.txtTel.Width = 2.598425!
        '
        'txtOrdDate
        '
        Me.txtOrdDate.DataField = "受注日"
        Me.txtOrdDate.Height = 0.2!
        Me.txtOrdDate.Left = 5.590551!
        Me.txtOrdDate.MultiLine = False
        Me.txtOrdDate.Name = "txtOrdDate"
        Me.txtOrdDate.Text = "受注日"
        Me.txtOrdDate.Top = 0.0!
        Me.txtOrdDate.Width = 0.7874016!
        '
        'txtSyuDate
        '
        Me.txtSyuDate.DataField = "出荷日"
        Me.txtSyuDate.Height = 0.2!
        Me.txtSyuDate.Left = 6.456693!
        Me.txtSyuDate.MultiLine = False
        Me.txtSyuDate.Name = "txtSyuDate"
        Me.txtSyuDate.Text = "出荷日"
        Me.txtSyuDate.Top = 0.0!
        Me.txtSyuDate.Width = 0.7874016!
        '
        'txtNyuDate
        '
        Me.txtNyuDate.DataField = "入金日"
        Me.txtNyuDate.Height = 0.2!
        Me.txtNyuDate.Left = 7.322835!
        Me.txtNyuDate.MultiLine = False
        Me.txtNyuDate.Name = "txtNyuDate"
        Me.txtNyuDate.Text = "入金日"
        Me.txtNyuDate.Top = 0.0!
        Me.txtNyuDate.Width = 0.7874016!
        '
        'txtNyuGaku
        '
        Me.txtNyuGaku.DataField = "入金額"
        Me.txtNyuGaku.Height = 0.2!
        Me.txtNyuGaku.Left = 7.322835!
        Me.txtNyuGaku.MultiLine = False
        Me.txtNyuGaku.Name = "txtNyuGaku"
        Me.txtNyuGaku.OutputFormat = resources.GetString("txtNyuGaku.OutputFormat")
        Me.txtNyuGaku.Style = "text-align: right"
        Me.txtNyuGaku.Text = "入金額"
        Me.txtNyuGaku.Top = 0.2125984!
        Me.txtNyuGaku.Width = 0.7874016!
        '
        'Label4
        '
        Me.Label4.Height = 0.2!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.8661418!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "vertical-align: top"
        Me.Label4.Text = "意見"
        Me.Label4.Top = 0.6299213!
        Me.Label4.Width = 0.3149606!
        '
        'txtIken
        '
        Me.txtIken.DataField = "意見"
        Me.txtIken.Height = 0.2!
        Me.txtIken.Left = 1.236221!
        Me.txtIken.Name = "txtIken"
        Me.txtIken.Style = "vertical-align: top"
        Me.txtIken.Text = "意見"
        Me.txtIken.Top = 0.6299213!
        Me.txtIken.Width = 4.669291!
        '
        'Label5
        '
        Me.Label5.Height = 0.2!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 6.062993!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "vertical-align: top"
        Me.Label5.Text = "メモ"
        Me.Label5.Top = 0.6299213!
        Me.Label5.Width = 0.3149606!
        '
        'txtMemo
        '
        Me.txtMemo.DataField = "メモ"
        Me.txtMemo.Height = 0.2!
        Me.txtMemo.Left = 6.429134!
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Style = "vertical-align: top"
        Me.txtMemo.Text = "メモ"
        Me.txtMemo.Top = 0.6299213!
        Me.txtMemo.Width = 4.279528!
        '
        'Line2
        '
        Me.Line2.AnchorBottom = True
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.8661418!
        Me.Line2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.8169292!
        Me.Line2.Width = 9.881887!
        Me.Line2.X1 = 0.8661418!
        Me.Line2.X2 = 10.74803!
        Me.Line2.Y1 = 0.8169292!
        Me.Line2.Y2 = 0.8169292!
        '
        'grfID
        '
        Me.grfID.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line3, Me.Label7, Me.txtShipping, Me.Label8, Me.txtHandling, Me.Label9, Me.txtUsePoint, Me.Label10, Me.txtUseCoupon, Me.Label11, Me.Label12, Me.txtItemQtySum, Me.txtItemPriceSum, Me.txtShippingSum, Me.txtTaxSum, Me.txtSeiGakuSum, Me.txtPayment})
        Me.grfID.Height = 0.4479167!
        Me.grfID.KeepTogether = True
        Me.grfID.Name = "grfID"
        '
        'Line3
        '
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.0!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.4291339!
        Me.Line3.Width = 10.74803!
        Me.Line3.X1 = 0.0!
        Me.Line3.X2 = 10.74803!
        Me.Line3.Y1 = 0.4291339!
        Me.Line3.Y2 = 0.4291339!
        '
        'Label7
        '
        Me.Label7.Height = 0.2!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 3.299213!
        Me.Label7.MultiLine = False
        Me.Label7.Name = "Label7"
        Me.Label7.Style = ""
        Me.Label7.Text = "送料等内訳(送料:"
        Me.Label7.Top = 0.2204725!
        Me.Label7.Width = 1.102362!
        '
        'txtShipping
        '
        Me.txtShipping.DataField = "送料"
        Me.txtShipping.Height = 0.2!
        Me.txtShipping.Left = 4.417324!
        Me.txtShipping.MultiLine = False
        Me.txtShipping.Name = "txtShipping"
        Me.txtShipping.OutputFormat = resources.GetString("txtShipping.OutputFormat")
        Me.txtShipping.Style = "text-align: right"
        Me.txtShipping.Text = "送料"
        Me.txtShipping.Top = 0.2204725!
        Me.txtShipping.Width = 0.5983868!
        '
        'Label8
        '
        Me.Label8.Height = 0.2!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 5.078742!
        Me.Label8.MultiLine = False
        Me.Label8.Name = "Label8"
        Me.Label8.Style = ""
        Me.Label8.Text = "決済手数料:"
        Me.Label8.Top = 0.2204725!
        Me.Label8.Width = 0.7874017!
        '
        'txtHandling
        '
        Me.txtHandling.DataField = "決済手数料"
        Me.txtHandling.Height = 0.2!
        Me.txtHandling.Left = 5.881891!
        Me.txtHandling.MultiLine = False
        Me.txtHandling.Name = "txtHandling"
        Me.txtHandling.OutputFormat = resources.GetString("txtHandling.OutputFormat")
        Me.txtHandling.Style = "text-align: right"
        Me.txtHandling.Text = "決済手数料"
        Me.txtHandling.Top = 0.2204725!
        Me.txtHandling.Width = 0.5983868!
        '
        'Label9
        '
        Me.Label9.Height = 0.2!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 6.551183!
        Me.Label9.MultiLine = False
        Me.Label9.Name = "Label9"
        Me.Label9.Style = ""
        Me.Label9.Text = "ポイント利用分:"
        Me.Label9.Top = 0.2204725!
        Me.Label9.Width = 1.023622!
        '
        'txtUsePoint
        '
        Me.txtUsePoint.DataField = "USEPOINT"
        Me.txtUsePoint.Height = 0.2!
        Me.txtUsePoint.Left = 7.582679!
        Me.txtUsePoint.MultiLine = False
        Me.txtUsePoint.Name = "txtUsePoint"
        Me.txtUsePoint.OutputFormat = resources.GetString("txtUsePoint.OutputFormat")
        Me.txtUsePoint.Style = "text-align: right"
        Me.txtUsePoint.Text = "ポイント利用"
        Me.txtUsePoint.Top = 0.2204725!
        Me.txtUsePoint.Width = 0.5983868!
        '
        'Label10
        '
        Me.Label10.Height = 0.2!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 8.259845!
        Me.Label10.MultiLine = False
        Me.Label10.Name = "Label10"
        Me.Label10.Style = ""
        Me.Label10.Text = "クーポン利用分"
        Me.Label10.Top = 0.2204725!
        Me.Label10.Width = 1.0!
        '
        'txtUseCoupon
        '
        Me.txtUseCoupon.DataField = "USECOUPON"
        Me.txtUseCoupon.Height = 0.2!
        Me.txtUseCoupon.Left = 9.263782!
        Me.txtUseCoupon.MultiLine = False
        Me.txtUseCoupon.Name = "txtUseCoupon"
        Me.txtUseCoupon.OutputFormat = resources.GetString("txtUseCoupon.OutputFormat")
        Me.txtUseCoupon.Style = "text-align: right"
        Me.txtUseCoupon.Text = "クーポン利用"
        Me.txtUseCoupon.Top = 0.2204725!
        Me.txtUseCoupon.Width = 0.5983868!
        '
        'Label11
        '
        Me.Label11.Height = 0.2!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 9.834647!
        Me.Label11.MultiLine = False
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "text-align: right"
        Me.Label11.Text = ")"
        Me.Label11.Top = 0.2204725!
        Me.Label11.Width = 0.07873965!
        '
        'Label12
        '
        Me.Label12.Height = 0.2!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 6.074765!
        Me.Label12.MultiLine = False
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "text-align: right"
        Me.Label12.Text = "計"
        Me.Label12.Top = 0.0!
        Me.Label12.Width = 0.3937006!
        '
        'txtItemQtySum
        '
        Me.txtItemQtySum.DataField = "ITEM_QTY"
        Me.txtItemQtySum.Height = 0.2!
        Me.txtItemQtySum.Left = 6.751969!
        Me.txtItemQtySum.MultiLine = False
        Me.txtItemQtySum.Name = "txtItemQtySum"
        Me.txtItemQtySum.OutputFormat = resources.GetString("txtItemQtySum.OutputFormat")
        Me.txtItemQtySum.Style = "text-align: right"
        Me.txtItemQtySum.SummaryGroup = "grhID"
        Me.txtItemQtySum.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.txtItemQtySum.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtItemQtySum.Text = "商品数量"
        Me.txtItemQtySum.Top = 0.0!
        Me.txtItemQtySum.Width = 0.5590167!
        '
        'txtItemPriceSum
        '
        Me.txtItemPriceSum.DataField = "ITEM_PRICE"
        Me.txtItemPriceSum.Height = 0.2!
        Me.txtItemPriceSum.Left = 7.330709!
        Me.txtItemPriceSum.MultiLine = False
        Me.txtItemPriceSum.Name = "txtItemPriceSum"
        Me.txtItemPriceSum.OutputFormat = resources.GetString("txtItemPriceSum.OutputFormat")
        Me.txtItemPriceSum.Style = "text-align: right"
        Me.txtItemPriceSum.SummaryGroup = "grhID"
        Me.txtItemPriceSum.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.Group
        Me.txtItemPriceSum.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.SubTotal
        Me.txtItemPriceSum.Text = "商品小計"
        Me.txtItemPriceSum.Top = 0.0!
        Me.txtItemPriceSum.Width = 0.5983868!
        '
        'txtShippingSum
        '
        Me.txtShippingSum.DataField = "SHIPPINGSUM"
        Me.txtShippingSum.Height = 0.2!
        Me.txtShippingSum.Left = 7.956694!
        Me.txtShippingSum.MultiLine = False
        Me.txtShippingSum.Name = "txtShippingSum"
        Me.txtShippingSum.OutputFormat = resources.GetString("txtShippingSum.OutputFormat")
        Me.txtShippingSum.Style = "text-align: right"
        Me.txtShippingSum.Text = "送料等"
        Me.txtShippingSum.Top = 0.0!
        Me.txtShippingSum.Width = 0.5983867!
        '
        'txtTaxSum
        '
        Me.txtTaxSum.DataField = "消費税"
        Me.txtTaxSum.Height = 0.2!
        Me.txtTaxSum.Left = 8.586617!
        Me.txtTaxSum.MultiLine = False
        Me.txtTaxSum.Name = "txtTaxSum"
        Me.txtTaxSum.OutputFormat = resources.GetString("txtTaxSum.OutputFormat")
        Me.txtTaxSum.Style = "text-align: right"
        Me.txtTaxSum.Text = "消費税"
        Me.txtTaxSum.Top = 0.0!
        Me.txtTaxSum.Width = 0.5983867!
        '
        'txtSeiGakuSum
        '
        Me.txtSeiGakuSum.DataField = "請求額"
        Me.txtSeiGakuSum.Height = 0.2!
        Me.txtSeiGakuSum.Left = 9.216537!
        Me.txtSeiGakuSum.MultiLine = False
        Me.txtSeiGakuSum.Name = "txtSeiGakuSum"
        Me.txtSeiGakuSum.OutputFormat = resources.GetString("txtSeiGakuSum.OutputFormat")
        Me.txtSeiGakuSum.Style = "text-align: right"
        Me.txtSeiGakuSum.Text = "請求額"
        Me.txtSeiGakuSum.Top = 0.0!
        Me.txtSeiGakuSum.Width = 0.5983867!
        '
        'txtPayment
        '
        Me.txtPayment.DataField = "支払方法"
        Me.txtPayment.Height = 0.2!
        Me.txtPayment.Left = 9.842521!
        Me.txtPayment.MultiLine = False
        Me.txtPayment.Name = "txtPayment"
        Me.txtPayment.Text = "支払方法"
        Me.txtPayment.Top = 0.0!
        Me.txtPayment.Width = 0.8661416!
        '
        'grhSoufNo
        '
        Me.grhSoufNo.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblZCompany, Me.txtZName, Me.txtZJusyo, Me.txtZTel, Me.lblNosi, Me.txtHDeliDate, Me.txtHDeliTime, Me.txtDeliDate, Me.txtDeliTime})
        Me.grhSoufNo.DataField = "SOUF_NO"
        Me.grhSoufNo.Height = 0.6354167!
        Me.grhSoufNo.KeepTogether = True
        Me.grhSoufNo.Name = "grhSoufNo"
        '
        'lblZCompany
        '
        Me.lblZCompany.Height = 0.2!
        Me.lblZCompany.HyperLink = Nothing
        Me.lblZCompany.Left = 0.8661418!
        Me.lblZCompany.MultiLine = False
        Me.lblZCompany.Name = "lblZCompany"
        Me.lblZCompany.Style = ""
        Me.lblZCompany.Text = "送付先会社名・所属"
        Me.lblZCompany.Top = 0.0!
        Me.lblZCompany.Width = 4.566929!
        '
        'txtZName
        '
        Me.txtZName.DataField = "SOUF_SIMEI"
        Me.txtZName.Height = 0.2!
        Me.txtZName.Left = 0.8661418!
        Me.txtZName.MultiLine = False
        Me.txtZName.Name = "txtZName"
        Me.txtZName.Text = "送付先名前"
        Me.txtZName.Top = 0.2125!
        Me.txtZName.Width = 1.889764!
        '
        'txtZJusyo
        '
        Me.txtZJusyo.Height = 0.2!
        Me.txtZJusyo.Left = 2.834646!
        Me.txtZJusyo.MultiLine = False
        Me.txtZJusyo.Name = "txtZJusyo"
        Me.txtZJusyo.Text = "送付先住所"
        Me.txtZJusyo.Top = 0.2125!
        Me.txtZJusyo.Width = 4.409449!
        '
        'txtZTel
        '
        Me.txtZTel.DataField = "SOUF_TEL"
        Me.txtZTel.Height = 0.2!
        Me.txtZTel.Left = 2.834646!
        Me.txtZTel.MultiLine = False
        Me.txtZTel.Name = "txtZTel"
        Me.txtZTel.Text = "送付先TEL"
        Me.txtZTel.Top = 0.4055118!
        Me.txtZTel.Width = 2.598425!
        '
        'lblNosi
        '
        Me.lblNosi.Height = 0.2!
        Me.lblNosi.HyperLink = Nothing
        Me.lblNosi.Left = 5.590551!
        Me.lblNosi.MultiLine = False
        Me.lblNosi.Name = "lblNosi"
        Me.lblNosi.Style = ""
        Me.lblNosi.Text = "のし・のしコメント"
        Me.lblNosi.Top = 0.3937008!
        Me.lblNosi.Width = 4.566929!
        '
        'txtHDeliDate
        '
        Me.txtHDeliDate.DataField = "SOUF_HDELIDATE"
        Me.txtHDeliDate.Height = 0.2!
        Me.txtHDeliDate.Left = 8.267717!
        Me.txtHDeliDate.MultiLine = False
        Me.txtHDeliDate.Name = "txtHDeliDate"
        Me.txtHDeliDate.Text = "配達希望日"
        Me.txtHDeliDate.Top = 0.0!
        Me.txtHDeliDate.Width = 0.7874016!
        '
        'txtHDeliTime
        '
        Me.txtHDeliTime.DataField = "SOUF_HDELITIME"
        Me.txtHDeliTime.Height = 0.2!
        Me.txtHDeliTime.Left = 8.267717!
        Me.txtHDeliTime.MultiLine = False
        Me.txtHDeliTime.Name = "txtHDeliTime"
        Me.txtHDeliTime.Text = "配達希望時間帯"
        Me.txtHDeliTime.Top = 0.2125!
        Me.txtHDeliTime.Width = 1.0!
        '
        'txtDeliDate
        '
        Me.txtDeliDate.DataField = "SOUF_DELIDATE"
        Me.txtDeliDate.Height = 0.2!
        Me.txtDeliDate.Left = 9.6063!
        Me.txtDeliDate.MultiLine = False
        Me.txtDeliDate.Name = "txtDeliDate"
        Me.txtDeliDate.Text = "配達日"
        Me.txtDeliDate.Top = 0.0!
        Me.txtDeliDate.Width = 0.7874016!
        '
        'txtDeliTime
        '
        Me.txtDeliTime.DataField = "SOUF_DELITIME"
        Me.txtDeliTime.Height = 0.2!
        Me.txtDeliTime.Left = 9.6063!
        Me.txtDeliTime.MultiLine = False
        Me.txtDeliTime.Name = "txtDeliTime"
        Me.txtDeliTime.Text = "配達時間帯"
        Me.txtDeliTime.Top = 0.2125!
        Me.txtDeliTime.Width = 1.0!
        '
        'grfSoufNo
        '
        Me.grfSoufNo.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line4})
        Me.grfSoufNo.Height = 0.03125!
        Me.grfSoufNo.Name = "grfSoufNo"
        '
        'Line4
        '
        Me.Line4.Height = 0.0!
        Me.Line4.Left = 0.8661417!
        Me.Line4.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.Line4.LineWeight = 1.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 0.0!
        Me.Line4.Width = 9.881888!
        Me.Line4.X1 = 0.8661417!
        Me.Line4.X2 = 10.74803!
        Me.Line4.Y1 = 0.0!
        Me.Line4.Y2 = 0.0!
        '
        'txtShopID
        '
        Me.txtShopID.DataField = "ショップID"
        Me.txtShopID.Height = 0.2!
        Me.txtShopID.Left = 1.496063!
        Me.txtShopID.MultiLine = False
        Me.txtShopID.Name = "txtShopID"
        Me.txtShopID.Text = "ショップID"
        Me.txtShopID.Top = 0.0!
        Me.txtShopID.Visible = False
        Me.txtShopID.Width = 1.102362!
        '
        'rptList
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.3937008!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 10.82677!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.grhShopID)
        Me.Sections.Add(Me.grhID)
        Me.Sections.Add(Me.grhSoufNo)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.grfSoufNo)
        Me.Sections.Add(Me.grfID)
        Me.Sections.Add(Me.grfShopID)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; fo" &
                    "nt-family: ""ＭＳ ゴシック""; vertical-align: middle; ddo-char-set: 128; font-si" &
                    "ze: 9pt", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: " &
                    "128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothi" &
                    "c""; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.txtItemId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemMei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemGenka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTaxDiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShopName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDateTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShipping2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHandlingTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsePointTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShippingTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaxTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUseCouponTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeiGakuTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPaymentTtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJusyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrdDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSyuDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNyuDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNyuGaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShipping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHandling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsePoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUseCoupon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemQtySum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemPriceSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShippingSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaxSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeiGakuSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPayment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZJusyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNosi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHDeliDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHDeliTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeliDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeliTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShopID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
