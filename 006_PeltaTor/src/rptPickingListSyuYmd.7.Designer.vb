Partial Public Class rptPickingListSyuYmd
	Inherits GrapeCity.ActiveReports.SectionReport
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponentPart6()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptPickingListSyuYmd))
        Me.txtCustNo.DataField = "顧客NO"
        Me.txtCustNo.Height = 0.2!
        Me.txtCustNo.Left = 4.645669!
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Text = "顧客NO"
        Me.txtCustNo.Top = 0.7480316!
        Me.txtCustNo.Visible = false
        Me.txtCustNo.Width = 1!
        Me.txtShopId.DataField = "ショップID"
        Me.txtShopId.Height = 0.2!
        Me.txtShopId.Left = 4.88189!
        Me.txtShopId.Name = "txtShopId"
        Me.txtShopId.Text = "ショップID"
        Me.txtShopId.Top = 1.141732!
        Me.txtShopId.Visible = false
        Me.txtShopId.Width = 1!
        Me.Label1.Height = 0.1638684!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 4.625985!
        Me.Label1.MultiLine = false
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: ＭＳ Ｐ明朝"
        Me.Label1.Text = "／"
        Me.Label1.Top = 3.687008!
        Me.Label1.Width = 0.1978919!
        Me.TextBox1.DataField = "クーポン利用"
        Me.TextBox1.Height = 0.1666458!
        Me.TextBox1.Left = 4.88189!
        Me.TextBox1.MultiLine = false
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.OutputFormat = resources.GetString("TextBox1.OutputFormat")
        Me.TextBox1.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.TextBox1.Text = "クーポン利用"
        Me.TextBox1.Top = 3.687008!
        Me.TextBox1.Width = 0.5318902!
        Me.Shape2.Height = 10.68616!
        Me.Shape2.Left = -0.006943577!
        Me.Shape2.LineWeight = 2!
        Me.Shape2.Name = "Shape2"
        Me.Shape2.RoundingRadius = 9.999999!
        Me.Shape2.Top = 0!
        Me.Shape2.Width = 7.31853!
        Me.txtPage.DataField = "PAGE"
        Me.txtPage.Height = 0.2!
        Me.txtPage.Left = 4.055119!
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Text = "PAGE"
        Me.txtPage.Top = 1.102362!
        Me.txtPage.Visible = false
        Me.txtPage.Width = 1!
        Me.PageFooter.Height = 0!
        Me.PageFooter.Name = "PageFooter"
        Me.grhID.DataField = "ID"
        Me.grhID.Height = 0!
        Me.grhID.Name = "grhID"
        Me.grhID.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        Me.grfID.Height = 0!
        Me.grfID.Name = "grfID"
        Me.grhSoufNo.DataField = "SOUF_NO"
        Me.grhSoufNo.Height = 0!
        Me.grhSoufNo.Name = "grhSoufNo"
        Me.grfSoufNo.Height = 0!
        Me.grfSoufNo.Name = "grfSoufNo"
        Me.grhPage.DataField = "PAGE"
        Me.grhPage.Height = 0!
        Me.grhPage.Name = "grhPage"
        Me.grfPage.Height = 0!
        Me.grfPage.Name = "grfPage"
        Me.MasterReport = false
        Me.PageSettings.DefaultPaperSize = false
        Me.PageSettings.Margins.Bottom = 0!
        Me.PageSettings.Margins.Left = 0.3937008!
        Me.PageSettings.Margins.Right = 0!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.39495!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.grhID)
        Me.Sections.Add(Me.grhSoufNo)
        Me.Sections.Add(Me.grhPage)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.grfPage)
        Me.Sections.Add(Me.grfSoufNo)
        Me.Sections.Add(Me.grfID)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; vertical" & _ 
                    "-align: middle; font-size: 9pt; font-family: ""ＭＳ Ｐ明朝""; ddo-char-set: 128", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "He" & _ 
                    "ading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic""; dd" & _ 
                    "o-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.fldPageCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrintDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label70, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field100, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field101, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field102, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field103, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field104, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field105, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field106, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field107, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field108, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field109, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field110, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field111, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field112, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field113, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field114, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field115, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field116, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field117, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field118, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field119, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field120, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field121, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field122, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field123, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field124, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field125, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field126, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field127, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field128, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field129, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field130, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field131, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field132, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field133, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field134, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field135, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field136, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field137, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field138, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field52, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field58, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field59, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field70, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field73, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field74, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field75, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field76, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field77, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field78, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field79, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field80, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field81, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field82, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field83, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field84, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field85, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field86, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field87, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field88, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field89, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field90, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field91, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field92, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field93, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field94, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field95, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field96, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field97, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field98, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field99, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCustOrderNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldDivision, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldEMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldHandling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldIken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_color, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_gaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_id, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_name, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_size, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItem_suryo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldNoshiComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldOrd_date, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPayment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldReply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSyukka_date, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTransfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldYubin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldZAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldZCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldZDivision, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldZName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldZYubin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label52, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label58, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label59, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRepeatCnt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTani9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShopId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
End Class
