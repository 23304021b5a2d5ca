<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptUriage
    Inherits GrapeCity.ActiveReports.SectionReport

    'Report overrides Dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptUriage))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFromTo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblItemName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKei = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSuryo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTanka = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTargetTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.fldKingaku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldNinzu = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldQty = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldRepeatRate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldTanka = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTarget = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader()
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter()
        Me.fldSumKingaku = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldSumNinzu = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldSumQty = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldSumRepeatRate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldSumTanka = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFromTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSuryo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTargetTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldKingaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldNinzu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldRepeatRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSumKingaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSumNinzu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSumQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSumRepeatRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldSumTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label2, Me.Label3, Me.lblFromTo, Me.lblItemName, Me.lblKei, Me.lblSuryo, Me.lblTanka, Me.lblTargetTitle, Me.lblTitle, Me.Line1})
        Me.PageHeader.Height = 1.031121!
        Me.PageHeader.Name = "PageHeader"
        '
        'Label2
        '
        Me.Label2.Height = 0.1576192!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.03957839!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: ＭＳ 明朝"
        Me.Label2.Text = "対象期間"
        Me.Label2.Top = 0.3937008!
        Me.Label2.Width = 0.7478232!
        '
        'Label3
        '
        Me.Label3.Height = 0.1576192!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 5.471538!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.Label3.Text = "リピート率"
        Me.Label3.Top = 0.7082449!
        Me.Label3.Width = 0.8665583!
        '
        'lblFromTo
        '
        Me.lblFromTo.Height = 0.1576192!
        Me.lblFromTo.HyperLink = Nothing
        Me.lblFromTo.Left = 0.7874016!
        Me.lblFromTo.Name = "lblFromTo"
        Me.lblFromTo.Style = "font-family: ＭＳ 明朝"
        Me.lblFromTo.Text = "xxxx/xx/xx ～ xxxx/xx/xx"
        Me.lblFromTo.Top = 0.3937008!
        Me.lblFromTo.Width = 1.810885!
        '
        'lblItemName
        '
        Me.lblItemName.Height = 0.1576192!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 1.574803!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblItemName.Text = "注文数"
        Me.lblItemName.Top = 0.7082449!
        Me.lblItemName.Width = 0.7082449!
        '
        'lblKei
        '
        Me.lblKei.Height = 0.1576192!
        Me.lblKei.HyperLink = Nothing
        Me.lblKei.Left = 4.605674!
        Me.lblKei.Name = "lblKei"
        Me.lblKei.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblKei.Text = "売上額"
        Me.lblKei.Top = 0.7082449!
        Me.lblKei.Width = 0.7089391!
        '
        'lblSuryo
        '
        Me.lblSuryo.Height = 0.1576192!
        Me.lblSuryo.HyperLink = Nothing
        Me.lblSuryo.Left = 3.542613!
        Me.lblSuryo.Name = "lblSuryo"
        Me.lblSuryo.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblSuryo.Text = "数量"
        Me.lblSuryo.Top = 0.7082449!
        Me.lblSuryo.Width = 0.7089391!
        '
        'lblTanka
        '
        Me.lblTanka.Height = 0.1576192!
        Me.lblTanka.HyperLink = Nothing
        Me.lblTanka.Left = 2.558708!
        Me.lblTanka.Name = "lblTanka"
        Me.lblTanka.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblTanka.Text = "注文単価"
        Me.lblTanka.Top = 0.7082449!
        Me.lblTanka.Width = 0.7089391!
        '
        'lblTargetTitle
        '
        Me.lblTargetTitle.Height = 0.1576192!
        Me.lblTargetTitle.HyperLink = Nothing
        Me.lblTargetTitle.Left = 0.07846241!
        Me.lblTargetTitle.Name = "lblTargetTitle"
        Me.lblTargetTitle.Style = "font-family: ＭＳ 明朝; text-align: center"
        Me.lblTargetTitle.Text = "日付"
        Me.lblTargetTitle.Top = 0.7082449!
        Me.lblTargetTitle.Width = 1.063062!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.236776!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 0.07846241!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-family: ＭＳ 明朝; font-size: 14.25pt; text-align: center"
        Me.lblTitle.Text = "売上集計表"
        Me.lblTitle.Top = 0.07846241!
        Me.lblTitle.Width = 7.125498!
        '
        'Line1
        '
        Me.Line1.Height = 0.0!
        Me.Line1.Left = 0.03957839!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.9450208!
        Me.Line1.Width = 7.164382!
        Me.Line1.X1 = 0.03957839!
        Me.Line1.X2 = 7.20396!
        Me.Line1.Y1 = 0.9450208!
        Me.Line1.Y2 = 0.9450208!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.fldKingaku, Me.fldNinzu, Me.fldQty, Me.fldRepeatRate, Me.fldTanka, Me.lblTarget})
        Me.Detail.Height = 0.2187227!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'fldKingaku
        '
        Me.fldKingaku.DataField = "KINGAKU"
        Me.fldKingaku.Height = 0.1576192!
        Me.fldKingaku.Left = 4.448055!
        Me.fldKingaku.MultiLine = False
        Me.fldKingaku.Name = "fldKingaku"
        Me.fldKingaku.OutputFormat = resources.GetString("fldKingaku.OutputFormat")
        Me.fldKingaku.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldKingaku.Text = "999,999,999"
        Me.fldKingaku.Top = 0.0!
        Me.fldKingaku.Width = 0.8665583!
        '
        'fldNinzu
        '
        Me.fldNinzu.DataField = "ORDERQTY"
        Me.fldNinzu.Height = 0.1576192!
        Me.fldNinzu.Left = 1.417184!
        Me.fldNinzu.MultiLine = False
        Me.fldNinzu.Name = "fldNinzu"
        Me.fldNinzu.OutputFormat = resources.GetString("fldNinzu.OutputFormat")
        Me.fldNinzu.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldNinzu.Text = "999,999"
        Me.fldNinzu.Top = 0.0!
        Me.fldNinzu.Width = 0.865864!
        '
        'fldQty
        '
        Me.fldQty.DataField = "QTY"
        Me.fldQty.Height = 0.1576192!
        Me.fldQty.Left = 3.424572!
        Me.fldQty.MultiLine = False
        Me.fldQty.Name = "fldQty"
        Me.fldQty.OutputFormat = resources.GetString("fldQty.OutputFormat")
        Me.fldQty.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldQty.Text = "999,999"
        Me.fldQty.Top = 0.0!
        Me.fldQty.Width = 0.82698!
        '
        'fldRepeatRate
        '
        Me.fldRepeatRate.DataField = "REPEAT_RATE"
        Me.fldRepeatRate.Height = 0.1576192!
        Me.fldRepeatRate.Left = 5.668736!
        Me.fldRepeatRate.MultiLine = False
        Me.fldRepeatRate.Name = "fldRepeatRate"
        Me.fldRepeatRate.OutputFormat = resources.GetString("fldRepeatRate.OutputFormat")
        Me.fldRepeatRate.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldRepeatRate.Text = "99.99%"
        Me.fldRepeatRate.Top = 0.0!
        Me.fldRepeatRate.Width = 0.6297824!
        '
        'fldTanka
        '
        Me.fldTanka.DataField = "TANKA"
        Me.fldTanka.Height = 0.1576192!
        Me.fldTanka.Left = 2.440667!
        Me.fldTanka.MultiLine = False
        Me.fldTanka.Name = "fldTanka"
        Me.fldTanka.OutputFormat = resources.GetString("fldTanka.OutputFormat")
        Me.fldTanka.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldTanka.Text = "999,999"
        Me.fldTanka.Top = 0.0!
        Me.fldTanka.Width = 0.82698!
        '
        'lblTarget
        '
        Me.lblTarget.Height = 0.1576192!
        Me.lblTarget.HyperLink = Nothing
        Me.lblTarget.Left = 0.07846241!
        Me.lblTarget.MultiLine = False
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Style = "font-family: ＭＳ 明朝"
        Me.lblTarget.Text = "YYYY/MM/DDの週"
        Me.lblTarget.Top = 0.0!
        Me.lblTarget.Width = 1.063062!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.1562305!
        Me.PageFooter.Name = "PageFooter"
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Height = 0.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.fldSumKingaku, Me.fldSumNinzu, Me.fldSumQty, Me.fldSumRepeatRate, Me.fldSumTanka, Me.Label4, Me.Line2})
        Me.ReportFooter1.Height = 0.2916302!
        Me.ReportFooter1.KeepTogether = True
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'fldSumKingaku
        '
        Me.fldSumKingaku.DataField = "KINGAKU"
        Me.fldSumKingaku.Height = 0.1576192!
        Me.fldSumKingaku.Left = 4.448055!
        Me.fldSumKingaku.MultiLine = False
        Me.fldSumKingaku.Name = "fldSumKingaku"
        Me.fldSumKingaku.OutputFormat = resources.GetString("fldSumKingaku.OutputFormat")
        Me.fldSumKingaku.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldSumKingaku.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.All
        Me.fldSumKingaku.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal
        Me.fldSumKingaku.Text = "999,999,999"
        Me.fldSumKingaku.Top = 0.07846241!
        Me.fldSumKingaku.Width = 0.865864!
        '
        'fldSumNinzu
        '
        Me.fldSumNinzu.DataField = "ORDERQTY"
        Me.fldSumNinzu.Height = 0.1576192!
        Me.fldSumNinzu.Left = 1.417184!
        Me.fldSumNinzu.MultiLine = False
        Me.fldSumNinzu.Name = "fldSumNinzu"
        Me.fldSumNinzu.OutputFormat = resources.GetString("fldSumNinzu.OutputFormat")
        Me.fldSumNinzu.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldSumNinzu.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.All
        Me.fldSumNinzu.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal
        Me.fldSumNinzu.Text = "999,999"
        Me.fldSumNinzu.Top = 0.07846241!
        Me.fldSumNinzu.Width = 0.865864!
        '
        'fldSumQty
        '
        Me.fldSumQty.DataField = "QTY"
        Me.fldSumQty.Height = 0.1576192!
        Me.fldSumQty.Left = 3.424572!
        Me.fldSumQty.MultiLine = False
        Me.fldSumQty.Name = "fldSumQty"
        Me.fldSumQty.OutputFormat = resources.GetString("fldSumQty.OutputFormat")
        Me.fldSumQty.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldSumQty.SummaryRunning = GrapeCity.ActiveReports.SectionReportModel.SummaryRunning.All
        Me.fldSumQty.SummaryType = GrapeCity.ActiveReports.SectionReportModel.SummaryType.GrandTotal
        Me.fldSumQty.Text = "999,999"
        Me.fldSumQty.Top = 0.07846241!
        Me.fldSumQty.Width = 0.82698!
        '
        'fldSumRepeatRate
        '
        Me.fldSumRepeatRate.Height = 0.1576192!
        Me.fldSumRepeatRate.Left = 5.668736!
        Me.fldSumRepeatRate.MultiLine = False
        Me.fldSumRepeatRate.Name = "fldSumRepeatRate"
        Me.fldSumRepeatRate.OutputFormat = resources.GetString("fldSumRepeatRate.OutputFormat")
        Me.fldSumRepeatRate.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldSumRepeatRate.Text = "99.99%"
        Me.fldSumRepeatRate.Top = 0.07846241!
        Me.fldSumRepeatRate.Width = 0.6304768!
        '
        'fldSumTanka
        '
        Me.fldSumTanka.Height = 0.1576192!
        Me.fldSumTanka.Left = 2.440667!
        Me.fldSumTanka.MultiLine = False
        Me.fldSumTanka.Name = "fldSumTanka"
        Me.fldSumTanka.OutputFormat = resources.GetString("fldSumTanka.OutputFormat")
        Me.fldSumTanka.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldSumTanka.Text = "999,999"
        Me.fldSumTanka.Top = 0.07846241!
        Me.fldSumTanka.Width = 0.8262856!
        '
        'Label4
        '
        Me.Label4.Height = 0.1576192!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.03957839!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: ＭＳ 明朝; text-align: center"
        Me.Label4.Text = "合計"
        Me.Label4.Top = 0.07846241!
        Me.Label4.Width = 1.062367!
        '
        'Line2
        '
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.03957839!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.0!
        Me.Line2.Width = 7.164382!
        Me.Line2.X1 = 0.03957839!
        Me.Line2.X2 = 7.20396!
        Me.Line2.Y1 = 0.0!
        Me.Line2.Y2 = 0.0!
        '
        'rptUriage
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.0!
        Me.PageSettings.Margins.Right = 0.0!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 8.267716!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.Sections.Add(Me.ReportFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-fam" &
                    "ily: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "He" &
                    "ading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; dd" &
                    "o-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFromTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSuryo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTargetTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldKingaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNinzu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldRepeatRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSumKingaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSumNinzu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSumQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSumRepeatRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSumTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Private WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Private WithEvents fldKingaku As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldNinzu As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldQty As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldRepeatRate As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldSumKingaku As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldSumNinzu As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldSumQty As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldSumRepeatRate As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldSumTanka As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldTanka As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblFromTo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblItemName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSuryo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTanka As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTarget As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTargetTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
End Class
