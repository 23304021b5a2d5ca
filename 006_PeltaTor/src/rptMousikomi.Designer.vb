<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptMousikomi
    Inherits GrapeCity.ActiveReports.SectionReport

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptMousikomi))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.lblJusyo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldSIMEI = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldYubin = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblSimei = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BarCode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        Me.fldTEL = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDest_yubin1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDEST_JUSYO1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldDEST_TEL1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_SIMEI1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_YUBIN2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDEST_JUSYO2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldDEST_TEL2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_SIMEI2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_YUBIN3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDEST_JUSYO3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldDEST_TEL3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_SIMEI3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_YUBIN4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDEST_JUSYO4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldDEST_TEL4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_SIMEI4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_YUBIN5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblDEST_JUSYO5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldDEST_TEL5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldDEST_SIMEI5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.lblJusyo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldSIMEI,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldYubin,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblSimei,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldTEL,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDest_yubin1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblDEST_JUSYO1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_TEL1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_SIMEI1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_YUBIN2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblDEST_JUSYO2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_TEL2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_SIMEI2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_YUBIN3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblDEST_JUSYO3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_TEL3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_SIMEI3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_YUBIN4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblDEST_JUSYO4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_TEL4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_SIMEI4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_YUBIN5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.lblDEST_JUSYO5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_TEL5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.fldDEST_SIMEI5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
        '
        'PageHeader
        '
        Me.PageHeader.Height = 0!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblJusyo, Me.fldSIMEI, Me.fldYubin, Me.lblSimei, Me.BarCode, Me.fldTEL, Me.fldDest_yubin1, Me.lblDEST_JUSYO1, Me.fldDEST_TEL1, Me.fldDEST_SIMEI1, Me.fldDEST_YUBIN2, Me.lblDEST_JUSYO2, Me.fldDEST_TEL2, Me.fldDEST_SIMEI2, Me.fldDEST_YUBIN3, Me.lblDEST_JUSYO3, Me.fldDEST_TEL3, Me.fldDEST_SIMEI3, Me.fldDEST_YUBIN4, Me.lblDEST_JUSYO4, Me.fldDEST_TEL4, Me.fldDEST_SIMEI4, Me.fldDEST_YUBIN5, Me.lblDEST_JUSYO5, Me.fldDEST_TEL5, Me.fldDEST_SIMEI5})
        Me.Detail.Height = 8.457223!
        Me.Detail.KeepTogether = true
        Me.Detail.Name = "Detail"
        Me.Detail.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        '
        'lblJusyo
        '
        Me.lblJusyo.Height = 0.7874016!
        Me.lblJusyo.HyperLink = Nothing
        Me.lblJusyo.Left = 4.374803!
        Me.lblJusyo.Name = "lblJusyo"
        Me.lblJusyo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblJusyo.Text = "JUSYO"
        Me.lblJusyo.Top = 0.2114173!
        Me.lblJusyo.Width = 2.755906!
        '
        'fldSIMEI
        '
        Me.fldSIMEI.DataField = "SIMEI"
        Me.fldSIMEI.Height = 0.2187227!
        Me.fldSIMEI.Left = 0.6005499!
        Me.fldSIMEI.MultiLine = false
        Me.fldSIMEI.Name = "fldSIMEI"
        Me.fldSIMEI.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldSIMEI.Text = "SIMEI"
        Me.fldSIMEI.Top = 0.4268945!
        Me.fldSIMEI.Visible = false
        Me.fldSIMEI.Width = 2.343457!
        '
        'fldYubin
        '
        Me.fldYubin.DataField = "YUBIN_NO"
        Me.fldYubin.Height = 0.1562305!
        Me.fldYubin.Left = 4.508268!
        Me.fldYubin.MultiLine = false
        Me.fldYubin.Name = "fldYubin"
        Me.fldYubin.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldYubin.Text = "YUBIN"
        Me.fldYubin.Top = 0.007874016!
        Me.fldYubin.Width = 0.885306!
        '
        'lblSimei
        '
        Me.lblSimei.Height = 0.2187227!
        Me.lblSimei.HyperLink = Nothing
        Me.lblSimei.Left = 4.374803!
        Me.lblSimei.MultiLine = false
        Me.lblSimei.Name = "lblSimei"
        Me.lblSimei.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; vertical-align: middle"
        Me.lblSimei.Text = "SIMEI"
        Me.lblSimei.Top = 1.061417!
        Me.lblSimei.Width = 2.755906!
        '
        'BarCode
        '
        Me.BarCode.AutoSize = false
        Me.BarCode.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BarCode.Height = 0.1270674!
        Me.BarCode.Left = 4.296063!
        Me.BarCode.Name = "BarCode"
        Me.BarCode.QuietZoneBottom = 0!
        Me.BarCode.QuietZoneLeft = 0!
        Me.BarCode.QuietZoneRight = 0!
        Me.BarCode.QuietZoneTop = 0!
        Me.BarCode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
        Me.BarCode.Text = "01234567890123456789"
        Me.BarCode.Top = 0.7914326!
        Me.BarCode.Visible = false
        Me.BarCode.Width = 2.938522!
        '
        'fldTEL
        '
        Me.fldTEL.DataField = "TEL"
        Me.fldTEL.Height = 0.2083073!
        Me.fldTEL.Left = 4.374803!
        Me.fldTEL.MultiLine = false
        Me.fldTEL.Name = "fldTEL"
        Me.fldTEL.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-justify: auto"
        Me.fldTEL.Text = "TEL"
        Me.fldTEL.Top = 1.337008!
        Me.fldTEL.Width = 2.755906!
        '
        'fldDest_yubin1
        '
        Me.fldDest_yubin1.DataField = "DEST_YUBIN1"
        Me.fldDest_yubin1.Height = 0.1770612!
        Me.fldDest_yubin1.Left = 0.09019709!
        Me.fldDest_yubin1.MultiLine = false
        Me.fldDest_yubin1.Name = "fldDest_yubin1"
        Me.fldDest_yubin1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDest_yubin1.Text = "DEST_YUBIN"
        Me.fldDest_yubin1.Top = 1.645669!
        Me.fldDest_yubin1.Width = 0.770737!
        '
        'lblDEST_JUSYO1
        '
        Me.lblDEST_JUSYO1.Height = 0.5311836!
        Me.lblDEST_JUSYO1.HyperLink = Nothing
        Me.lblDEST_JUSYO1.Left = -0.000000007450581!
        Me.lblDEST_JUSYO1.Name = "lblDEST_JUSYO1"
        Me.lblDEST_JUSYO1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; ddo-shrink-to-fit: n"& _ 
            "one"
        Me.lblDEST_JUSYO1.Text = "DEST_JUSYO1"
        Me.lblDEST_JUSYO1.Top = 1.860236!
        Me.lblDEST_JUSYO1.Width = 3.740158!
        '
        'fldDEST_TEL1
        '
        Me.fldDEST_TEL1.DataField = "DEST_TEL1"
        Me.fldDEST_TEL1.Height = 0.1770612!
        Me.fldDEST_TEL1.Left = 2.085433!
        Me.fldDEST_TEL1.MultiLine = false
        Me.fldDEST_TEL1.Name = "fldDEST_TEL1"
        Me.fldDEST_TEL1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_TEL1.Text = "DEST_TEL1"
        Me.fldDEST_TEL1.Top = 1.653543!
        Me.fldDEST_TEL1.Width = 1.574803!
        '
        'fldDEST_SIMEI1
        '
        Me.fldDEST_SIMEI1.DataField = "DEST_SIMEI1"
        Me.fldDEST_SIMEI1.Height = 0.2187227!
        Me.fldDEST_SIMEI1.Left = -0.000000007450581!
        Me.fldDEST_SIMEI1.MultiLine = false
        Me.fldDEST_SIMEI1.Name = "fldDEST_SIMEI1"
        Me.fldDEST_SIMEI1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldDEST_SIMEI1.Text = "DEST_SIMEI1"
        Me.fldDEST_SIMEI1.Top = 2.536221!
        Me.fldDEST_SIMEI1.Width = 3.425197!
        '
        'fldDEST_YUBIN2
        '
        Me.fldDEST_YUBIN2.DataField = "DEST_YUBIN2"
        Me.fldDEST_YUBIN2.Height = 0.1770612!
        Me.fldDEST_YUBIN2.Left = 0.09019709!
        Me.fldDEST_YUBIN2.MultiLine = false
        Me.fldDEST_YUBIN2.Name = "fldDEST_YUBIN2"
        Me.fldDEST_YUBIN2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_YUBIN2.Text = "DEST_YUBIN2"
        Me.fldDEST_YUBIN2.Top = 3.590551!
        Me.fldDEST_YUBIN2.Width = 0.7707368!
        '
        'lblDEST_JUSYO2
        '
        Me.lblDEST_JUSYO2.Height = 0.5311836!
        Me.lblDEST_JUSYO2.HyperLink = Nothing
        Me.lblDEST_JUSYO2.Left = -0.000000007450581!
        Me.lblDEST_JUSYO2.Name = "lblDEST_JUSYO2"
        Me.lblDEST_JUSYO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; ddo-shrink-to-fit: n"& _ 
            "one"
        Me.lblDEST_JUSYO2.Text = "DEST_JUSYO2"
        Me.lblDEST_JUSYO2.Top = 3.805118!
        Me.lblDEST_JUSYO2.Width = 3.740158!
        '
        'fldDEST_TEL2
        '
        Me.fldDEST_TEL2.DataField = "DEST_TEL2"
        Me.fldDEST_TEL2.Height = 0.1770612!
        Me.fldDEST_TEL2.Left = 2.085433!
        Me.fldDEST_TEL2.MultiLine = false
        Me.fldDEST_TEL2.Name = "fldDEST_TEL2"
        Me.fldDEST_TEL2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_TEL2.Text = "DEST_TEL2"
        Me.fldDEST_TEL2.Top = 3.598425!
        Me.fldDEST_TEL2.Width = 1.574803!
        '
        'fldDEST_SIMEI2
        '
        Me.fldDEST_SIMEI2.DataField = "DEST_SIMEI2"
        Me.fldDEST_SIMEI2.Height = 0.2187226!
        Me.fldDEST_SIMEI2.Left = -0.000000007450581!
        Me.fldDEST_SIMEI2.MultiLine = false
        Me.fldDEST_SIMEI2.Name = "fldDEST_SIMEI2"
        Me.fldDEST_SIMEI2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldDEST_SIMEI2.Text = "DEST_SIMEI2"
        Me.fldDEST_SIMEI2.Top = 4.48504!
        Me.fldDEST_SIMEI2.Width = 3.425197!
        '
        'fldDEST_YUBIN3
        '
        Me.fldDEST_YUBIN3.DataField = "DEST_YUBIN3"
        Me.fldDEST_YUBIN3.Height = 0.1770612!
        Me.fldDEST_YUBIN3.Left = 0.09019709!
        Me.fldDEST_YUBIN3.MultiLine = false
        Me.fldDEST_YUBIN3.Name = "fldDEST_YUBIN3"
        Me.fldDEST_YUBIN3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_YUBIN3.Text = "DEST_YUBIN3"
        Me.fldDEST_YUBIN3.Top = 5.456693!
        Me.fldDEST_YUBIN3.Width = 0.7707368!
        '
        'lblDEST_JUSYO3
        '
        Me.lblDEST_JUSYO3.Height = 0.5311836!
        Me.lblDEST_JUSYO3.HyperLink = Nothing
        Me.lblDEST_JUSYO3.Left = -0.000000007450581!
        Me.lblDEST_JUSYO3.Name = "lblDEST_JUSYO3"
        Me.lblDEST_JUSYO3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; ddo-shrink-to-fit: n"& _ 
            "one"
        Me.lblDEST_JUSYO3.Text = "DEST_JUSYO3"
        Me.lblDEST_JUSYO3.Top = 5.667323!
        Me.lblDEST_JUSYO3.Width = 3.740158!
        '
        'fldDEST_TEL3
        '
        Me.fldDEST_TEL3.DataField = "DEST_TEL3"
        Me.fldDEST_TEL3.Height = 0.1770612!
        Me.fldDEST_TEL3.Left = 2.085433!
        Me.fldDEST_TEL3.MultiLine = false
        Me.fldDEST_TEL3.Name = "fldDEST_TEL3"
        Me.fldDEST_TEL3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_TEL3.Text = "DEST_TEL3"
        Me.fldDEST_TEL3.Top = 5.468504!
        Me.fldDEST_TEL3.Width = 1.574803!
        '
        'fldDEST_SIMEI3
        '
        Me.fldDEST_SIMEI3.DataField = "DEST_SIMEI3"
        Me.fldDEST_SIMEI3.Height = 0.2187226!
        Me.fldDEST_SIMEI3.Left = -0.000000007450581!
        Me.fldDEST_SIMEI3.MultiLine = false
        Me.fldDEST_SIMEI3.Name = "fldDEST_SIMEI3"
        Me.fldDEST_SIMEI3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldDEST_SIMEI3.Text = "DEST_SIMEI3"
        Me.fldDEST_SIMEI3.Top = 6.347244!
        Me.fldDEST_SIMEI3.Width = 3.425197!
        '
        'fldDEST_YUBIN4
        '
        Me.fldDEST_YUBIN4.DataField = "DEST_YUBIN4"
        Me.fldDEST_YUBIN4.Height = 0.1770612!
        Me.fldDEST_YUBIN4.Left = 0.09019709!
        Me.fldDEST_YUBIN4.MultiLine = false
        Me.fldDEST_YUBIN4.Name = "fldDEST_YUBIN4"
        Me.fldDEST_YUBIN4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_YUBIN4.Text = "DEST_YUBIN4"
        Me.fldDEST_YUBIN4.Top = 7.311024!
        Me.fldDEST_YUBIN4.Width = 0.7707368!
        '
        'lblDEST_JUSYO4
        '
        Me.lblDEST_JUSYO4.Height = 0.5311836!
        Me.lblDEST_JUSYO4.HyperLink = Nothing
        Me.lblDEST_JUSYO4.Left = -0.000000007450581!
        Me.lblDEST_JUSYO4.Name = "lblDEST_JUSYO4"
        Me.lblDEST_JUSYO4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; ddo-shrink-to-fit: n"& _ 
            "one"
        Me.lblDEST_JUSYO4.Text = "DEST_JUSYO4"
        Me.lblDEST_JUSYO4.Top = 7.517716!
        Me.lblDEST_JUSYO4.Width = 3.740158!
        '
        'fldDEST_TEL4
        '
        Me.fldDEST_TEL4.DataField = "DEST_TEL4"
        Me.fldDEST_TEL4.Height = 0.1770612!
        Me.fldDEST_TEL4.Left = 2.085433!
        Me.fldDEST_TEL4.MultiLine = false
        Me.fldDEST_TEL4.Name = "fldDEST_TEL4"
        Me.fldDEST_TEL4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_TEL4.Text = "DEST_TEL4"
        Me.fldDEST_TEL4.Top = 7.318897!
        Me.fldDEST_TEL4.Width = 1.574803!
        '
        'fldDEST_SIMEI4
        '
        Me.fldDEST_SIMEI4.DataField = "DEST_SIMEI4"
        Me.fldDEST_SIMEI4.Height = 0.2187226!
        Me.fldDEST_SIMEI4.Left = -0.000000007450581!
        Me.fldDEST_SIMEI4.MultiLine = false
        Me.fldDEST_SIMEI4.Name = "fldDEST_SIMEI4"
        Me.fldDEST_SIMEI4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldDEST_SIMEI4.Text = "DEST_SIMEI4"
        Me.fldDEST_SIMEI4.Top = 8.201575!
        Me.fldDEST_SIMEI4.Width = 3.425197!
        '
        'fldDEST_YUBIN5
        '
        Me.fldDEST_YUBIN5.DataField = "DEST_YUBIN5"
        Me.fldDEST_YUBIN5.Height = 0.1458151!
        Me.fldDEST_YUBIN5.Left = 4.133859!
        Me.fldDEST_YUBIN5.MultiLine = false
        Me.fldDEST_YUBIN5.Name = "fldDEST_YUBIN5"
        Me.fldDEST_YUBIN5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_YUBIN5.Text = "DEST_YUBIN5"
        Me.fldDEST_YUBIN5.Top = 5.557086!
        Me.fldDEST_YUBIN5.Visible = false
        Me.fldDEST_YUBIN5.Width = 0.7707368!
        '
        'lblDEST_JUSYO5
        '
        Me.lblDEST_JUSYO5.Height = 0.5311836!
        Me.lblDEST_JUSYO5.HyperLink = Nothing
        Me.lblDEST_JUSYO5.Left = 3.925552!
        Me.lblDEST_JUSYO5.Name = "lblDEST_JUSYO5"
        Me.lblDEST_JUSYO5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; ddo-shrink-to-fit: n"& _ 
            "one"
        Me.lblDEST_JUSYO5.Text = "DEST_JUSYO5"
        Me.lblDEST_JUSYO5.Top = 5.7029!
        Me.lblDEST_JUSYO5.Visible = false
        Me.lblDEST_JUSYO5.Width = 2.364287!
        '
        'fldDEST_TEL5
        '
        Me.fldDEST_TEL5.DataField = "DEST_TEL5"
        Me.fldDEST_TEL5.Height = 0.1770612!
        Me.fldDEST_TEL5.Left = 4.015749!
        Me.fldDEST_TEL5.MultiLine = false
        Me.fldDEST_TEL5.Name = "fldDEST_TEL5"
        Me.fldDEST_TEL5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-justify: auto"
        Me.fldDEST_TEL5.Text = "DEST_TEL5"
        Me.fldDEST_TEL5.Top = 6.226378!
        Me.fldDEST_TEL5.Visible = false
        Me.fldDEST_TEL5.Width = 2.239303!
        '
        'fldDEST_SIMEI5
        '
        Me.fldDEST_SIMEI5.DataField = "DEST_SIMEI5"
        Me.fldDEST_SIMEI5.Height = 0.2187226!
        Me.fldDEST_SIMEI5.Left = 3.935967!
        Me.fldDEST_SIMEI5.MultiLine = false
        Me.fldDEST_SIMEI5.Name = "fldDEST_SIMEI5"
        Me.fldDEST_SIMEI5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt"
        Me.fldDEST_SIMEI5.Text = "DEST_SIMEI5"
        Me.fldDEST_SIMEI5.Top = 6.494471!
        Me.fldDEST_SIMEI5.Visible = false
        Me.fldDEST_SIMEI5.Width = 2.603841!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0!
        Me.PageFooter.Name = "PageFooter"
        '
        'rptMousikomi
        '
        Me.MasterReport = false
        Me.PageSettings.DefaultPaperSize = false
        Me.PageSettings.Margins.Bottom = 0!
        Me.PageSettings.Margins.Left = 0!
        Me.PageSettings.Margins.Right = 0!
        Me.PageSettings.Margins.Top = 0!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.39495!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-"& _ 
            "family: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128",  _
                    "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic"";"& _ 
            " ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.lblJusyo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldSIMEI,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldYubin,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblSimei,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldTEL,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDest_yubin1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblDEST_JUSYO1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_TEL1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_SIMEI1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_YUBIN2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblDEST_JUSYO2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_TEL2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_SIMEI2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_YUBIN3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblDEST_JUSYO3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_TEL3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_SIMEI3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_YUBIN4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblDEST_JUSYO4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_TEL4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_SIMEI4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_YUBIN5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblDEST_JUSYO5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_TEL5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.fldDEST_SIMEI5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me,System.ComponentModel.ISupportInitialize).EndInit

End Sub

    Private WithEvents fldSIMEI As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldYubin As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblJusyo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSimei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents BarCode As GrapeCity.ActiveReports.SectionReportModel.Barcode
    Private WithEvents fldTEL As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDest_yubin1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDEST_JUSYO1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldDEST_TEL1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_SIMEI1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_YUBIN2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDEST_JUSYO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldDEST_TEL2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_SIMEI2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_YUBIN3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDEST_JUSYO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldDEST_TEL3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_SIMEI3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_YUBIN4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDEST_JUSYO4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldDEST_TEL4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_SIMEI4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_YUBIN5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblDEST_JUSYO5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldDEST_TEL5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldDEST_SIMEI5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
