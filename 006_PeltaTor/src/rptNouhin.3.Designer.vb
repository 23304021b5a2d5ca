Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

#Region "ActiveReports デザイナで生成されたコード"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptNouhin))
        Me.fldSEK_GAKU.Top = 3.153078!
        Me.fldSEK_GAKU.Width = 1.062367!
        Me.fldSHOP_NAME.DataField = "ショップ名"
        Me.fldSHOP_NAME.Height = 0.2395534!
        Me.fldSHOP_NAME.Left = 3.832854!
        Me.fldSHOP_NAME.Name = "fldSHOP_NAME"
        Me.fldSHOP_NAME.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; font-weight: bold; text-align: left; v" & _
            "ertical-align: top; ddo-char-set: 128"
        Me.fldSHOP_NAME.Text = "SHOP_NAME"
        Me.fldSHOP_NAME.Top = 0.6249219!
        Me.fldSHOP_NAME.Width = 3.239178!
        Me.fldSIHARAI.DataField = "支払方法"
        Me.fldSIHARAI.Height = 0.2395534!
        Me.fldSIHARAI.Left = 6.488772!
        Me.fldSIHARAI.Name = "fldSIHARAI"
        Me.fldSIHARAI.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldSIHARAI.Text = "SHIHARAI"
        Me.fldSIHARAI.Top = 1.541474!
        Me.fldSIHARAI.Width = 0.9165521!
        Me.fldSOURYO.DataField = "送料"
        Me.fldSOURYO.Height = 0.2395534!
        Me.fldSOURYO.Left = 0.4374453!
        Me.fldSOURYO.MultiLine = false
        Me.fldSOURYO.Name = "fldSOURYO"
        Me.fldSOURYO.OutputFormat = resources.GetString("fldSOURYO.OutputFormat")
        Me.fldSOURYO.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: m" & _
            "iddle; ddo-char-set: 128"
        Me.fldSOURYO.Text = "SOURYO"
        Me.fldSOURYO.Top = 3.197517!
        Me.fldSOURYO.Width = 0.5207682!
        Me.fldSYUKKA_DATE.DataField = "出荷日"
        Me.fldSYUKKA_DATE.Height = 0.2395534!
        Me.fldSYUKKA_DATE.Left = 3.478732!
        Me.fldSYUKKA_DATE.MultiLine = false
        Me.fldSYUKKA_DATE.Name = "fldSYUKKA_DATE"
        Me.fldSYUKKA_DATE.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldSYUKKA_DATE.Text = "SYUKKA_DATE"
        Me.fldSYUKKA_DATE.Top = 0.1874766!
        Me.fldSYUKKA_DATE.Width = 0.7915677!
        Me.fldTAX.DataField = "消費税"
        Me.fldTAX.Height = 0.2395534!
        Me.fldTAX.Left = 5.093113!
        Me.fldTAX.MultiLine = false
        Me.fldTAX.Name = "fldTAX"
        Me.fldTAX.OutputFormat = resources.GetString("fldTAX.OutputFormat")
        Me.fldTAX.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" & _
            " vertical-align: middle; ddo-char-set: 128"
        Me.fldTAX.Text = "TAX"
        Me.fldTAX.Top = 3.153078!
        Me.fldTAX.Width = 0.9061368!
        Me.fldTEL.DataField = "電話番号"
        Me.fldTEL.Height = 0.1874766!
        Me.fldTEL.Left = 1.341499!
        Me.fldTEL.MultiLine = false
        Me.fldTEL.Name = "fldTEL"
        Me.fldTEL.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: top; ddo-char-set: 128"
        Me.fldTEL.Text = "TEL"
        Me.fldTEL.Top = 1.312336!
        Me.fldTEL.Width = 2.364288!
        Me.fldYUBIN.DataField = "郵便番号"
        Me.fldYUBIN.Height = 0.1562305!
        Me.fldYUBIN.Left = 0.7186602!
        Me.fldYUBIN.MultiLine = false
        Me.fldYUBIN.Name = "fldYUBIN"
        Me.fldYUBIN.Style = "font-family: ＭＳ 明朝; vertical-align: top"
        Me.fldYUBIN.Text = "JYUBIN"
        Me.fldYUBIN.Top = 0.2916302!
        Me.fldYUBIN.Width = 0.5936758!
        Me.Label100.Height = 0.2083073!
        Me.Label100.HyperLink = Nothing
        Me.Label100.Left = 0.1770612!
        Me.Label100.MultiLine = false
        Me.Label100.Name = "Label100"
        Me.Label100.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.Label100.Text = "摘要"
        Me.Label100.Top = 10.69658!
        Me.Label100.Width = 0.2916302!
        Me.Label101.Height = 0.2499688!
        Me.Label101.HyperLink = Nothing
        Me.Label101.Left = 0.541599!
        Me.Label101.MultiLine = false
        Me.Label101.Name = "Label101"
        Me.Label101.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-a" & _
            "lign: center; vertical-align: middle; ddo-char-set: 128"
        Me.Label101.Text = "売   上   伝   票"
        Me.Label101.Top = 7.676124!
        Me.Label101.Width = 1.676874!
        Me.Label102.Height = 0.2395534!
        Me.Label102.HyperLink = Nothing
        Me.Label102.Left = 1.395659!
        Me.Label102.MultiLine = false
        Me.Label102.Name = "Label102"
        Me.Label102.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label102.Text = "手数料"
        Me.Label102.Top = 3.072533!
        Me.Label102.Width = 0.4999375!
        Me.Label104.Height = 0.2395534!
        Me.Label104.HyperLink = Nothing
        Me.Label104.Left = 1.395659!
        Me.Label104.MultiLine = false
        Me.Label104.Name = "Label104"
        Me.Label104.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label104.Text = "手数料"
        Me.Label104.Top = 6.926218!
        Me.Label104.Width = 0.4374453!
        Me.Label106.Height = 0.2395534!
        Me.Label106.HyperLink = Nothing
        Me.Label106.Left = 1.395659!
        Me.Label106.MultiLine = false
        Me.Label106.Name = "Label106"
        Me.Label106.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label106.Text = "手数料"
        Me.Label106.Top = 10.62367!
        Me.Label106.Width = 0.4374453!
        Me.Label107.Height = 0.229138!
        Me.Label107.HyperLink = Nothing
        Me.Label107.Left = 2.333042!
        Me.Label107.Name = "Label107"
        Me.Label107.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label107.Text = "ポイント利用分"
        Me.Label107.Top = 3.072533!
        Me.Label107.Width = 0.8123984!
        Me.Label108.Height = 0.2395534!
        Me.Label108.HyperLink = Nothing
        Me.Label108.Left = 2.832979!
        Me.Label108.Name = "Label108"
        Me.Label108.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label108.Text = "円"
        Me.Label108.Top = 3.197517!
        Me.Label108.Width = 0.229138!
        Me.Label109.Height = 0.229138!
        Me.Label109.HyperLink = Nothing
        Me.Label109.Left = 2.333042!
        Me.Label109.Name = "Label109"
        Me.Label109.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label109.Text = "ポイント利用分"
        Me.Label109.Top = 6.926218!
        Me.Label109.Width = 0.8123984!
        Me.Label11.Height = 0.1458151!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 3.43707!
        Me.Label11.MultiLine = false
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label11.Text = "年 　月 　日"
        Me.Label11.Top = 0.0312461!
        Me.Label11.Width = 0.8748907!
        Me.Label110.Height = 0.2395534!
        Me.Label110.HyperLink = Nothing
        Me.Label110.Left = 2.832979!
        Me.Label110.Name = "Label110"
        Me.Label110.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label110.Text = "円"
        Me.Label110.Top = 7.072033!
        Me.Label110.Width = 0.229138!
        Me.Label111.Height = 0.229138!
        Me.Label111.HyperLink = Nothing
        Me.Label111.Left = 2.333042!
        Me.Label111.Name = "Label111"
        Me.Label111.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label111.Text = "ポイント利用分"
        Me.Label111.Top = 10.61326!
        Me.Label111.Width = 0.8123984!
        Me.Label112.Height = 0.2395534!
        Me.Label112.HyperLink = Nothing
        Me.Label112.Left = 2.832979!
        Me.Label112.Name = "Label112"
        Me.Label112.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label112.Text = "円"
        Me.Label112.Top = 10.75907!
        Me.Label112.Width = 0.229138!
        Me.Label113.Height = 0.1041536!
        Me.Label113.HyperLink = Nothing
        Me.Label113.Left = 3.468316!
        Me.Label113.MultiLine = false
        Me.Label113.Name = "Label113"
        Me.Label113.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; vertical-align: top; ddo-char-set: 128"
        Me.Label113.Text = "請求先："
        Me.Label113.Top = 8.887777!
        Me.Label113.Width = 0.5520144!
        Me.Label12.Height = 0.1458151!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 4.364038!
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label12.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        Me.Label12.Top = 0.0312461!
        Me.Label12.Width = 1.051952!
        Me.Label13.Height = 0.1458151!
        Me.Label13.HyperLink = Nothing
        Me.Label13.Left = 5.478482!
        Me.Label13.Name = "Label13"
        Me.Label13.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label13.Text = "区　分"
        Me.Label13.Top = 0.0312461!
        Me.Label13.Width = 0.5207682!
        Me.Label14.Height = 0.1458151!
        Me.Label14.HyperLink = Nothing
        Me.Label14.Left = 6.061742!
        Me.Label14.Name = "Label14"
        Me.Label14.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label14.Text = "担 当 者"
        Me.Label14.Top = 0.0312461!
        Me.Label14.Width = 0.541599!
        Me.Label15.Height = 0.1458151!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 6.676249!
        Me.Label15.MultiLine = false
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label15.Text = "伝 票 No"
        Me.Label15.Top = 0.0312461!
        Me.Label15.Width = 0.6978295!
        Me.Label18.Height = 0.2784374!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 3.155856!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label18.Text = "合計"
        Me.Label18.Top = 3.114194!
        Me.Label18.Width = 0.312461!
        Me.Label19.Height = 0.2784374!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 3.468316!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label19.Text = "税抜"
        Me.Label19.Top = 3.114194!
        Me.Label19.Width = 0.1978919!
        Me.Label20.Height = 0.2784374!
        Me.Label20.HyperLink = Nothing
        Me.Label20.Left = 4.874391!
        Me.Label20.Name = "Label20"
        Me.Label20.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label20.Text = "税額"
        Me.Label20.Top = 3.114194!
        Me.Label20.Width = 0.1978919!
        Me.Label21.Height = 0.2784374!
        Me.Label21.HyperLink = Nothing
        Me.Label21.Left = 6.072158!
        Me.Label21.Name = "Label21"
        Me.Label21.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label21.Text = "総額"
        Me.Label21.Top = 3.114194!
        Me.Label21.Width = 0.1978919!
        Me.Label3.Height = 0.1562305!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 0.2187227!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label3.Text = "品　　番　　・　　商　　品　　名"
        Me.Label3.Top = 1.781027!
        Me.Label3.Width = 2.874641!
        Me.Label4.Height = 0.1562305!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 3.239178!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label4.Text = "数　　量"
        Me.Label4.Top = 1.781027!
        Me.Label4.Width = 0.6457526!
        Me.Label5.Height = 0.1562305!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 4.009915!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label5.Text = "単 位"
        Me.Label5.Top = 1.781027!
        Me.Label5.Width = 0.3541224!
        Me.Label6.Height = 0.1562305!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 4.405699!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label6.Text = "単     価"
        Me.Label6.Top = 1.781027!
        Me.Label6.Width = 0.9061368!
        Me.Label65.Height = 0.2083073!
        Me.Label65.HyperLink = Nothing
        Me.Label65.Left = 0.1770612!
        Me.Label65.MultiLine = false
        Me.Label65.Name = "Label65"
        Me.Label65.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.Label65.Text = "摘要"
        Me.Label65.Top = 3.14544!
        Me.Label65.Width = 0.2916302!
        Me.Label66.Height = 0.1562305!
        Me.Label66.HyperLink = Nothing
        Me.Label66.Left = 0.2187227!
        Me.Label66.Name = "Label66"
        Me.Label66.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label66.Text = "品　　番　　・　　商　　品　　名"
        Me.Label66.Top = 5.639573!
        Me.Label66.Width = 2.874641!
        Me.Label67.Height = 0.1562305!
        Me.Label67.HyperLink = Nothing
        Me.Label67.Left = 3.239178!
        Me.Label67.Name = "Label67"
        Me.Label67.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label67.Text = "数　　量"
        Me.Label67.Top = 5.639573!
        Me.Label67.Width = 0.6457526!
        Me.Label68.Height = 0.1562305!
        Me.Label68.HyperLink = Nothing
        Me.Label68.Left = 4.009915!
        Me.Label68.Name = "Label68"
        Me.Label68.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label68.Text = "単 位"
        Me.Label68.Top = 5.639573!
        Me.Label68.Width = 0.3541224!
        Me.Label69.Height = 0.1562305!
        Me.Label69.HyperLink = Nothing
        Me.Label69.Left = 4.405699!
        Me.Label69.Name = "Label69"
        Me.Label69.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label69.Text = "単     価"
        Me.Label69.Top = 5.639573!
        Me.Label69.Width = 0.9061368!
        Me.Label7.Height = 0.1562305!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 5.395159!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label7.Text = "金  額 ( 税  抜 )"
        Me.Label7.Top = 1.781027!
        Me.Label7.Width = 1.01029!
        Me.Label70.Height = 0.1562305!
        Me.Label70.HyperLink = Nothing
        Me.Label70.Left = 5.395159!
        Me.Label70.Name = "Label70"
        Me.Label70.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label70.Text = "金  額 ( 税  抜 )"
        Me.Label70.Top = 5.639573!
        Me.Label70.Width = 1.01029!
        Me.Label71.Height = 0.1562305!
        Me.Label71.HyperLink = Nothing
        Me.Label71.Left = 6.467942!
        Me.Label71.Name = "Label71"
        Me.Label71.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label71.Text = "消  費  税  額"
        Me.Label71.Top = 5.639573!
        Me.Label71.Width = 0.9477983!
        Me.Label73.Height = 0.1458151!
        Me.Label73.HyperLink = Nothing
        Me.Label73.Left = 3.43707!
        Me.Label73.MultiLine = false
        Me.Label73.Name = "Label73"
        Me.Label73.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label73.Text = "年 　月 　日"
        Me.Label73.Top = 3.889792!
        Me.Label73.Width = 0.8748907!
        Me.Label74.Height = 0.1458151!
        Me.Label74.HyperLink = Nothing
        Me.Label74.Left = 4.364038!
        Me.Label74.Name = "Label74"
        Me.Label74.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label74.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        Me.Label74.Top = 3.889792!
        Me.Label74.Width = 1.051952!
        Me.Label75.Height = 0.1458151!
        Me.Label75.HyperLink = Nothing
        Me.Label75.Left = 5.478482!
        Me.Label75.Name = "Label75"
        Me.Label75.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label75.Text = "区　分"
        Me.Label75.Top = 3.889792!
        Me.Label75.Width = 0.5207682!
        Me.Label76.Height = 0.1458151!
        Me.Label76.HyperLink = Nothing
        Me.Label76.Left = 6.061742!
        Me.Label76.Name = "Label76"
        Me.Label76.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label76.Text = "担 当 者"
        Me.Label76.Top = 3.889792!
        Me.Label76.Width = 0.541599!
        Me.Label77.Height = 0.1458151!
        Me.Label77.HyperLink = Nothing
        Me.Label77.Left = 6.676249!
        Me.Label77.MultiLine = false
        Me.Label77.Name = "Label77"
        Me.Label77.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label77.Text = "伝 票 No"
        Me.Label77.Top = 3.889792!
        Me.Label77.Width = 0.6978295!
        Me.Label78.Height = 0.2784374!
        Me.Label78.HyperLink = Nothing
        Me.Label78.Left = 3.155856!
        Me.Label78.Name = "Label78"
        Me.Label78.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label78.Text = "合計"
        Me.Label78.Top = 6.97274!
        Me.Label78.Width = 0.312461!
        Me.Label79.Height = 0.2784374!
        Me.Label79.HyperLink = Nothing
        Me.Label79.Left = 3.468316!
        Me.Label79.Name = "Label79"
        Me.Label79.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label79.Text = "税抜"
        Me.Label79.Top = 6.97274!
        Me.Label79.Width = 0.1978919!
        Me.Label8.Height = 0.1562305!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 6.467942!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label8.Text = "消  費  税  額"
        Me.Label8.Top = 1.781027!
        Me.Label8.Width = 0.9477983!
        Me.Label80.Height = 0.2784374!
        Me.Label80.HyperLink = Nothing
        Me.Label80.Left = 4.874391!
        Me.Label80.Name = "Label80"
        Me.Label80.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label80.Text = "税額"
        Me.Label80.Top = 6.97274!
        Me.Label80.Width = 0.1978919!
        Me.Label81.Height = 0.2784374!
        Me.Label81.HyperLink = Nothing
        Me.Label81.Left = 6.072158!
        Me.Label81.Name = "Label81"
        Me.Label81.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label81.Text = "総額"
        Me.Label81.Top = 6.97274!
        Me.Label81.Width = 0.1978919!
        Me.Label82.Height = 0.2083073!
        Me.Label82.HyperLink = Nothing
        Me.Label82.Left = 0.1770612!
        Me.Label82.MultiLine = false
        Me.Label82.Name = "Label82"
        Me.Label82.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; verti" & _
            "cal-align: top; ddo-char-set: 128"
        Me.Label82.Text = "摘要"
        Me.Label82.Top = 7.003985!
        Me.Label82.Width = 0.2916302!
        Me.Label83.Height = 0.2499688!
        Me.Label83.HyperLink = Nothing
        Me.Label83.Left = 0.541599!
        Me.Label83.MultiLine = false
        Me.Label83.Name = "Label83"
        Me.Label83.Style = "color: #00C0C0; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-a" & _
            "lign: center; vertical-align: middle; ddo-char-set: 128; ddo-shrink-to-fit: non" & _
            "e"
        Me.Label83.Text = "請       求       書"
        Me.Label83.Top = 3.866878!
        Me.Label83.Width = 1.676874!
        Me.Label84.Height = 0.1562305!
        Me.Label84.HyperLink = Nothing
        Me.Label84.Left = 0.2187227!
        Me.Label84.Name = "Label84"
        Me.Label84.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label84.Text = "品　　番　　・　　商　　品　　名"
        Me.Label84.Top = 9.332167!
        Me.Label84.Width = 2.874641!
        Me.Label85.Height = 0.1562305!
        Me.Label85.HyperLink = Nothing
        Me.Label85.Left = 3.239178!
        Me.Label85.Name = "Label85"
        Me.Label85.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label85.Text = "数　　量"
        Me.Label85.Top = 9.332167!
        Me.Label85.Width = 0.6457526!
        Me.Label86.Height = 0.1562305!
        Me.Label86.HyperLink = Nothing
        Me.Label86.Left = 4.009915!
        Me.Label86.Name = "Label86"
        Me.Label86.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label86.Text = "単 位"
        Me.Label86.Top = 9.332167!
        Me.Label86.Width = 0.3541224!
        Me.Label87.Height = 0.1562305!
        Me.Label87.HyperLink = Nothing
        Me.Label87.Left = 4.405699!
        Me.Label87.Name = "Label87"
        Me.Label87.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label87.Text = "単     価"
        Me.Label87.Top = 9.332167!
        Me.Label87.Width = 0.9061368!
        Me.Label88.Height = 0.1562305!
        Me.Label88.HyperLink = Nothing
        Me.Label88.Left = 5.395159!
        Me.Label88.Name = "Label88"
        Me.Label88.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label88.Text = "金  額 ( 税  抜 )"
        Me.Label88.Top = 9.332167!
        Me.Label88.Width = 1.01029!
        Me.Label89.Height = 0.1562305!
        Me.Label89.HyperLink = Nothing
        Me.Label89.Left = 6.467942!
        Me.Label89.Name = "Label89"
        Me.Label89.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label89.Text = "消  費  税  額"
        Me.Label89.Top = 9.332167!
        Me.Label89.Width = 0.9477983!
        Me.Label9.Height = 0.2499688!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 0.541599!
        Me.Label9.MultiLine = false
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 12pt; font-weight: bold; text-a" & _
            "lign: center; vertical-align: middle; ddo-char-set: 128"
        Me.Label9.Text = "納　  　 品   　　書"
        Me.Label9.Top = 0.01041536!
        Me.Label9.Width = 1.676874!
        Me.Label90.Height = 0.0!
        Me.Label90.HyperLink = Nothing
        Me.Label90.Left = 4.801483!
        Me.Label90.Name = "Label90"
        Me.Label90.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; ddo-char-set: 128"
        Me.Label90.Text = "Label90"
        Me.Label90.Top = 7.394909!
        Me.Label90.Width = 1.083198!
        Me.Label91.Height = 0.1458151!
        Me.Label91.HyperLink = Nothing
        Me.Label91.Left = 3.43707!
        Me.Label91.MultiLine = false
        Me.Label91.Name = "Label91"
        Me.Label91.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label91.Text = "年 　月 　日"
        Me.Label91.Top = 7.70737!
        Me.Label91.Width = 0.8748907!
        Me.Label92.Height = 0.1458151!
        Me.Label92.HyperLink = Nothing
        Me.Label92.Left = 4.364038!
        Me.Label92.Name = "Label92"
        Me.Label92.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label92.Text = "お 客 様 ｺ ｰ ﾄﾞ No."
        Me.Label92.Top = 7.70737!
        Me.Label92.Width = 1.051952!
        Me.Label93.Height = 0.1458151!
        Me.Label93.HyperLink = Nothing
        Me.Label93.Left = 5.478482!
        Me.Label93.Name = "Label93"
        Me.Label93.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label93.Text = "区　分"
        Me.Label93.Top = 7.70737!
        Me.Label93.Width = 0.5207682!
        Me.Label94.Height = 0.1458151!
        Me.Label94.HyperLink = Nothing
        Me.Label94.Left = 6.061742!
        Me.Label94.Name = "Label94"
        Me.Label94.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label94.Text = "担 当 者"
        Me.Label94.Top = 7.70737!
        Me.Label94.Width = 0.541599!
        Me.Label95.Height = 0.1458151!
        Me.Label95.HyperLink = Nothing
        Me.Label95.Left = 6.676249!
        Me.Label95.MultiLine = false
        Me.Label95.Name = "Label95"
        Me.Label95.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label95.Text = "伝 票 No"
        Me.Label95.Top = 7.70737!
        Me.Label95.Width = 0.6978295!
        Me.Label96.Height = 0.2784374!
        Me.Label96.HyperLink = Nothing
        Me.Label96.Left = 3.155856!
        Me.Label96.MultiLine = false
        Me.Label96.Name = "Label96"
        Me.Label96.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label96.Text = "合計"
        Me.Label96.Top = 10.66533!
        Me.Label96.Width = 0.312461!
        Me.Label97.Height = 0.2784374!
        Me.Label97.HyperLink = Nothing
        Me.Label97.Left = 3.468316!
        Me.Label97.Name = "Label97"
        Me.Label97.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label97.Text = "税抜"
        Me.Label97.Top = 10.66533!
        Me.Label97.Width = 0.1874766!
        Me.Label98.Height = 0.2784374!
        Me.Label98.HyperLink = Nothing
        Me.Label98.Left = 4.874391!
        Me.Label98.Name = "Label98"
        Me.Label98.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label98.Text = "税額"
        Me.Label98.Top = 10.66533!
        Me.Label98.Width = 0.1978919!
        Me.Label99.Height = 0.2784374!
        Me.Label99.HyperLink = Nothing
        Me.Label99.Left = 6.072158!
        Me.Label99.Name = "Label99"
        Me.Label99.Style = "color: #00C000; font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: center; ver" & _
            "tical-align: middle; ddo-char-set: 128"
        Me.Label99.Text = "総額"
        Me.Label99.Top = 10.66533!
        Me.Label99.Width = 0.1978919!
        Me.lblADDRESS1.Height = 0.3749532!
        Me.lblADDRESS1.HyperLink = Nothing
        Me.lblADDRESS1.Left = 0.5624297!
        Me.lblADDRESS1.Name = "lblADDRESS1"
        Me.lblADDRESS1.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; " & _
            "ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS1.Text = "AFFRESS1"
        Me.lblADDRESS1.Top = 0.4478607!
        Me.lblADDRESS1.Width = 3.166271!
        Me.lblADDRESS2.Height = 0.4166146!
        Me.lblADDRESS2.HyperLink = Nothing
        Me.lblADDRESS2.Left = 0.1978919!
        Me.lblADDRESS2.Name = "lblADDRESS2"
        Me.lblADDRESS2.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; whit" & _
            "e-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS2.Text = "AFFRESS2"
        Me.lblADDRESS2.Top = 4.69733!
        Me.lblADDRESS2.Width = 3.155856!
        Me.lblADDRESS3.Height = 0.3749532!
        Me.lblADDRESS3.HyperLink = Nothing
        Me.lblADDRESS3.Left = 0.3228763!
        Me.lblADDRESS3.Name = "lblADDRESS3"
        Me.lblADDRESS3.Style = "font-family: ＭＳ 明朝; font-size: 9pt; text-align: left; vertical-align: top; whit" & _
            "e-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblADDRESS3.Text = "AFFRESS3"
        Me.lblADDRESS3.Top = 8.540599!
        Me.lblADDRESS3.Width = 2.947548!
        Me.lblCompany.Height = 0.1666458!
        Me.lblCompany.HyperLink = Nothing
        Me.lblCompany.Left = 0.5624297!
        Me.lblCompany.MultiLine = false
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; " & _
            "ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany.Text = "Company"
        Me.lblCompany.Top = 0.8228138!
        Me.lblCompany.Width = 3.166271!
        Me.lblCompany_2.Height = 0.1666458!
        Me.lblCompany_2.HyperLink = Nothing
        Me.lblCompany_2.Left = 0.1874766!
        Me.lblCompany_2.MultiLine = false
        Me.lblCompany_2.Name = "lblCompany_2"
        Me.lblCompany_2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany_2.Text = "Company"
        Me.lblCompany_2.Top = 4.166146!
        Me.lblCompany_2.Width = 3.166271!
        Me.lblCompany_3.Height = 0.1666458!
        Me.lblCompany_3.HyperLink = Nothing
        Me.lblCompany_3.Left = 0.3332917!
        Me.lblCompany_3.MultiLine = false
        Me.lblCompany_3.Name = "lblCompany_3"
        Me.lblCompany_3.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany_3.Text = "Company"
        Me.lblCompany_3.Top = 7.946923!
        Me.lblCompany_3.Width = 2.978794!
        Me.lblCompany2.Height = 0.1978919!
        Me.lblCompany2.HyperLink = Nothing
        Me.lblCompany2.Left = 0.5624297!
        Me.lblCompany2.MultiLine = false
        Me.lblCompany2.Name = "lblCompany2"
        Me.lblCompany2.Style = "font-family: ＭＳ 明朝; font-size: 9pt; vertical-align: top; white-space: inherit; " & _
            "ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2.Text = "Company2"
        Me.lblCompany2.Top = 0.9825161!
        Me.lblCompany2.Width = 3.166271!
        Me.lblCompany2_2.Height = 0.1978919!
        Me.lblCompany2_2.HyperLink = Nothing
        Me.lblCompany2_2.Left = 0.1874766!
        Me.lblCompany2_2.MultiLine = false
        Me.lblCompany2_2.Name = "lblCompany2_2"
        Me.lblCompany2_2.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2_2.Text = "Company2"
        Me.lblCompany2_2.Top = 4.38834!
        Me.lblCompany2_2.Width = 3.166271!
        Me.lblCompany2_3.Height = 0.1978919!
        Me.lblCompany2_3.HyperLink = Nothing
        Me.lblCompany2_3.Left = 0.3332917!
        Me.lblCompany2_3.MultiLine = false
        Me.lblCompany2_3.Name = "lblCompany2_3"
        Me.lblCompany2_3.Style = "font-family: ＭＳ 明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblCompany2_3.Text = "Company2"
        Me.lblCompany2_3.Top = 8.082323!
        Me.lblCompany2_3.Width = 2.968379!
        Me.lblCUSTOMERNO2.Height = 0.2395534!
        Me.lblCUSTOMERNO2.HyperLink = Nothing
        Me.lblCUSTOMERNO2.Left = 4.374453!
        Me.lblCUSTOMERNO2.MultiLine = false
        Me.lblCUSTOMERNO2.Name = "lblCUSTOMERNO2"
        Me.lblCUSTOMERNO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblCUSTOMERNO2.Text = "CUSTOMERNO2"
        Me.lblCUSTOMERNO2.Top = 4.046022!
        Me.lblCUSTOMERNO2.Width = 1.041536!

    End Sub

#End Region
End Class
