' Prints address labels in a two-column detail from this computer's WK_PRINT rows joined to
' CHUMON, counting label positions in cycles of twelve. SetterReport and SetterPrintOption must be
' called before the run: ReportStart reads dbRep for the layout file and printOption for
' de-duplication, and Detail_Format reads printOption for the start position. ReportStart saves
' the controls' left offsets, loads and optionally de-duplicates the rows, and applies the layout.
' For each label, Detail_Format skips to the chosen start slot and fills the postal mark, address,
' company lines and customer barcode. Edit_CompanyDivision splits company and division text by
' Shift-JIS bytes so each fits one line.
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class rptLabel12
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Counts start slots already skipped; it begins at 1 so a start position of 1 skips nothing.
    ''' </summary>
    Private labelSkipCount As Integer = 1
    ''' <summary>
    ''' Position of the current label within a cycle of twelve, 1 to 12 after each Format.
    ''' </summary>
    Private labelPosition As Integer = 0

    'ページの左余白
    Private yubinLeftMargin As Single = 0.0F
    ''' <summary>
    ''' These offsets are captured in ReportStart and written back to the controls in Detail_Format
    ''' for positions 7 to 12.
    ''' </summary>
    Private addressLeftMargin As Single = 0.0F
    Private nameLeftMargin As Single = 0.0F
    Private label1LeftMargin As Single = 0.0F
    Private barcodeLeftMargin As Single = 0.0F
    Private yubinmarkLeftMargin As Single = 0.0F
    Private companyLeftMargin As Single = 0.0F

    Private _db As Database = Nothing
    ''' <summary>
    ''' Shift-JIS byte helpers used to measure and cut company and division text.
    ''' </summary>
    Private sjis As ShiftJis = New ShiftJis

    '帳票テーブル
    Private dbRep As Report = Nothing

    '印刷設定
    Private printOption As SelectReport.PrintOption = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub

    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

#Region " ActiveReports Designer generated code "

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptLabel12))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.lblYubinmark = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.fldYUBIN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblAddress = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCompany = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblCompany2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblName = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BarCode = New GrapeCity.ActiveReports.SectionReportModel.Barcode()
        CType(Me.lblYubinmark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldYUBIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnCount = 2
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblYubinmark, Me.fldYUBIN, Me.Label1, Me.lblAddress, Me.lblCompany, Me.lblCompany2, Me.lblName, Me.BarCode})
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
        Me.lblYubinmark.Top = 0.06526962!
        Me.lblYubinmark.Width = 0.2603841!
        '
        'fldYUBIN
        '
        Me.fldYUBIN.DataField = "郵便番号"
        Me.fldYUBIN.Height = 0.2360816!
        Me.fldYUBIN.Left = 0.6381147!
        Me.fldYUBIN.MultiLine = False
        Me.fldYUBIN.Name = "fldYUBIN"
        Me.fldYUBIN.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt"
        Me.fldYUBIN.Text = "YUBIN"
        Me.fldYUBIN.Top = 0.06526962!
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
        Me.lblAddress.Height = 0.4166146!
        Me.lblAddress.HyperLink = Nothing
        Me.lblAddress.Left = 0.42703!
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblAddress.Text = "ADDRESS"
        Me.lblAddress.Top = 0.3332917!
        Me.lblAddress.Width = 3.14544!
        '
        'lblCompany
        '
        Me.lblCompany.Height = 0.1666458!
        Me.lblCompany.HyperLink = Nothing
        Me.lblCompany.Left = 0.42703!
        Me.lblCompany.MultiLine = False
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblCompany.Text = "Company"
        Me.lblCompany.Top = 0.7186602!
        Me.lblCompany.Width = 3.14544!
        '
        'lblCompany2
        '
        Me.lblCompany2.Height = 0.1978919!
        Me.lblCompany2.HyperLink = Nothing
        Me.lblCompany2.Left = 0.42703!
        Me.lblCompany2.MultiLine = False
        Me.lblCompany2.Name = "lblCompany2"
        Me.lblCompany2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top"
        Me.lblCompany2.Text = "Company2"
        Me.lblCompany2.Top = 0.8748907!
        Me.lblCompany2.Width = 3.14544!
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
        'rptLabel12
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
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; fon" & _
                    "t-family: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; " & _
                    "ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.lblYubinmark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail

#End Region

    Private WithEvents lblYubinmark As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldYUBIN As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblAddress As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCompany As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCompany2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblName As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents BarCode As GrapeCity.ActiveReports.SectionReportModel.Barcode

    Public Sub New(ByRef db As Database)
        ' ====== メニューから呼出し ============================================
        ' ### 機能        Viewerコントロール初期処理
        ' ### 関数名      Viewerコントロール初期処理()
        ' ### 機能説明    Viewerコントロールの初期処理を行う.
        ' ### 戻り値      なし
        ' =====================================================================
        ' 引数  db        IN  Databaseオブジェクト
        ' 戻り値          OUT なし
        ' =====================================================================

        ' このメソッド呼び出しは、Windows フォーム デザイナで必要です。 
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        Me.Document.Name = "宛名ﾗﾍﾞﾙ"

    End Sub

    Private Sub rptLabel12_ReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart
        Dim ns As XNamespace = XNamespace.Get("")

        ' Offsets are measured from the page's left margin before FormConfig runs; Detail_Format
        ' restores them later.
        yubinLeftMargin = Me.fldYUBIN.Left - Me.PageSettings.Margins.Left
        addressLeftMargin = Me.lblAddress.Left - Me.PageSettings.Margins.Left
        nameLeftMargin = Me.lblName.Left - Me.PageSettings.Margins.Left
        label1LeftMargin = Me.Label1.Left - Me.PageSettings.Margins.Left
        barcodeLeftMargin = Me.BarCode.Left - Me.PageSettings.Margins.Left
        yubinmarkLeftMargin = Me.lblYubinmark.Left - Me.PageSettings.Margins.Left
        companyLeftMargin = Me.lblCompany.Left - Me.PageSettings.Margins.Left

        ' The query is assembled from XElement text nodes, and Value joins them into one string;
        ' the computer name goes between the quotes after passing through _db.Escape.
        Dim sql = New XElement(ns.GetName("SQL"))
        sql.Add(
"
SELECT [WK_PRINT].*
	,[CHUMON].[ID]
	,[会社名]
	,[所属]
	,[氏名]
	,[氏名カナ]
	,[郵便番号]
	,[住所]
	,[電話番号]
	,[メールアドレス]
	,[検索用電話番号]
	,[ショップ名]
	,[ショップ郵便番号]
	,[ショップ住所]
	,[ショップ電話番号]
	,[ショップFAX]
	,[ショップURL]
	,[ショップ問合せメールアドレス]
	,[ショップ注文メールアドレス]
	,[ショップID]
FROM [WK_PRINT]
	INNER JOIN [CHUMON]
	ON [CHUMON].[ID] = [WK_PRINT].[ID]
AND [WK_PRINT].[CLIENT_NAME] = '")
        sql.Add(_db.Escape(Common.GetComputerName()))
        sql.Add(
"'
							")
        ' Trim drops the leading line break and the whitespace of the last text node.
        Dim sqlString As String = sql.Value.Trim()
        Dim dt As DataTable = _db.Read(sqlString)

        ' printOption must already be set; with IsDistinct, rows repeating an earlier name and
        ' search phone are removed before binding.
        If printOption.IsDistinct Then
            AdjustDicstinctData(dt)
        End If

        Me.DataSource = dt
        ' Printable width is the paper width less both side margins; with the designer's zero
        ' margins it is the full 8.267716 inches.
        Me.PrintWidth = Me.PageSettings.PaperWidth - (Me.PageSettings.Margins.Left + Me.PageSettings.Margins.Right)

        Dim rptFormat As ReportFormat = New ReportFormat
        ' The layout file is picked by dbRep.Report_no, so SetterReport must have been called.
        rptFormat.FormConfig(Me, rptFormat.FormFileName(dbRep.Report_no))

    End Sub

    Private Sub Detail_Format1(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format


        ' ====== データセット時発生イベント ===================================
        ' ### 機能        Label12 データセット時発生イベント
        ' ### 関数名      -
        ' ### 機能説明    郵便番号、所属、氏名、住所、会社、
        '                 2段目の会社をセットする.
        ' ### 戻り値      -
        ' =====================================================================
        ' 引数   ( I/ -) sender 発生元オブジェクト
        ' 引数   ( I/ -) e      発生された状況
        ' 戻り値 ( - / -)   
        ' =====================================================================

        Dim company As String
        Dim division As String


        ' After the twelfth label the count wraps, so the next label is position 1 again.
        If labelPosition >= 12 Then
            labelPosition = 0
        End If

        '印字開始位置までスキップする
        labelPosition = labelPosition + 1

        ' MoveLayout alone moves to the next label slot without printing or moving to the next
        ' record, so the same record is tried again. A start position of 3 skips two slots and
        ' prints the first record in the third. Skipped slots still count in labelPosition.
        If labelSkipCount < Me.printOption.LabelStartPosition Then
            Me.LayoutAction = GrapeCity.ActiveReports.LayoutAction.MoveLayout
            labelSkipCount = labelSkipCount + 1
        End If

        ' True for positions 7 to 12: position 8 gives 8 - 6 = 2, so each control's Left returns
        ' to its saved offset.
        If (labelPosition - 6) > 0 Then
            Me.fldYUBIN.Left = yubinLeftMargin
            Me.lblAddress.Left = addressLeftMargin
            Me.lblName.Left = nameLeftMargin
            Me.Label1.Left = label1LeftMargin
            Me.BarCode.Left = barcodeLeftMargin
            Me.lblCompany.Left = companyLeftMargin
            Me.lblCompany2.Left = companyLeftMargin
            Me.lblYubinmark.Left = yubinmarkLeftMargin
        End If

        '### Tag="HIDDEN" の場合はコントロールを見えなくする。###
        If StrComp(Me.lblYubinmark.Tag, "HIDDEN") <> 0 Then
            If String.IsNullOrEmpty(Me.fldYUBIN.Text) Then
                Me.lblYubinmark.Visible = False
            Else
                Me.lblYubinmark.Visible = True
            End If
        End If

        Dim insCrLf As New InsertCrLf

        ' 住所をラベル1行に合わせて改行する
        insCrLf.LineLength = insCrLf.GetMaxByteInCtrl(
                                    Me.CurrentPage,
                                    Me.lblAddress,
                                    NullToEmpty(Fields("住所").Value))

        ' GetMaxByteInCtrl gives the byte length that fits lblAddress on the current page, and
        ' EditAddress breaks the address by that length.
        Me.lblAddress.Text = insCrLf.EditAddress(NullToEmpty(Fields("住所").Value))


        'COMPANY,所属は同じセクションに出なければならないため、
        '会社名を記載してあるcompanyのセクションに記載する
        company = NullToEmpty(Fields("COMPANY").Value)
        division = NullToEmpty(Fields("所属").Value)

        If String.IsNullOrEmpty(company) AndAlso String.IsNullOrEmpty(division) Then
            Me.lblCompany.Visible = False
            Me.lblCompany2.Visible = False
        Else

            ' company and division are passed ByRef and may come back re-split to fit
            ' lblCompany2's width, which decides the branch below.
            S_Edit_Company(company, division, Me.lblCompany2)

            ' When both are present, company goes on the first line and division on the second,
            ' each shown unless tagged HIDDEN. A long company with no division can land here after
            ' the split: with a 20-byte line and a 26-byte single-byte company, the first 20 bytes
            ' stay in company and the last 6 move to division.
            If Not String.IsNullOrEmpty(company) AndAlso
               Not String.IsNullOrEmpty(division) Then

                If StrComp(Me.lblCompany.Tag, "HIDDEN") <> 0 Then
                    Me.lblCompany.Visible = True
                End If

                If StrComp(Me.lblCompany2.Tag, "HIDDEN") <> 0 Then
                    Me.lblCompany2.Visible = True
                End If

                Me.lblCompany.Text = company
                Me.lblCompany2.Text = division
            ElseIf Not String.IsNullOrEmpty(company) AndAlso
                 String.IsNullOrEmpty(division) Then

                ' Only a company: it goes on the second line and the first line is hidden.
                Me.lblCompany.Visible = False
                If StrComp(Me.lblCompany2.Tag, "HIDDEN") <> 0 Then
                    Me.lblCompany2.Visible = True
                End If

                Me.lblCompany2.Text = company
            ElseIf String.IsNullOrEmpty(company) AndAlso
                 Not String.IsNullOrEmpty(division) Then

                ' Only a division: it also goes on the second line.
                Me.lblCompany.Visible = False
                If StrComp(Me.lblCompany2.Tag, "HIDDEN") <> 0 Then
                    Me.lblCompany2.Visible = True
                End If

                Me.lblCompany2.Text = division
            Else
                Me.lblCompany.Text = company
                Me.lblCompany2.Text = division
            End If

        End If

        ' バーコードが隠れる設定でない場合のみ設定する
        If StrComp(Me.BarCode.Tag, "HIDDEN") <> 0 Then
            Dim yubinNum As String
            Dim address As String

            ' Only the digits of the postal code are used; with no digits or no address the
            ' barcode is hidden.
            yubinNum = NullToEmpty(Fields("郵便番号").Value)
            yubinNum = StringLib.PicupNum(yubinNum)
            address = NullToEmpty(Fields("住所").Value)

            If Not String.IsNullOrEmpty(yubinNum) AndAlso
                Not String.IsNullOrEmpty(address) Then

                Dim barCodeMaker = New CustomerBarcode
                Dim barCodeValue As String = barCodeMaker.F_GetBarCodeValue(yubinNum, address)

                ' An empty value from CustomerBarcode hides the barcode instead of printing blank
                ' bars.
                If String.IsNullOrEmpty(barCodeValue) Then
                    Me.BarCode.Visible = False
                Else
                    Me.BarCode.Visible = True
                    Me.BarCode.Text = barCodeValue
                End If
            Else
                Me.BarCode.Visible = False
            End If
        End If

    End Sub

    Private Function NullToEmpty(ByRef value As Object) As String
        ' ====== nullを空文字に変換する ======================================
        ' ### 機能        NULLTOEMPTY関数
        ' ### 関数名      NullToEmpty
        ' ### 機能説明    nullが渡されたら、空文字を返す関数
        ' ### 戻り値      String 空でない場合は文字列のままを返す
        '                 空の場合、String.Empty
        ' =====================================================================
        ' 引数   ( I/ -) value データ
        ' 引数   ( I/ -)   
        ' 戻り値 ( - /-)   
        ' =====================================================================

        If value Is Nothing OrElse value Is DBNull.Value Then
            ' Nothing and DBNull both become an empty string; other values go through CStr first.
            Return String.Empty
        End If

        Return StringLib.NullToEmpty(CStr(value))

    End Function

    Private Sub S_Edit_Company(ByRef company As String,
                               ByRef division As String,
                               ByRef ctrl As GrapeCity.ActiveReports.SectionReportModel.Label)

        ' ====== 会社、所属改行処理関数 =======================================
        ' ### 機能        2段目を会社にした場合の改行処理
        ' ### 関数名      EditCompanyStr
        ' ### 機能説明    会社、所属が収まらない場合、改行する
        ' ### 戻り値      会社、所属を連続して返す
        ' =====================================================================
        ' 引数   ( I/ -) company  会社
        ' 引数   ( I/ -) division 所属
        ' 引数   ( I/ -) ctrl     出力先ラベル
        ' =====================================================================

        Dim insCrLf As New InsertCrLf
        ' The byte length is measured for the target label with company and division joined, which
        ' is the same text Edit_CompanyDivision may cut.
        Dim lineLength As Integer = insCrLf.GetMaxByteInCtrl(Me.CurrentPage, ctrl, company & division)
        Dim smallFont As Byte = 0

        Edit_CompanyDivision(company, division, lineLength, smallFont)

    End Sub

    Private Sub Edit_CompanyDivision(ByRef company As String,
                                     ByRef division As String,
                                     ByVal lineLength As Integer,
                                     ByRef smallFont As Byte)

        ' ====== 会社、所属に分ける処理 =======================================
        ' ### 機能        会社と所属に分ける
        ' ### 関数名      EditCompanyDivision
        ' ### 機能説明    会社、所属をそれぞれのラベルに設定できるよう
        '                 会社、所属を分ける
        ' ### 戻り値      なし
        ' =====================================================================
        ' 引数   ( I/ -) company  会社
        ' 引数   ( I/ -) division 所属
        ' 引数   ( I/ -) lineLength    1行バイト数
        ' 戻り値 ( - / -) company  会社
        '        ( - / -) division 所属
        ' 戻り値 ( - / -) smallFont フォントサイズを変更するか
        ' =====================================================================

        If sjis.LenB(company) <= lineLength And
           sjis.LenB(division) <= lineLength Then

            '収まった場合,フォントサイズは変更しない
            smallFont = 0

            ' When each part fits on its own line, company and division are left unchanged.
            Exit Sub
        End If

        'フォントサイズは変更しない
        smallFont = 0

        Dim newCompany As String = company & division

        ' The joined text is cut at lineLength bytes, with LeftB filling company and MidB filling
        ' division from the next byte. If the byte at the cut is a lead byte, the cut moves one
        ' byte earlier. If it is a trailing byte, the whole character stays in company.
        Select Case sjis.CheckMultiByteChar(newCompany, lineLength)
            Case ShiftJis.CharCode.MULTI_BUTE_HEAD
                '１つ前のバイトは文字列の区切りであるため、
                'そのまま切断する
                company = sjis.LeftB(newCompany, lineLength - 1)
                division = sjis.MidB(newCompany, lineLength)
            Case ShiftJis.CharCode.MULTI_BUTE_LAST
                '文字列の区切りが中央に来るよう、１文字増やす
                company = sjis.LeftB(newCompany, lineLength)
                division = sjis.MidB(newCompany, lineLength + 1)
            Case Else
                'そのまま切断
                company = sjis.LeftB(newCompany, lineLength)
                division = sjis.MidB(newCompany, lineLength + 1)
        End Select

    End Sub


    Private Sub AdjustDicstinctData(ByRef dt As DataTable)
        Dim distinctList As New List(Of DistinctCheckValue)
        Dim removeRowList As New List(Of Integer)
        Dim temp As DataRow = Nothing
        Dim tempValue As DistinctCheckValue = Nothing

        ' Each row's name and search phone are checked against the pairs kept so far; only the
        ' first row with a given pair is kept.
        For index As Integer = 0 To dt.Rows.Count - 1
            temp = dt.Rows(index)
            tempValue = New DistinctCheckValue(StringLib.NullToEmpty(temp("氏名").ToString), StringLib.NullToEmpty(temp("検索用電話番号").ToString))

            ' IndexOf uses the overridden Equals, a case-sensitive culture-aware compare of both
            ' fields.
            If distinctList.IndexOf(tempValue) = -1 Then
                distinctList.Add(tempValue)
            Else
                '重複するため、削除対象
                removeRowList.Add(index)
            End If

        Next

        '削除
        For i As Integer = removeRowList.Count - 1 To 0 Step -1
            ' Removing from the highest index down keeps the remaining indexes valid: for
            ' duplicates at 1 and 2, row 2 goes first, then row 1.
            dt.Rows.RemoveAt(removeRowList.Item(i))
        Next

    End Sub


    ''' <summary>
    ''' Name and phone pair used as the duplicate key in AdjustDicstinctData.
    ''' </summary>
    Private Structure DistinctCheckValue
        Public Name As String
        Public Tel As String

        Public Sub New(_name As String, _tel As String)
            Me.Name = _name
            Me.Tel = _tel
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Anything that is not a DistinctCheckValue is unequal.
            If TypeOf obj Is DistinctCheckValue Then
                Dim Temp As DistinctCheckValue = CType(obj, DistinctCheckValue)
                If String.Compare(Me.Name, Temp.Name) = 0 AndAlso String.Compare(Me.Tel, Temp.Tel) = 0 Then
                    Return True
                End If
            End If

            Return False
        End Function
    End Structure

End Class
