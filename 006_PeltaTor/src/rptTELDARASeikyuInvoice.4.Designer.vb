Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.lblSek_gaku_27.MultiLine = False
        Me.lblSek_gaku_27.Name = "lblSek_gaku_27"
        Me.lblSek_gaku_27.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" & _
            "p-mode: nowrap"
        Me.lblSek_gaku_27.Text = "0"
        Me.lblSek_gaku_27.Top = 8.621261!
        Me.lblSek_gaku_27.Width = 0.1964567!
        '
        'lblSek_gaku_28
        '
        Me.lblSek_gaku_28.Height = 0.3145669!
        Me.lblSek_gaku_28.HyperLink = Nothing
        Me.lblSek_gaku_28.Left = 6.574016!
        Me.lblSek_gaku_28.MultiLine = False
        Me.lblSek_gaku_28.Name = "lblSek_gaku_28"
        Me.lblSek_gaku_28.Style = "font-size: 13pt; text-align: center; white-space: nowrap; ddo-char-set: 1; ddo-wra" & _
            "p-mode: nowrap"
        Me.lblSek_gaku_28.Text = "0"
        Me.lblSek_gaku_28.Top = 8.621261!
        Me.lblSek_gaku_28.Width = 0.1964567!
        '
        'lblFurikomisaki2
        '
        Me.lblFurikomisaki2.Height = 0.1972441!
        Me.lblFurikomisaki2.HyperLink = Nothing
        Me.lblFurikomisaki2.Left = 5.196063!
        Me.lblFurikomisaki2.Name = "lblFurikomisaki2"
        Me.lblFurikomisaki2.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblFurikomisaki2.Text = "振込先2"
        Me.lblFurikomisaki2.Top = 8.935827!
        Me.lblFurikomisaki2.Width = 1.496457!
        '
        'lblAddress3
        '
        Me.lblAddress3.Height = 0.2362205!
        Me.lblAddress3.HyperLink = Nothing
        Me.lblAddress3.Left = 5.196063!
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Style = "font-size: 8.25pt; vertical-align: top"
        Me.lblAddress3.Text = "AFFRESS3"
        Me.lblAddress3.Top = 9.250788!
        Me.lblAddress3.Visible = False
        Me.lblAddress3.Width = 1.614567!
        '
        'lblName3
        '
        Me.lblName3.Height = 0.353937!
        Me.lblName3.HyperLink = Nothing
        Me.lblName3.Left = 5.196063!
        Me.lblName3.Name = "lblName3"
        Me.lblName3.Style = "font-size: 8.25pt; vertical-align: top"
        Me.lblName3.Text = "NAME3"
        Me.lblName3.Top = 9.526772!
        Me.lblName3.Width = 1.614567!
        '
        'lblId
        '
        Me.lblId.Height = 0.1964567!
        Me.lblId.HyperLink = Nothing
        Me.lblId.Left = 7.124803!
        Me.lblId.Name = "lblId"
        Me.lblId.Style = "text-align: center; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.lblId.Text = "ID"
        Me.lblId.Top = 7.479527!
        Me.lblId.Width = 0.7484252!
        '
        'lblName4
        '
        Me.lblName4.Height = 0.3145669!
        Me.lblName4.HyperLink = Nothing
        Me.lblName4.Left = 7.124803!
        Me.lblName4.Name = "lblName4"
        Me.lblName4.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wr" & _
            "ap-mode: char-wrap"
        Me.lblName4.Text = "ご依頼人"
        Me.lblName4.Top = 7.873228!
        Me.lblName4.Width = 0.7484252!
        '
        'lblMemo2_3
        '
        Me.lblMemo2_3.Height = 0.4334646!
        Me.lblMemo2_3.HyperLink = Nothing
        Me.lblMemo2_3.Left = 7.124803!
        Me.lblMemo2_3.Name = "lblMemo2_3"
        Me.lblMemo2_3.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wr" & _
            "ap-mode: char-wrap"
        Me.lblMemo2_3.Text = "受取人"
        Me.lblMemo2_3.Top = 8.305905!
        Me.lblMemo2_3.Width = 0.7484252!
        '
        'lblSek_gaku
        '
        Me.lblSek_gaku.Height = 0.3153543!
        Me.lblSek_gaku.HyperLink = Nothing
        Me.lblSek_gaku.Left = 7.124803!
        Me.lblSek_gaku.Name = "lblSek_gaku"
        Me.lblSek_gaku.Style = "font-size: 12pt; text-align: right; vertical-align: top; white-space: inherit; dd" & _
            "o-wrap-mode: char-wrap"
        Me.lblSek_gaku.Text = "金額"
        Me.lblSek_gaku.Top = 8.975198!
        Me.lblSek_gaku.Width = 0.7484252!
        '
        'lblBiko
        '
        Me.lblBiko.Height = 0.353937!
        Me.lblBiko.HyperLink = Nothing
        Me.lblBiko.Left = 7.124803!
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Style = "font-size: 7pt; vertical-align: top; white-space: inherit; ddo-char-set: 1; ddo-wra" & _
            "p-mode: char-wrap"
        Me.lblBiko.Text = "備考"
        Me.lblBiko.Top = 9.487008!
        Me.lblBiko.Width = 0.7484252!
        '
        'lblYuseiKyoka
        '
        Me.lblYuseiKyoka.Height = 0.1181102!
        Me.lblYuseiKyoka.HyperLink = Nothing
        Me.lblYuseiKyoka.Left = 2.598425!
        Me.lblYuseiKyoka.MultiLine = False
        Me.lblYuseiKyoka.Name = "lblYuseiKyoka"
        Me.lblYuseiKyoka.Style = "font-size: 7pt; vertical-align: top; white-space: nowrap; ddo-char-set: 1; ddo-wra" & _
            "p-mode: nowrap"
        Me.lblYuseiKyoka.Text = "金第12345号"
        Me.lblYuseiKyoka.Top = 10.39252!
        Me.lblYuseiKyoka.Width = 1.574803!
        '
        'lblReducedWord
        '
        Me.lblReducedWord.Height = 0.1576192!
        Me.lblReducedWord.HyperLink = Nothing
        Me.lblReducedWord.Left = 0.27566!
        Me.lblReducedWord.Name = "lblReducedWord"
        Me.lblReducedWord.Style = "vertical-align: top"
        Me.lblReducedWord.Text = REDUCED_WORD_LABEL
        Me.lblReducedWord.Top = 6.731103!
        Me.lblReducedWord.Width = 7.598356!
        '
        'lblReducedKbn1
        '
        Me.lblReducedKbn1.Height = 0.1978919!
        Me.lblReducedKbn1.HyperLink = Nothing
        Me.lblReducedKbn1.Left = 7.082448!
        Me.lblReducedKbn1.Name = "lblReducedKbn1"
        Me.lblReducedKbn1.Style = "text-align: right"
        Me.lblReducedKbn1.Text = "*"
        Me.lblReducedKbn1.Top = 3.739116!
        Me.lblReducedKbn1.Width = 0.1978919!
        '
        'lblReducedKbn2
        '
        Me.lblReducedKbn2.Height = 0.1978919!
        Me.lblReducedKbn2.HyperLink = Nothing
        Me.lblReducedKbn2.Left = 7.082448!
        Me.lblReducedKbn2.Name = "lblReducedKbn2"
        Me.lblReducedKbn2.Style = "text-align: right"
        Me.lblReducedKbn2.Text = "*"
        Me.lblReducedKbn2.Top = 3.920148!
        Me.lblReducedKbn2.Width = 0.1978919!
        '
        'lblReducedKbn3
        '
        Me.lblReducedKbn3.Height = 0.1978919!
        Me.lblReducedKbn3.HyperLink = Nothing
        Me.lblReducedKbn3.Left = 7.082448!
        Me.lblReducedKbn3.Name = "lblReducedKbn3"
        Me.lblReducedKbn3.Style = "text-align: right"
        Me.lblReducedKbn3.Text = "*"
        Me.lblReducedKbn3.Top = 4.109125!
        Me.lblReducedKbn3.Width = 0.1978919!
        '
        'lblReducedKbn4
        '
        Me.lblReducedKbn4.Height = 0.1978919!
        Me.lblReducedKbn4.HyperLink = Nothing
        Me.lblReducedKbn4.Left = 7.082448!
        Me.lblReducedKbn4.Name = "lblReducedKbn4"
        Me.lblReducedKbn4.Style = "text-align: right"
        Me.lblReducedKbn4.Text = "*"
        Me.lblReducedKbn4.Top = 4.298101!
        Me.lblReducedKbn4.Width = 0.1978919!
        '
        'lblReducedKbn5
        '
        Me.lblReducedKbn5.Height = 0.1978919!
        Me.lblReducedKbn5.HyperLink = Nothing
        Me.lblReducedKbn5.Left = 7.082448!
        Me.lblReducedKbn5.Name = "lblReducedKbn5"
        Me.lblReducedKbn5.Style = "text-align: right"
        Me.lblReducedKbn5.Text = "*"
        Me.lblReducedKbn5.Top = 4.487077!
        Me.lblReducedKbn5.Width = 0.1978919!
        '
        'lblReducedKbn6
        '
        Me.lblReducedKbn6.Height = 0.1978919!
        Me.lblReducedKbn6.HyperLink = Nothing
        Me.lblReducedKbn6.Left = 7.082448!
        Me.lblReducedKbn6.Name = "lblReducedKbn6"
        Me.lblReducedKbn6.Style = "text-align: right"
        Me.lblReducedKbn6.Text = "*"
        Me.lblReducedKbn6.Top = 4.676054!
        Me.lblReducedKbn6.Width = 0.1978919!
        '
        'lblReducedKbn7
        '
        Me.lblReducedKbn7.Height = 0.1978919!
        Me.lblReducedKbn7.HyperLink = Nothing
        Me.lblReducedKbn7.Left = 7.082448!
        Me.lblReducedKbn7.Name = "lblReducedKbn7"
        Me.lblReducedKbn7.Style = "text-align: right"
        Me.lblReducedKbn7.Text = "*"
        Me.lblReducedKbn7.Top = 4.86503!
        Me.lblReducedKbn7.Width = 0.1978919!
        '
        'lblReducedKbn8
        '
        Me.lblReducedKbn8.Height = 0.1978919!
        Me.lblReducedKbn8.HyperLink = Nothing
        Me.lblReducedKbn8.Left = 7.082448!
        Me.lblReducedKbn8.Name = "lblReducedKbn8"
        Me.lblReducedKbn8.Style = "text-align: right"
        Me.lblReducedKbn8.Text = "*"
        Me.lblReducedKbn8.Top = 5.054007!
        Me.lblReducedKbn8.Width = 0.1978919!
        '
        'lblReducedKbn9
        '
        Me.lblReducedKbn9.Height = 0.1978919!
        Me.lblReducedKbn9.HyperLink = Nothing
        Me.lblReducedKbn9.Left = 7.082448!
        Me.lblReducedKbn9.Name = "lblReducedKbn9"
        Me.lblReducedKbn9.Style = "text-align: right"
        Me.lblReducedKbn9.Text = "*"
        Me.lblReducedKbn9.Top = 5.242983!
        Me.lblReducedKbn9.Width = 0.1978919!
        '
        'lblReducedKbn10
        '
        Me.lblReducedKbn10.Height = 0.1978919!
        Me.lblReducedKbn10.HyperLink = Nothing
        Me.lblReducedKbn10.Left = 7.082448!
        Me.lblReducedKbn10.Name = "lblReducedKbn10"
        Me.lblReducedKbn10.Style = "text-align: right"
        Me.lblReducedKbn10.Text = "*"
        Me.lblReducedKbn10.Top = 5.431959!
        Me.lblReducedKbn10.Width = 0.1978919!
        '
        'fldInvoiceName
        '
        Me.fldInvoiceName.DataField = "INVOICE_NAME"
        Me.fldInvoiceName.Height = 0.2755904!
        Me.fldInvoiceName.Left = 5.157481!
        Me.fldInvoiceName.Name = "fldInvoiceName"
        Me.fldInvoiceName.Style = "text-align: left; vertical-align: bottom; white-space: inherit; ddo-wrap-mode: in" & _
            "herit"
        Me.fldInvoiceName.Text = "INVOICE_NAME－－－－－－－－－－－－－－－－－－＞"
        Me.fldInvoiceName.Top = 2.952756!
        Me.fldInvoiceName.Width = 2.755906!
        '
        'fldInvoiceNo
        '
        Me.fldInvoiceNo.DataField = "INVOICE_NO"
        Me.fldInvoiceNo.Height = 0.3153546!
        Me.fldInvoiceNo.Left = 5.157481!
        Me.fldInvoiceNo.Name = "fldInvoiceNo"
        Me.fldInvoiceNo.Style = "vertical-align: top; white-space: inherit; ddo-wrap-mode: inherit"
        Me.fldInvoiceNo.Text = "適格請求書発行事業者登録番号:TXXXXXXXXXXXXX"
        Me.fldInvoiceNo.Top = 3.228347!
        Me.fldInvoiceNo.Width = 2.755906!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'rptTELDARASeikyuInvoice
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.3937008!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.972603!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-family: ""ＭＳ ゴシック""; vertical-align: middle; font-size: 9pt; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYubinNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSyu_date, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOrderID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTransfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblJJUSYO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSHOP_NAME, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJTEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPageNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItem_no10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTanka10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblZoutou10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldShiharai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldReply_syukka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPointTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldGok_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldShipping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldHandling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSek_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTiku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFurikomisaki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYubin2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLimitYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNoAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBarTitle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBarTitle2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKoza_digit_33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFurikomisaki2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblName4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMemo2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSek_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBiko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblYuseiKyoka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedWord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReducedKbn10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldInvoiceName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldInvoiceNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
