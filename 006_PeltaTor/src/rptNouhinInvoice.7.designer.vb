Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport
    
#Region "ActiveReports Designer generated code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Me.Line7.Top = 2.645503!
        Me.Line7.Width = 7.280341!
        Me.Line7.X1 = 0.1562305!
        Me.Line7.X2 = 7.436571!
        Me.Line7.Y1 = 2.645503!
        Me.Line7.Y2 = 2.645503!
        Me.Line8.Height = 0!
        Me.Line8.Left = 0.1770612!
        Me.Line8.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line8.LineWeight = 1.0!
        Me.Line8.Name = "Line8"
        Me.Line8.Top = 2.874641!
        Me.Line8.Width = 7.25951!
        Me.Line8.X1 = 0.1770612!
        Me.Line8.X2 = 7.436571!
        Me.Line8.Y1 = 2.874641!
        Me.Line8.Y2 = 2.874641!
        Me.Line9.Height = 0!
        Me.Line9.Left = 0.1666458!
        Me.Line9.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line9.LineWeight = 3.0!
        Me.Line9.Name = "Line9"
        Me.Line9.Top = 3.392632!
        Me.Line9.Width = 7.269925!
        Me.Line9.X1 = 0.1666458!
        Me.Line9.X2 = 7.436571!
        Me.Line9.Y1 = 3.392632!
        Me.Line9.Y2 = 3.392632!
        Me.linSeparator1.Height = 0!
        Me.linSeparator1.Left = 0!
        Me.linSeparator1.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.linSeparator1.LineWeight = 1.0!
        Me.linSeparator1.Name = "linSeparator1"
        Me.linSeparator1.Top = 3.554417!
        Me.linSeparator1.Width = 7.592802!
        Me.linSeparator1.X1 = 0!
        Me.linSeparator1.X2 = 7.592802!
        Me.linSeparator1.Y1 = 3.554417!
        Me.linSeparator1.Y2 = 3.554417!
        Me.linSeparator2.Height = 0!
        Me.linSeparator2.Left = 0!
        Me.linSeparator2.LineStyle = GrapeCity.ActiveReports.SectionReportModel.LineStyle.Dot
        Me.linSeparator2.LineWeight = 1.0!
        Me.linSeparator2.Name = "linSeparator2"
        Me.linSeparator2.Top = 7.44252!
        Me.linSeparator2.Width = 7.592802!
        Me.linSeparator2.X1 = 0!
        Me.linSeparator2.X2 = 7.592802!
        Me.linSeparator2.Y1 = 7.44252!
        Me.linSeparator2.Y2 = 7.44252!
        Me.Shape1.Height = 0.1562305!
        Me.Shape1.Left = 0.1666458!
        Me.Shape1.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shape1.Name = "Shape1"
        Me.Shape1.RoundingRadius = 9.999999!
        Me.Shape1.Top = 1.781027!
        Me.Shape1.Width = 7.266453!
        Me.Shape2.Height = 0.1666458!
        Me.Shape2.Left = 3.41624!
        Me.Shape2.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shape2.Name = "Shape2"
        Me.Shape2.RoundingRadius = 9.999999!
        Me.Shape2.Top = 0.02083073!
        Me.Shape2.Width = 3.9995!
        Me.Line138.Height = 0!
        Me.Line138.Left = 0.1666458!
        Me.Line138.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line138.LineWeight = 1.0!
        Me.Line138.Name = "Line138"
        Me.Line138.Top = 6.014526!
        Me.Line138.Width = 7.269925!
        Me.Line138.X1 = 0.1666458!
        Me.Line138.X2 = 7.436571!
        Me.Line138.Y1 = 6.014526!
        Me.Line138.Y2 = 6.014526!
        Me.Line151.Height = 1.611604!
        Me.Line151.Left = 0.1666458!
        Me.Line151.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line151.LineWeight = 3.0!
        Me.Line151.Name = "Line151"
        Me.Line151.Top = 5.639573!
        Me.Line151.Width = 0!
        Me.Line151.X1 = 0.1666458!
        Me.Line151.X2 = 0.1666458!
        Me.Line151.Y1 = 5.639573!
        Me.Line151.Y2 = 7.251177!
        Me.Line148.Height = 1.611604!
        Me.Line148.Left = 3.155856!
        Me.Line148.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line148.LineWeight = 1.0!
        Me.Line148.Name = "Line148"
        Me.Line148.Top = 5.639573!
        Me.Line148.Width = 0!
        Me.Line148.X1 = 3.155856!
        Me.Line148.X2 = 3.155856!
        Me.Line148.Y1 = 5.639573!
        Me.Line148.Y2 = 7.251177!
        Me.Line147.Height = 1.333167!
        Me.Line147.Left = 3.965477!
        Me.Line147.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line147.LineWeight = 1.0!
        Me.Line147.Name = "Line147"
        Me.Line147.Top = 5.639573!
        Me.Line147.Width = 0!
        Me.Line147.X1 = 3.965477!
        Me.Line147.X2 = 3.965477!
        Me.Line147.Y1 = 5.639573!
        Me.Line147.Y2 = 6.97274!
        Me.Line146.Height = 1.333167!
        Me.Line146.Left = 4.382091!
        Me.Line146.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line146.LineWeight = 1.0!
        Me.Line146.Name = "Line146"
        Me.Line146.Top = 5.639573!
        Me.Line146.Width = 0!
        Me.Line146.X1 = 4.382091!
        Me.Line146.X2 = 4.382091!
        Me.Line146.Y1 = 5.639573!
        Me.Line146.Y2 = 6.97274!
        Me.Line144.Height = 1.333167!
        Me.Line144.Left = 5.353498!
        Me.Line144.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line144.LineWeight = 1.0!
        Me.Line144.Name = "Line144"
        Me.Line144.Top = 5.639573!
        Me.Line144.Width = 0!
        Me.Line144.X1 = 5.353498!
        Me.Line144.X2 = 5.353498!
        Me.Line144.Y1 = 5.639573!
        Me.Line144.Y2 = 6.97274!
        Me.Line145.Height = 1.333167!
        Me.Line145.Left = 6.447111!
        Me.Line145.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line145.LineWeight = 1.0!
        Me.Line145.Name = "Line145"
        Me.Line145.Top = 5.639573!
        Me.Line145.Width = 0!
        Me.Line145.X1 = 6.447111!
        Me.Line145.X2 = 6.447111!
        Me.Line145.Y1 = 5.639573!
        Me.Line145.Y2 = 6.97274!
        Me.Line142.Height = 1.611604!
        Me.Line142.Left = 7.436571!
        Me.Line142.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Line142.LineWeight = 3.0!
        Me.Line142.Name = "Line142"
        Me.Line142.Top = 5.639573!
        Me.Line142.Width = 0!
        Me.Line142.X1 = 7.436571!
        Me.Line142.X2 = 7.436571!
        Me.Line142.Y1 = 5.639573!
        Me.Line142.Y2 = 7.251177!
        Me.lblReducedWord1.Height = 0.1249844!
        Me.lblReducedWord1.HyperLink = Nothing
        Me.lblReducedWord1.Left = 0.1770612!
        Me.lblReducedWord1.Name = "lblReducedWord1"
        Me.lblReducedWord1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblReducedWord1.Text = "*は軽減税率(8%)の商品です。"
        Me.lblReducedWord1.Top = 3.41624!
        Me.lblReducedWord1.Width = 7.197018!
        Me.lblReducedWord2.Height = 0.1249844!
        Me.lblReducedWord2.HyperLink = Nothing
        Me.lblReducedWord2.Left = 0.1771654!
        Me.lblReducedWord2.Name = "lblReducedWord2"
        Me.lblReducedWord2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblReducedWord2.Text = "*は軽減税率(8%)の商品です。"
        Me.lblReducedWord2.Top = 7.269686!
        Me.lblReducedWord2.Width = 7.197021!
        Me.lblReducedWord3.Height = 0.1249844!
        Me.lblReducedWord3.HyperLink = Nothing
        Me.lblReducedWord3.Left = 0.1770612!
        Me.lblReducedWord3.Name = "lblReducedWord3"
        Me.lblReducedWord3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblReducedWord3.Text = "*は軽減税率(8%)の商品です。"
        Me.lblReducedWord3.Top = 10.96738!
        Me.lblReducedWord3.Width = 7.197021!
        Me.lblReducedKbn1.Height = 0.2395534!
        Me.lblReducedKbn1.HyperLink = Nothing
        Me.lblReducedKbn1.Left = 7.405325!
        Me.lblReducedKbn1.Name = "lblReducedKbn1"
        Me.lblReducedKbn1.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn1.Text = "軽"
        Me.lblReducedKbn1.Top = 1.916427!
        Me.lblReducedKbn1.Width = 0.229138!
        Me.lblReducedKbn2.Height = 0.2395534!
        Me.lblReducedKbn2.HyperLink = Nothing
        Me.lblReducedKbn2.Left = 7.405325!
        Me.lblReducedKbn2.Name = "lblReducedKbn2"
        Me.lblReducedKbn2.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn2.Text = "軽"
        Me.lblReducedKbn2.Top = 2.155981!
        Me.lblReducedKbn2.Width = 0.229138!
        Me.lblReducedKbn3.Height = 0.2395534!
        Me.lblReducedKbn3.HyperLink = Nothing
        Me.lblReducedKbn3.Left = 7.405325!
        Me.lblReducedKbn3.Name = "lblReducedKbn3"
        Me.lblReducedKbn3.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn3.Text = "軽"
        Me.lblReducedKbn3.Top = 2.395534!
        Me.lblReducedKbn3.Width = 0.229138!
        Me.lblReducedKbn4.Height = 0.2395534!
        Me.lblReducedKbn4.HyperLink = Nothing
        Me.lblReducedKbn4.Left = 7.405325!
        Me.lblReducedKbn4.Name = "lblReducedKbn4"
        Me.lblReducedKbn4.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn4.Text = "軽"
        Me.lblReducedKbn4.Top = 2.635087!
        Me.lblReducedKbn4.Width = 0.229138!
        Me.lblReducedKbn5.Height = 0.2395534!
        Me.lblReducedKbn5.HyperLink = Nothing
        Me.lblReducedKbn5.Left = 7.405325!
        Me.lblReducedKbn5.Name = "lblReducedKbn5"
        Me.lblReducedKbn5.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn5.Text = "軽"
        Me.lblReducedKbn5.Top = 2.874641!
        Me.lblReducedKbn5.Width = 0.229138!
        Me.lblReducedKbn21.Height = 0.2395534!
        Me.lblReducedKbn21.HyperLink = Nothing
        Me.lblReducedKbn21.Left = 7.405325!
        Me.lblReducedKbn21.Name = "lblReducedKbn21"
        Me.lblReducedKbn21.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn21.Text = "軽"
        Me.lblReducedKbn21.Top = 5.770113!
        Me.lblReducedKbn21.Width = 0.229138!
        Me.lblReducedKbn22.Height = 0.2395534!
        Me.lblReducedKbn22.HyperLink = Nothing
        Me.lblReducedKbn22.Left = 7.405325!
        Me.lblReducedKbn22.Name = "lblReducedKbn22"
        Me.lblReducedKbn22.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn22.Text = "軽"
        Me.lblReducedKbn22.Top = 6.009665!
        Me.lblReducedKbn22.Width = 0.229138!
        Me.lblReducedKbn23.Height = 0.2395534!
        Me.lblReducedKbn23.HyperLink = Nothing
        Me.lblReducedKbn23.Left = 7.405325!
        Me.lblReducedKbn23.Name = "lblReducedKbn23"
        Me.lblReducedKbn23.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn23.Text = "軽"
        Me.lblReducedKbn23.Top = 6.249219!
        Me.lblReducedKbn23.Width = 0.229138!
        Me.lblReducedKbn24.Height = 0.2395534!
        Me.lblReducedKbn24.HyperLink = Nothing
        Me.lblReducedKbn24.Left = 7.405325!
        Me.lblReducedKbn24.Name = "lblReducedKbn24"
        Me.lblReducedKbn24.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn24.Text = "軽"
        Me.lblReducedKbn24.Top = 6.488772!
        Me.lblReducedKbn24.Width = 0.229138!
        Me.lblReducedKbn25.Height = 0.2395534!
        Me.lblReducedKbn25.HyperLink = Nothing
        Me.lblReducedKbn25.Left = 7.405325!
        Me.lblReducedKbn25.Name = "lblReducedKbn25"
        Me.lblReducedKbn25.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn25.Text = "軽"
        Me.lblReducedKbn25.Top = 6.728325!
        Me.lblReducedKbn25.Width = 0.229138!
        Me.lblReducedKbn31.Height = 0.2395534!
        Me.lblReducedKbn31.HyperLink = Nothing
        Me.lblReducedKbn31.Left = 7.405325!
        Me.lblReducedKbn31.Name = "lblReducedKbn31"
        Me.lblReducedKbn31.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn31.Text = "軽"
        Me.lblReducedKbn31.Top = 9.467566!
        Me.lblReducedKbn31.Width = 0.229138!
        Me.lblReducedKbn32.Height = 0.2395534!
        Me.lblReducedKbn32.HyperLink = Nothing
        Me.lblReducedKbn32.Left = 7.405325!
        Me.lblReducedKbn32.Name = "lblReducedKbn32"
        Me.lblReducedKbn32.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn32.Text = "軽"
        Me.lblReducedKbn32.Top = 9.70712!
        Me.lblReducedKbn32.Width = 0.229138!
        Me.lblReducedKbn33.Height = 0.2395534!
        Me.lblReducedKbn33.HyperLink = Nothing
        Me.lblReducedKbn33.Left = 7.405325!
        Me.lblReducedKbn33.Name = "lblReducedKbn33"
        Me.lblReducedKbn33.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn33.Text = "軽"
        Me.lblReducedKbn33.Top = 9.946673!
        Me.lblReducedKbn33.Width = 0.229138!
        Me.lblReducedKbn34.Height = 0.2395534!
        Me.lblReducedKbn34.HyperLink = Nothing
        Me.lblReducedKbn34.Left = 7.405325!
        Me.lblReducedKbn34.Name = "lblReducedKbn34"
        Me.lblReducedKbn34.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn34.Text = "軽"
        Me.lblReducedKbn34.Top = 10.18623!
        Me.lblReducedKbn34.Width = 0.229138!
        Me.lblReducedKbn35.Height = 0.2395534!
        Me.lblReducedKbn35.HyperLink = Nothing
        Me.lblReducedKbn35.Left = 7.405325!
        Me.lblReducedKbn35.Name = "lblReducedKbn35"
        Me.lblReducedKbn35.Style = "font-size: 8.25pt; text-align: right; ddo-char-set: 128"
        Me.lblReducedKbn35.Text = "軽"
        Me.lblReducedKbn35.Top = 10.42578!
        Me.lblReducedKbn35.Width = 0.229138!
        Me.fldJYU_DATE.DataField = "受注日"
        Me.fldJYU_DATE.Height = 0.2395534!
        Me.fldJYU_DATE.Left = 0.7086615!
        Me.fldJYU_DATE.MultiLine = False
        Me.fldJYU_DATE.Name = "fldJYU_DATE"
        Me.fldJYU_DATE.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldJYU_DATE.Text = "yyyy/MM/dd"
        Me.fldJYU_DATE.Top = 1.535433!
        Me.fldJYU_DATE.Width = 0.7915674!
        Me.lblJyuYmdTitle.Height = 0.2395534!
        Me.lblJyuYmdTitle.HyperLink = Nothing
        Me.lblJyuYmdTitle.Left = 0.2362206!
        Me.lblJyuYmdTitle.MultiLine = False
        Me.lblJyuYmdTitle.Name = "lblJyuYmdTitle"
        Me.lblJyuYmdTitle.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblJyuYmdTitle.Text = "注文日："
        Me.lblJyuYmdTitle.Top = 1.535433!
        Me.lblJyuYmdTitle.Width = 0.472441!
        Me.lblOrderNoTitle.Height = 0.2395534!
        Me.lblOrderNoTitle.HyperLink = Nothing
        Me.lblOrderNoTitle.Left = 1.614173!
        Me.lblOrderNoTitle.MultiLine = False
        Me.lblOrderNoTitle.Name = "lblOrderNoTitle"
        Me.lblOrderNoTitle.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblOrderNoTitle.Text = "注文番号："
        Me.lblOrderNoTitle.Top = 1.535433!
        Me.lblOrderNoTitle.Width = 0.6299212!
        Me.fldORDERNO.DataField = "注文番号"
        Me.fldORDERNO.Height = 0.2395534!
        Me.fldORDERNO.Left = 2.196851!
        Me.fldORDERNO.MultiLine = False
        Me.fldORDERNO.Name = "fldORDERNO"
        Me.fldORDERNO.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldORDERNO.Text = "XXXXXXXXX>XXXXXXXXX>XXXXXXXXX>"
        Me.fldORDERNO.Top = 1.535433!
        Me.fldORDERNO.Width = 4.094488!
        Me.lblJyuYmdTitle2.Height = 0.2395534!
        Me.lblJyuYmdTitle2.HyperLink = Nothing
        Me.lblJyuYmdTitle2.Left = 0.2362205!
        Me.lblJyuYmdTitle2.MultiLine = False
        Me.lblJyuYmdTitle2.Name = "lblJyuYmdTitle2"
        Me.lblJyuYmdTitle2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblJyuYmdTitle2.Text = "注文日："
        Me.lblJyuYmdTitle2.Top = 5.409449!
        Me.lblJyuYmdTitle2.Width = 0.472441!
        Me.fldJYU_DATE2.DataField = "受注日"
        Me.fldJYU_DATE2.Height = 0.2395534!
        Me.fldJYU_DATE2.Left = 0.7086617!
        Me.fldJYU_DATE2.MultiLine = False
        Me.fldJYU_DATE2.Name = "fldJYU_DATE2"
        Me.fldJYU_DATE2.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldJYU_DATE2.Text = "yyyy/MM/dd"
        Me.fldJYU_DATE2.Top = 5.409449!
        Me.fldJYU_DATE2.Width = 0.7915674!
        Me.lblOrderNoTitle2.Height = 0.2395534!
        Me.lblOrderNoTitle2.HyperLink = Nothing
        Me.lblOrderNoTitle2.Left = 1.614173!
        Me.lblOrderNoTitle2.MultiLine = False
        Me.lblOrderNoTitle2.Name = "lblOrderNoTitle2"
        Me.lblOrderNoTitle2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblOrderNoTitle2.Text = "注文番号："
        Me.lblOrderNoTitle2.Top = 5.409449!
        Me.lblOrderNoTitle2.Width = 0.6299212!
        Me.fldORDERNO2.DataField = "注文番号"
        Me.fldORDERNO2.Height = 0.2395534!
        Me.fldORDERNO2.Left = 2.196851!
        Me.fldORDERNO2.MultiLine = False
        Me.fldORDERNO2.Name = "fldORDERNO2"
        Me.fldORDERNO2.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldORDERNO2.Text = "XXXXXXXXX>XXXXXXXXX>XXXXXXXXX>"
        Me.fldORDERNO2.Top = 5.409449!
        Me.fldORDERNO2.Width = 4.094488!
        Me.fldORDERNO3.DataField = "注文番号"
        Me.fldORDERNO3.Height = 0.2395534!
        Me.fldORDERNO3.Left = 2.196851!
        Me.fldORDERNO3.MultiLine = False
        Me.fldORDERNO3.Name = "fldORDERNO3"
        Me.fldORDERNO3.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldORDERNO3.Text = "XXXXXXXXX>XXXXXXXXX>XXXXXXXXX>"
        Me.fldORDERNO3.Top = 7.401575!
        Me.fldORDERNO3.Width = 4.094488!
        Me.lblOrderNoTitle3.Height = 0.2395534!
        Me.lblOrderNoTitle3.HyperLink = Nothing
        Me.lblOrderNoTitle3.Left = 1.614173!
        Me.lblOrderNoTitle3.MultiLine = False
        Me.lblOrderNoTitle3.Name = "lblOrderNoTitle3"
        Me.lblOrderNoTitle3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblOrderNoTitle3.Text = "注文番号："
        Me.lblOrderNoTitle3.Top = 7.401575!
        Me.lblOrderNoTitle3.Width = 0.6299212!
        Me.fldJYU_DATE3.DataField = "受注日"
        Me.fldJYU_DATE3.Height = 0.2395534!
        Me.fldJYU_DATE3.Left = 0.7086617!
        Me.fldJYU_DATE3.MultiLine = False
        Me.fldJYU_DATE3.Name = "fldJYU_DATE3"
        Me.fldJYU_DATE3.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; ddo-char-set: 128"
        Me.fldJYU_DATE3.Text = "yyyy/MM/dd"
        Me.fldJYU_DATE3.Top = 7.401575!
        Me.fldJYU_DATE3.Width = 0.7915674!
        Me.lblJyuYmdTitle3.Height = 0.2395534!
        Me.lblJyuYmdTitle3.HyperLink = Nothing
        Me.lblJyuYmdTitle3.Left = 0.2362205!
        Me.lblJyuYmdTitle3.MultiLine = False
        Me.lblJyuYmdTitle3.Name = "lblJyuYmdTitle3"
        Me.lblJyuYmdTitle3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; ddo-char-set: 128"
        Me.lblJyuYmdTitle3.Text = "注文日："
        Me.lblJyuYmdTitle3.Top = 7.401575!
        Me.lblJyuYmdTitle3.Width = 0.472441!
        Me.fldInvoiceName.DataField = "INVOICE_NAME"
        Me.fldInvoiceName.Height = 0.2!
        Me.fldInvoiceName.Left = 4.582677!
        Me.fldInvoiceName.MultiLine = False
        Me.fldInvoiceName.Name = "fldInvoiceName"
        Me.fldInvoiceName.ShrinkToFit = True
        Me.fldInvoiceName.Style = "font-size: 8.25pt; text-align: left; white-space: nowrap; ddo-char-set: 128; ddo-sh" & _
            "rink-to-fit: true; ddo-wrap-mode: nowrap"
        Me.fldInvoiceName.Text = "INVOICE_NAME－－－－－－－－－－－－－－－－－－＞"
        Me.fldInvoiceName.Top = 4.944882!
        Me.fldInvoiceName.Width = 2.976378!
        Me.fldInvoiceNo.DataField = "INVOICE_NO"
        Me.fldInvoiceNo.Height = 0.2!
        Me.fldInvoiceNo.Left = 4.582677!
        Me.fldInvoiceNo.MultiLine = False
        Me.fldInvoiceNo.Name = "fldInvoiceNo"
        Me.fldInvoiceNo.ShrinkToFit = True
        Me.fldInvoiceNo.Style = "font-size: 8.25pt; white-space: nowrap; ddo-char-set: 128; ddo-shrink-to-fit: true;" & _
            " ddo-wrap-mode: nowrap"
        Me.fldInvoiceNo.Text = "適格請求書発行事業者 登録番号:TXXXXXXXXXXXXX"
        Me.fldInvoiceNo.Top = 5.086615!
        Me.fldInvoiceNo.Width = 2.976378!
        '
        'PageFooter
        '
        Me.PageFooter.Height = 0.0!
        Me.PageFooter.Name = "PageFooter"
        '
        'rptNouhinInvoice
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
        Me.PrintWidth = 7.644878!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; vert" & _
                    "ical-align: middle; font-size: 9pt; font-family: ""ＭＳ 明朝""; ddo-char-set: 186", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; font-family: ""MS UI Gothic""; ddo-char-set: 128", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 14pt; font-weight: bold; font-style: inherit; font-family: ""MS UI Gothic"";" & _
                    " ddo-char-set: 128", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ddo-char-set: 128", "Heading3", "Normal"))
        CType(Me.Field1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Field2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldCUSTOMERNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldEMAIL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldHANDLING, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_GAKU1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_GAKU2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_GAKU3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_GAKU4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_GAKU5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_ID1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_ID2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_ID3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_ID4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_ID5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_SURYO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_SURYO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_SURYO3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_SURYO4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldITEM_SURYO5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJTEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldJYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPoint2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPoint3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSEK_GAKU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSHOP_NAME, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSIHARAI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSOURYO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldSYUKKA_DATE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTAX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldTEL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldYUBIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label100, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label101, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label102, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label104, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label106, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label107, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label108, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label109, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label110, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label111, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label112, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label113, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label70, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label73, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label74, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label75, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label76, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label77, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label78, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label79, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label80, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label81, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label82, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label83, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label84, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label85, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label86, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label87, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label88, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label89, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label90, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label91, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label92, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label93, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label94, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label95, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label96, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label97, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label98, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label99, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblADDRESS3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCompany2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCUSTOMERNO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCUSTOMERNO3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblE_MAIL_TITLE, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
#End Region
End Class
