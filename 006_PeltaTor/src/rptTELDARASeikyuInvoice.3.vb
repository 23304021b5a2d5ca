' Fills a billing-invoice report at report start: it reads optional text config files, builds a
' work table, binds the report to this computer's work rows joined with shop data, and lays the
' payment-slip account digits and header text out from the placement record. The setters must run
' before the report starts, because ReportStart reads dbRep throughout. Setup runs in a fixed
' order: CheckConfig sets defaults and file values that the font block uses, then FormConfig
' applies per-control offsets on top, then the barcode resolution is chosen and GetBarRate may
' adjust bar width. Seek_TANI and Seek_TELDARACnt are single-value database lookups.
Imports System.Data.OleDb
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Shared by the three name-wrapping calls in ReportStart, so its LineLength and IsSmallFont
    ''' are set again before each call.
    ''' </summary>
    Dim insCrLf As InsertCrLf = New InsertCrLf()

    ''' <summary>
    ''' The Shift_JIS code page, used to decode tp_config.txt, seikyu_form.txt and barratio.txt.
    ''' </summary>
    Dim sjisEnc As Encoding = Encoding.GetEncoding(932)
    Dim sjis As ShiftJis = New ShiftJis()

    ' 配置情報取得
    Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
        ' ReportStart reads the report name, the account number, the subscriber and the remarks
        ' from this object, so it must be set before the report runs.
        dbRep = rep
    End Sub
    Public Sub SetterLblCtrl(ByRef lbl As System.Windows.Controls.Label)
        lblCtrl = lbl
    End Sub
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub


    '20170601 配置変更
    Dim jpCI As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", True)

    '請求書No
    Private WithEvents fldInvoiceNo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldInvoiceName As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' The database handle is kept for the work-table query and the lookups, and the same handle
    ''' builds the tax information object.
    ''' </summary>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        _zeiInfo = New ZeiInfo(db)
    End Sub

    '20170929
    ''/ レポート開始（データシース設定(DB))
    Private Sub rptTELDARASeikyuInvoice_ReportStart(sender As Object, e As EventArgs) Handles MyBase.ReportStart

        Dim strSql As String
        Dim strKoza As String
        Dim i As Integer
        Dim intPos2 As Integer
        Dim strKouzaType As String
        Dim strKouzaNo As String
        Dim strKouzaNo1 As String
        Dim strKouzaNo2 As String
        Dim strTiku As String
        Dim strYuseiKyoka As String

        Dim fntNo As Font
        Dim fntCd As Font
        Dim fntNm As Font
        Dim fntVol As Font
        Dim fntSu As Font
        Dim fntTani As Font
        Dim fntTanka As Font
        Dim fntGaku As Font
        Dim fntZoutou As Font

        Dim xmlName As System.Xml.Linq.XNamespace = ""
        Dim xSql As System.Xml.Linq.XName = xmlName.GetName("SQL")

        '20170601 帳票名の設定
        Document.Name = dbRep.Report_name
        '和暦表示
        Me.jpCI.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()


        ' Must run before the font block below, because that block reads mintCfgFontSize and
        ' mbytNoshiDisp.
        Call CheckConfig()

        'ヘッダーWKデータ作成
        If Not MakeWorkTable() Then
            ' If the work table cannot be built, the rest of setup is skipped, including the data
            ' source.
            Return
        End If

        ' Only the last character of the stored setting is kept, so "12" gives 2, and an empty
        ' result becomes 0.
        mintTeldaraShopId = StringLib.EmptyToZeroI(Microsoft.VisualBasic.Strings.Right(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, "0", REG_KEY_TELDARA_SHOP_ID), 1))


        ' SQL文生成
        Dim xeSql As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(xSql)
        ' The XElement only concatenates text: its Value joins the added strings in order. The
        ' computer name is escaped before it is placed inside the quotes, so each workstation
        ' reads only its own work rows.
        xeSql.Add(
            "
				SELECT
					*
				FROM [WK_SEIKYU_TELDARA]
					LEFT OUTER JOIN [SHOP]
						ON [SHOP].[SHOP_ID] = [WK_SEIKYU_TELDARA].[ショップID]
				WHERE [CLIENT_NAME] = '")
        xeSql.Add(_db.Escape(Common.GetComputerName()))
        xeSql.Add("'
				ORDER BY
					[ID]
					,[ORD]
			")
        ' Trimming and replacing tabs with spaces turns the indented literal into a single-spaced
        ' statement.
        strSql = xeSql.Value.Trim().Replace(vbTab, " ")

        Me.DataSource = _db.Read(strSql)

        '用紙の印刷可能エリアの設定
        Try
            ' Any exception is ignored, and the designer's print width is then kept.
            Me.PrintWidth = Me.PageSettings.PaperWidth - (Me.PageSettings.Margins.Left + Me.PageSettings.Margins.Right)
        Catch
        End Try


        '口座番号をセット
        strKoza = dbRep.Fld_txt1
        '数字で始まっていない場合は最初のスペースをスキップ
        If IsNumeric(StrConv(Microsoft.VisualBasic.Left(strKoza, 1), vbNarrow)) = False Then
            ' A district prefix is taken off only when the first character, converted to narrow
            ' width, is not a digit. For example, "ABC 00120-3-456789 xyz" gives district "ABC"
            ' and leaves "00120-3-456789 xyz".
            i = InStr(1, strKoza, Space(1), 1)
            If i <> 0 Then
                strTiku = Microsoft.VisualBasic.Left(strKoza, i - 1)
                strKoza = Microsoft.VisualBasic.Mid(strKoza, i + 1)
            Else
                strTiku = ""
            End If
        Else
            strTiku = ""
        End If

        ' 空白1つ以降切り捨て
        i = InStr(1, strKoza, Space(1), 1)
        ' Only the text before the next space is the account number, and its hyphens are removed.
        ' Continuing the example, this gives "001203456789", and the text after the space is used
        ' later as the permit text.
        If i <> 0 Then
            strKouzaNo = Microsoft.VisualBasic.Left(strKoza, i - 1)
            ' -(ハイフン)除去
            strKouzaNo = Replace(strKouzaNo, "-", "")
        Else
            ' 空白が見つからなかった場合は-(ハイフン)のみ
            strKouzaNo = Replace(strKoza, "-", "")
        End If

        ' 先頭5桁(口座種別+最初の3桁)
        strKouzaNo1 = Microsoft.VisualBasic.Left(strKouzaNo, 5)
        '口座種別
        strKouzaType = Microsoft.VisualBasic.Mid(strKouzaNo, 6, 1)

        '残り7桁
        strKouzaNo2 = Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Mid(strKouzaNo, 7))

        '口座種別(第1,第2)
        Me.lblKoza_digit_1.Text = Microsoft.VisualBasic.Left(strKouzaNo1, 1)
        ' Mid past the end of a short number returns an empty string, so the missing positions
        ' print blank rather than failing.
        Me.lblKoza_digit_2.Text = Microsoft.VisualBasic.Mid(strKouzaNo1, 2, 1)
        '口座番号(第3,第4,第5,第6)
        Me.lblKoza_digit_3.Text = Microsoft.VisualBasic.Mid(strKouzaNo1, 3, 1)
        Me.lblKoza_digit_4.Text = Microsoft.VisualBasic.Mid(strKouzaNo1, 4, 1)
        Me.lblKoza_digit_5.Text = Microsoft.VisualBasic.Mid(strKouzaNo1, 5, 1)
        ' The second set of digit labels mirrors the first, so both copies of the slip show the
        ' same number.
        Me.lblKoza_digit_21.Text = Me.lblKoza_digit_1.Text
        Me.lblKoza_digit_22.Text = Me.lblKoza_digit_2.Text
        Me.lblKoza_digit_23.Text = Me.lblKoza_digit_3.Text
        Me.lblKoza_digit_24.Text = Me.lblKoza_digit_4.Text
        Me.lblKoza_digit_25.Text = Me.lblKoza_digit_5.Text
        '口座種別(第7)
        Me.lblKoza_digit_6.Text = strKouzaType
        Me.lblKoza_digit_26.Text = strKouzaType


        ' Left-padding with seven spaces and keeping the rightmost seven characters right-aligns
        ' the tail. In the example, "456789" becomes " 456789": the first box is blank and the six
        ' digits fill the rest. A tail longer than seven characters keeps only its last seven.
        strKouzaNo2 = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Space(7) + strKouzaNo2, 7)

        '口座番号(第8,第9,第10,第11,第12,第13,第14)
        Me.lblKoza_digit_7.Text = Microsoft.VisualBasic.Left(strKouzaNo2, 1)
        Me.lblKoza_digit_8.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 2, 1)
        Me.lblKoza_digit_9.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 3, 1)
        Me.lblKoza_digit_10.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 4, 1)
        Me.lblKoza_digit_11.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 5, 1)
        Me.lblKoza_digit_12.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 6, 1)
        Me.lblKoza_digit_13.Text = Microsoft.VisualBasic.Mid(strKouzaNo2, 7, 1)
        Me.lblKoza_digit_27.Text = Me.lblKoza_digit_7.Text
        Me.lblKoza_digit_28.Text = Me.lblKoza_digit_8.Text
        Me.lblKoza_digit_29.Text = Me.lblKoza_digit_9.Text
        Me.lblKoza_digit_30.Text = Me.lblKoza_digit_10.Text
        Me.lblKoza_digit_31.Text = Me.lblKoza_digit_11.Text
        Me.lblKoza_digit_32.Text = Me.lblKoza_digit_12.Text
        Me.lblKoza_digit_33.Text = Me.lblKoza_digit_13.Text


        '加入者
        insCrLf.LineLength = 30
        ' IsSmallFont is reset before each call so that a flag left by the previous call does not
        ' carry over. The label's size is chosen from the flag after the call.
        insCrLf.IsSmallFont = False
        lblMemo2_1.Text = insCrLf.EditName(dbRep.Fld_txt2)
        If insCrLf.IsSmallFont = True Then
            lblMemo2_1.Font = New Font(lblMemo2_1.Font.FontFamily, 10.0F)
        Else
            lblMemo2_1.Font = New Font(lblMemo2_1.Font.FontFamily, 11.0F)
        End If

        ' Same subscriber text wrapped at 22 characters for the narrower label, which uses a
        ' smaller pair of font sizes.
        insCrLf.LineLength = 22
        insCrLf.IsSmallFont = False
        lblMemo2_2.Text = insCrLf.EditName(dbRep.Fld_txt2)
        If insCrLf.IsSmallFont = True Then
            lblMemo2_2.Font = New Font(lblMemo2_2.Font.FontFamily, 8.0F)
        Else
            lblMemo2_2.Font = New Font(lblMemo2_2.Font.FontFamily, 9.0F)
        End If

        ' The narrowest copy keeps its designer font. Only its text is wrapped.
        insCrLf.LineLength = 10
        insCrLf.IsSmallFont = False
        lblMemo2_3.Text = insCrLf.EditName(dbRep.Fld_txt2)

        ' 振込先
        lblFurikomisaki.Text = dbRep.Fld_txt3
        ' 備考
        lblComment.Text = dbRep.Fld_txt5

        ' lblFurikomisaki2 gets the word between the first and second spaces of the transfer text.
        ' "Bank Branch 1234" gives "Branch", while text with fewer than two spaces leaves it
        ' empty.
        i = InStr(1, dbRep.Fld_txt3, Space(1), 1)
        If i <> 0 Then
            intPos2 = InStr((i + 1), dbRep.Fld_txt3, Space(1), 1)
            If intPos2 <> 0 Then
                lblFurikomisaki2.Text _
                    = Microsoft.VisualBasic.Mid(dbRep.Fld_txt3, i + 1, intPos2 - i - 1)
            Else
                lblFurikomisaki2.Text = String.Empty
            End If

        Else
            lblFurikomisaki2.Text = String.Empty
        End If

        '##### 20160215 Add CNS契約コード、利用者コードに置き換え #################################################################################
        i = InStr(1, dbRep.Fld_txt4, Space(1), 1)
        ' Fld_txt4 is read as "code, code, days" separated by spaces. For example, "12345 67890
        ' 10" gives mstrTeldaraCd 12345, mstrRiyoCd 67890 and mintLimitAddDay 10. If the second space
        ' is missing, the code defaults to "00000" and the days to 99. If there is no space at
        ' all, both codes default to "00000".
        If i <> 0 Then
            mstrTeldaraCd = Microsoft.VisualBasic.Left(dbRep.Fld_txt4, i - 1)
            intPos2 = InStr((i + 1), dbRep.Fld_txt4, Space(1), 1)
            If intPos2 <> 0 Then
                mstrRiyoCd = Microsoft.VisualBasic.Mid(dbRep.Fld_txt4, i + 1, intPos2 - i - 1)
                mintLimitAddDay = StringLib.EmptyToZeroI(Microsoft.VisualBasic.Mid(dbRep.Fld_txt4, intPos2 + 1))
            Else
                mstrRiyoCd = "00000"
                mintLimitAddDay = 99
            End If
        Else
            mstrTeldaraCd = "00000"
            mstrRiyoCd = "00000"
            mintLimitAddDay = 99
        End If
        '#####################################################################################################################################################


        i = InStr(1, strKoza, Space(1), 1)
        If i <> 0 Then
            strYuseiKyoka = Microsoft.VisualBasic.Mid(strKoza, i + 1)
        Else
            strYuseiKyoka = ""
        End If
        lblYuseiKyoka.Text = strYuseiKyoka

        ' 地区
        lblTiku.Text = strTiku

        '熨斗表示しない場合は商品名を大きくして熨斗を消す
        If mbytNoshiDisp = 0 Then
            ' Ten detail rows are assumed, named with suffixes 1–10. When gift-wrap is hidden,
            ' each item name is widened to end at the gift-wrap field's right edge.
            For i = 1 To 10
                ' The hidden gift-wrap field still provides its geometry. With item left 2.0,
                ' gift-wrap left 4.0 and width 1.0, the item name becomes 3.0 wide.
                Me.Detail.Controls("fldNoshi" & Format(i, "")).Visible = False
                Me.Detail.Controls("fldItem_name" & Format(i, "")).Width _
                    = Me.Detail.Controls("fldNoshi" & Format(i, "")).Left _
                    + Me.Detail.Controls("fldNoshi" & Format(i, "")).Width _
                    - Me.Detail.Controls("fldItem_name" & Format(i, "")).Left
            Next i
        End If

        ' -1 is the default CheckConfig sets when no FONTSIZE line was read. A single Font per
        ' column is built from that column's row-1 family and then shared by all ten rows.
        If mintCfgFontSize <> -1 Then
            fntNo = New Font(lblItem_no1.Font.FontFamily, mintCfgFontSize)
            fntCd = New Font(fldItem_id1.Font.FontFamily, mintCfgFontSize)
            fntNm = New Font(fldItem_name1.Font.FontFamily, mintCfgFontSize)
            fntVol = New Font(fldNoshi1.Font.FontFamily, mintCfgFontSize)
            fntSu = New Font(fldItem_suryo1.Font.FontFamily, mintCfgFontSize)
            fntTani = New Font(lblTani1.Font.FontFamily, mintCfgFontSize)
            fntTanka = New Font(lblTanka1.Font.FontFamily, mintCfgFontSize)
            fntGaku = New Font(fldItem_gaku1.Font.FontFamily, mintCfgFontSize)
            fntZoutou = New Font(lblZoutou1.Font.FontFamily, mintCfgFontSize)

            For i = 1 To 10
                CType(Me.Detail.Controls("lblItem_no" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.Label).Font = fntNo
                CType(Me.Detail.Controls("fldItem_id" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.TextBox).Font = fntCd
                CType(Me.Detail.Controls("fldItem_name" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.TextBox).Font = fntNm
                CType(Me.Detail.Controls("fldNoshi" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.TextBox).Font = fntVol
                CType(Me.Detail.Controls("fldItem_suryo" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.TextBox).Font = fntSu
                CType(Me.Detail.Controls("lblTani" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.Label).Font = fntTani
                CType(Me.Detail.Controls("lblTanka" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.Label).Font = fntTanka
                CType(Me.Detail.Controls("fldItem_gaku" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.TextBox).Font = fntGaku
                CType(Me.Detail.Controls("lblZoutou" & Format(i, "")), GrapeCity.ActiveReports.SectionReportModel.Label).Font = fntZoutou

            Next i

            ' The totals fields outside the detail rows get the same configured size, each keeping
            ' its own font family.
            Me.fldShiharai.Font = New Font(Me.fldShiharai.Font.FontFamily, mintCfgFontSize)
            Me.fldGok_gaku.Font = New Font(Me.fldGok_gaku.Font.FontFamily, mintCfgFontSize)
            Me.fldTax.Font = New Font(Me.fldTax.Font.FontFamily, mintCfgFontSize)
            Me.fldShipping.Font = New Font(Me.fldShipping.Font.FontFamily, mintCfgFontSize)
            Me.fldHandling.Font = New Font(Me.fldHandling.Font.FontFamily, mintCfgFontSize)
            Me.fldSek_gaku.Font = New Font(Me.fldSek_gaku.Font.FontFamily, mintCfgFontSize)

        End If

        ' Runs after the global font size so that per-control sizes and offsets from
        ' seikyu_form.txt take precedence. It also sets mintCfgFontSize to 1 when that file
        ' exists.
        Call FormConfig()

        Dim intBarCode5Dpi As Integer
        Me.BarCode5.Height = CmToInch(1.1F)

        ' The default printer's horizontal resolution is rounded down to a supported tier, and the
        ' module size scales with it. A 720 dpi printer gets the 600 tier with module size 4, and
        ' anything below 400 uses 300 with module size 2.
        intBarCode5Dpi = Me.Document.Printer.DefaultPageSettings.PrinterResolution.X
        If intBarCode5Dpi >= 1200 Then
            Me.BarCode5.Code128.Dpi = 1200
            Me.BarCode5.Code128.ModuleSize = 8
        ElseIf intBarCode5Dpi >= 600 Then
            Me.BarCode5.Code128.Dpi = 600
            Me.BarCode5.Code128.ModuleSize = 4
        ElseIf intBarCode5Dpi >= 400 Then
            Me.BarCode5.Code128.Dpi = 400
            Me.BarCode5.Code128.ModuleSize = 3
        Else
            Me.BarCode5.Code128.Dpi = 300
            Me.BarCode5.Code128.ModuleSize = 2
        End If
        ' Neutral bar adjustment, which GetBarRate may replace from barratio.txt.
        Me.BarCode5.Code128.BarAdjust = 0

        Call GetBarRate()
    End Sub

    ''' <summary>
    ''' Defaults are set first, so a missing file or a read error leaves gift-wrap shown, font size
    ''' -1 and NOCSDISP 0.
    ''' </summary>
    Private Sub CheckConfig()
        ' コンフィグ読込
        mbytNoshiDisp = 1
        mintCfgFontSize = -1
        mbytNoCSDisp = 0

        If Not File.Exists(Common.GetStartupPath() & "\tp_config.txt") Then
            Exit Sub
        End If

        Try

            Dim s As String
            Using sr As StreamReader = New StreamReader(Common.GetStartupPath() & "\tp_config.txt", sjisEnc)
                Do While sr.EndOfStream = False
                    s = sr.ReadLine()
                    ' Keys are matched by prefix with text comparison, so "fontsize=9" also sets
                    ' 9. If a key appears more than once, the last line wins. Lines with no known
                    ' prefix are ignored.
                    If StrComp(Microsoft.VisualBasic.Left(s, Len("FONTSIZE=")), "FONTSIZE=", 1) = 0 Then
                        mintCfgFontSize = StringLib.EmptyToZeroI(Mid(s, Len("FONTSIZE=") + 1))
                    ElseIf StrComp(Microsoft.VisualBasic.Left(s, Len("NOSHIDISP=")), "NOSHIDISP=", 1) = 0 Then
                        mbytNoshiDisp = StringLib.EmptyToZeroB(Mid(s, Len("NOSHIDISP=") + 1))
                    ElseIf StrComp(Microsoft.VisualBasic.Left(s, Len("NOCSDISP=")), "NOCSDISP=", 1) = 0 Then
                        mbytNoCSDisp = StringLib.EmptyToZeroB(Mid(s, Len("NOCSDISP=") + 1))
                    End If
                Loop
            End Using

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Each non-empty line holds tab-separated values for one detail control: its name, a font
    ''' size, then width, height, left and top increments.
    ''' </summary>
    Private Sub FormConfig()
        mbytFormConfigExist = 0

        If Not File.Exists(Common.GetStartupPath() & "\seikyu_form.txt") Then
            Exit Sub
        End If

        mbytFormConfigExist = 1
        '配置情報がある場合はフォントサイズは再設定
        mintCfgFontSize = 1

        ' A failing statement, for example one caused by a short line or an unknown control name,
        ' is skipped and reading continues. Lines already applied stay in effect.
        On Error Resume Next

        Dim ctlType As Type = Nothing
        Dim fnt As Font = Nothing

        Dim sControlName As String
        Dim str_Line As String
        Dim str_Fld() As String
        Using sr As StreamReader = New StreamReader(Common.GetStartupPath() & "\seikyu_form.txt", sjisEnc)
            Do While sr.EndOfStream = False
                str_Line = sr.ReadLine()
                If Not String.IsNullOrEmpty(str_Line) Then
                    str_Fld = Split(str_Line, vbTab)
                    sControlName = str_Fld(0)
                    ctlType = GetARControlType(sControlName)
                    ' GetARControlType returns Object for anything other than a Label, TextBox or
                    ' Barcode, and such lines are skipped.
                    If ctlType IsNot GetType(Object) Then

                        If ctlType.GetProperty("Font") IsNot Nothing Then

                            If 0 < StringLib.EmptyToZeroI(str_Fld(1)) Then
                                ' The font is read and written through reflection on the concrete
                                ' type, because Controls returns the base control type. The family
                                ' is kept and only the size is replaced.
                                fnt = CType(ctlType.InvokeMember("Font", System.Reflection.BindingFlags.GetProperty, Nothing, Me.Detail.Controls(sControlName), Nothing), Font)
                                ctlType.InvokeMember("Font", System.Reflection.BindingFlags.SetProperty _
                                                        , Nothing, Me.Detail.Controls(sControlName), New Object() {New Font(fnt.FontFamily, Single.Parse(str_Fld(1)))})
                            End If
                        End If

                        ' Only positive values are applied, so zero, empty or negative entries
                        ' leave the control as it is. Each value is multiplied by ten before
                        ' CmToInch, so 0.1 adds CmToInch(1.0) to the width.
                        If 0 < StringLib.EmptyToZeroD(str_Fld(2)) Then
                            With Me.Detail.Controls(sControlName)
                                .Width = .Width + CmToInch(Single.Parse(str_Fld(2)) * 10.0F)
                            End With
                        End If
                        If 0 < StringLib.EmptyToZeroD(str_Fld(3)) Then
                            With Me.Detail.Controls(sControlName)
                                .Height = .Height + CmToInch(Single.Parse(str_Fld(3)) * 10.0F)
                            End With
                        End If
                        If 0 < StringLib.EmptyToZeroD(str_Fld(4)) Then
                            With Me.Detail.Controls(sControlName)
                                .Left = .Left + CmToInch(Single.Parse(str_Fld(4)) * 10.0F)
                            End With
                        End If
                        If 0 < StringLib.EmptyToZeroD(str_Fld(5)) Then
                            With Me.Detail.Controls(sControlName)
                                .Top = .Top + CmToInch(Single.Parse(str_Fld(5)) * 10.0F)
                            End With
                        End If

                    End If
                    ' The field array is cleared after each line so that the next line starts from
                    ' a fresh Split result.
                    Erase str_Fld
                End If
            Loop
        End Using

        On Error GoTo 0

    End Sub

    'フォーム上にあるコントロール名からARコントロールの型を返します。
    Private Function GetARControlType(ByVal controlName As String) As Type
        ' デフォルトはObject
        Dim objType As Type = GetType(Object)

        ' Controls.Item()でコントロールが生成されていない為、
        ' 若干強引ですが、再度キャストしてフィールドの型を決定します
        If TypeOf Me.Detail.Controls(controlName) Is GrapeCity.ActiveReports.SectionReportModel.Label Then
            ' Only the Detail section is searched, so controls in other sections always resolve to
            ' Object.
            objType = GetType(GrapeCity.ActiveReports.SectionReportModel.Label)
        ElseIf TypeOf Me.Detail.Controls(controlName) Is GrapeCity.ActiveReports.SectionReportModel.TextBox Then
            objType = GetType(GrapeCity.ActiveReports.SectionReportModel.TextBox)
        ElseIf TypeOf Me.Detail.Controls(controlName) Is GrapeCity.ActiveReports.SectionReportModel.Barcode Then
            objType = GetType(GrapeCity.ActiveReports.SectionReportModel.Barcode)
        End If

        ' 見つからなければオブジェクト型
        Return objType
    End Function

    ''' <summary>
    ''' The first line of barratio.txt is read as a value compared against 100. Exactly 100 gives
    ''' adjustment 0, "105" gives +1 and "95" gives -1. Zero or empty leaves the value ReportStart
    ''' set.
    ''' </summary>
    Private Sub GetBarRate()


        Try
            If File.Exists(Common.GetStartupPath() & "\barratio.txt") Then
                Using sr As IO.StreamReader = New IO.StreamReader(Common.GetStartupPath() & "\barratio.txt", sjisEnc)
                    If Not sr.EndOfStream Then
                        Dim strBarRate As String = sr.ReadLine()
                        If StringLib.EmptyToZeroD(strBarRate) <> 0 Then
                            If StringLib.EmptyToZeroD(strBarRate) = 100 Then
                                Me.BarCode5.Code128.BarAdjust = 0
                            ElseIf 100 < StringLib.EmptyToZeroD(strBarRate) Then
                                Me.BarCode5.Code128.BarAdjust = 1
                            Else
                                Me.BarCode5.Code128.BarAdjust = -1
                            End If
                        End If
                    End If
                End Using
            End If
        Catch
            ' A read or parse error falls back to neutral bar adjustment.
            Me.BarCode5.Code128.BarAdjust = 0
        End Try


    End Sub

    ''' <summary>
    ''' Returns the TANI value of the first ITEM row matching the shop and item, or an empty string
    ''' when there is none. Both keys are escaped and quoted.
    ''' </summary>
    Private Function Seek_TANI(ByVal shopId As String, ByVal itemId As String) As String

        Dim strResult As String = String.Empty
        Dim strSql As String
        Dim dt As DataTable

        Dim xmlName As System.Xml.Linq.XNamespace = ""
        Dim xSql As System.Xml.Linq.XName = xmlName.GetName("SQL")

        ' SQL文生成
        Dim xeSql As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(xSql)
        xeSql.Add(
            "
				SELECT
					[TANI]
				FROM [ITEM]
				WHERE [SHOP_ID] = '")
        xeSql.Add(_db.Escape(shopId))
        xeSql.Add("'
				 AND [ITEM_ID] = '")
        xeSql.Add(_db.Escape(itemId))
        xeSql.Add("'
			")
        strSql = xeSql.Value.Trim().Replace(vbTab, " ")

        dt = _db.Read(strSql)
        ' The table is disposed once the value has been copied out.
        Using dt
            If 0 < dt.Rows.Count Then
                strResult = StringLib.NullToEmpty(dt.Rows(0)("TANI").ToString())
            End If
        End Using

        Return strResult

    End Function

    '##### 20160114 Add CNSLIBRARY_PRINTEDに印刷枚数が存在するかチェック #####
    Private Function Seek_TELDARACnt(ByVal ID As Integer) As Integer

        Dim intResult As Integer = 0
        Dim strSql As String
        Dim dt As DataTable

        Dim xmlName As System.Xml.Linq.XNamespace = ""
        Dim xSql As System.Xml.Linq.XName = xmlName.GetName("SQL")

        ' SQL文生成
        Dim xeSql As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(xSql)
        xeSql.Add(
            "
				SELECT
					[CNT]
				FROM [PRINTED]
				WHERE [ID] = ")
        ' The integer ID is appended without quotes. The report number is fixed, so only rows for
        ' this report are counted.
        xeSql.Add(ID)
        xeSql.Add("
				 AND [REPORT_NO] = ")
        xeSql.Add(38)
        strSql = xeSql.Value.Trim().Replace(vbTab, " ")

        dt = _db.Read(strSql)
        Using dt
            If 0 < dt.Rows.Count Then
                ' With no matching row the result stays 0.
                intResult = StringLib.EmptyToZeroI(dt.Rows(0)("CNT").ToString())
            End If
        End Using

        Return intResult

    End Function


End Class
