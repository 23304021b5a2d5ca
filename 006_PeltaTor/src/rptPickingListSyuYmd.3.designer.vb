Partial Public Class rptPickingListSyuYmd
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As New System.Resources.ResourceManager(GetType(rptPickingListSyuYmd))
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label72, Me.Label71, Me.Label70, Me.Label69, Me.Label68, Me.Label67, Me.Label66, Me.Label65, Me.Label64, Me.Label63, Me.Field1, Me.Field10, Me.Field100, Me.Field101, Me.Field102, Me.Field103, Me.Field104, Me.Field105, Me.Field106, Me.Field107, Me.Field108, Me.Field109, Me.Field11, Me.Field110, Me.Field111, Me.Field112, Me.Field113, Me.Field114, Me.Field115, Me.Field116, Me.Field117, Me.Field118, Me.Field119, Me.Field12, Me.Field120, Me.Field121, Me.Field122, Me.Field123, Me.Field124, Me.Field125, Me.Field126, Me.Field127, Me.Field128, Me.Field129, Me.Field13, Me.Field130, Me.Field131, Me.Field132, Me.Field133, Me.Field134, Me.Field135, Me.Field136, Me.Field137, Me.Field138, Me.Field14, Me.Field15, Me.Field16, Me.Field17, Me.Field18, Me.Field19, Me.Field2, Me.Field20, Me.Field21, Me.Field22, Me.Field23, Me.Field24, Me.Field25, Me.Field26, Me.Field27, Me.Field28, Me.Field29, Me.Field3, Me.Field30, Me.Field31, Me.Field32, Me.Field33, Me.Field34, Me.Field35, Me.Field36, Me.Field37, Me.Field38, Me.Field39, Me.Field4, Me.Field40, Me.Field41, Me.Field42, Me.Field43, Me.Field44, Me.Field45, Me.Field46, Me.Field47, Me.Field48, Me.Field49, Me.Field5, Me.Field50, Me.Field51, Me.Field52, Me.Field53, Me.Field54, Me.Field55, Me.Field56, Me.Field57, Me.Field58, Me.Field59, Me.Field6, Me.Field60, Me.Field61, Me.Field62, Me.Field63, Me.Field64, Me.Field65, Me.Field66, Me.Field67, Me.Field68, Me.Field69, Me.Field7, Me.Field70, Me.Field71, Me.Field72, Me.Field73, Me.Field74, Me.Field75, Me.Field76, Me.Field77, Me.Field78, Me.Field79, Me.Field8, Me.Field80, Me.Field81, Me.Field82, Me.Field83, Me.Field84, Me.Field85, Me.Field86, Me.Field87, Me.Field88, Me.Field89, Me.Field9, Me.Field90, Me.Field91, Me.Field92, Me.Field93, Me.Field94, Me.Field95, Me.Field96, Me.Field97, Me.Field98, Me.Field99, Me.fldAddress, Me.fldCompany, Me.fldCustOrderNo, Me.fldDivision, Me.fldEMail, Me.fldHandling, Me.fldID, Me.fldIken, Me.fldItem_color, Me.fldItem_gaku, Me.fldItem_id, Me.fldItem_name, Me.fldItem_size, Me.fldItem_suryo, Me.fldName, Me.fldNoshi, Me.fldNoshiComment, Me.fldOrd_date, Me.fldPayment, Me.fldReply, Me.fldSyukka_date, Me.fldTEL, Me.fldTransfer, Me.fldYubin, Me.fldZAddress, Me.fldZCompany, Me.fldZDivision, Me.fldZName, Me.fldZYubin, Me.Label10, Me.Label11, Me.Label12, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.Label19, Me.Label20, Me.Label21, Me.Label22, Me.Label23, Me.Label24, Me.Label25, Me.Label26, Me.Label27, Me.Label28, Me.Label29, Me.Label3, Me.Label30, Me.Label31, Me.Label32, Me.Label33, Me.Label34, Me.Label35, Me.Label36, Me.Label37, Me.Label38, Me.Label39, Me.Label4, Me.Label40, Me.Label41, Me.Label42, Me.Label43, Me.Label44, Me.Label45, Me.Label46, Me.Label47, Me.Label48, Me.Label49, Me.Label5, Me.Label50, Me.Label51, Me.Label52, Me.Label53, Me.Label54, Me.Label55, Me.Label56, Me.Label57, Me.Label58, Me.Label59, Me.Label6, Me.Label60, Me.Label61, Me.Label62, Me.Label7, Me.Label8, Me.Label9, Me.lblRepeatCnt, Me.lblTani1, Me.lblTani10, Me.lblTani11, Me.lblTani12, Me.lblTani13, Me.lblTani14, Me.lblTani15, Me.lblTani16, Me.lblTani17, Me.lblTani18, Me.lblTani19, Me.lblTani2, Me.lblTani20, Me.lblTani3, Me.lblTani4, Me.lblTani5, Me.lblTani6, Me.lblTani7, Me.lblTani8, Me.lblTani9, Me.Line1, Me.Line10, Me.Line11, Me.Line12, Me.Line13, Me.Line14, Me.Line15, Me.Line16, Me.Line17, Me.Line18, Me.Line19, Me.Line2, Me.Line20, Me.Line21, Me.Line22, Me.Line23, Me.Line24, Me.Line25, Me.Line26, Me.Line27, Me.Line28, Me.Line29, Me.Line3, Me.Line30, Me.Line31, Me.Line32, Me.Line33, Me.Line34, Me.Line35, Me.Line36, Me.Line37, Me.Line38, Me.Line39, Me.Line4, Me.Line40, Me.Line41, Me.Line42, Me.Line43, Me.Line44, Me.Line45, Me.Line46, Me.Line47, Me.Line48, Me.Line49, Me.Line5, Me.Line50, Me.Line51, Me.Line52, Me.Line53, Me.Line6, Me.Line7, Me.Line8, Me.Line9, Me.Shape1, Me.shp1, Me.shp10, Me.shp11, Me.shp12, Me.shp13, Me.shp14, Me.shp15, Me.shp16, Me.shp17, Me.shp18, Me.shp19, Me.shp2, Me.shp20, Me.shp3, Me.shp4, Me.shp5, Me.shp6, Me.shp7, Me.shp8, Me.shp9, Me.txtCustNo, Me.txtShopId, Me.Label1, Me.TextBox1, Me.Shape2, Me.txtPage})
        Me.Detail.Height = 10.72783!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        '
        'Label72
        '
        Me.Label72.Height = 0.3228763!
        Me.Label72.HyperLink = Nothing
        Me.Label72.Left = 0!
        Me.Label72.Name = "Label72"
        Me.Label72.Style = "background-color: #F6F6F6"
        Me.Label72.Text = ""
        Me.Label72.Top = 10.34246!
        Me.Label72.Width = 7.311586!
        '
        'Label71
        '
        Me.Label71.Height = 0.3228763!
        Me.Label71.HyperLink = Nothing
        Me.Label71.Left = 0!
        Me.Label71.Name = "Label71"
        Me.Label71.Style = "background-color: #F6F6F6"
        Me.Label71.Text = ""
        Me.Label71.Top = 9.717535!
        Me.Label71.Width = 7.311586!
        '
        'Label70
        '
        Me.Label70.Height = 0.3228763!
        Me.Label70.HyperLink = Nothing
        Me.Label70.Left = 0!
        Me.Label70.Name = "Label70"
        Me.Label70.Style = "background-color: #F6F6F6"
        Me.Label70.Text = ""
        Me.Label70.Top = 9.082198!
        Me.Label70.Width = 7.311586!
        '
        'Label69
        '
        Me.Label69.Height = 0.3228763!
        Me.Label69.HyperLink = Nothing
        Me.Label69.Left = 0!
        Me.Label69.Name = "Label69"
        Me.Label69.Style = "background-color: #F6F6F6"
        Me.Label69.Text = ""
        Me.Label69.Top = 8.467691!
        Me.Label69.Width = 7.311586!
        '
        'Label68
        '
        Me.Label68.Height = 0.3228763!
        Me.Label68.HyperLink = Nothing
        Me.Label68.Left = 0!
        Me.Label68.Name = "Label68"
        Me.Label68.Style = "background-color: #F6F6F6"
        Me.Label68.Text = ""
        Me.Label68.Top = 7.84277!
        Me.Label68.Width = 7.311586!
        '
        'Label67
        '
        Me.Label67.Height = 0.3228763!
        Me.Label67.HyperLink = Nothing
        Me.Label67.Left = 0!
        Me.Label67.Name = "Label67"
        Me.Label67.Style = "background-color: #F6F6F6"
        Me.Label67.Text = ""
        Me.Label67.Top = 7.197018!
        Me.Label67.Width = 7.311586!
        '
        'Label66
        '
        Me.Label66.Height = 0.3228763!
        Me.Label66.HyperLink = Nothing
        Me.Label66.Left = 0!
        Me.Label66.Name = "Label66"
        Me.Label66.Style = "background-color: #F6F6F6"
        Me.Label66.Text = ""
        Me.Label66.Top = 6.551264!
        Me.Label66.Width = 7.311586!
        '
        'Label65
        '
        Me.Label65.Height = 0.3228763!
        Me.Label65.HyperLink = Nothing
        Me.Label65.Left = 0!
        Me.Label65.Name = "Label65"
        Me.Label65.Style = "background-color: #F6F6F6"
        Me.Label65.Text = ""
        Me.Label65.Top = 5.947173!
        Me.Label65.Width = 7.311586!
        '
        'Label64
        '
        Me.Label64.Height = 0.3228763!
        Me.Label64.HyperLink = Nothing
        Me.Label64.Left = 0!
        Me.Label64.Name = "Label64"
        Me.Label64.Style = "background-color: #F6F6F6"
        Me.Label64.Text = ""
        Me.Label64.Top = 5.301421!
        Me.Label64.Width = 7.311586!
        '
        'Label63
        '
        Me.Label63.Height = 0.3228763!
        Me.Label63.HyperLink = Nothing
        Me.Label63.Left = 0!
        Me.Label63.Name = "Label63"
        Me.Label63.Style = "background-color: #F6F6F6"
        Me.Label63.Text = ""
        Me.Label63.Top = 4.655668!
        Me.Label63.Width = 7.311586!
        '
        'Field1
        '
        Me.Field1.DataField = "贈答先電話番号"
        Me.Field1.Height = 0.1666458!
        Me.Field1.Left = 1.270675!
        Me.Field1.MultiLine = False
        Me.Field1.Name = "Field1"
        Me.Field1.Style = "font-family: ＭＳ Ｐ明朝; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field1.Text = "TEL"
        Me.Field1.Top = 2.596898!
        Me.Field1.Width = 5.915927!
        '
        'Field10
        '
        Me.Field10.DataField = "単価2"
        Me.Field10.Height = 0.3228763!
        Me.Field10.Left = 4.874391!
        Me.Field10.MultiLine = False
        Me.Field10.Name = "Field10"
        Me.Field10.OutputFormat = resources.GetString("Field10.OutputFormat")
        Me.Field10.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; white-space: inherit; ddo-wrap-mode: " & _
            "char-wrap"
        Me.Field10.Text = "単価1"
        Me.Field10.Top = 4.655668!
        Me.Field10.Width = 0.7499063!
        '
        'Field100
        '
        Me.Field100.CanGrow = False
        Me.Field100.DataField = "商品サイズ15"
        Me.Field100.Height = 0.1666458!
        Me.Field100.Left = 3.010041!
        Me.Field100.MultiLine = False
        Me.Field100.Name = "Field100"
        Me.Field100.Style = "font-family: ＭＳ Ｐ明朝; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field100.Text = "Item_size"
        Me.Field100.Top = 8.915552!
        Me.Field100.Width = 1.728951!
        '
        'Field101
        '
        Me.Field101.DataField = "単価15"
        Me.Field101.Height = 0.3228763!
        Me.Field101.Left = 4.874391!
        Me.Field101.MultiLine = False
        Me.Field101.Name = "Field101"
        Me.Field101.OutputFormat = resources.GetString("Field101.OutputFormat")
        Me.Field101.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; white-space: inherit; ddo-wrap-mode: " & _
            "char-wrap"
        Me.Field101.Text = "単価1"
        Me.Field101.Top = 8.769737!
        Me.Field101.Width = 0.7499063!
        '
        'Field102
        '
        Me.Field102.CanGrow = False
        Me.Field102.DataField = "注文数量15"
        Me.Field102.Height = 0.1666458!
        Me.Field102.Left = 5.634712!
        Me.Field102.MultiLine = False
        Me.Field102.Name = "Field102"
        Me.Field102.OutputFormat = resources.GetString("Field102.OutputFormat")
        Me.Field102.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; white-space: inher" & _
            "it; ddo-wrap-mode: char-wrap"
        Me.Field102.Text = "注文数量1"
        Me.Field102.Top = 8.915552!
        Me.Field102.Width = 0.5728451!
        '
        'Field103
        '
        Me.Field103.CanGrow = False
        Me.Field103.DataField = "小計15"
        Me.Field103.Height = 0.3228763!
        Me.Field103.Left = 6.249219!
        Me.Field103.MultiLine = False
        Me.Field103.Name = "Field103"
        Me.Field103.OutputFormat = resources.GetString("Field103.OutputFormat")
        Me.Field103.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; white-space: inherit; ddo-wrap-mode: " & _
            "char-wrap"
        Me.Field103.Text = "小計1"
        Me.Field103.Top = 8.769737!
        Me.Field103.Width = 0.7290756!
        '
        'Field104
        '
        Me.Field104.CanGrow = False
        Me.Field104.DataField = "商品ID16"
        Me.Field104.Height = 0.3228763!
        Me.Field104.Left = 0.2187227!
        Me.Field104.Name = "Field104"
        Me.Field104.Style = "font-family: ＭＳ Ｐ明朝; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field104.Text = "123456789012345"
        Me.Field104.Top = 9.082198!
        Me.Field104.Width = 0.9790443!
        '
        'Field105
        '
        Me.Field105.CanGrow = False
        Me.Field105.DataField = "商品名16"
        Me.Field105.Height = 0.1666458!
        Me.Field105.Left = 1.208182!
        Me.Field105.MultiLine = False
        Me.Field105.Name = "Field105"
        Me.Field105.Style = "font-family: ＭＳ Ｐ明朝; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field105.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field105.Top = 9.082198!
        Me.Field105.Width = 3.624547!
        '
        'Field106
        '
        Me.Field106.CanGrow = False
        Me.Field106.DataField = "商品カラー16"
        Me.Field106.Height = 0.1666458!
        Me.Field106.Left = 1.208182!
        Me.Field106.MultiLine = False
        Me.Field106.Name = "Field106"
        Me.Field106.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field106.Text = "Item_color"
        Me.Field106.Top = 9.248844!
        Me.Field106.Width = 1.728951!
        '
        'Field107
        '
        Me.Field107.CanGrow = False
        Me.Field107.DataField = "商品サイズ16"
        Me.Field107.Height = 0.1666458!
        Me.Field107.Left = 3.010041!
        Me.Field107.MultiLine = False
        Me.Field107.Name = "Field107"
        Me.Field107.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field107.Text = "Item_size"
        Me.Field107.Top = 9.248844!
        Me.Field107.Width = 1.728951!
        '
        'Field108
        '
        Me.Field108.DataField = "単価16"
        Me.Field108.Height = 0.3228763!
        Me.Field108.Left = 4.874391!
        Me.Field108.MultiLine = False
        Me.Field108.Name = "Field108"
        Me.Field108.OutputFormat = resources.GetString("Field108.OutputFormat")
        Me.Field108.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field108.Text = "単価1"
        Me.Field108.Top = 9.082198!
        Me.Field108.Width = 0.7499063!
        '
        'Field109
        '
        Me.Field109.CanGrow = False
        Me.Field109.DataField = "注文数量16"
        Me.Field109.Height = 0.1666458!
        Me.Field109.Left = 5.634712!
        Me.Field109.MultiLine = False
        Me.Field109.Name = "Field109"
        Me.Field109.OutputFormat = resources.GetString("Field109.OutputFormat")
        Me.Field109.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field109.Text = "注文数量1"
        Me.Field109.Top = 9.248844!
        Me.Field109.Width = 0.5728451!
        '
        'Field11
        '
        Me.Field11.CanGrow = False
        Me.Field11.DataField = "注文数量2"
        Me.Field11.Height = 0.1666458!
        Me.Field11.Left = 5.634712!
        Me.Field11.MultiLine = False
        Me.Field11.Name = "Field11"
        Me.Field11.OutputFormat = resources.GetString("Field11.OutputFormat")
        Me.Field11.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field11.Text = "注文数量1"
        Me.Field11.Top = 4.801483!
        Me.Field11.Width = 0.5728451!
        '
        'Field110
        '
        Me.Field110.CanGrow = False
        Me.Field110.DataField = "小計16"
        Me.Field110.Height = 0.3228763!
        Me.Field110.Left = 6.249219!
        Me.Field110.MultiLine = False
        Me.Field110.Name = "Field110"
        Me.Field110.OutputFormat = resources.GetString("Field110.OutputFormat")
        Me.Field110.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field110.Text = "小計1"
        Me.Field110.Top = 9.082198!
        Me.Field110.Width = 0.7290756!
        '
        'Field111
        '
        Me.Field111.CanGrow = False
        Me.Field111.DataField = "商品ID17"
        Me.Field111.Height = 0.3228763!
        Me.Field111.Left = 0.2187227!
        Me.Field111.Name = "Field111"
        Me.Field111.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field111.Text = "123456789012345"
        Me.Field111.Top = 9.405075!
        Me.Field111.Width = 0.9790443!
        '
        'Field112
        '
        Me.Field112.CanGrow = False
        Me.Field112.DataField = "商品名17"
        Me.Field112.Height = 0.1666458!
        Me.Field112.Left = 1.208182!
        Me.Field112.MultiLine = False
        Me.Field112.Name = "Field112"
        Me.Field112.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field112.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field112.Top = 9.405075!
        Me.Field112.Width = 3.624547!
        '
        'Field113
        '
        Me.Field113.CanGrow = False
        Me.Field113.DataField = "商品カラー17"
        Me.Field113.Height = 0.1666458!
        Me.Field113.Left = 1.208182!
        Me.Field113.MultiLine = False
        Me.Field113.Name = "Field113"
        Me.Field113.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field113.Text = "Item_color"
        Me.Field113.Top = 9.571721!
        Me.Field113.Width = 1.728951!
        '
        'Field114
        '
        Me.Field114.CanGrow = False
        Me.Field114.DataField = "商品サイズ17"
        Me.Field114.Height = 0.1666458!
        Me.Field114.Left = 3.010041!
        Me.Field114.MultiLine = False
        Me.Field114.Name = "Field114"
        Me.Field114.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field114.Text = "Item_size"
        Me.Field114.Top = 9.571721!
        Me.Field114.Width = 1.728951!
        '
        'Field115
        '
        Me.Field115.DataField = "単価17"
        Me.Field115.Height = 0.3228763!
        Me.Field115.Left = 4.874391!
        Me.Field115.MultiLine = False
        Me.Field115.Name = "Field115"
        Me.Field115.OutputFormat = resources.GetString("Field115.OutputFormat")
        Me.Field115.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field115.Text = "単価1"
        Me.Field115.Top = 9.405075!
        Me.Field115.Width = 0.7499063!
        '
        'Field116
        '
        Me.Field116.CanGrow = False
        Me.Field116.DataField = "注文数量17"
        Me.Field116.Height = 0.1666458!
        Me.Field116.Left = 5.634712!
        Me.Field116.MultiLine = False
        Me.Field116.Name = "Field116"
        Me.Field116.OutputFormat = resources.GetString("Field116.OutputFormat")
        Me.Field116.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field116.Text = "注文数量1"
        Me.Field116.Top = 9.571721!
        Me.Field116.Width = 0.5728451!
        '
        'Field117
        '
        Me.Field117.CanGrow = False
        Me.Field117.DataField = "小計17"
        Me.Field117.Height = 0.3228763!
        Me.Field117.Left = 6.249219!
        Me.Field117.MultiLine = False
        Me.Field117.Name = "Field117"
        Me.Field117.OutputFormat = resources.GetString("Field117.OutputFormat")
        Me.Field117.Style = "text-align: right; white-space: inherit; ddo-shrink-to-fit: none; ddo-wrap-mode: c" & _
            "har-wrap"
        Me.Field117.Text = "小計1"
        Me.Field117.Top = 9.401603!
        Me.Field117.Width = 0.7290756!
        '
        'Field118
        '
        Me.Field118.CanGrow = False
        Me.Field118.DataField = "商品ID18"
        Me.Field118.Height = 0.3228763!
        Me.Field118.Left = 0.2187227!
        Me.Field118.Name = "Field118"
        Me.Field118.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field118.Text = "123456789012345"
        Me.Field118.Top = 9.717535!
        Me.Field118.Width = 0.9790443!
        '
        'Field119
        '
        Me.Field119.CanGrow = False
        Me.Field119.DataField = "商品名18"
        Me.Field119.Height = 0.1666458!
        Me.Field119.Left = 1.208182!
        Me.Field119.MultiLine = False
        Me.Field119.Name = "Field119"
        Me.Field119.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field119.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field119.Top = 9.717535!
        Me.Field119.Width = 3.624547!
        '
        'Field12
        '
        Me.Field12.CanGrow = False
        Me.Field12.DataField = "小計2"
        Me.Field12.Height = 0.3228763!
        Me.Field12.Left = 6.249219!
        Me.Field12.MultiLine = False
        Me.Field12.Name = "Field12"
        Me.Field12.OutputFormat = resources.GetString("Field12.OutputFormat")
        Me.Field12.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field12.Text = "小計1"
        Me.Field12.Top = 4.655668!
        Me.Field12.Width = 0.7325473!
        '
        'Field120
        '
        Me.Field120.CanGrow = False
        Me.Field120.DataField = "商品カラー18"
        Me.Field120.Height = 0.1666458!
        Me.Field120.Left = 1.208182!
        Me.Field120.MultiLine = False
        Me.Field120.Name = "Field120"
        Me.Field120.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field120.Text = "Item_color"
        Me.Field120.Top = 9.894596!
        Me.Field120.Width = 1.728951!
        '
        'Field121
        '
        Me.Field121.CanGrow = False
        Me.Field121.DataField = "商品サイズ18"
        Me.Field121.Height = 0.1666458!
        Me.Field121.Left = 3.010041!
        Me.Field121.MultiLine = False
        Me.Field121.Name = "Field121"
        Me.Field121.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field121.Text = "Item_size"
        Me.Field121.Top = 9.894596!
        Me.Field121.Width = 1.728951!
        '
        'Field122
        '
        Me.Field122.DataField = "単価18"
        Me.Field122.Height = 0.3228763!
        Me.Field122.Left = 4.874391!
        Me.Field122.MultiLine = False
        Me.Field122.Name = "Field122"
        Me.Field122.OutputFormat = resources.GetString("Field122.OutputFormat")
        Me.Field122.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field122.Text = "単価1"
        Me.Field122.Top = 9.717535!
        Me.Field122.Width = 0.7499063!
        '
        'Field123
        '
        Me.Field123.CanGrow = False
        Me.Field123.DataField = "注文数量18"
        Me.Field123.Height = 0.1666458!
        Me.Field123.Left = 5.634712!
        Me.Field123.MultiLine = False
        Me.Field123.Name = "Field123"
        Me.Field123.OutputFormat = resources.GetString("Field123.OutputFormat")
        Me.Field123.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field123.Text = "注文数量1"
        Me.Field123.Top = 9.894596!
        Me.Field123.Width = 0.5728451!
        '
        'Field124
        '
        Me.Field124.CanGrow = False
        Me.Field124.DataField = "小計18"
        Me.Field124.Height = 0.3228763!
        Me.Field124.Left = 6.249219!
        Me.Field124.MultiLine = False
        Me.Field124.Name = "Field124"
        Me.Field124.OutputFormat = resources.GetString("Field124.OutputFormat")
        Me.Field124.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field124.Text = "小計1"
        Me.Field124.Top = 9.717535!
        Me.Field124.Width = 0.7290756!
        '
        'Field125
        '
        Me.Field125.CanGrow = False
        Me.Field125.DataField = "商品ID19"
        Me.Field125.Height = 0.3228763!
        Me.Field125.Left = 0.2187227!
        Me.Field125.Name = "Field125"
        Me.Field125.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field125.Text = "123456789012345"
        Me.Field125.Top = 10.04041!
        Me.Field125.Width = 0.9790443!
        '
        'Field126
        '
        Me.Field126.CanGrow = False
        Me.Field126.DataField = "商品名19"
        Me.Field126.Height = 0.1666458!
        Me.Field126.Left = 1.208182!
        Me.Field126.MultiLine = False
        Me.Field126.Name = "Field126"
        Me.Field126.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field126.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field126.Top = 10.04041!
        Me.Field126.Width = 3.624547!
        '
        'Field127
        '
        Me.Field127.CanGrow = False
        Me.Field127.DataField = "商品カラー19"
        Me.Field127.Height = 0.1666458!
        Me.Field127.Left = 1.208182!
        Me.Field127.MultiLine = False
        Me.Field127.Name = "Field127"
        Me.Field127.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field127.Text = "Item_color"
        Me.Field127.Top = 10.17581!
        Me.Field127.Width = 1.728951!
        '
        'Field128
        '
        Me.Field128.CanGrow = False
        Me.Field128.DataField = "商品サイズ19"
        Me.Field128.Height = 0.1666458!
        Me.Field128.Left = 3.010041!
        Me.Field128.MultiLine = False
        Me.Field128.Name = "Field128"
        Me.Field128.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field128.Text = "Item_size"
        Me.Field128.Top = 10.17581!
        Me.Field128.Width = 1.728951!
        '
        'Field129
        '
        Me.Field129.DataField = "単価19"
        Me.Field129.Height = 0.3228763!
        Me.Field129.Left = 4.874391!
        Me.Field129.MultiLine = False
        Me.Field129.Name = "Field129"
        Me.Field129.OutputFormat = resources.GetString("Field129.OutputFormat")
        Me.Field129.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field129.Text = "単価1"
        Me.Field129.Top = 10.04041!
        Me.Field129.Width = 0.7499063!
        '
        'Field13
        '
        Me.Field13.CanGrow = False
        Me.Field13.DataField = "商品ID3"
        Me.Field13.Height = 0.3228763!
        Me.Field13.Left = 0.2187227!
        Me.Field13.Name = "Field13"
        Me.Field13.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field13.Text = "123456789012345"
        Me.Field13.Top = 4.978545!
        Me.Field13.Width = 0.9790443!
        '
        'Field130
        '
        Me.Field130.CanGrow = False
        Me.Field130.DataField = "注文数量19"
        Me.Field130.Height = 0.1666458!
        Me.Field130.Left = 5.634712!
        Me.Field130.MultiLine = False
        Me.Field130.Name = "Field130"
        Me.Field130.OutputFormat = resources.GetString("Field130.OutputFormat")
        Me.Field130.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field130.Text = "注文数量1"
        Me.Field130.Top = 10.17581!
        Me.Field130.Width = 0.5728451!
        '
        'Field131
        '
        Me.Field131.CanGrow = False
        Me.Field131.DataField = "小計19"
        Me.Field131.Height = 0.3228763!
        Me.Field131.Left = 6.249219!
        Me.Field131.MultiLine = False
        Me.Field131.Name = "Field131"
        Me.Field131.OutputFormat = resources.GetString("Field131.OutputFormat")
        Me.Field131.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field131.Text = "小計1"
        Me.Field131.Top = 10.03694!
        Me.Field131.Width = 0.7290756!
        '
        'Field132
        '
        Me.Field132.CanGrow = False
        Me.Field132.DataField = "商品ID20"
        Me.Field132.Height = 0.3228763!
        Me.Field132.Left = 0.2187227!
        Me.Field132.Name = "Field132"
        Me.Field132.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field132.Text = "123456789012345"
        Me.Field132.Top = 10.34246!
        Me.Field132.Width = 0.9790443!
        '
        'Field133
        '
        Me.Field133.CanGrow = False
        Me.Field133.DataField = "商品名20"
        Me.Field133.Height = 0.1666458!
        Me.Field133.Left = 1.229013!
        Me.Field133.MultiLine = False
        Me.Field133.Name = "Field133"
        Me.Field133.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field133.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field133.Top = 10.34246!
        Me.Field133.Width = 3.624547!
        '
        'Field134
        '
        Me.Field134.CanGrow = False
        Me.Field134.DataField = "商品カラー20"
        Me.Field134.Height = 0.1666458!
        Me.Field134.Left = 1.208182!
        Me.Field134.MultiLine = False
        Me.Field134.Name = "Field134"
        Me.Field134.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field134.Text = "Item_color"
        Me.Field134.Top = 10.49869!
        Me.Field134.Width = 1.728951!
        '
        'Field135
        '
        Me.Field135.CanGrow = False
        Me.Field135.DataField = "商品サイズ20"
        Me.Field135.Height = 0.1666458!
        Me.Field135.Left = 3.010041!
        Me.Field135.MultiLine = False
        Me.Field135.Name = "Field135"
        Me.Field135.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field135.Text = "Item_size"
        Me.Field135.Top = 10.49869!
        Me.Field135.Width = 1.728951!
        '
        'Field136
        '
        Me.Field136.DataField = "単価20"
        Me.Field136.Height = 0.3228763!
        Me.Field136.Left = 4.874391!
        Me.Field136.MultiLine = False
        Me.Field136.Name = "Field136"
        Me.Field136.OutputFormat = resources.GetString("Field136.OutputFormat")
        Me.Field136.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field136.Text = "単価1"
        Me.Field136.Top = 10.34246!
        Me.Field136.Width = 0.7499063!
        '
        'Field137
        '
        Me.Field137.CanGrow = False
        Me.Field137.DataField = "注文数量20"
        Me.Field137.Height = 0.1666458!
        Me.Field137.Left = 5.634712!
        Me.Field137.MultiLine = False
        Me.Field137.Name = "Field137"
        Me.Field137.OutputFormat = resources.GetString("Field137.OutputFormat")
        Me.Field137.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field137.Text = "注文数量1"
        Me.Field137.Top = 10.49869!
        Me.Field137.Width = 0.5728451!
        '
        'Field138
        '
        Me.Field138.CanGrow = False
        Me.Field138.DataField = "小計20"
        Me.Field138.Height = 0.3228763!
        Me.Field138.Left = 6.249219!
        Me.Field138.MultiLine = False
        Me.Field138.Name = "Field138"
        Me.Field138.OutputFormat = resources.GetString("Field138.OutputFormat")
        Me.Field138.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field138.Text = "小計1"
        Me.Field138.Top = 10.34593!
        Me.Field138.Width = 0.7290756!
        '
        'Field14
        '
        Me.Field14.CanGrow = False
        Me.Field14.DataField = "商品名3"
        Me.Field14.Height = 0.1666458!
        Me.Field14.Left = 1.208182!
        Me.Field14.MultiLine = False
        Me.Field14.Name = "Field14"
        Me.Field14.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field14.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field14.Top = 4.978545!
        Me.Field14.Width = 3.624547!
        '
        'Field15
        '
        Me.Field15.CanGrow = False
        Me.Field15.DataField = "商品カラー3"
        Me.Field15.Height = 0.1666458!
        Me.Field15.Left = 1.208182!
        Me.Field15.MultiLine = False
        Me.Field15.Name = "Field15"
        Me.Field15.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field15.Text = "Item_color"
        Me.Field15.Top = 5.134775!
        Me.Field15.Width = 1.728951!
        '
        'Field16
        '
        Me.Field16.CanGrow = False
        Me.Field16.DataField = "商品サイズ3"
        Me.Field16.Height = 0.1666458!
        Me.Field16.Left = 3.010041!
        Me.Field16.MultiLine = False
        Me.Field16.Name = "Field16"
        Me.Field16.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field16.Text = "Item_size"
        Me.Field16.Top = 5.134775!
        Me.Field16.Width = 1.728951!
        '
        'Field17
        '
        Me.Field17.DataField = "単価3"
        Me.Field17.Height = 0.3228763!
        Me.Field17.Left = 4.874391!
        Me.Field17.MultiLine = False
        Me.Field17.Name = "Field17"
        Me.Field17.OutputFormat = resources.GetString("Field17.OutputFormat")
        Me.Field17.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field17.Text = "単価1"
        Me.Field17.Top = 4.978545!
        Me.Field17.Width = 0.7499063!
        '
        'Field18
        '
        Me.Field18.CanGrow = False
        Me.Field18.DataField = "注文数量3"
        Me.Field18.Height = 0.1666458!
        Me.Field18.Left = 5.634712!
        Me.Field18.MultiLine = False
        Me.Field18.Name = "Field18"
        Me.Field18.OutputFormat = resources.GetString("Field18.OutputFormat")
        Me.Field18.Style = "font-size: 11.25pt; text-align: right; white-space: inherit; ddo-wrap-mode: char-" & _
            "wrap"
        Me.Field18.Text = "注文数量1"
        Me.Field18.Top = 5.134775!
        Me.Field18.Width = 0.5728451!
        '
        'Field19
        '
        Me.Field19.CanGrow = False
        Me.Field19.DataField = "小計3"
        Me.Field19.Height = 0.3228763!
        Me.Field19.Left = 6.249219!
        Me.Field19.MultiLine = False
        Me.Field19.Name = "Field19"
        Me.Field19.OutputFormat = resources.GetString("Field19.OutputFormat")
        Me.Field19.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field19.Text = "小計1"
        Me.Field19.Top = 4.977156!
        Me.Field19.Width = 0.7290756!
        '
        'Field2
        '
        Me.Field2.DataField = "送料"
        Me.Field2.Height = 0.1666458!
        Me.Field2.Left = 1.218504!
        Me.Field2.MultiLine = False
        Me.Field2.Name = "Field2"
        Me.Field2.OutputFormat = resources.GetString("Field2.OutputFormat")
        Me.Field2.Style = "text-align: right; white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field2.Text = "送料"
        Me.Field2.Top = 3.687008!
        Me.Field2.Width = 0.5137795!
        '
        'Field20
        '
        Me.Field20.CanGrow = False
        Me.Field20.DataField = "商品ID4"
        Me.Field20.Height = 0.3228763!
        Me.Field20.Left = 0.2187227!
        Me.Field20.Name = "Field20"
        Me.Field20.Style = "white-space: inherit; ddo-wrap-mode: char-wrap"
        Me.Field20.Text = "123456789012345"
        Me.Field20.Top = 5.301421!
        Me.Field20.Width = 0.9790443!
        '
        'Field21
        '
        Me.Field21.CanGrow = False
        Me.Field21.DataField = "商品名4"
        Me.Field21.Height = 0.1666458!
        Me.Field21.Left = 1.208182!
        Me.Field21.MultiLine = False
        Me.Field21.Name = "Field21"
        Me.Field21.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field21.Text = "１１１１１１１１１１２２２２２２２２２２３３３３３３３３３３４４４４４４４４４４５５５５" & _
            "５５５５５"
        Me.Field21.Top = 5.301421!
        Me.Field21.Width = 3.624547!
        '
        'Field22
        '
        Me.Field22.CanGrow = False
        Me.Field22.DataField = "商品カラー4"
        Me.Field22.Height = 0.1666458!
        Me.Field22.Left = 1.208182!
        Me.Field22.MultiLine = False
        Me.Field22.Name = "Field22"
        Me.Field22.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field22.Text = "Item_color"
        Me.Field22.Top = 5.457651!
        Me.Field22.Width = 1.728951!
        '
        'Field23
        '
        Me.Field23.CanGrow = False
        Me.Field23.DataField = "商品サイズ4"
        Me.Field23.Height = 0.1666458!
        Me.Field23.Left = 3.010041!
        Me.Field23.MultiLine = False
        Me.Field23.Name = "Field23"
        Me.Field23.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.Field23.Text = "Item_size"
        Me.Field23.Top = 5.457651!
        Me.Field23.Width = 1.728951!
        '
        'Field24
        '
        Me.Field24.DataField = "単価4"
        Me.Field24.Height = 0.3228763!
    End Sub

End Class
