Imports GrapeCity.ActiveReports.SectionReportModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptLabel12_Mikomi
	Inherits GrapeCity.ActiveReports.SectionReport

	'SectionReport はリソースを解放するために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

	'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
	'デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptLabel12_Mikomi))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.lblYubinmark = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldYUBIN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblNameSub = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BarCode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        CType(Me.lblYubinmark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldYUBIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNameSub, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnCount = 2
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblYubinmark, Me.fldYUBIN, Me.Label1, Me.lblAddress, Me.lblNameSub, Me.lblName, Me.BarCode})
        Me.Detail.Height = 1.653266!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        '
        'lblYubinmark
        '
        Me.lblYubinmark.Height = 0.2395534!
        Me.lblYubinmark.HyperLink = Nothing
        Me.lblYubinmark.Left = 0.42703!
        Me.lblYubinmark.Name = "lblYubinmark"
        Me.lblYubinmark.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt"
        Me.lblYubinmark.Text = "〒"
        Me.lblYubinmark.Top = 0.05485426!
        Me.lblYubinmark.Width = 0.2603841!
        '
        'fldYUBIN
        '
        Me.fldYUBIN.DataField = "郵便番号"
        Me.fldYUBIN.Height = 0.2360816!
        Me.fldYUBIN.Left = 0.6346429!
        Me.fldYUBIN.MultiLine = False
        Me.fldYUBIN.Name = "fldYUBIN"
        Me.fldYUBIN.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt"
        Me.fldYUBIN.Text = "YUBIN"
        Me.fldYUBIN.Top = 0.05485426!
        Me.fldYUBIN.Width = 1.062367!
        '
        'Label1
        '
        Me.Label1.Height = 0.27566!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 3.223208!
        Me.Label1.MultiLine = False
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: center"
        Me.Label1.Text = "様"
        Me.Label1.Top = 1.020706!
        Me.Label1.Width = 0.2360816!
        '
        'lblAddress
        '
        Me.lblAddress.Height = 0.5520144!
        Me.lblAddress.HyperLink = Nothing
        Me.lblAddress.Left = 0.42703!
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblAddress.Text = "ADDRESS"
        Me.lblAddress.Top = 0.3332917!
        Me.lblAddress.Width = 3.14544!
        '
        'lblNameSub
        '
        Me.lblNameSub.Height = 0.27566!
        Me.lblNameSub.HyperLink = Nothing
        Me.lblNameSub.Left = 0.42703!
        Me.lblNameSub.Name = "lblNameSub"
        Me.lblNameSub.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: t" & _
    "op"
        Me.lblNameSub.Text = "Company2"
        Me.lblNameSub.Top = 0.8332292!
        Me.lblNameSub.Width = 2.755211!
        '
        'lblName
        '
        Me.lblName.DataField = "SIMEI"
        Me.lblName.Height = 0.27566!
        Me.lblName.HyperLink = Nothing
        Me.lblName.Left = 0.42703!
        Me.lblName.Name = "lblName"
        Me.lblName.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right"
        Me.lblName.Text = "Name"
        Me.lblName.Top = 1.020706!
        Me.lblName.Width = 2.755211!
        '
        'BarCode
        '
        Me.BarCode.AutoSize = False
        Me.BarCode.BarHeight = 0.1275591!
        Me.BarCode.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.BarCode.Height = 0.1270674!
        Me.BarCode.Left = 0.4506381!
        Me.BarCode.Name = "BarCode"
        Me.BarCode.QuietZoneBottom = 0!
        Me.BarCode.QuietZoneLeft = 0!
        Me.BarCode.QuietZoneRight = 0!
        Me.BarCode.QuietZoneTop = 0!
        Me.BarCode.Style = GrapeCity.ActiveReports.SectionReportModel.BarCodeStyle.JapanesePostal
        Me.BarCode.Text = "01234567890123456789"
        Me.BarCode.Top = 1.384549!
        Me.BarCode.Width = 2.938522!
        '
        'rptLabel12_Mikomi
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0!
        Me.PageSettings.Margins.Left = 0!
        Me.PageSettings.Margins.Right = 0!
        Me.PageSettings.Margins.Top = 0!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.832355!
        Me.Sections.Add(Me.Detail)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-f" & _
                    "amily: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; ddo" & _
                    "-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.lblYubinmark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNameSub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub
#Region "Detail"
    Private WithEvents lblYubinmark As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents fldYUBIN As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAddress As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblNameSub As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents BarCode As GrapeCity.ActiveReports.SectionReportModel.Barcode
#End Region
End Class
