<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rptYubinFurikae
    Inherits GrapeCity.ActiveReports.SectionReport

    'リポート デザイナで必要です。
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail

    'メモ: 以下のプロシージャはリポート デザイナで必要です。
    'リポート デザイナを使用して変更できます。  
    'コード エディタを使用して、修正しないでください。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    '注: 次のプロシージャはリポート デザイナで必要です。
    'リポート デザイナを使用して変更可能です。
    'コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptYubinFurikae))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.fldTel = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.fldYubin = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblADDRESS = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKoza_digit_9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo2_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo2_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblMemo3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblNAME = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblNAME2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSek_gaku_8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.fldTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldYubin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblADDRESS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKoza_digit_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMemo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNAME, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNAME2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSek_gaku_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.CanShrink = True
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.fldTel, Me.fldYubin, Me.lblADDRESS, Me.lblKoza_digit_1, Me.lblKoza_digit_10, Me.lblKoza_digit_11, Me.lblKoza_digit_12, Me.lblKoza_digit_13, Me.lblKoza_digit_2, Me.lblKoza_digit_21, Me.lblKoza_digit_22, Me.lblKoza_digit_23, Me.lblKoza_digit_24, Me.lblKoza_digit_25, Me.lblKoza_digit_26, Me.lblKoza_digit_27, Me.lblKoza_digit_28, Me.lblKoza_digit_29, Me.lblKoza_digit_3, Me.lblKoza_digit_30, Me.lblKoza_digit_31, Me.lblKoza_digit_32, Me.lblKoza_digit_33, Me.lblKoza_digit_4, Me.lblKoza_digit_5, Me.lblKoza_digit_6, Me.lblKoza_digit_7, Me.lblKoza_digit_8, Me.lblKoza_digit_9, Me.lblMemo2_1, Me.lblMemo2_2, Me.lblMemo3, Me.lblNAME, Me.lblNAME2, Me.lblSek_gaku_1, Me.lblSek_gaku_2, Me.lblSek_gaku_21, Me.lblSek_gaku_22, Me.lblSek_gaku_23, Me.lblSek_gaku_24, Me.lblSek_gaku_25, Me.lblSek_gaku_26, Me.lblSek_gaku_27, Me.lblSek_gaku_28, Me.lblSek_gaku_3, Me.lblSek_gaku_4, Me.lblSek_gaku_5, Me.lblSek_gaku_6, Me.lblSek_gaku_7, Me.lblSek_gaku_8})
        Me.Detail.Height = 3.010041!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        '
        'fldTel
        '
        Me.fldTel.DataField = "請求先電話番号"
        Me.fldTel.Height = 0.1353997!
        Me.fldTel.Left = 1.574109!
        Me.fldTel.MultiLine = False
        Me.fldTel.Name = "fldTel"
        Me.fldTel.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: top; white-space: nowrap; ddo-wrap-mode: now" & _
    "rap"
        Me.fldTel.Text = "TEL"
        Me.fldTel.Top = 2.830896!
        Me.fldTel.Width = 1.613687!
        '
        'fldYubin
        '
        Me.fldYubin.DataField = "請求先郵便番号"
        Me.fldYubin.Height = 0.1249844!
        Me.fldYubin.Left = 1.187352!
        Me.fldYubin.MultiLine = False
        Me.fldYubin.Name = "fldYubin"
        Me.fldYubin.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: middle; white-space: nowrap; ddo-wrap-mode: " & _
    "nowrap"
        Me.fldYubin.Text = "YUBIN"
        Me.fldYubin.Top = 2.201808!
        Me.fldYubin.Width = 0.9443265!
        '
        'lblADDRESS
        '
        Me.lblADDRESS.Height = 0.2360816!
        Me.lblADDRESS.HyperLink = Nothing
        Me.lblADDRESS.Left = 0.333986!
        Me.lblADDRESS.Name = "lblADDRESS"
        Me.lblADDRESS.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: top"
        Me.lblADDRESS.Text = "請求先住所"
        Me.lblADDRESS.Top = 2.359427!
        Me.lblADDRESS.Width = 2.91283!
        '
        'lblKoza_digit_1
        '
        Me.lblKoza_digit_1.Height = 0.3152384!
        Me.lblKoza_digit_1.HyperLink = Nothing
        Me.lblKoza_digit_1.Left = 0.004166146!
        Me.lblKoza_digit_1.MultiLine = False
        Me.lblKoza_digit_1.Name = "lblKoza_digit_1"
        Me.lblKoza_digit_1.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_1.Text = "0"
        Me.lblKoza_digit_1.Top = -0.003471788!
        Me.lblKoza_digit_1.Width = 0.1965032!
        '
        'lblKoza_digit_10
        '
        Me.lblKoza_digit_10.Height = 0.3152384!
        Me.lblKoza_digit_10.HyperLink = Nothing
        Me.lblKoza_digit_10.Left = 1.990029!
        Me.lblKoza_digit_10.MultiLine = False
        Me.lblKoza_digit_10.Name = "lblKoza_digit_10"
        Me.lblKoza_digit_10.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_10.Text = "6"
        Me.lblKoza_digit_10.Top = -0.003471788!
        Me.lblKoza_digit_10.Width = 0.1965032!
        '
        'lblKoza_digit_11
        '
        Me.lblKoza_digit_11.Height = 0.3152384!
        Me.lblKoza_digit_11.HyperLink = Nothing
        Me.lblKoza_digit_11.Left = 2.186532!
        Me.lblKoza_digit_11.MultiLine = False
        Me.lblKoza_digit_11.Name = "lblKoza_digit_11"
        Me.lblKoza_digit_11.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_11.Text = "8"
        Me.lblKoza_digit_11.Top = -0.003471788!
        Me.lblKoza_digit_11.Width = 0.1965032!
        '
        'lblKoza_digit_12
        '
        Me.lblKoza_digit_12.Height = 0.3152384!
        Me.lblKoza_digit_12.HyperLink = Nothing
        Me.lblKoza_digit_12.Left = 2.383035!
        Me.lblKoza_digit_12.MultiLine = False
        Me.lblKoza_digit_12.Name = "lblKoza_digit_12"
        Me.lblKoza_digit_12.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_12.Text = "6"
        Me.lblKoza_digit_12.Top = -0.003471788!
        Me.lblKoza_digit_12.Width = 0.1965032!
        '
        'lblKoza_digit_13
        '
        Me.lblKoza_digit_13.Height = 0.3152384!
        Me.lblKoza_digit_13.HyperLink = Nothing
        Me.lblKoza_digit_13.Left = 2.579539!
        Me.lblKoza_digit_13.MultiLine = False
        Me.lblKoza_digit_13.Name = "lblKoza_digit_13"
        Me.lblKoza_digit_13.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_13.Text = "9"
        Me.lblKoza_digit_13.Top = -0.003471788!
        Me.lblKoza_digit_13.Width = 0.1965032!
        '
        'lblKoza_digit_2
        '
        Me.lblKoza_digit_2.Height = 0.3152384!
        Me.lblKoza_digit_2.HyperLink = Nothing
        Me.lblKoza_digit_2.Left = 0.2006694!
        Me.lblKoza_digit_2.MultiLine = False
        Me.lblKoza_digit_2.Name = "lblKoza_digit_2"
        Me.lblKoza_digit_2.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_2.Text = "0"
        Me.lblKoza_digit_2.Top = -0.003471788!
        Me.lblKoza_digit_2.Width = 0.1965032!
        '
        'lblKoza_digit_21
        '
        Me.lblKoza_digit_21.Height = 0.3152384!
        Me.lblKoza_digit_21.HyperLink = Nothing
        Me.lblKoza_digit_21.Left = 5.189629!
        Me.lblKoza_digit_21.MultiLine = False
        Me.lblKoza_digit_21.Name = "lblKoza_digit_21"
        Me.lblKoza_digit_21.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_21.Text = "0"
        Me.lblKoza_digit_21.Top = -0.003471788!
        Me.lblKoza_digit_21.Width = 0.1965032!
        '
        'lblKoza_digit_22
        '
        Me.lblKoza_digit_22.Height = 0.3152384!
        Me.lblKoza_digit_22.HyperLink = Nothing
        Me.lblKoza_digit_22.Left = 5.386132!
        Me.lblKoza_digit_22.MultiLine = False
        Me.lblKoza_digit_22.Name = "lblKoza_digit_22"
        Me.lblKoza_digit_22.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_22.Text = "0"
        Me.lblKoza_digit_22.Top = -0.003471788!
        Me.lblKoza_digit_22.Width = 0.1965032!
        '
        'lblKoza_digit_23
        '
        Me.lblKoza_digit_23.Height = 0.3152384!
        Me.lblKoza_digit_23.HyperLink = Nothing
        Me.lblKoza_digit_23.Left = 5.582636!
        Me.lblKoza_digit_23.MultiLine = False
        Me.lblKoza_digit_23.Name = "lblKoza_digit_23"
        Me.lblKoza_digit_23.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_23.Text = "7"
        Me.lblKoza_digit_23.Top = -0.003471788!
        Me.lblKoza_digit_23.Width = 0.1965032!
        '
        'lblKoza_digit_24
        '
        Me.lblKoza_digit_24.Height = 0.3152384!
        Me.lblKoza_digit_24.HyperLink = Nothing
        Me.lblKoza_digit_24.Left = 5.779139!
        Me.lblKoza_digit_24.MultiLine = False
        Me.lblKoza_digit_24.Name = "lblKoza_digit_24"
        Me.lblKoza_digit_24.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_24.Text = "5"
        Me.lblKoza_digit_24.Top = -0.003471788!
        Me.lblKoza_digit_24.Width = 0.1965032!
        '
        'lblKoza_digit_25
        '
        Me.lblKoza_digit_25.Height = 0.3152384!
        Me.lblKoza_digit_25.HyperLink = Nothing
        Me.lblKoza_digit_25.Left = 5.975642!
        Me.lblKoza_digit_25.MultiLine = False
        Me.lblKoza_digit_25.Name = "lblKoza_digit_25"
        Me.lblKoza_digit_25.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_25.Text = "0"
        Me.lblKoza_digit_25.Top = -0.003471788!
        Me.lblKoza_digit_25.Width = 0.1965032!
        '
        'lblKoza_digit_26
        '
        Me.lblKoza_digit_26.Height = 0.3152384!
        Me.lblKoza_digit_26.HyperLink = Nothing
        Me.lblKoza_digit_26.Left = 6.172145!
        Me.lblKoza_digit_26.MultiLine = False
        Me.lblKoza_digit_26.Name = "lblKoza_digit_26"
        Me.lblKoza_digit_26.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_26.Text = "8"
        Me.lblKoza_digit_26.Top = -0.003471788!
        Me.lblKoza_digit_26.Width = 0.3937008!
        '
        'lblKoza_digit_27
        '
        Me.lblKoza_digit_27.Height = 0.312461!
        Me.lblKoza_digit_27.HyperLink = Nothing
        Me.lblKoza_digit_27.Left = 5.386132!
        Me.lblKoza_digit_27.MultiLine = False
        Me.lblKoza_digit_27.Name = "lblKoza_digit_27"
        Me.lblKoza_digit_27.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_27.Text = ""
        Me.lblKoza_digit_27.Top = 0.4374453!
        Me.lblKoza_digit_27.Width = 0.1978919!
        '
        'lblKoza_digit_28
        '
        Me.lblKoza_digit_28.Height = 0.312461!
        Me.lblKoza_digit_28.HyperLink = Nothing
        Me.lblKoza_digit_28.Left = 5.582636!
        Me.lblKoza_digit_28.MultiLine = False
        Me.lblKoza_digit_28.Name = "lblKoza_digit_28"
        Me.lblKoza_digit_28.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_28.Text = ""
        Me.lblKoza_digit_28.Top = 0.4374453!
        Me.lblKoza_digit_28.Width = 0.1978919!
        '
        'lblKoza_digit_29
        '
        Me.lblKoza_digit_29.Height = 0.312461!
        Me.lblKoza_digit_29.HyperLink = Nothing
        Me.lblKoza_digit_29.Left = 5.779139!
        Me.lblKoza_digit_29.MultiLine = False
        Me.lblKoza_digit_29.Name = "lblKoza_digit_29"
        Me.lblKoza_digit_29.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_29.Text = "4"
        Me.lblKoza_digit_29.Top = 0.4374453!
        Me.lblKoza_digit_29.Width = 0.1978919!
        '
        'lblKoza_digit_3
        '
        Me.lblKoza_digit_3.Height = 0.3152384!
        Me.lblKoza_digit_3.HyperLink = Nothing
        Me.lblKoza_digit_3.Left = 0.3971726!
        Me.lblKoza_digit_3.MultiLine = False
        Me.lblKoza_digit_3.Name = "lblKoza_digit_3"
        Me.lblKoza_digit_3.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_3.Text = "7"
        Me.lblKoza_digit_3.Top = -0.003471788!
        Me.lblKoza_digit_3.Width = 0.1965032!
        '
        'lblKoza_digit_30
        '
        Me.lblKoza_digit_30.Height = 0.312461!
        Me.lblKoza_digit_30.HyperLink = Nothing
        Me.lblKoza_digit_30.Left = 5.975642!
        Me.lblKoza_digit_30.MultiLine = False
        Me.lblKoza_digit_30.Name = "lblKoza_digit_30"
        Me.lblKoza_digit_30.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_30.Text = "6"
        Me.lblKoza_digit_30.Top = 0.4374453!
        Me.lblKoza_digit_30.Width = 0.1978919!
        '
        'lblKoza_digit_31
        '
        Me.lblKoza_digit_31.Height = 0.312461!
        Me.lblKoza_digit_31.HyperLink = Nothing
        Me.lblKoza_digit_31.Left = 6.172145!
        Me.lblKoza_digit_31.MultiLine = False
        Me.lblKoza_digit_31.Name = "lblKoza_digit_31"
        Me.lblKoza_digit_31.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_31.Text = "8"
        Me.lblKoza_digit_31.Top = 0.4374453!
        Me.lblKoza_digit_31.Width = 0.1978919!
        '
        'lblKoza_digit_32
        '
        Me.lblKoza_digit_32.Height = 0.312461!
        Me.lblKoza_digit_32.HyperLink = Nothing
        Me.lblKoza_digit_32.Left = 6.368649!
        Me.lblKoza_digit_32.MultiLine = False
        Me.lblKoza_digit_32.Name = "lblKoza_digit_32"
        Me.lblKoza_digit_32.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_32.Text = "6"
        Me.lblKoza_digit_32.Top = 0.4374453!
        Me.lblKoza_digit_32.Width = 0.1978919!
        '
        'lblKoza_digit_33
        '
        Me.lblKoza_digit_33.Height = 0.312461!
        Me.lblKoza_digit_33.HyperLink = Nothing
        Me.lblKoza_digit_33.Left = 6.565152!
        Me.lblKoza_digit_33.MultiLine = False
        Me.lblKoza_digit_33.Name = "lblKoza_digit_33"
        Me.lblKoza_digit_33.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_33.Text = "9"
        Me.lblKoza_digit_33.Top = 0.4374453!
        Me.lblKoza_digit_33.Width = 0.1978919!
        '
        'lblKoza_digit_4
        '
        Me.lblKoza_digit_4.Height = 0.3152384!
        Me.lblKoza_digit_4.HyperLink = Nothing
        Me.lblKoza_digit_4.Left = 0.5936758!
        Me.lblKoza_digit_4.MultiLine = False
        Me.lblKoza_digit_4.Name = "lblKoza_digit_4"
        Me.lblKoza_digit_4.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_4.Text = "5"
        Me.lblKoza_digit_4.Top = -0.003471788!
        Me.lblKoza_digit_4.Width = 0.1965032!
        '
        'lblKoza_digit_5
        '
        Me.lblKoza_digit_5.Height = 0.3152384!
        Me.lblKoza_digit_5.HyperLink = Nothing
        Me.lblKoza_digit_5.Left = 0.790179!
        Me.lblKoza_digit_5.MultiLine = False
        Me.lblKoza_digit_5.Name = "lblKoza_digit_5"
        Me.lblKoza_digit_5.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_5.Text = "0"
        Me.lblKoza_digit_5.Top = -0.003471788!
        Me.lblKoza_digit_5.Width = 0.1965032!
        '
        'lblKoza_digit_6
        '
        Me.lblKoza_digit_6.Height = 0.312461!
        Me.lblKoza_digit_6.HyperLink = Nothing
        Me.lblKoza_digit_6.Left = 1.039453!
        Me.lblKoza_digit_6.MultiLine = False
        Me.lblKoza_digit_6.Name = "lblKoza_digit_6"
        Me.lblKoza_digit_6.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_6.Text = "8"
        Me.lblKoza_digit_6.Top = -0.003543307!
        Me.lblKoza_digit_6.Width = 0.2707995!
        '
        'lblKoza_digit_7
        '
        Me.lblKoza_digit_7.Height = 0.3152384!
        Me.lblKoza_digit_7.HyperLink = Nothing
        Me.lblKoza_digit_7.Left = 1.400519!
        Me.lblKoza_digit_7.MultiLine = False
        Me.lblKoza_digit_7.Name = "lblKoza_digit_7"
        Me.lblKoza_digit_7.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_7.Text = ""
        Me.lblKoza_digit_7.Top = -0.003471788!
        Me.lblKoza_digit_7.Width = 0.1965032!
        '
        'lblKoza_digit_8
        '
        Me.lblKoza_digit_8.Height = 0.3152384!
        Me.lblKoza_digit_8.HyperLink = Nothing
        Me.lblKoza_digit_8.Left = 1.597023!
        Me.lblKoza_digit_8.MultiLine = False
        Me.lblKoza_digit_8.Name = "lblKoza_digit_8"
        Me.lblKoza_digit_8.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_8.Text = ""
        Me.lblKoza_digit_8.Top = -0.003471788!
        Me.lblKoza_digit_8.Width = 0.1965032!
        '
        'lblKoza_digit_9
        '
        Me.lblKoza_digit_9.Height = 0.3152384!
        Me.lblKoza_digit_9.HyperLink = Nothing
        Me.lblKoza_digit_9.Left = 1.793526!
        Me.lblKoza_digit_9.MultiLine = False
        Me.lblKoza_digit_9.Name = "lblKoza_digit_9"
        Me.lblKoza_digit_9.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblKoza_digit_9.Text = "4"
        Me.lblKoza_digit_9.Top = -0.003471788!
        Me.lblKoza_digit_9.Width = 0.1965032!
        '
        'lblMemo2_1
        '
        Me.lblMemo2_1.Height = 0.3346804!
        Me.lblMemo2_1.HyperLink = Nothing
        Me.lblMemo2_1.Left = 0.2555236!
        Me.lblMemo2_1.Name = "lblMemo2_1"
        Me.lblMemo2_1.Style = "font-family: ＭＳ 明朝; font-size: 11.25pt; vertical-align: middle"
        Me.lblMemo2_1.Text = "Memo2_1"
        Me.lblMemo2_1.Top = 0.3346804!
        Me.lblMemo2_1.Width = 2.519824!
        '
        'lblMemo2_2
        '
        Me.lblMemo2_2.Height = 0.3437071!
        Me.lblMemo2_2.HyperLink = Nothing
        Me.lblMemo2_2.Left = 5.251427!
        Me.lblMemo2_2.Name = "lblMemo2_2"
        Me.lblMemo2_2.Style = "font-family: ＭＳ 明朝; font-size: 11.25pt; vertical-align: middle"
        Me.lblMemo2_2.Text = "Memo2_2"
        Me.lblMemo2_2.Top = 0.8123984!
        Me.lblMemo2_2.Width = 1.473427!
        '
        'lblMemo3
        '
        Me.lblMemo3.Height = 1.3783!
        Me.lblMemo3.HyperLink = Nothing
        Me.lblMemo3.Left = 0.2707995!
        Me.lblMemo3.Name = "lblMemo3"
        Me.lblMemo3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: top; white-space: nowrap; ddo-" & _
    "wrap-mode: nowrap"
        Me.lblMemo3.Text = "MEMO3"
        Me.lblMemo3.Top = 0.7915677!
        Me.lblMemo3.Width = 3.812024!
        '
        'lblNAME
        '
        Me.lblNAME.Height = 0.2360816!
        Me.lblNAME.HyperLink = Nothing
        Me.lblNAME.Left = 0.333986!
        Me.lblNAME.Name = "lblNAME"
        Me.lblNAME.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: top"
        Me.lblNAME.Text = "請求先氏名"
        Me.lblNAME.Top = 2.595509!
        Me.lblNAME.Width = 2.91283!
        '
        'lblNAME2
        '
        Me.lblNAME2.Height = 0.8228138!
        Me.lblNAME2.HyperLink = Nothing
        Me.lblNAME2.Left = 5.251427!
        Me.lblNAME2.Name = "lblNAME2"
        Me.lblNAME2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; vertical-align: top"
        Me.lblNAME2.Text = "NAME2"
        Me.lblNAME2.Top = 1.66993!
        Me.lblNAME2.Width = 1.473427!
        '
        'lblSek_gaku_1
        '
        Me.lblSek_gaku_1.Height = 0.3152384!
        Me.lblSek_gaku_1.HyperLink = Nothing
        Me.lblSek_gaku_1.Left = 2.992682!
        Me.lblSek_gaku_1.MultiLine = False
        Me.lblSek_gaku_1.Name = "lblSek_gaku_1"
        Me.lblSek_gaku_1.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_1.Text = ""
        Me.lblSek_gaku_1.Top = -0.003471788!
        Me.lblSek_gaku_1.Width = 0.1965032!
        '
        'lblSek_gaku_2
        '
        Me.lblSek_gaku_2.Height = 0.312461!
        Me.lblSek_gaku_2.HyperLink = Nothing
        Me.lblSek_gaku_2.Left = 3.189185!
        Me.lblSek_gaku_2.MultiLine = False
        Me.lblSek_gaku_2.Name = "lblSek_gaku_2"
        Me.lblSek_gaku_2.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_2.Text = ""
        Me.lblSek_gaku_2.Top = -0.003471788!
        Me.lblSek_gaku_2.Width = 0.1978919!
        '
        'lblSek_gaku_21
        '
        Me.lblSek_gaku_21.Height = 0.312461!
        Me.lblSek_gaku_21.HyperLink = Nothing
        Me.lblSek_gaku_21.Left = 5.189629!
        Me.lblSek_gaku_21.MultiLine = False
        Me.lblSek_gaku_21.Name = "lblSek_gaku_21"
        Me.lblSek_gaku_21.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_21.Text = ""
        Me.lblSek_gaku_21.Top = 1.256787!
        Me.lblSek_gaku_21.Width = 0.1978919!
        '
        'lblSek_gaku_22
        '
        Me.lblSek_gaku_22.Height = 0.312461!
        Me.lblSek_gaku_22.HyperLink = Nothing
        Me.lblSek_gaku_22.Left = 5.386132!
        Me.lblSek_gaku_22.MultiLine = False
        Me.lblSek_gaku_22.Name = "lblSek_gaku_22"
        Me.lblSek_gaku_22.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_22.Text = ""
        Me.lblSek_gaku_22.Top = 1.256787!
        Me.lblSek_gaku_22.Width = 0.1978919!
        '
        'lblSek_gaku_23
        '
        Me.lblSek_gaku_23.Height = 0.312461!
        Me.lblSek_gaku_23.HyperLink = Nothing
        Me.lblSek_gaku_23.Left = 5.582636!
        Me.lblSek_gaku_23.MultiLine = False
        Me.lblSek_gaku_23.Name = "lblSek_gaku_23"
        Me.lblSek_gaku_23.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_23.Text = ""
        Me.lblSek_gaku_23.Top = 1.256787!
        Me.lblSek_gaku_23.Width = 0.1978919!
        '
        'lblSek_gaku_24
        '
        Me.lblSek_gaku_24.Height = 0.312461!
        Me.lblSek_gaku_24.HyperLink = Nothing
        Me.lblSek_gaku_24.Left = 5.779139!
        Me.lblSek_gaku_24.MultiLine = False
        Me.lblSek_gaku_24.Name = "lblSek_gaku_24"
        Me.lblSek_gaku_24.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_24.Text = "1"
        Me.lblSek_gaku_24.Top = 1.256787!
        Me.lblSek_gaku_24.Width = 0.1978919!
        '
        'lblSek_gaku_25
        '
        Me.lblSek_gaku_25.Height = 0.312461!
        Me.lblSek_gaku_25.HyperLink = Nothing
        Me.lblSek_gaku_25.Left = 5.975642!
        Me.lblSek_gaku_25.MultiLine = False
        Me.lblSek_gaku_25.Name = "lblSek_gaku_25"
        Me.lblSek_gaku_25.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_25.Text = "0"
        Me.lblSek_gaku_25.Top = 1.256787!
        Me.lblSek_gaku_25.Width = 0.1978919!
        '
        'lblSek_gaku_26
        '
        Me.lblSek_gaku_26.Height = 0.312461!
        Me.lblSek_gaku_26.HyperLink = Nothing
        Me.lblSek_gaku_26.Left = 6.172145!
        Me.lblSek_gaku_26.MultiLine = False
        Me.lblSek_gaku_26.Name = "lblSek_gaku_26"
        Me.lblSek_gaku_26.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_26.Text = "5"
        Me.lblSek_gaku_26.Top = 1.256787!
        Me.lblSek_gaku_26.Width = 0.1978919!
        '
        'lblSek_gaku_27
        '
        Me.lblSek_gaku_27.Height = 0.312461!
        Me.lblSek_gaku_27.HyperLink = Nothing
        Me.lblSek_gaku_27.Left = 6.368649!
        Me.lblSek_gaku_27.MultiLine = False
        Me.lblSek_gaku_27.Name = "lblSek_gaku_27"
        Me.lblSek_gaku_27.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_27.Text = "0"
        Me.lblSek_gaku_27.Top = 1.256787!
        Me.lblSek_gaku_27.Width = 0.1874766!
        '
        'lblSek_gaku_28
        '
        Me.lblSek_gaku_28.Height = 0.312461!
        Me.lblSek_gaku_28.HyperLink = Nothing
        Me.lblSek_gaku_28.Left = 6.565152!
        Me.lblSek_gaku_28.MultiLine = False
        Me.lblSek_gaku_28.Name = "lblSek_gaku_28"
        Me.lblSek_gaku_28.RightToLeft = True
        Me.lblSek_gaku_28.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_28.Text = "0"
        Me.lblSek_gaku_28.Top = 1.256787!
        Me.lblSek_gaku_28.Width = 0.1978919!
        '
        'lblSek_gaku_3
        '
        Me.lblSek_gaku_3.Height = 0.3152384!
        Me.lblSek_gaku_3.HyperLink = Nothing
        Me.lblSek_gaku_3.Left = 3.385688!
        Me.lblSek_gaku_3.MultiLine = False
        Me.lblSek_gaku_3.Name = "lblSek_gaku_3"
        Me.lblSek_gaku_3.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_3.Text = ""
        Me.lblSek_gaku_3.Top = -0.003471788!
        Me.lblSek_gaku_3.Width = 0.1965032!
        '
        'lblSek_gaku_4
        '
        Me.lblSek_gaku_4.Height = 0.3152384!
        Me.lblSek_gaku_4.HyperLink = Nothing
        Me.lblSek_gaku_4.Left = 3.582191!
        Me.lblSek_gaku_4.MultiLine = False
        Me.lblSek_gaku_4.Name = "lblSek_gaku_4"
        Me.lblSek_gaku_4.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_4.Text = "1"
        Me.lblSek_gaku_4.Top = -0.003471788!
        Me.lblSek_gaku_4.Width = 0.1965032!
        '
        'lblSek_gaku_5
        '
        Me.lblSek_gaku_5.Height = 0.3152384!
        Me.lblSek_gaku_5.HyperLink = Nothing
        Me.lblSek_gaku_5.Left = 3.778694!
        Me.lblSek_gaku_5.MultiLine = False
        Me.lblSek_gaku_5.Name = "lblSek_gaku_5"
        Me.lblSek_gaku_5.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_5.Text = "0"
        Me.lblSek_gaku_5.Top = -0.003471788!
        Me.lblSek_gaku_5.Width = 0.1965032!
        '
        'lblSek_gaku_6
        '
        Me.lblSek_gaku_6.Height = 0.3152384!
        Me.lblSek_gaku_6.HyperLink = Nothing
        Me.lblSek_gaku_6.Left = 3.975198!
        Me.lblSek_gaku_6.MultiLine = False
        Me.lblSek_gaku_6.Name = "lblSek_gaku_6"
        Me.lblSek_gaku_6.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_6.Text = "5"
        Me.lblSek_gaku_6.Top = -0.003471788!
        Me.lblSek_gaku_6.Width = 0.1965032!
        '
        'lblSek_gaku_7
        '
        Me.lblSek_gaku_7.Height = 0.3152384!
        Me.lblSek_gaku_7.HyperLink = Nothing
        Me.lblSek_gaku_7.Left = 4.171701!
        Me.lblSek_gaku_7.MultiLine = False
        Me.lblSek_gaku_7.Name = "lblSek_gaku_7"
        Me.lblSek_gaku_7.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_7.Text = "0"
        Me.lblSek_gaku_7.Top = -0.003471788!
        Me.lblSek_gaku_7.Width = 0.1965032!
        '
        'lblSek_gaku_8
        '
        Me.lblSek_gaku_8.Height = 0.3152384!
        Me.lblSek_gaku_8.HyperLink = Nothing
        Me.lblSek_gaku_8.Left = 4.368204!
        Me.lblSek_gaku_8.MultiLine = False
        Me.lblSek_gaku_8.Name = "lblSek_gaku_8"
        Me.lblSek_gaku_8.Style = "font-family: ＭＳ 明朝; font-size: 12.75pt; font-weight: bold; text-align: center; v" & _
    "ertical-align: middle; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblSek_gaku_8.Text = "0"
        Me.lblSek_gaku_8.Top = -0.003471788!
        Me.lblSek_gaku_8.Width = 0.1965032!
        '
        'rptYubinFurikae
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
        Me.PrintWidth = 6.84239!
        Me.Sections.Add(Me.Detail)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-f" & _
            "amily: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; " & _
            "ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.fldTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldYubin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNAME, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNAME2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents fldTel As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldYubin As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblADDRESS As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_30 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza_digit_9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMemo2_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMemo2_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMemo3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblNAME As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblNAME2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSek_gaku_8 As GrapeCity.ActiveReports.SectionReportModel.Label
End Class
