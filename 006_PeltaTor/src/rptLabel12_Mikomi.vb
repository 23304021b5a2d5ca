Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database
Imports GrapeCity.ActiveReports
Imports System.Xml.Linq
Imports System.Drawing.Printing
Imports PeltaTor.SelectReport

''' <summary>
''' 宛名ラベル印刷(見込み客) １２面付
''' </summary>
''' <remarks></remarks>
Partial Public Class rptLabel12_Mikomi
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Prints address labels for prospective customers, twelve to a sheet. ReportStart runs once:
    ''' it records each address control's left position relative to the page's left margin, reads
    ''' the customers listed in WK_CUSTOMER for this computer, binds them as the data source and
    ''' applies the layout file for the report number. Detail_Format1 then runs for each label slot.
    ''' It leaves blank slots until the chosen start position, moves controls left from slot 7
    ''' onward, wraps the address and name, places the company name, and fills the customer barcode.
    ''' SetterReport and SetterPrintOption must be called before the report runs, because
    ''' ReportStart reads dbRep and every detail pass reads printOption.
    ''' </summary>
    Private labelSkipCount As Integer = 1
    ''' <summary> 今、レポート(detail)の何番目の印刷ラベルを表示しているのか </summary>
    Private labelPosition As Integer = 0
    ''' <summary>郵便番号エリアの左端位置</summary>
    Private yubinLeftMargin As Single = 0.0
    ''' <summary>住所エリアの左端位置</summary>
    Private addressLeftMargin As Single = 0.0
    ''' <summary>名前エリアの左端位置</summary>
    Private nameLeftMargin As Single = 0.0
    ''' <summary>"様"部分の左端位置</summary>
    Private label1LeftMargin As Single = 0.0
    ''' <summary>バーコードの左端位置</summary>
    Private barcodeLeftMargin As Single = 0.0
    ''' <summary>"〒"の属するエリアの左端位置</summary>
    Private yubinmarkLeftMargin As Single = 0.0

    ''' <summary>
    ''' Set by the constructor and used in ReportStart both to escape the computer name and to read
    ''' the label rows.
    ''' </summary>
    Private _db As Database = Nothing
    Private sjis As New ShiftJis

    ''' <summary>
    ''' Stays Nothing until SetterReport is called; ReportStart reads its Report_no to find the
    ''' layout definition file.
    ''' </summary>
    Private dbRep As Report = Nothing
    ''' <summary>
    ''' Stays Nothing until SetterPrintOption is called; each detail pass reads its
    ''' LabelStartPosition.
    ''' </summary>
    Private printOption As PrintOption = Nothing

    ''' <summary>印刷担当セクターセット</summary>
    ''' <param name="rep">印刷担当セクター</param>
    ''' <remarks></remarks>
    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub
    ''' <summary>印刷オプションセット</summary>
    ''' <param name="opt">印刷オプション</param>
    ''' <remarks></remarks>
    Public Sub SetterPrintOption(ByRef opt As PrintOption)
        printOption = opt
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="db">テクノデータベース</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database)
        MyBase.New()

        '
        ' この呼び出しは、Active Report デザイナで必要です。
        '
        InitializeComponent()

        _db = db
        'ファイル名セット
        Me.Document.Name = "宛名ﾗﾍﾞﾙ(見込み客)"
    End Sub


    ''' <summary>
    ''' Runs once before any record is formatted, so the data source and the left offsets are ready
    ''' before the first label.
    ''' </summary>
    Private Sub rptLabel12_Mikomi_ReportStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        ' SELECT ステートメントの作成。
        Dim XmlDoc As XDocument
        ' With an empty namespace the root element is just "SQL", and Root.Value returns the text
        ' built below.
        Dim ns As XNamespace = XNamespace.Get("")
        Dim nsSQL As XName = ns.GetName("SQL")

        ''左端マージンを計算。
        yubinLeftMargin = fldYUBIN.Left - Me.PageSettings.Margins.Left
        ' Each offset is the designer position minus the left page margin. For example, Left 0.8
        ' with a 0.3 margin stores 0.5. These offsets are taken before FormConfig below is
        ' applied.
        addressLeftMargin = lblAddress.Left - Me.PageSettings.Margins.Left
        nameLeftMargin = lblName.Left - Me.PageSettings.Margins.Left
        label1LeftMargin = Label1.Left - Me.PageSettings.Margins.Left
        barcodeLeftMargin = BarCode.Left - Me.PageSettings.Margins.Left
        yubinmarkLeftMargin = lblYubinmark.Left - Me.PageSettings.Margins.Left
        ''左端マージンを計算。
        '
        Dim sql As String
        ' Only WK_CUSTOMER rows whose CLIENT_NAME is this computer's name are joined. The name is
        ' escaped because it sits inside a quoted literal. The customer company column is aliased
        ' COMPANY for the detail section.
        XmlDoc = New XDocument( _
            New XElement(nsSQL, _
                         "" & vbLf & "" & _
                         "SELECT [CUSTOMER].*, [CUSTOMER].[顧客会社名] AS [COMPANY], [WK_CUSTOMER].*" & vbLf & "" & _
                         "FROM [WK_CUSTOMER]" & vbLf & "" & vbTab & "" & _
                         "INNER JOIN [CUSTOMER]" & vbLf & "" & vbTab & "" & _
                         "ON [CUSTOMER].[顧客NO] = [WK_CUSTOMER].[CUSTOMER_NO]" & vbLf & "" & _
                         "AND [WK_CUSTOMER].[CLIENT_NAME] = '" & _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()) & "'" & vbLf & "" & _
                         "ORDER BY" & vbLf & "" & vbTab & _
                         "[CUSTOMER_NO]" & vbLf & "" & _
                         "" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                        ""))
        ' Trim drops the leading line feed and the trailing tabs of the element text.
        sql = XmlDoc.Root.Value.Trim
        Me.DataSource = _db.Read(sql)

        ' 罫線の幅にあわせる
        Me.PrintWidth = Me.PageSettings.PaperWidth _
            - (Me.PageSettings.Margins.Left + Me.PageSettings.Margins.Right)

        '印刷定義ファイルの読込
        Dim fm As New ReportFormat

        fm.FormConfig(Me, fm.FormFileName(dbRep.Report_no))

    End Sub

    ''' <summary>
    ''' Runs for each label slot, including slots that are left blank.
    ''' </summary>
    Private Sub Detail_Format1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim i As Integer
        Dim newLines() As String
        Dim BarcodeValue As String
        Dim PostCode As String
        Dim Address As String
        Dim bar As CustomerBarcode

        ''左端を調整するためのコード。
        If labelPosition >= 12 Then
            labelPosition = 0
        End If
        labelPosition += 1
        ' MoveLayout alone moves to the next slot without printing and without advancing the
        ' record, so the same record is formatted again. With LabelStartPosition 4, slots 1 to 3
        ' stay blank and the first customer prints in slot 4.
        If labelSkipCount < printOption.LabelStartPosition Then
            Me.LayoutAction = GrapeCity.ActiveReports.LayoutAction.MoveLayout
            labelSkipCount += 1
        End If
        ' For slots 7 to 12, each control takes the margin-relative offset measured in
        ' ReportStart.
        If labelPosition - 6 > 0 Then
            fldYUBIN.Left = yubinLeftMargin
            lblAddress.Left = addressLeftMargin
            lblName.Left = nameLeftMargin
            lblNameSub.Left = lblName.Left
            Label1.Left = label1LeftMargin
            BarCode.Left = barcodeLeftMargin
            lblYubinmark.Left = yubinmarkLeftMargin
        End If
        ''左端を調整するためのコード。

        If CType(lblYubinmark.Tag, String) <> "HIDDEN" Then
            If String.IsNullOrEmpty(fldYUBIN.Text) Then
                lblYubinmark.Visible = False
            Else
                lblYubinmark.Visible = True
            End If
        End If

        'ラインの折り返し(住所)
        ' Xも折り返し処理の場合は ctrlWidth を求め、 InsertCrLf の Property にセットする
        Dim ins As InsertCrLf
        ins = New InsertCrLf
        ' The line length is the largest byte count that fits the control's width. EditAddress
        ' then breaks the address at that length.
        ins.LineLength = ins.GetMaxByteInCtrl(Me.CurrentPage, lblAddress, NullToEmpty(Fields("住所").Value))
        lblAddress.Text = ins.EditAddress(NullToEmpty(Fields("住所").Value))

        'ラインの折り返し(名前)
        ' Xも折り返し処理の場合は ctrlWidth を求め、 InsertCrLf の Property にセットする
        lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right

        ins.LineLength = ins.GetMaxByteInCtrl(Me.CurrentPage, lblName, Me.NullToEmpty(Fields("SIMEI").Value))
        newLines = Split(ins.EditName(Me.NullToEmpty(Fields("SIMEI").Value)), vbCrLf)

        ' Single line: the company, if present, goes left-aligned in lblNameSub. Two or more lines
        ' with no company: the first line goes right-aligned in lblNameSub and the rest goes in
        ' lblName. With a company: the name is rejoined in lblName and the company goes in
        ' lblNameSub.
        If UBound(newLines) = 0 Then
            lblNameSub.Text = String.Empty
            lblName.Text = newLines(0)
            '会社名を印刷
            If Not String.IsNullOrEmpty(Me.NullToEmpty(Fields("COMPANY").Value)) Then
                lblNameSub.Text = Me.NullToEmpty(Fields("COMPANY").Value)
                lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Left
            End If

        ElseIf UBound(newLines) = 1 Then
            If String.IsNullOrEmpty(Me.NullToEmpty(Fields("COMPANY").Value)) Then
                lblNameSub.Text = newLines(0)
                lblName.Text = newLines(1)
                lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right
            Else
                lblName.Text = newLines(0) & newLines(1)
                lblNameSub.Text = Me.NullToEmpty(Fields("COMPANY").Value)
                lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Left
            End If

        Else
            ' Folds every line after the second into the second. For example, {"A","B","C"}
            ' becomes second line "BC".
            For i = 2 To UBound(newLines)
                newLines(1) = newLines(1) & newLines(i)
            Next i
            If String.IsNullOrEmpty(Me.NullToEmpty(Fields("COMPANY").Value)) Then
                lblNameSub.Text = newLines(0)
                lblName.Text = newLines(1)
                lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right
            Else
                lblName.Text = newLines(0) & newLines(1)
                lblNameSub.Text = Me.NullToEmpty(Fields("COMPANY").Value)
                lblNameSub.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Left
            End If
        End If

        newLines = Nothing

        ' The barcode is hidden when the postal code after StringLib.PicupNum is empty, when the
        ' address is empty, or when F_GetBarCodeValue returns an empty value.
        If CType(BarCode.Tag, String) <> "HIDDEN" Then
            PostCode = Me.NullToEmpty(Fields("郵便番号").Value)
            PostCode = StringLib.PicupNum(PostCode)
            Address = Me.NullToEmpty(Fields("住所").Value)

            If (String.IsNullOrEmpty(PostCode) = False) AndAlso (String.IsNullOrEmpty(Address) = False) Then   '郵便番号、住所がある時
                bar = New CustomerBarcode
                BarcodeValue = bar.F_GetBarCodeValue(PostCode, Address)
                If String.IsNullOrEmpty(BarcodeValue) Then
                    BarCode.Visible = False
                Else
                    BarCode.Visible = True
                    BarCode.Text = BarcodeValue
                End If
            Else
                BarCode.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns Nothing and DBNull into an empty string. Any other value is cast to String and passed
    ''' to StringLib.NullToEmpty.
    ''' </summary>
    Private Function NullToEmpty(ByRef value As Object) As String
        If (value Is Nothing) OrElse (value Is DBNull.Value) Then
            Return String.Empty
        Else
            Return StringLib.NullToEmpty(CType(value, String))
        End If
    End Function

End Class
