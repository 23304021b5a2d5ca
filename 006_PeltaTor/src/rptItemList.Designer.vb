<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptItemList
    Inherits GrapeCity.ActiveReports.SectionReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'REPORTS ディザイナーで必要です。
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    'メモ: 以下のプロシージャは REPORTS デザイナーで必要です。
    'Visual Basic と ActiveReports を使用して変更することができます。
    'コード モジュールを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptItemList))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter
        Me.fldCount = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.fldItemId = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.fldItemMei = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.fldPrice = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.fldTotal_kei = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblCountKei = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblFromTo = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblItemId = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblItemName = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKei = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblPriceAvg = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblPrintDate = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblSuryo = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblTanka = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblTotalAvg = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemMei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldTotal_kei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCountKei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFromTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPriceAvg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSuryo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotalAvg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblTitle, Me.lblFromTo, Me.lblItemId, Me.lblItemName, Me.lblKei, Me.lblPrintDate, Me.lblSuryo, Me.lblTanka, Me.Line1})
        Me.PageHeader.Height = 1.031121!
        Me.PageHeader.Name = "PageHeader"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.fldCount, Me.fldItemId, Me.fldItemMei, Me.fldPrice, Me.fldTotal_kei})
        Me.Detail.Height = 0.2812149!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.1562305!
        Me.PageFooter.Name = "PageFooter"
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.236776!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 0.07846241!
        Me.lblTitle.MultiLine = False
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-family: ＭＳ Ｐゴシック; font-size: 14.25pt; text-align: center"
        Me.lblTitle.Text = "商品別売上集計表"
        Me.lblTitle.Top = 0.07846241!
        Me.lblTitle.Width = 7.243539!
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Height = 0.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.lblCountKei, Me.lblPriceAvg, Me.lblTotalAvg, Me.Line2})
        Me.ReportFooter1.Height = 0.4478607!
        Me.ReportFooter1.KeepTogether = True
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'fldCount
        '
        Me.fldCount.DataField = "ITEM_QTY"
        Me.fldCount.Height = 0.1569248!
        Me.fldCount.Left = 5.393076!
        Me.fldCount.MultiLine = False
        Me.fldCount.Name = "fldCount"
        Me.fldCount.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldCount.Text = "ITEM_QTY"
        Me.fldCount.Top = 0.03957839!
        Me.fldCount.Width = 0.7082449!
        '
        'fldItemId
        '
        Me.fldItemId.DataField = "ITEM_ID"
        Me.fldItemId.Height = 0.1569248!
        Me.fldItemId.Left = 0.07846241!
        Me.fldItemId.MultiLine = False
        Me.fldItemId.Name = "fldItemId"
        Me.fldItemId.Style = "font-family: ＭＳ 明朝; text-align: left"
        Me.fldItemId.Text = "ITEM_ID"
        Me.fldItemId.Top = 0.03957839!
        Me.fldItemId.Width = 1.023483!
        '
        'fldItemMei
        '
        Me.fldItemMei.DataField = "ITEM_MEI"
        Me.fldItemMei.Height = 0.2360816!
        Me.fldItemMei.Left = 1.141524!
        Me.fldItemMei.Name = "fldItemMei"
        Me.fldItemMei.Style = "font-family: ＭＳ 明朝; text-align: left; white-space: inherit; ddo-wrap-mode: ch" & _
            "ar-wrap"
        Me.fldItemMei.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５５５５５５５"
        Me.fldItemMei.Top = 0.0!
        Me.fldItemMei.Width = 3.424572!
        '
        'fldPrice
        '
        Me.fldPrice.DataField = "ITEM_TANKA"
        Me.fldPrice.Height = 0.1569248!
        Me.fldPrice.Left = 4.605674!
        Me.fldPrice.MultiLine = False
        Me.fldPrice.Name = "fldPrice"
        Me.fldPrice.OutputFormat = resources.GetString("fldPrice.OutputFormat")
        Me.fldPrice.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldPrice.Text = "ITEM_TANKA"
        Me.fldPrice.Top = 0.03957839!
        Me.fldPrice.Width = 0.7089391!
        '
        'fldTotal_kei
        '
        Me.fldTotal_kei.DataField = "ITEM_TOTAL"
        Me.fldTotal_kei.Height = 0.1569248!
        Me.fldTotal_kei.Left = 6.25894!
        Me.fldTotal_kei.MultiLine = False
        Me.fldTotal_kei.Name = "fldTotal_kei"
        Me.fldTotal_kei.OutputFormat = resources.GetString("fldTotal_kei.OutputFormat")
        Me.fldTotal_kei.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.fldTotal_kei.Text = "ITEM_TOTAL"
        Me.fldTotal_kei.Top = 0.03957839!
        Me.fldTotal_kei.Width = 0.7089391!
        '
        'Label1
        '
        Me.Label1.Height = 0.1576192!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 4.01547!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: ＭＳ Ｐゴシック"
        Me.Label1.Text = "合計"
        Me.Label1.Top = 0.1180408!
        Me.Label1.Width = 0.3937008!
        '
        'lblCountKei
        '
        Me.lblCountKei.Height = 0.1576192!
        Me.lblCountKei.HyperLink = Nothing
        Me.lblCountKei.Left = 5.393076!
        Me.lblCountKei.Name = "lblCountKei"
        Me.lblCountKei.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblCountKei.Text = "0"
        Me.lblCountKei.Top = 0.1180408!
        Me.lblCountKei.Width = 0.7082449!
        '
        'lblFromTo
        '
        Me.lblFromTo.Height = 0.1576192!
        Me.lblFromTo.HyperLink = Nothing
        Me.lblFromTo.Left = 0.07846241!
        Me.lblFromTo.Name = "lblFromTo"
        Me.lblFromTo.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: center"
        Me.lblFromTo.Text = "xxxx/xx/xx ～ xxxx/xx/xx"
        Me.lblFromTo.Top = 0.3937008!
        Me.lblFromTo.Width = 7.243539!
        '
        'lblItemId
        '
        Me.lblItemId.Height = 0.1576192!
        Me.lblItemId.HyperLink = Nothing
        Me.lblItemId.Left = 0.07846241!
        Me.lblItemId.Name = "lblItemId"
        Me.lblItemId.Style = "font-family: ＭＳ Ｐゴシック"
        Me.lblItemId.Text = "商品ID"
        Me.lblItemId.Top = 0.7082449!
        Me.lblItemId.Width = 0.7478232!
        '
        'lblItemName
        '
        Me.lblItemName.Height = 0.1576192!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 1.141524!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "font-family: ＭＳ Ｐゴシック"
        Me.lblItemName.Text = "商品名"
        Me.lblItemName.Top = 0.7082449!
        Me.lblItemName.Width = 1.850463!
        '
        'lblKei
        '
        Me.lblKei.Height = 0.1576192!
        Me.lblKei.HyperLink = Nothing
        Me.lblKei.Left = 6.25894!
        Me.lblKei.Name = "lblKei"
        Me.lblKei.Style = "font-family: ＭＳ Ｐゴシック; text-align: right"
        Me.lblKei.Text = "小計"
        Me.lblKei.Top = 0.7082449!
        Me.lblKei.Width = 0.7089391!
        '
        'lblPriceAvg
        '
        Me.lblPriceAvg.Height = 0.1576192!
        Me.lblPriceAvg.HyperLink = Nothing
        Me.lblPriceAvg.Left = 4.605674!
        Me.lblPriceAvg.MultiLine = False
        Me.lblPriceAvg.Name = "lblPriceAvg"
        Me.lblPriceAvg.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblPriceAvg.Text = "0"
        Me.lblPriceAvg.Top = 0.1180408!
        Me.lblPriceAvg.Width = 0.7082449!
        '
        'lblPrintDate
        '
        Me.lblPrintDate.Height = 0.1576192!
        Me.lblPrintDate.HyperLink = Nothing
        Me.lblPrintDate.Left = 5.70762!
        Me.lblPrintDate.MultiLine = False
        Me.lblPrintDate.Name = "lblPrintDate"
        Me.lblPrintDate.Style = "font-family: ＭＳ Ｐ明朝"
        Me.lblPrintDate.Text = "PRINTDATE"
        Me.lblPrintDate.Top = 0.2360816!
        Me.lblPrintDate.Width = 1.65396!
        '
        'lblSuryo
        '
        Me.lblSuryo.Height = 0.1576192!
        Me.lblSuryo.HyperLink = Nothing
        Me.lblSuryo.Left = 5.393076!
        Me.lblSuryo.Name = "lblSuryo"
        Me.lblSuryo.Style = "font-family: ＭＳ Ｐゴシック; text-align: right"
        Me.lblSuryo.Text = "個数"
        Me.lblSuryo.Top = 0.7082449!
        Me.lblSuryo.Width = 0.7082449!
        '
        'lblTanka
        '
        Me.lblTanka.Height = 0.1576192!
        Me.lblTanka.HyperLink = Nothing
        Me.lblTanka.Left = 4.605674!
        Me.lblTanka.Name = "lblTanka"
        Me.lblTanka.Style = "font-family: ＭＳ Ｐゴシック; text-align: right"
        Me.lblTanka.Text = "平均単価"
        Me.lblTanka.Top = 0.7082449!
        Me.lblTanka.Width = 0.7089391!
        '
        'lblTotalAvg
        '
        Me.lblTotalAvg.Height = 0.1576192!
        Me.lblTotalAvg.HyperLink = Nothing
        Me.lblTotalAvg.Left = 6.25894!
        Me.lblTotalAvg.MultiLine = False
        Me.lblTotalAvg.Name = "lblTotalAvg"
        Me.lblTotalAvg.Style = "font-family: ＭＳ 明朝; text-align: right"
        Me.lblTotalAvg.Text = "0"
        Me.lblTotalAvg.Top = 0.1180408!
        Me.lblTotalAvg.Width = 0.7089391!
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
        'Line2
        '
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.03957839!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.07846241!
        Me.Line2.Width = 7.164382!
        Me.Line2.X1 = 0.03957839!
        Me.Line2.X2 = 7.20396!
        Me.Line2.Y1 = 0.07846241!
        Me.Line2.Y2 = 0.07846241!
        '
        'rptItemList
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
        Me.PrintWidth = 7.405325!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.Sections.Add(Me.ReportFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font" & _
                    "-family: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic"";" & _
                    " ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemMei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTotal_kei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCountKei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFromTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPriceAvg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSuryo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotalAvg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Private WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Private WithEvents fldCount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldItemId As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldItemMei As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldPrice As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldTotal_kei As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCountKei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblFromTo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblItemId As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblItemName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKei As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPriceAvg As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSuryo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTanka As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTotalAvg As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
End Class
