' Builds a bank-transfer invoice report. The report start handler loads settings from text files
' beside the program and reads this machine's rows from a work table as the data source. It then
' splits combined text fields into labels for the account digits, holder name, payee and codes,
' and fits fonts, field layout and the Code128 barcode to the configuration and the printer's
' resolution. CheckConfig, FormConfig and GetBarRate each override defaults set just before them,
' so they must run in the order ReportStart calls them. Two lookup helpers query the item unit and
' a printed count by key.
Option Compare Text

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Viewer.Wpf
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text

Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' One instance is reused for all three holder-name layouts. Its LineLength and IsSmallFont are
    ''' set again before each EditName call.
    ''' </summary>
    Private insCrLf As InsertCrLf = New InsertCrLf
    ''' <summary>
    ''' Code page 932 is Shift_JIS. It is used to read tp_config.txt, seikyu_form.txt and
    ''' barratio.txt.
    ''' </summary>
    Private sjisEnc As Encoding = System.Text.Encoding.GetEncoding(932)
    Private sjis As New ShiftJis
    ''' <summary>
    ''' The Japanese calendar is attached to this culture in ReportStart, not here.
    ''' </summary>
    Private jpCI As New System.Globalization.CultureInfo("ja-JP", True)

    ''' <summary>
    ''' Stores the caller's print option for the report's later use.
    ''' </summary>
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    'コンストラクタ追加 
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        ' Designer controls must exist before anything else touches the report, so
        ' InitializeComponent runs first.
        Me.InitializeComponent()

        ' The tax info is built on the same database connection the report reads from.
        Me._db = db
        'zeiInfo初期化
        Me._zeiInfo = New ZeiInfo(db)

    End Sub

    Private Sub rptTELDARASeikyu_ReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart

        Dim l As XNamespace = XNamespace.Get("")
        Dim n As XName = l.GetName("SQL")

        ' The document takes its name from the report definition row.
        Document.Name = dbRep.Report_name

        jpCI.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar

        ' CheckConfig must run before the noshi and font steps below, because they read the flags
        ' it sets.
        Call CheckConfig()

        '********************************************************************************
        ' ワークテーブル作成
        '********************************************************************************
        If MakeWorkTable() = False Then Return

        '店IDの読込み(登録で設定されたものをコンフィグより取得する)
        mintTeldaraShopId = StringLib.EmptyToZeroI(Right(GetSettingValue(Setting.REGKEY.RegNoSelect, "0", REG_KEY_TELDARA_SHOP_ID), 1))

        ' The XElement only collects text. Value joins the added strings, and the Trim and tab
        ' replacement below turn it into one SQL string that keeps its line feeds.
        Dim sqlWk As New XElement(n)
        sqlWk.Add(vbLf + vbTab + vbTab + vbTab + vbTab)
        sqlWk.Add("SELECT" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + vbTab + "*" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + "FROM [WK_SEIKYU_TELDARA]" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + "WHERE [CLIENT_NAME] = '")
        sqlWk.Add(_db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName))
        sqlWk.Add("'" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + "ORDER BY" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + vbTab + "[ID]" + vbLf)  '顧客名が表示されないを修正（念のため）
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + vbTab + ",[ORD]" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab)

        Dim sqlWks As String = sqlWk.Value.Trim.Replace(vbTab, " ")

        ' Filtering on this computer's name keeps work-table rows written from other machines out
        ' of this print. Ordering by ID then ORD keeps each customer's lines together and in
        ' sequence.
        DataSource = _db.Read(sqlWks)

        'V4ではレポートに貼り付けていたものを移動
        Try
            ' If the page settings can't be read, the exception is swallowed and the designed
            ' print width stays.
            PrintWidth = PageSettings.PaperWidth - (PageSettings.Margins.Left + PageSettings.Margins.Right)
        Catch ex As Exception

        End Try

        Dim strKokyaku As String        '顧客住所
        Dim intpos As Integer
        Dim strTiku As String           '地区名
        Dim strKozaNo As String
        Dim strKozaKigo As String
        Dim strKozaCheck As String
        Dim intpos2 As Integer

        Dim strYuseiKyoka As String


        ' Fld_txt1 holds space-separated tokens: an optional district name, then the account
        ' number, then the rest, which becomes the validity text.
        strKokyaku = dbRep.Fld_txt1
        ' 顧客住所 
        If IsNumeric(StrConv(Left(strKokyaku, 1), VbStrConv.Narrow)) Then
            strTiku = ""
        Else
            intpos = InStr(1, strKokyaku, Space(1))
            If intpos <> 0 Then
                strTiku = Left(strKokyaku, intpos - 1)
                strKokyaku = Mid(strKokyaku, intpos + 1)
            Else
                strTiku = ""
            End If
        End If

        '口座番号 
        intpos = InStr(1, strKokyaku, Space(1))
        ' Only the token before the next space is the account. With no space, the whole remaining
        ' text is used. Hyphens are removed in both cases.
        If intpos <> 0 Then
            strKozaNo = Left(strKokyaku, intpos - 1)
            '振込先口座番号の所の「‐」をはずす。
            strKozaNo = Replace(strKozaNo, "-", "", 1, -1, CompareMethod.Binary)
        Else
            strKozaNo = Replace(strKokyaku, "-", "", 1, -1, CompareMethod.Binary)
        End If
        ' Digits are split by position after the hyphens are removed. For example, "00120-3-45678"
        ' becomes "00120345678", which gives symbol "00120", check digit "3" and number "45678".
        strKozaKigo = Left(strKozaNo, 5)
        strKozaCheck = Mid(strKozaNo, 6, 1)
        strKozaNo = Trim(Mid(strKozaNo, 7))
        lblKoza_digit_1.Text = Left(strKozaKigo, 1)
        lblKoza_digit_2.Text = Mid(strKozaKigo, 2, 1)
        lblKoza_digit_3.Text = Mid(strKozaKigo, 3, 1)
        lblKoza_digit_4.Text = Mid(strKozaKigo, 4, 1)
        lblKoza_digit_5.Text = Mid(strKozaKigo, 5, 1)
        ' Labels 21 to 33 repeat labels 1 to 13, so the second copy of the form shows the same
        ' account.
        lblKoza_digit_21.Text = lblKoza_digit_1.Text
        lblKoza_digit_22.Text = lblKoza_digit_2.Text
        lblKoza_digit_23.Text = lblKoza_digit_3.Text
        lblKoza_digit_24.Text = lblKoza_digit_4.Text
        lblKoza_digit_25.Text = lblKoza_digit_5.Text
        lblKoza_digit_6.Text = strKozaCheck
        lblKoza_digit_26.Text = strKozaCheck
        ' The number is right-aligned into seven boxes. "45678" becomes two spaces followed by
        ' "45678", so boxes 7 and 8 are blank and boxes 9 to 13 hold 4 to 8.
        strKozaNo = Right(Space(7) + strKozaNo, 7)
        lblKoza_digit_7.Text = Left(strKozaNo, 1)
        lblKoza_digit_8.Text = Mid(strKozaNo, 2, 1)
        lblKoza_digit_9.Text = Mid(strKozaNo, 3, 1)
        lblKoza_digit_10.Text = Mid(strKozaNo, 4, 1)
        lblKoza_digit_11.Text = Mid(strKozaNo, 5, 1)
        lblKoza_digit_12.Text = Mid(strKozaNo, 6, 1)
        lblKoza_digit_13.Text = Mid(strKozaNo, 7, 1)

        lblKoza_digit_27.Text = lblKoza_digit_7.Text
        lblKoza_digit_28.Text = lblKoza_digit_8.Text
        lblKoza_digit_29.Text = lblKoza_digit_9.Text
        lblKoza_digit_30.Text = lblKoza_digit_10.Text
        lblKoza_digit_31.Text = lblKoza_digit_11.Text
        lblKoza_digit_32.Text = lblKoza_digit_12.Text
        lblKoza_digit_33.Text = lblKoza_digit_13.Text

        '名義人
        insCrLf.LineLength = 30
        ' IsSmallFont is cleared before each EditName call and read afterward to choose the
        ' smaller or larger point size for that label.
        insCrLf.IsSmallFont = False
        lblMemo2_1.Text = insCrLf.EditName(dbRep.Fld_txt2)
        If insCrLf.IsSmallFont = True Then
            lblMemo2_1.Font = New System.Drawing.Font(lblMemo2_1.Font.FontFamily, 10)
        Else
            lblMemo2_1.Font = New System.Drawing.Font(lblMemo2_1.Font.FontFamily, 11)
        End If

        insCrLf.LineLength = 22
        insCrLf.IsSmallFont = False
        lblMemo2_2.Text = insCrLf.EditName(dbRep.Fld_txt2)
        If insCrLf.IsSmallFont = True Then
            lblMemo2_2.Font = New System.Drawing.Font(lblMemo2_2.Font.FontFamily, 8)
        Else
            lblMemo2_2.Font = New System.Drawing.Font(lblMemo2_2.Font.FontFamily, 9)
        End If

        insCrLf.LineLength = 10
        insCrLf.IsSmallFont = False
        ' The 10-character layout reads no size flag, so this label keeps its designed font.
        lblMemo2_3.Text = insCrLf.EditName(dbRep.Fld_txt2)


        '振込先
        lblFurikomisaki.Text = dbRep.Fld_txt3
        'コメント
        lblComment.Text = dbRep.Fld_txt5
        ' Only the second space-separated token of the payee text goes to lblFurikomisaki2. For "A
        ' B C" that is "B". If there are fewer than two spaces, the label is empty.
        intpos = InStr(1, dbRep.Fld_txt3, Space(1))
        If intpos <> 0 Then
            intpos2 = InStr(intpos + 1, dbRep.Fld_txt3, Space(1))
            If intpos2 <> 0 Then
                lblFurikomisaki2.Text = Mid(dbRep.Fld_txt3, intpos + 1, intpos2 - intpos - 1)
            Else
                lblFurikomisaki2.Text = String.Empty
            End If
        Else
            lblFurikomisaki2.Text = String.Empty
        End If
        '配信/利用を取り出す
        intpos = InStr(1, dbRep.Fld_txt4, Space(1))
        ' Fld_txt4 is split as code, usage code and extra days, in that order. A missing usage
        ' part sets the usage code to "00000" and the days to 99. With no space at all, the first
        ' code is also "00000".
        If intpos <> 0 Then
            mstrTeldaraCd = Left(dbRep.Fld_txt4, intpos - 1)
            intpos2 = InStr(intpos + 1, dbRep.Fld_txt4, Space(1))
            If intpos2 <> 0 Then
                mstrRiyoCd = Mid(dbRep.Fld_txt4, intpos + 1, intpos2 - intpos - 1)
                mintLimitAddDay = StringLib.EmptyToZeroI(Mid(dbRep.Fld_txt4, intpos2 + 1))
            Else
                mstrRiyoCd = "00000"
                mintLimitAddDay = 99
            End If
        Else
            mstrTeldaraCd = "00000"
            mstrRiyoCd = "00000"
            mintLimitAddDay = 99
        End If

        '有効期限
        intpos = InStr(1, strKokyaku, Space(1))
        If intpos <> 0 Then
            strYuseiKyoka = Mid(strKokyaku, intpos + 1)
        Else
            strYuseiKyoka = ""
        End If
        lblYuseiKyoka.Text = strYuseiKyoka
        lblTiku.Text = strTiku


        'のしを表示にする場合のフィールドロケーション変更処理
        If mbytNoshiDisp = 0 Then
            ' With noshi hidden, each item-name field is widened to end where the noshi field
            ' ended, taking over its column for rows 1 to 10.
            For i As Integer = 1 To 10
                Me.Detail.Controls("fldNoshi" & Format(i)).Visible = False
                Me.Detail.Controls("fldItem_name" & Format(i)).Width = Me.Detail.Controls("fldNoshi" & Format(i)).Left + Me.Detail.Controls("fldNoshi" & Format(i)).Width - Me.Detail.Controls("fldItem_name" & Format(i)).Left
            Next
        End If

        'デフォルトフォントサイズより小さい場合のフォント作成
        If mintCfgFontSize <> -1 Then
            Dim labelFontDetail As New System.Drawing.Font(lblItem_no1.Font.FontFamily, mintCfgFontSize)
            Dim textFontDetailItem_id As New System.Drawing.Font(fldItem_id1.Font.FontFamily, mintCfgFontSize)
            Dim textFontDetailItem_name As New System.Drawing.Font(fldItem_name1.Font.FontFamily, mintCfgFontSize)
            Dim textFontNoshi As New System.Drawing.Font(fldNoshi1.Font.FontFamily, mintCfgFontSize)
            Dim textFontDetailItem_suryo As New System.Drawing.Font(fldItem_suryo1.Font.FontFamily, mintCfgFontSize)
            Dim labelFontDetailTani As New System.Drawing.Font(lblTani1.Font.FontFamily, mintCfgFontSize)
            Dim labelFontDetailTanka As New System.Drawing.Font(lblTanka1.Font.FontFamily, mintCfgFontSize)
            Dim textFontDetailItem_gaku As New System.Drawing.Font(fldItem_gaku1.Font.FontFamily, mintCfgFontSize)
            Dim labelFontDetailZoutou As New System.Drawing.Font(lblZoutou1.Font.FontFamily, mintCfgFontSize)
            'PDF出力時14ptで出力されるのを修正
            For i As Integer = 1 To 10
                CType(Me.Detail.Controls("lblItem_no" & Format(i)), SectionReportModel.Label).Font = labelFontDetail
                CType(Me.Detail.Controls("fldItem_id" & Format(i)), SectionReportModel.TextBox).Font = textFontDetailItem_id
                CType(Me.Detail.Controls("fldItem_name" & Format(i)), SectionReportModel.TextBox).Font = textFontDetailItem_name
                CType(Me.Detail.Controls("fldNoshi" & Format(i)), SectionReportModel.TextBox).Font = textFontNoshi
                CType(Me.Detail.Controls("fldItem_suryo" & Format(i)), SectionReportModel.TextBox).Font = textFontDetailItem_suryo
                CType(Me.Detail.Controls("lblTani" & Format(i)), SectionReportModel.Label).Font = labelFontDetailTani
                CType(Me.Detail.Controls("lblTanka" & Format(i)), SectionReportModel.Label).Font = labelFontDetailTanka
                CType(Me.Detail.Controls("fldItem_gaku" & Format(i)), SectionReportModel.TextBox).Font = textFontDetailItem_gaku
                CType(Me.Detail.Controls("lblZoutou" & Format(i)), SectionReportModel.Label).Font = labelFontDetailZoutou
            Next

            fldShiharai.Font = New System.Drawing.Font(fldShiharai.Font.FontFamily, CSng(mintCfgFontSize))
            fldGok_gaku.Font = New System.Drawing.Font(fldGok_gaku.Font.FontFamily, CSng(mintCfgFontSize))
            fldTax.Font = New System.Drawing.Font(fldTax.Font.FontFamily, CSng(mintCfgFontSize))
            fldShipping.Font = New System.Drawing.Font(fldShipping.Font.FontFamily, CSng(mintCfgFontSize))
            fldHandling.Font = New System.Drawing.Font(fldHandling.Font.FontFamily, CSng(mintCfgFontSize))
            fldSek_gaku.Font = New System.Drawing.Font(fldSek_gaku.Font.FontFamily, CSng(mintCfgFontSize))
        End If

        '振込票のみ紙ドットがおかしくなるので属性を変更
        'フォームconfigのフォーム位置調整が適用されないビットマップチェンジ前にやる必要あり
        FormConfig()

        BarCode5.Height = CmToInch(1.1F)

        Dim intBarCode5Dpi As Integer
        ' The barcode resolution is chosen from the default printer's horizontal resolution. A 720
        ' dpi printer falls into the 600 band, which gives module size 4.
        intBarCode5Dpi = Document.Printer.DefaultPageSettings.PrinterResolution.X

        ' Module sizes of 8 at 1200, 4 at 600 and 2 at 300 all give a 1/150 inch bar. The 400 band
        ' uses 3/400 inch.
        If intBarCode5Dpi >= 1200 Then
            BarCode5.Code128.Dpi = 1200
            BarCode5.Code128.ModuleSize = 8
        ElseIf intBarCode5Dpi >= 600 Then
            BarCode5.Code128.Dpi = 600
            BarCode5.Code128.ModuleSize = 4
        ElseIf intBarCode5Dpi >= 400 Then
            BarCode5.Code128.Dpi = 400
            BarCode5.Code128.ModuleSize = 3
        Else
            BarCode5.Code128.Dpi = 300
            BarCode5.Code128.ModuleSize = 2
        End If

        ' The bar adjustment is reset to 0 before GetBarRate, so it stays 0 when barratio.txt is
        ' absent.
        BarCode5.Code128.BarAdjust = 0

        Call GetBarRate()

    End Sub

    ''' <summary>
    ''' Applies the defaults first, so a missing file or a read error still leaves noshi shown, the
    ''' font unchanged and NoCS off.
    ''' </summary>
    Private Sub CheckConfig()

        'のしを表示するかしないかを設定する
        mbytNoshiDisp = 1

        'フォントサイズコンフィグ対応
        mintCfgFontSize = -1

        mbytNoCSDisp = 0
        ' With no tp_config.txt, the defaults above are final.
        If System.IO.File.Exists(Tortevex.Tsuhan.Common.Common.GetStartupPath() & "\tp_config.txt") = False Then
            Return
        End If

        Try
            Dim sr As New StreamReader(Tortevex.Tsuhan.Common.Common.GetStartupPath() & "\tp_config.txt", sjisEnc)

            Using sr
                Do Until sr.EndOfStream

                    Dim strLine As String = sr.ReadLine

                    ' Prefixes are matched case-insensitively. If a key appears more than once,
                    ' the last line wins. Lines with any other prefix are ignored.
                    If StrComp(Left(strLine, Len("FONTSIZE=")), "FONTSIZE=", CompareMethod.Text) = 0 Then
                        mintCfgFontSize = StringLib.EmptyToZeroI(Mid(strLine, Len("FONTSIZE=") + 1))

                    ElseIf StrComp(Left(strLine, Len("NOSHIDISP=")), "NOSHIDISP=", CompareMethod.Text) = 0 Then

                        mbytNoshiDisp = StringLib.EmptyToZeroB(Mid(strLine, Len("NOSHIDISP=") + 1))

                    ElseIf StrComp(Left(strLine, Len("NOCSDISP=")), "NOCSDISP=", CompareMethod.Text) = 0 Then

                        ' Values set before an exception stay set, because the Catch block below
                        ' only ends the read.
                        mbytNoCSDisp = StringLib.EmptyToZeroB(Mid(strLine, Len("NOCSDISP=") + 1))

                    End If

                Loop
            End Using
        Catch

        End Try


    End Sub

    ''' <summary>
    ''' Each non-empty line of seikyu_form.txt names a Detail control, then gives a font size and
    ''' width, height, left and top increments. Each value is applied only when it is positive, so
    ''' controls can only grow or move right or down.
    ''' </summary>
    Private Sub FormConfig()

        Dim fi As FileInfo

        mbytFormConfigExist = 0

        Dim fontTmp As System.Drawing.Font
        Dim FormName As String
        Dim arrData() As String
        Dim sLine As String
        Dim typeControl As Type
        Dim oldFont As System.Drawing.Font
        fontTmp = Nothing

        fi = New FileInfo(String.Concat(Tortevex.Tsuhan.Common.Common.GetStartupPath(), "\seikyu_form.txt"))

        If fi.Exists = False Then
            Return
        End If

        ' mbytFormConfigExist records that the form file was found, before any line is read.
        mbytFormConfigExist = 1

        'フォントなどいじるのでデフォルトフォントサイズを戻す
        mintCfgFontSize = 1

        ' On Error Resume Next lets a bad line, such as one with too few fields or unparsable
        ' numbers, fail on its own statements while the remaining lines are still processed.
        On Error Resume Next
        typeControl = Nothing
        oldFont = Nothing
        Using sr As New StreamReader(String.Concat(Tortevex.Tsuhan.Common.Common.GetStartupPath(), "\seikyu_form.txt"), sjisEnc)
            Do Until sr.EndOfStream

                sLine = sr.ReadLine
                If String.IsNullOrEmpty(sLine) = True Then
                    Continue Do
                End If

                ' Split with no delimiter separates on single spaces, so fields must be separated
                ' by exactly one space.
                arrData = Split(sLine)
                FormName = arrData(0)

                typeControl = GetARControlType(FormName)

                ' Object signals a control that is not a Label, TextBox or Barcode. Such lines are
                ' skipped entirely.
                If typeControl Is GetType(Object) Then
                    Continue Do
                End If

                'item(iとしているが。）はPPクラスのフォント属性が無い。
                If Not typeControl.GetProperty("Font") Is Nothing Then

                    If StringLib.EmptyToZeroI(arrData.ElementAt(1)) > 0 Then
                        oldFont = typeControl.InvokeMember("Font", System.Reflection.BindingFlags.GetProperty, Nothing, Me.Detail.Controls(FormName), Nothing)
                        ' Only the point size changes. The control's existing font family is kept
                        ' through oldFont.
                        typeControl.InvokeMember("Font", System.Reflection.BindingFlags.SetProperty, Nothing, Me.Detail.Controls(FormName), New Object() {New System.Drawing.Font(oldFont.FontFamily, Single.Parse(arrData.ElementAt(1)))})
                    End If
                End If

                If StringLib.EmptyToZeroD(arrData.ElementAt(2)) > 0 Then
                    ' Each increment is multiplied by 10 before CmToInch converts it, and the
                    ' result is added to the current value.
                    Me.Detail.Controls(FormName).Width = Me.Detail.Controls(FormName).Width + CmToInch(Single.Parse(arrData.ElementAt(2)) * 10)
                End If

                If StringLib.EmptyToZeroD(arrData.ElementAt(3)) > 0 Then
                    Me.Detail.Controls(FormName).Height = Me.Detail.Controls(FormName).Height + CmToInch(Single.Parse(arrData.ElementAt(3)) * 10)
                End If

                If StringLib.EmptyToZeroD(arrData.ElementAt(4)) > 0 Then
                    Me.Detail.Controls(FormName).Left = Me.Detail.Controls(FormName).Left + CmToInch(Single.Parse(arrData.ElementAt(4)) * 10)
                End If

                If StringLib.EmptyToZeroD(arrData.ElementAt(5)) > 0 Then
                    Me.Detail.Controls(FormName).Top = Me.Detail.Controls(FormName).Top + CmToInch(Single.Parse(arrData.ElementAt(5)) * 10)
                End If

                arrData = Nothing
            Loop
        End Using
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Maps a Detail control to the one of three control types that FormConfig adjusts. Every other
    ''' control type returns GetType(Object), which FormConfig treats as "skip".
    ''' </summary>
    Private Function GetARControlType(ByVal controlName As String) As Type
        Dim result As Type = GetType(Object)

        Dim cntr As GrapeCity.ActiveReports.SectionReportModel.ARControl
        cntr = Me.Detail.Controls(controlName)
        If TypeOf (cntr) Is SectionReportModel.Label Then
            result = GetType(SectionReportModel.Label)
        ElseIf TypeOf (cntr) Is SectionReportModel.TextBox Then
            result = GetType(SectionReportModel.TextBox)
        ElseIf TypeOf (cntr) Is SectionReportModel.Barcode Then
            result = GetType(SectionReportModel.Barcode)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Reads a single ratio from the first line of barratio.txt. Exactly 100 sets the adjustment to
    ''' 0, above 100 sets it to 1, and other non-zero values set it to -1. For example, "110" gives
    ''' 1 and "90" gives -1.
    ''' </summary>
    Private Sub GetBarRate()

        Try
            If System.IO.File.Exists(Tortevex.Tsuhan.Common.Common.GetStartupPath() & "\barratio.txt") Then

                Using sr = New StreamReader(Tortevex.Tsuhan.Common.Common.GetStartupPath() & "\barratio.txt", sjisEnc)
                    If sr.EndOfStream = False Then

                        Dim slevel As String = sr.ReadLine

                        ' A value of 0, or an empty first line, leaves the adjustment ReportStart
                        ' already set.
                        If StringLib.EmptyToZeroD(slevel) = 0 Then
                        ElseIf StringLib.EmptyToZeroD(slevel) = 100 Then
                            BarCode5.Code128.BarAdjust = 0
                        ElseIf StringLib.EmptyToZeroD(slevel) > 100 Then
                            BarCode5.Code128.BarAdjust = 1
                        Else
                            BarCode5.Code128.BarAdjust = -1
                        End If
                    End If
                End Using

            End If

        Catch ex As Exception
            ' Any read or parse failure falls back to no adjustment.
            BarCode5.Code128.BarAdjust = 0
        End Try

    End Sub

    ''' <summary>
    ''' Returns the TANI unit of the item with this shop and item ID, or an empty string when no
    ''' such item exists. Only the first row is used.
    ''' </summary>
    Private Function Seek_TANI(ByVal shopId As String, ByVal itemId As String) As String

        Dim dbItem As DataTable
        Dim strTani As String = String.Empty

        '単位を変更
        '単位の未取得も可
        Dim l As XNamespace = XNamespace.Get("")
        Dim n As XName = l.GetName("SQL")
        Dim sqlItem As New XElement(n)
        sqlItem.Add(vbLf + vbTab + vbTab + vbTab + vbTab)
        sqlItem.Add("SELECT" + vbLf)
        sqlItem.Add(vbTab + vbTab + vbTab + vbTab + vbTab + "[TANI]" + vbLf)
        sqlItem.Add(vbTab + vbTab + vbTab + vbTab + "FROM [ITEM]" + vbLf)
        sqlItem.Add(vbTab + vbTab + vbTab + vbTab + "WHERE [SHOP_ID] = '")
        ' Both keys are escaped before they are placed inside the quoted literals.
        sqlItem.Add(_db.Escape(shopId))
        sqlItem.Add("'" + vbLf)
        sqlItem.Add(vbTab + vbTab + vbTab + vbTab + " AND [ITEM_ID] = '")
        sqlItem.Add(_db.Escape(itemId))
        sqlItem.Add("'" + vbLf)
        sqlItem.Add(vbTab + vbTab + vbTab)

        Dim sqlItems As String = sqlItem.Value.Trim.Replace(vbTab, " ")

        'SQL実行
        dbItem = _db.Read(sqlItems)

        Using dbItem
            If 0 < dbItem.Rows.Count Then
                strTani = StringLib.NullToEmpty(dbItem.Rows(0).Item("TANI").ToString)
            End If
        End Using

        Return strTani

    End Function

    ''' <summary>
    ''' Returns the CNT value stored in PRINTED for this ID under the CNSSEIKYU_NO report number, or
    ''' 0 when there is no row. Only the first row is read.
    ''' </summary>
    Private Function Seek_TELDARACnt(ByVal ID As Integer) As Integer

        Dim cnt As Integer
        Dim dbCnt As DataTable

        Dim l As XNamespace = XNamespace.Get("")

        Dim n As XName = l.GetName("SQL")

        'クレコム件数
        '売上IDではなく、受け渡しIDに変更
        cnt = 0
        Dim sqlWk As New XElement(n)
        sqlWk.Add(vbLf + vbTab + vbTab + vbTab + vbTab)
        sqlWk.Add("SELECT" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + vbTab + "[CNT]" + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + "FROM [PRINTED]" + vbLf)
        ' ID is an Integer, so it is written into the SQL unquoted and needs no escaping.
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + "WHERE [ID] = " + CStr(ID) + vbLf)
        sqlWk.Add(vbTab + vbTab + vbTab + vbTab + " AND [REPORT_NO] = " + CStr(Report.ReportNo.CNSSEIKYU_NO))

        Dim sqlWks As String = sqlWk.Value.Trim.Replace(vbTab, " ")

        '件数は0件でよい。
        'SQL実行
        dbCnt = _db.Read(sqlWks)
        Using dbCnt
            If 0 < dbCnt.Rows.Count Then
                'レコードのメモを取得
                cnt = StringLib.EmptyToZeroI(dbCnt.Rows(0).Item("CNT").ToString)
            End If
        End Using

        Return cnt

    End Function

End Class
