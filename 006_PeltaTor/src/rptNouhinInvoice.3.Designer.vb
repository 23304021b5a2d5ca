Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptNouhinInvoice))
        Me.fldSEK_GAKU.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" & _
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldSEK_GAKU.Text = "SEK_GAKU"
        CType(Me.fldSEK_GAKU, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.153078!
        CType(Me.fldSEK_GAKU, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.062367!
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "ショップ名"
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.832854!
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldSHOP_NAME"
        Me.fldSHOP_NAME.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; font-weight: bold; text-align: left; vert" & _
    "ical-align: top; ddo-char-set: 128"
        Me.fldSHOP_NAME.Text = "SHOP_NAME"
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.6249219!
        CType(Me.fldSHOP_NAME, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.239178!
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "支払方法"
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.488772!
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldSIHARAI"
        Me.fldSIHARAI.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldSIHARAI.Text = "SHIHARAI"
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.541474!
        CType(Me.fldSIHARAI, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9165521!
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "送料"
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.4374453!
        Me.fldSOURYO.MultiLine = false
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldSOURYO"
        Me.fldSOURYO.OutputFormat = resources.GetString("fldSOURYO.OutputFormat")
        Me.fldSOURYO.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: middl" & _
    "e; ddo-char-set: 128"
        Me.fldSOURYO.Text = "SOURYO"
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.197517!
        CType(Me.fldSOURYO, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5207682!
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "出荷日"
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.478732!
        Me.fldSYUKKA_DATE.MultiLine = false
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldSYUKKA_DATE"
        Me.fldSYUKKA_DATE.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldSYUKKA_DATE.Text = "SYUKKA_DATE"
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.1874766!
        CType(Me.fldSYUKKA_DATE, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.7915677!
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "消費税"
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.093113!
        Me.fldTAX.MultiLine = false
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldTAX"
        Me.fldTAX.OutputFormat = resources.GetString("fldTAX.OutputFormat")
        Me.fldTAX.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto; ve" & _
    "rtical-align: middle; ddo-char-set: 128"
        Me.fldTAX.Text = "TAX"
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.153078!
        CType(Me.fldTAX, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9061368!
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "電話番号"
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1874766!
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 1.341499!
        Me.fldTEL.MultiLine = false
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldTEL"
        Me.fldTEL.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: top; ddo-char-set: 128"
        Me.fldTEL.Text = "TEL"
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.312336!
        CType(Me.fldTEL, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.364288!
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).DataField = "郵便番号"
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.7186602!
        Me.fldYUBIN.MultiLine = false
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "fldYUBIN"
        Me.fldYUBIN.Style = "font-family: ＭＳ 明朝; vertical-align: top"
        Me.fldYUBIN.Text = "JYUBIN"
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.2916302!
        CType(Me.fldYUBIN, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5936758!
        CType(Me.Label100, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2083073!
        Me.Label100.HyperLink = Nothing
        CType(Me.Label100, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1770612!
        Me.Label100.MultiLine = false
        CType(Me.Label100, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label100"
        Me.Label100.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; vertical-align: top; dd" & _
    "o-char-set: 128"
        Me.Label100.Text = "摘要"
        CType(Me.Label100, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.69658!
        CType(Me.Label100, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.2916302!
        CType(Me.Label101, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2499688!
        Me.Label101.HyperLink = Nothing
        CType(Me.Label101, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.541599!
        Me.Label101.MultiLine = false
        CType(Me.Label101, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label101"
        Me.Label101.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-alig" & _
    "n: center; vertical-align: middle; ddo-char-set: 128"
        Me.Label101.Text = "売   上   伝   票"
        CType(Me.Label101, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.676124!
        CType(Me.Label101, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.676874!
        CType(Me.Label102, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label102.HyperLink = Nothing
        CType(Me.Label102, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 1.395659!
        Me.Label102.MultiLine = false
        CType(Me.Label102, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label102"
        Me.Label102.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label102.Text = "手数料"
        CType(Me.Label102, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.072533!
        CType(Me.Label102, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.4999375!
        CType(Me.Label104, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label104.HyperLink = Nothing
        CType(Me.Label104, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 1.395659!
        Me.Label104.MultiLine = false
        CType(Me.Label104, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label104"
        Me.Label104.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label104.Text = "手数料"
        CType(Me.Label104, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.926218!
        CType(Me.Label104, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.4374453!
        CType(Me.Label106, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label106.HyperLink = Nothing
        CType(Me.Label106, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 1.395659!
        Me.Label106.MultiLine = false
        CType(Me.Label106, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label106"
        Me.Label106.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label106.Text = "手数料"
        CType(Me.Label106, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.62367!
        CType(Me.Label106, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.4374453!
        CType(Me.Label107, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.229138!
        Me.Label107.HyperLink = Nothing
        CType(Me.Label107, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.333042!
        CType(Me.Label107, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label107"
        Me.Label107.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label107.Text = "ポイント利用分"
        CType(Me.Label107, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.072533!
        CType(Me.Label107, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8123984!
        CType(Me.Label108, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label108.HyperLink = Nothing
        CType(Me.Label108, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.832979!
        CType(Me.Label108, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label108"
        Me.Label108.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label108.Text = "円"
        CType(Me.Label108, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.197517!
        CType(Me.Label108, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.229138!
        CType(Me.Label109, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.229138!
        Me.Label109.HyperLink = Nothing
        CType(Me.Label109, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.333042!
        CType(Me.Label109, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label109"
        Me.Label109.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label109.Text = "ポイント利用分"
        CType(Me.Label109, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.926218!
        CType(Me.Label109, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8123984!
        CType(Me.Label11, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label11.HyperLink = Nothing
        CType(Me.Label11, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.43707!
        Me.Label11.MultiLine = false
        CType(Me.Label11, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label11"
        Me.Label11.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label11.Text = "年 　月 　日"
        CType(Me.Label11, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.0312461!
        CType(Me.Label11, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8748907!
        CType(Me.Label110, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label110.HyperLink = Nothing
        CType(Me.Label110, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.832979!
        CType(Me.Label110, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label110"
        Me.Label110.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label110.Text = "円"
        CType(Me.Label110, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.072033!
        CType(Me.Label110, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.229138!
        CType(Me.Label111, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.229138!
        Me.Label111.HyperLink = Nothing
        CType(Me.Label111, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.333042!
        CType(Me.Label111, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label111"
        Me.Label111.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label111.Text = "ポイント利用分"
        CType(Me.Label111, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.61326!
        CType(Me.Label111, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8123984!
        CType(Me.Label112, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.Label112.HyperLink = Nothing
        CType(Me.Label112, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 2.832979!
        CType(Me.Label112, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label112"
        Me.Label112.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label112.Text = "円"
        CType(Me.Label112, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.75907!
        CType(Me.Label112, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.229138!
        CType(Me.Label113, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1041536!
        Me.Label113.HyperLink = Nothing
        CType(Me.Label113, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.468316!
        Me.Label113.MultiLine = false
        CType(Me.Label113, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label113"
        Me.Label113.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; vertical-align: top; ddo-char-set: 128"
        Me.Label113.Text = "請求先："
        CType(Me.Label113, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 8.887777!
        CType(Me.Label113, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5520144!
        CType(Me.Label12, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label12.HyperLink = Nothing
        CType(Me.Label12, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.364038!
        CType(Me.Label12, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label12"
        Me.Label12.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label12.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        CType(Me.Label12, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.0312461!
        CType(Me.Label12, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.051952!
        CType(Me.Label13, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label13.HyperLink = Nothing
        CType(Me.Label13, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.478482!
        CType(Me.Label13, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label13"
        Me.Label13.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label13.Text = "区　分"
        CType(Me.Label13, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.0312461!
        CType(Me.Label13, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5207682!
        CType(Me.Label14, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label14.HyperLink = Nothing
        CType(Me.Label14, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.061742!
        CType(Me.Label14, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label14"
        Me.Label14.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label14.Text = "担 当 者"
        CType(Me.Label14, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.0312461!
        CType(Me.Label14, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.541599!
        CType(Me.Label15, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label15.HyperLink = Nothing
        CType(Me.Label15, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.676249!
        Me.Label15.MultiLine = false
        CType(Me.Label15, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label15"
        Me.Label15.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label15.Text = "伝 票 No"
        CType(Me.Label15, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.0312461!
        CType(Me.Label15, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6978295!
        CType(Me.Label18, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label18.HyperLink = Nothing
        CType(Me.Label18, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.155856!
        CType(Me.Label18, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label18"
        Me.Label18.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label18.Text = "合計"
        CType(Me.Label18, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.114194!
        CType(Me.Label18, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.312461!
        CType(Me.Label19, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label19.HyperLink = Nothing
        CType(Me.Label19, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.468316!
        CType(Me.Label19, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label19"
        Me.Label19.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label19.Text = "税抜"
        CType(Me.Label19, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.114194!
        CType(Me.Label19, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label20, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label20.HyperLink = Nothing
        CType(Me.Label20, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.874391!
        CType(Me.Label20, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label20"
        Me.Label20.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label20.Text = "税額"
        CType(Me.Label20, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.114194!
        CType(Me.Label20, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label21, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label21.HyperLink = Nothing
        CType(Me.Label21, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.072158!
        CType(Me.Label21, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label21"
        Me.Label21.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label21.Text = "総額"
        CType(Me.Label21, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.114194!
        CType(Me.Label21, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label3.HyperLink = Nothing
        CType(Me.Label3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.2187227!
        CType(Me.Label3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label3"
        Me.Label3.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label3.Text = "品　　番　　・　　商　　品　　名"
        CType(Me.Label3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.874641!
        CType(Me.Label4, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label4.HyperLink = Nothing
        CType(Me.Label4, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.239178!
        CType(Me.Label4, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label4"
        Me.Label4.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label4.Text = "数　　量"
        CType(Me.Label4, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label4, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6457526!
        CType(Me.Label5, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label5.HyperLink = Nothing
        CType(Me.Label5, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.009915!
        CType(Me.Label5, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label5"
        Me.Label5.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label5.Text = "単 位"
        CType(Me.Label5, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label5, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.3541224!
        CType(Me.Label6, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label6.HyperLink = Nothing
        CType(Me.Label6, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.405699!
        CType(Me.Label6, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label6"
        Me.Label6.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label6.Text = "単     価"
        CType(Me.Label6, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label6, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9061368!
        CType(Me.Label65, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2083073!
        Me.Label65.HyperLink = Nothing
        CType(Me.Label65, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1770612!
        Me.Label65.MultiLine = false
        CType(Me.Label65, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label65"
        Me.Label65.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; vertical-align: top; dd" & _
    "o-char-set: 128"
        Me.Label65.Text = "摘要"
        CType(Me.Label65, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.14544!
        CType(Me.Label65, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.2916302!
        CType(Me.Label66, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label66.HyperLink = Nothing
        CType(Me.Label66, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.2187227!
        CType(Me.Label66, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label66"
        Me.Label66.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label66.Text = "品　　番　　・　　商　　品　　名"
        CType(Me.Label66, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label66, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.874641!
        CType(Me.Label67, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label67.HyperLink = Nothing
        CType(Me.Label67, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.239178!
        CType(Me.Label67, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label67"
        Me.Label67.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label67.Text = "数　　量"
        CType(Me.Label67, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label67, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6457526!
        CType(Me.Label68, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label68.HyperLink = Nothing
        CType(Me.Label68, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.009915!
        CType(Me.Label68, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label68"
        Me.Label68.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label68.Text = "単 位"
        CType(Me.Label68, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label68, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.3541224!
        CType(Me.Label69, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label69.HyperLink = Nothing
        CType(Me.Label69, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.405699!
        CType(Me.Label69, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label69"
        Me.Label69.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label69.Text = "単     価"
        CType(Me.Label69, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label69, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9061368!
        CType(Me.Label7, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label7.HyperLink = Nothing
        CType(Me.Label7, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.395159!
        CType(Me.Label7, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label7"
        Me.Label7.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label7.Text = "金  額 ( 税  抜 )"
        CType(Me.Label7, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label7, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.01029!
        CType(Me.Label70, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label70.HyperLink = Nothing
        CType(Me.Label70, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.395159!
        CType(Me.Label70, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label70"
        Me.Label70.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label70.Text = "金  額 ( 税  抜 )"
        CType(Me.Label70, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label70, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.01029!
        CType(Me.Label71, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label71.HyperLink = Nothing
        CType(Me.Label71, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.467942!
        CType(Me.Label71, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label71"
        Me.Label71.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label71.Text = "消  費  税  額"
        CType(Me.Label71, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 5.639573!
        CType(Me.Label71, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9477983!
        CType(Me.Label73, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label73.HyperLink = Nothing
        CType(Me.Label73, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.43707!
        Me.Label73.MultiLine = false
        CType(Me.Label73, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label73"
        Me.Label73.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label73.Text = "年 　月 　日"
        CType(Me.Label73, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.889792!
        CType(Me.Label73, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8748907!
        CType(Me.Label74, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label74.HyperLink = Nothing
        CType(Me.Label74, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.364038!
        CType(Me.Label74, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label74"
        Me.Label74.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label74.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        CType(Me.Label74, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.889792!
        CType(Me.Label74, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.051952!
        CType(Me.Label75, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label75.HyperLink = Nothing
        CType(Me.Label75, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.478482!
        CType(Me.Label75, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label75"
        Me.Label75.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label75.Text = "区　分"
        CType(Me.Label75, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.889792!
        CType(Me.Label75, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5207682!
        CType(Me.Label76, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label76.HyperLink = Nothing
        CType(Me.Label76, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.061742!
        CType(Me.Label76, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label76"
        Me.Label76.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label76.Text = "担 当 者"
        CType(Me.Label76, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.889792!
        CType(Me.Label76, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.541599!
        CType(Me.Label77, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label77.HyperLink = Nothing
        CType(Me.Label77, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.676249!
        Me.Label77.MultiLine = false
        CType(Me.Label77, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label77"
        Me.Label77.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label77.Text = "伝 票 No"
        CType(Me.Label77, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.889792!
        CType(Me.Label77, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6978295!
        CType(Me.Label78, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label78.HyperLink = Nothing
        CType(Me.Label78, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.155856!
        CType(Me.Label78, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label78"
        Me.Label78.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label78.Text = "合計"
        CType(Me.Label78, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.97274!
        CType(Me.Label78, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.312461!
        CType(Me.Label79, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label79.HyperLink = Nothing
        CType(Me.Label79, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.468316!
        CType(Me.Label79, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label79"
        Me.Label79.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label79.Text = "税抜"
        CType(Me.Label79, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.97274!
        CType(Me.Label79, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label8, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label8.HyperLink = Nothing
        CType(Me.Label8, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.467942!
        CType(Me.Label8, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label8"
        Me.Label8.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label8.Text = "消  費  税  額"
        CType(Me.Label8, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 1.781027!
        CType(Me.Label8, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9477983!
        CType(Me.Label80, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label80.HyperLink = Nothing
        CType(Me.Label80, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.874391!
        CType(Me.Label80, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label80"
        Me.Label80.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label80.Text = "税額"
        CType(Me.Label80, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.97274!
        CType(Me.Label80, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label81, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label81.HyperLink = Nothing
        CType(Me.Label81, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.072158!
        CType(Me.Label81, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label81"
        Me.Label81.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label81.Text = "総額"
        CType(Me.Label81, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 6.97274!
        CType(Me.Label81, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label82, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2083073!
        Me.Label82.HyperLink = Nothing
        CType(Me.Label82, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1770612!
        Me.Label82.MultiLine = false
        CType(Me.Label82, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label82"
        Me.Label82.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; verti" & _
    "cal-align: top; ddo-char-set: 128"
        Me.Label82.Text = "摘要"
        CType(Me.Label82, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.003985!
        CType(Me.Label82, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.2916302!
        CType(Me.Label83, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2499688!
        Me.Label83.HyperLink = Nothing
        CType(Me.Label83, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.541599!
        Me.Label83.MultiLine = false
        CType(Me.Label83, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label83"
        Me.Label83.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-a" & _
    "lign: center; vertical-align: middle; ddo-char-set: 128; ddo-shrink-to-fit: none"
        Me.Label83.Text = "請       求       書"
        CType(Me.Label83, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 3.866878!
        CType(Me.Label83, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.676874!
        CType(Me.Label84, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label84.HyperLink = Nothing
        CType(Me.Label84, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.2187227!
        CType(Me.Label84, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label84"
        Me.Label84.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label84.Text = "品　　番　　・　　商　　品　　名"
        CType(Me.Label84, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label84, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.874641!
        CType(Me.Label85, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label85.HyperLink = Nothing
        CType(Me.Label85, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.239178!
        CType(Me.Label85, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label85"
        Me.Label85.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label85.Text = "数　　量"
        CType(Me.Label85, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label85, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6457526!
        CType(Me.Label86, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label86.HyperLink = Nothing
        CType(Me.Label86, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.009915!
        CType(Me.Label86, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label86"
        Me.Label86.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label86.Text = "単 位"
        CType(Me.Label86, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label86, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.3541224!
        CType(Me.Label87, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label87.HyperLink = Nothing
        CType(Me.Label87, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.405699!
        CType(Me.Label87, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label87"
        Me.Label87.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label87.Text = "単     価"
        CType(Me.Label87, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label87, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9061368!
        CType(Me.Label88, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label88.HyperLink = Nothing
        CType(Me.Label88, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.395159!
        CType(Me.Label88, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label88"
        Me.Label88.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label88.Text = "金  額 ( 税  抜 )"
        CType(Me.Label88, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label88, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.01029!
        CType(Me.Label89, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1562305!
        Me.Label89.HyperLink = Nothing
        CType(Me.Label89, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.467942!
        CType(Me.Label89, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label89"
        Me.Label89.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label89.Text = "消  費  税  額"
        CType(Me.Label89, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 9.332167!
        CType(Me.Label89, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.9477983!
        CType(Me.Label9, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2499688!
        Me.Label9.HyperLink = Nothing
        CType(Me.Label9, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.541599!
        Me.Label9.MultiLine = false
        CType(Me.Label9, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label9"
        Me.Label9.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-ali" & _
    "gn: center; vertical-align: middle; ddo-char-set: 128"
        Me.Label9.Text = "納　  　 品   　　書"
        CType(Me.Label9, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.01041536!
        CType(Me.Label9, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.676874!
        CType(Me.Label90, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.0!
        Me.Label90.HyperLink = Nothing
        CType(Me.Label90, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.801483!
        CType(Me.Label90, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label90"
        Me.Label90.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label90.Text = "Label90"
        CType(Me.Label90, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.394909!
        CType(Me.Label90, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.083198!
        CType(Me.Label91, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label91.HyperLink = Nothing
        CType(Me.Label91, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.43707!
        Me.Label91.MultiLine = false
        CType(Me.Label91, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label91"
        Me.Label91.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label91.Text = "年 　月 　日"
        CType(Me.Label91, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.70737!
        CType(Me.Label91, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.8748907!
        CType(Me.Label92, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label92.HyperLink = Nothing
        CType(Me.Label92, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.364038!
        CType(Me.Label92, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label92"
        Me.Label92.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label92.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        CType(Me.Label92, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.70737!
        CType(Me.Label92, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 1.051952!
        CType(Me.Label93, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label93.HyperLink = Nothing
        CType(Me.Label93, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 5.478482!
        CType(Me.Label93, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label93"
        Me.Label93.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label93.Text = "区　分"
        CType(Me.Label93, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.70737!
        CType(Me.Label93, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.5207682!
        CType(Me.Label94, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label94.HyperLink = Nothing
        CType(Me.Label94, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.061742!
        CType(Me.Label94, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label94"
        Me.Label94.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label94.Text = "担 当 者"
        CType(Me.Label94, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.70737!
        CType(Me.Label94, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.541599!
        CType(Me.Label95, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1458151!
        Me.Label95.HyperLink = Nothing
        CType(Me.Label95, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.676249!
        Me.Label95.MultiLine = false
        CType(Me.Label95, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label95"
        Me.Label95.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label95.Text = "伝 票 No"
        CType(Me.Label95, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.70737!
        CType(Me.Label95, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.6978295!
        CType(Me.Label96, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label96.HyperLink = Nothing
        CType(Me.Label96, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.155856!
        Me.Label96.MultiLine = false
        CType(Me.Label96, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label96"
        Me.Label96.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label96.Text = "合計"
        CType(Me.Label96, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.66533!
        CType(Me.Label96, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.312461!
        CType(Me.Label97, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label97.HyperLink = Nothing
        CType(Me.Label97, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 3.468316!
        CType(Me.Label97, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label97"
        Me.Label97.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label97.Text = "税抜"
        CType(Me.Label97, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.66533!
        CType(Me.Label97, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1874766!
        CType(Me.Label98, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label98.HyperLink = Nothing
        CType(Me.Label98, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.874391!
        CType(Me.Label98, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label98"
        Me.Label98.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label98.Text = "税額"
        CType(Me.Label98, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.66533!
        CType(Me.Label98, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.Label99, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2784374!
        Me.Label99.HyperLink = Nothing
        CType(Me.Label99, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 6.072158!
        CType(Me.Label99, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "Label99"
        Me.Label99.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; vert" & _
    "ical-align: middle; ddo-char-set: 128"
        Me.Label99.Text = "総額"
        CType(Me.Label99, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 10.66533!
        CType(Me.Label99, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 0.1978919!
        CType(Me.lblADDRESS1, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.3749532!
        Me.lblADDRESS1.HyperLink = Nothing
        CType(Me.lblADDRESS1, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.5624297!
        CType(Me.lblADDRESS1, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblADDRESS1"
        Me.lblADDRESS1.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; d" & _
    "do-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS1.Text = "AFFRESS1"
        CType(Me.lblADDRESS1, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.4478607!
        CType(Me.lblADDRESS1, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.166271!
        CType(Me.lblADDRESS2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.4166146!
        Me.lblADDRESS2.HyperLink = Nothing
        CType(Me.lblADDRESS2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1978919!
        CType(Me.lblADDRESS2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblADDRESS2"
        Me.lblADDRESS2.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; white-" & _
    "space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS2.Text = "AFFRESS2"
        CType(Me.lblADDRESS2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 4.69733!
        CType(Me.lblADDRESS2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.155856!
        CType(Me.lblADDRESS3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.3749532!
        Me.lblADDRESS3.HyperLink = Nothing
        CType(Me.lblADDRESS3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.3228763!
        CType(Me.lblADDRESS3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblADDRESS3"
        Me.lblADDRESS3.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; white-" & _
    "space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS3.Text = "AFFRESS3"
        CType(Me.lblADDRESS3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 8.540599!
        CType(Me.lblADDRESS3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.947548!
        CType(Me.lblCompany, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1666458!
        Me.lblCompany.HyperLink = Nothing
        CType(Me.lblCompany, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.5624297!
        Me.lblCompany.MultiLine = false
        CType(Me.lblCompany, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany"
        Me.lblCompany.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; dd" & _
    "o-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany.Text = "Company"
        CType(Me.lblCompany, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.8228138!
        CType(Me.lblCompany, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.166271!
        CType(Me.lblCompany_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1666458!
        Me.lblCompany_2.HyperLink = Nothing
        CType(Me.lblCompany_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1874766!
        Me.lblCompany_2.MultiLine = false
        CType(Me.lblCompany_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany_2"
        Me.lblCompany_2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
    "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany_2.Text = "Company"
        CType(Me.lblCompany_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 4.166146!
        CType(Me.lblCompany_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.166271!
        CType(Me.lblCompany_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1666458!
        Me.lblCompany_3.HyperLink = Nothing
        CType(Me.lblCompany_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.3332917!
        Me.lblCompany_3.MultiLine = false
        CType(Me.lblCompany_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany_3"
        Me.lblCompany_3.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
    "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany_3.Text = "Company"
        CType(Me.lblCompany_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 7.946923!
        CType(Me.lblCompany_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.978794!
        CType(Me.lblCompany2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1978919!
        Me.lblCompany2.HyperLink = Nothing
        CType(Me.lblCompany2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.5624297!
        Me.lblCompany2.MultiLine = False
        CType(Me.lblCompany2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany2"
        Me.lblCompany2.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; ddo-" & _
    "char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2.Text = "Company2"
        CType(Me.lblCompany2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 0.9825161!
        CType(Me.lblCompany2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.166271!
        CType(Me.lblCompany2_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1978919!
        Me.lblCompany2_2.HyperLink = Nothing
        CType(Me.lblCompany2_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.1874766!
        Me.lblCompany2_2.MultiLine = False
        CType(Me.lblCompany2_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany2_2"
        Me.lblCompany2_2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit; " & _
    "ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2_2.Text = "Company2"
        CType(Me.lblCompany2_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 4.38834!
        CType(Me.lblCompany2_2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 3.166271!
        CType(Me.lblCompany2_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.1978919!
        Me.lblCompany2_3.HyperLink = Nothing
        CType(Me.lblCompany2_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 0.3332917!
        Me.lblCompany2_3.MultiLine = False
        CType(Me.lblCompany2_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCompany2_3"
        Me.lblCompany2_3.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit; " & _
    "ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2_3.Text = "Company2"
        CType(Me.lblCompany2_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Top = 8.082323!
        CType(Me.lblCompany2_3, GrapeCity.ActiveReports.SectionReportModel.ARControl).Width = 2.968379!
        CType(Me.lblCUSTOMERNO2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Height = 0.2395534!
        Me.lblCUSTOMERNO2.HyperLink = Nothing
        CType(Me.lblCUSTOMERNO2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Left = 4.374453!
        Me.lblCUSTOMERNO2.MultiLine = false
        CType(Me.lblCUSTOMERNO2, GrapeCity.ActiveReports.SectionReportModel.ARControl).Name = "lblCUSTOMERNO2"
        Me.lblCUSTOMERNO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblCUSTOMERNO2.Text = "CUSTOMERNO2"
    End Sub
End Class
