Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Me.lblSEK_GAKU3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: middle; ddo-char-set: 128"
        Me.lblSEK_GAKU3.Text = "SEK_GAKU3"
        Me.lblSEK_GAKU3.Top = 10.70422!
        Me.lblSEK_GAKU3.Width = 1.062367!
        Me.lblShiharai.Height = 0.2395534!
        Me.lblShiharai.HyperLink = Nothing
        Me.lblShiharai.Left = 6.488772!
        Me.lblShiharai.MultiLine = False
        Me.lblShiharai.Name = "lblShiharai"
        Me.lblShiharai.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblShiharai.Text = "お支払方法"
        Me.lblShiharai.Top = 1.364413!
        Me.lblShiharai.Width = 0.9165521!
        Me.lblShiharai2.Height = 0.2395534!
        Me.lblShiharai2.HyperLink = Nothing
        Me.lblShiharai2.Left = 6.488772!
        Me.lblShiharai2.Name = "lblShiharai2"
        Me.lblShiharai2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblShiharai2.Text = "SHIHARAI2"
        Me.lblShiharai2.Top = 5.395159!
        Me.lblShiharai2.Width = 0.9165521!
        Me.lblShiharai3.Height = 0.2395534!
        Me.lblShiharai3.HyperLink = Nothing
        Me.lblShiharai3.Left = 6.488772!
        Me.lblShiharai3.Name = "lblShiharai3"
        Me.lblShiharai3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblShiharai3.Text = "Shiharai3"
        Me.lblShiharai3.Top = 9.092613!
        Me.lblShiharai3.Width = 0.9165521!
        Me.lblShiharaicap2.Height = 0.2395534!
        Me.lblShiharaicap2.HyperLink = Nothing
        Me.lblShiharaicap2.Left = 6.488772!
        Me.lblShiharaicap2.Name = "lblShiharaicap2"
        Me.lblShiharaicap2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblShiharaicap2.Text = "お支払方法"
        Me.lblShiharaicap2.Top = 5.228513!
        Me.lblShiharaicap2.Width = 0.9165521!
        Me.lblShiharaicap3.Height = 0.2395534!
        Me.lblShiharaicap3.HyperLink = Nothing
        Me.lblShiharaicap3.Left = 6.488772!
        Me.lblShiharaicap3.Name = "lblShiharaicap3"
        Me.lblShiharaicap3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblShiharaicap3.Text = "お支払方法"
        Me.lblShiharaicap3.Top = 8.915552!
        Me.lblShiharaicap3.Width = 0.9165521!
        Me.lblSHOP_NAME2.Height = 0.2395534!
        Me.lblSHOP_NAME2.HyperLink = Nothing
        Me.lblSHOP_NAME2.Left = 3.832854!
        Me.lblSHOP_NAME2.Name = "lblSHOP_NAME2"
        Me.lblSHOP_NAME2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; font-weight: bold; vertical-align: to" & _
            "p; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblSHOP_NAME2.Text = "SHOP_NAME2"
        Me.lblSHOP_NAME2.Top = 4.457776!
        Me.lblSHOP_NAME2.Width = 3.239178!
        Me.lblSHOP_NAME3.Height = 0.2395534!
        Me.lblSHOP_NAME3.HyperLink = Nothing
        Me.lblSHOP_NAME3.Left = 3.84327!
        Me.lblSHOP_NAME3.Name = "lblSHOP_NAME3"
        Me.lblSHOP_NAME3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; font-weight: bold; vertical-align: to" & _
            "p; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblSHOP_NAME3.Text = "SHOP_NAME3"
        Me.lblSHOP_NAME3.Top = 8.301045!
        Me.lblSHOP_NAME3.Width = 3.239178!
        Me.lblSOURYO_TITLE.Height = 0.2395534!
        Me.lblSOURYO_TITLE.HyperLink = Nothing
        Me.lblSOURYO_TITLE.Left = 0.4478607!
        Me.lblSOURYO_TITLE.Name = "lblSOURYO_TITLE"
        Me.lblSOURYO_TITLE.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblSOURYO_TITLE.Text = "送料"
        Me.lblSOURYO_TITLE.Top = 3.072533!
        Me.lblSOURYO_TITLE.Width = 0.3645378!
        Me.lblSOURYO_TITLE2.Height = 0.2395534!
        Me.lblSOURYO_TITLE2.HyperLink = Nothing
        Me.lblSOURYO_TITLE2.Left = 0.4478607!
        Me.lblSOURYO_TITLE2.Name = "lblSOURYO_TITLE2"
        Me.lblSOURYO_TITLE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblSOURYO_TITLE2.Text = "送料"
        Me.lblSOURYO_TITLE2.Top = 6.926218!
        Me.lblSOURYO_TITLE2.Width = 0.3020456!
        Me.lblSOURYO_TITLE3.Height = 0.2395534!
        Me.lblSOURYO_TITLE3.HyperLink = Nothing
        Me.lblSOURYO_TITLE3.Left = 0.4478607!
        Me.lblSOURYO_TITLE3.Name = "lblSOURYO_TITLE3"
        Me.lblSOURYO_TITLE3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; text-align: left; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblSOURYO_TITLE3.Text = "送料"
        Me.lblSOURYO_TITLE3.Top = 10.62367!
        Me.lblSOURYO_TITLE3.Width = 0.3020456!
        Me.lblSOURYO2.Height = 0.2395534!
        Me.lblSOURYO2.HyperLink = Nothing
        Me.lblSOURYO2.Left = 0.4478607!
        Me.lblSOURYO2.MultiLine = False
        Me.lblSOURYO2.Name = "lblSOURYO2"
        Me.lblSOURYO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblSOURYO2.Text = "SOURYO2"
        Me.lblSOURYO2.Top = 7.072033!
        Me.lblSOURYO2.Width = 0.5207682!
        Me.lblSOURYO3.Height = 0.2395534!
        Me.lblSOURYO3.HyperLink = Nothing
        Me.lblSOURYO3.Left = 0.4478607!
        Me.lblSOURYO3.MultiLine = False
        Me.lblSOURYO3.Name = "lblSOURYO3"
        Me.lblSOURYO3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblSOURYO3.Text = "SOURYO3"
        Me.lblSOURYO3.Top = 10.74866!
        Me.lblSOURYO3.Width = 0.5207682!
        Me.lblSYUKKA_DATE2.Height = 0.2395534!
        Me.lblSYUKKA_DATE2.HyperLink = Nothing
        Me.lblSYUKKA_DATE2.Left = 3.478732!
        Me.lblSYUKKA_DATE2.MultiLine = False
        Me.lblSYUKKA_DATE2.Name = "lblSYUKKA_DATE2"
        Me.lblSYUKKA_DATE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblSYUKKA_DATE2.Text = "SYUKKA_DATE2"
        Me.lblSYUKKA_DATE2.Top = 4.046022!
        Me.lblSYUKKA_DATE2.Width = 0.7915677!
        Me.lblSYUKKA_DATE3.Height = 0.2395534!
        Me.lblSYUKKA_DATE3.HyperLink = Nothing
        Me.lblSYUKKA_DATE3.Left = 3.478732!
        Me.lblSYUKKA_DATE3.MultiLine = False
        Me.lblSYUKKA_DATE3.Name = "lblSYUKKA_DATE3"
        Me.lblSYUKKA_DATE3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblSYUKKA_DATE3.Text = "SYUKKA_DATE3"
        Me.lblSYUKKA_DATE3.Top = 7.853185!
        Me.lblSYUKKA_DATE3.Width = 0.7915677!
        Me.lblTANI1.Height = 0.2395534!
        Me.lblTANI1.HyperLink = Nothing
        Me.lblTANI1.Left = 3.996723!
        Me.lblTANI1.MultiLine = False
        Me.lblTANI1.Name = "lblTANI1"
        Me.lblTANI1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI1.Text = "TANI1"
        Me.lblTANI1.Top = 1.916427!
        Me.lblTANI1.Width = 0.3957839!
        Me.lblTANI2.Height = 0.2395534!
        Me.lblTANI2.HyperLink = Nothing
        Me.lblTANI2.Left = 3.996723!
        Me.lblTANI2.MultiLine = False
        Me.lblTANI2.Name = "lblTANI2"
        Me.lblTANI2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI2.Text = "TANI2"
        Me.lblTANI2.Top = 2.155981!
        Me.lblTANI2.Width = 0.3957839!
        Me.lblTANI21.Height = 0.2395534!
        Me.lblTANI21.HyperLink = Nothing
        Me.lblTANI21.Left = 3.996723!
        Me.lblTANI21.MultiLine = False
        Me.lblTANI21.Name = "lblTANI21"
        Me.lblTANI21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI21.Text = "TANI21"
        Me.lblTANI21.Top = 5.774972!
        Me.lblTANI21.Width = 0.3957839!
        Me.lblTANI22.Height = 0.2395534!
        Me.lblTANI22.HyperLink = Nothing
        Me.lblTANI22.Left = 3.996723!
        Me.lblTANI22.MultiLine = False
        Me.lblTANI22.Name = "lblTANI22"
        Me.lblTANI22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI22.Text = "TANI22"
        Me.lblTANI22.Top = 6.014526!
        Me.lblTANI22.Width = 0.3957839!
        Me.lblTANI23.Height = 0.2395534!
        Me.lblTANI23.HyperLink = Nothing
        Me.lblTANI23.Left = 3.996723!
        Me.lblTANI23.MultiLine = False
        Me.lblTANI23.Name = "lblTANI23"
        Me.lblTANI23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI23.Text = "TANI23"
        Me.lblTANI23.Top = 6.254079!
        Me.lblTANI23.Width = 0.3957839!
        Me.lblTANI24.Height = 0.2395534!
        Me.lblTANI24.HyperLink = Nothing
        Me.lblTANI24.Left = 3.996723!
        Me.lblTANI24.MultiLine = False
        Me.lblTANI24.Name = "lblTANI24"
        Me.lblTANI24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI24.Text = "TANI24"
        Me.lblTANI24.Top = 6.493633!
        Me.lblTANI24.Width = 0.3957839!
        Me.lblTANI25.Height = 0.2395534!
        Me.lblTANI25.HyperLink = Nothing
        Me.lblTANI25.Left = 3.996723!
        Me.lblTANI25.MultiLine = False
        Me.lblTANI25.Name = "lblTANI25"
        Me.lblTANI25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI25.Text = "TANI25"
        Me.lblTANI25.Top = 6.733186!
        Me.lblTANI25.Width = 0.3957839!
        Me.lblTANI3.Height = 0.2395534!
        Me.lblTANI3.HyperLink = Nothing
        Me.lblTANI3.Left = 3.996723!
        Me.lblTANI3.MultiLine = False
        Me.lblTANI3.Name = "lblTANI3"
        Me.lblTANI3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI3.Text = "TANI3"
        Me.lblTANI3.Top = 2.395534!
        Me.lblTANI3.Width = 0.3957839!
        Me.lblTANI31.Height = 0.2395534!
        Me.lblTANI31.HyperLink = Nothing
        Me.lblTANI31.Left = 3.996723!
        Me.lblTANI31.MultiLine = False
        Me.lblTANI31.Name = "lblTANI31"
        Me.lblTANI31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI31.Text = "TANI31"
        Me.lblTANI31.Top = 9.467566!
        Me.lblTANI31.Width = 0.3957839!
        Me.lblTANI32.Height = 0.2395534!
        Me.lblTANI32.HyperLink = Nothing
        Me.lblTANI32.Left = 3.996723!
        Me.lblTANI32.MultiLine = False
        Me.lblTANI32.Name = "lblTANI32"
        Me.lblTANI32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI32.Text = "TANI32"
        Me.lblTANI32.Top = 9.70712!
        Me.lblTANI32.Width = 0.3957839!
        Me.lblTANI33.Height = 0.2395534!
        Me.lblTANI33.HyperLink = Nothing
        Me.lblTANI33.Left = 3.996723!
        Me.lblTANI33.MultiLine = False
        Me.lblTANI33.Name = "lblTANI33"
        Me.lblTANI33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI33.Text = "TANI33"
        Me.lblTANI33.Top = 9.946673!
        Me.lblTANI33.Width = 0.3957839!
        Me.lblTANI34.Height = 0.2395534!
        Me.lblTANI34.HyperLink = Nothing
        Me.lblTANI34.Left = 3.996723!
        Me.lblTANI34.MultiLine = False
        Me.lblTANI34.Name = "lblTANI34"
        Me.lblTANI34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI34.Text = "TANI34"
        Me.lblTANI34.Top = 10.18623!
        Me.lblTANI34.Width = 0.3957839!
        Me.lblTANI35.Height = 0.2395534!
        Me.lblTANI35.HyperLink = Nothing
        Me.lblTANI35.Left = 3.996723!
        Me.lblTANI35.MultiLine = False
        Me.lblTANI35.Name = "lblTANI35"
        Me.lblTANI35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI35.Text = "TANI35"
        Me.lblTANI35.Top = 10.42578!
        Me.lblTANI35.Width = 0.3957839!
        Me.lblTANI4.Height = 0.2395534!
        Me.lblTANI4.HyperLink = Nothing
        Me.lblTANI4.Left = 3.996723!
        Me.lblTANI4.MultiLine = False
        Me.lblTANI4.Name = "lblTANI4"
        Me.lblTANI4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI4.Text = "TANI4"
        Me.lblTANI4.Top = 2.635087!
        Me.lblTANI4.Width = 0.3957839!
        Me.lblTANI5.Height = 0.2395534!
        Me.lblTANI5.HyperLink = Nothing
        Me.lblTANI5.Left = 3.996723!
        Me.lblTANI5.MultiLine = False
        Me.lblTANI5.Name = "lblTANI5"
        Me.lblTANI5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: midd" & _
            "le; white-space: inherit; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblTANI5.Text = "TANI5"
        Me.lblTANI5.Top = 2.874641!
        Me.lblTANI5.Width = 0.3957839!
        Me.lblTANKA1.Height = 0.2395534!
        Me.lblTANKA1.HyperLink = Nothing
        Me.lblTANKA1.Left = 4.447361!
        Me.lblTANKA1.MultiLine = False
        Me.lblTANKA1.Name = "lblTANKA1"
        Me.lblTANKA1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA1.Text = "TANKA1"
        Me.lblTANKA1.Top = 1.916427!
        Me.lblTANKA1.Width = 0.885306!
        Me.lblTANKA2.Height = 0.2395534!
        Me.lblTANKA2.HyperLink = Nothing
        Me.lblTANKA2.Left = 4.447361!
        Me.lblTANKA2.MultiLine = False
        Me.lblTANKA2.Name = "lblTANKA2"
        Me.lblTANKA2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA2.Text = "TANKA2"
        Me.lblTANKA2.Top = 2.155981!
        Me.lblTANKA2.Width = 0.885306!
        Me.lblTANKA21.Height = 0.2395534!
        Me.lblTANKA21.HyperLink = Nothing
        Me.lblTANKA21.Left = 4.447361!
        Me.lblTANKA21.MultiLine = False
        Me.lblTANKA21.Name = "lblTANKA21"
        Me.lblTANKA21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA21.Text = "TANKA21"
        Me.lblTANKA21.Top = 5.774972!
        Me.lblTANKA21.Width = 0.885306!
        Me.lblTANKA22.Height = 0.2395534!
        Me.lblTANKA22.HyperLink = Nothing
        Me.lblTANKA22.Left = 4.447361!
        Me.lblTANKA22.MultiLine = False
        Me.lblTANKA22.Name = "lblTANKA22"
        Me.lblTANKA22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA22.Text = "TANKA22"
        Me.lblTANKA22.Top = 6.014526!
        Me.lblTANKA22.Width = 0.885306!
        Me.lblTANKA23.Height = 0.2395534!
        Me.lblTANKA23.HyperLink = Nothing
        Me.lblTANKA23.Left = 4.447361!
        Me.lblTANKA23.MultiLine = False
        Me.lblTANKA23.Name = "lblTANKA23"
        Me.lblTANKA23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA23.Text = "TANKA23"
        Me.lblTANKA23.Top = 6.254079!
        Me.lblTANKA23.Width = 0.885306!
        Me.lblTANKA24.Height = 0.2395534!
        Me.lblTANKA24.HyperLink = Nothing
        Me.lblTANKA24.Left = 4.447361!
        Me.lblTANKA24.MultiLine = False
        Me.lblTANKA24.Name = "lblTANKA24"
        Me.lblTANKA24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA24.Text = "TANKA24"
        Me.lblTANKA24.Top = 6.493633!
        Me.lblTANKA24.Width = 0.885306!
        Me.lblTANKA25.Height = 0.2395534!
        Me.lblTANKA25.HyperLink = Nothing
        Me.lblTANKA25.Left = 4.447361!
        Me.lblTANKA25.MultiLine = False
        Me.lblTANKA25.Name = "lblTANKA25"
        Me.lblTANKA25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA25.Text = "TANKA25"
        Me.lblTANKA25.Top = 6.733186!
        Me.lblTANKA25.Width = 0.885306!
        Me.lblTANKA3.Height = 0.2395534!
        Me.lblTANKA3.HyperLink = Nothing
        Me.lblTANKA3.Left = 4.447361!
        Me.lblTANKA3.MultiLine = False
        Me.lblTANKA3.Name = "lblTANKA3"
        Me.lblTANKA3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA3.Text = "TANKA3"
        Me.lblTANKA3.Top = 2.395534!
        Me.lblTANKA3.Width = 0.885306!
        Me.lblTANKA31.Height = 0.2395534!
        Me.lblTANKA31.HyperLink = Nothing
        Me.lblTANKA31.Left = 4.447361!
        Me.lblTANKA31.MultiLine = False
        Me.lblTANKA31.Name = "lblTANKA31"
        Me.lblTANKA31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA31.Text = "TANKA31"
        Me.lblTANKA31.Top = 9.467566!
        Me.lblTANKA31.Width = 0.885306!
        Me.lblTANKA32.Height = 0.2395534!
        Me.lblTANKA32.HyperLink = Nothing
        Me.lblTANKA32.Left = 4.447361!
        Me.lblTANKA32.MultiLine = False
        Me.lblTANKA32.Name = "lblTANKA32"
        Me.lblTANKA32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA32.Text = "TANKA32"
        Me.lblTANKA32.Top = 9.70712!
        Me.lblTANKA32.Width = 0.885306!
        Me.lblTANKA33.Height = 0.2395534!
        Me.lblTANKA33.HyperLink = Nothing
        Me.lblTANKA33.Left = 4.447361!
        Me.lblTANKA33.MultiLine = False
        Me.lblTANKA33.Name = "lblTANKA33"
        Me.lblTANKA33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA33.Text = "TANKA33"
        Me.lblTANKA33.Top = 9.946673!
        Me.lblTANKA33.Width = 0.885306!
        Me.lblTANKA34.Height = 0.2395534!
        Me.lblTANKA34.HyperLink = Nothing
        Me.lblTANKA34.Left = 4.447361!
        Me.lblTANKA34.MultiLine = False
        Me.lblTANKA34.Name = "lblTANKA34"
        Me.lblTANKA34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA34.Text = "TANKA34"
        Me.lblTANKA34.Top = 10.18623!
        Me.lblTANKA34.Width = 0.885306!
        Me.lblTANKA35.Height = 0.2395534!
        Me.lblTANKA35.HyperLink = Nothing
        Me.lblTANKA35.Left = 4.447361!
        Me.lblTANKA35.MultiLine = False
        Me.lblTANKA35.Name = "lblTANKA35"
        Me.lblTANKA35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA35.Text = "TANKA35"
        Me.lblTANKA35.Top = 10.42578!
        Me.lblTANKA35.Width = 0.885306!
        Me.lblTANKA4.Height = 0.2395534!
        Me.lblTANKA4.HyperLink = Nothing
        Me.lblTANKA4.Left = 4.447361!
        Me.lblTANKA4.MultiLine = False
        Me.lblTANKA4.Name = "lblTANKA4"
        Me.lblTANKA4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA4.Text = "TANKA4"
        Me.lblTANKA4.Top = 2.635087!
        Me.lblTANKA4.Width = 0.885306!
        Me.lblTANKA5.Height = 0.2395534!
        Me.lblTANKA5.HyperLink = Nothing
        Me.lblTANKA5.Left = 4.447361!
        Me.lblTANKA5.MultiLine = False
        Me.lblTANKA5.Name = "lblTANKA5"
        Me.lblTANKA5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle" & _
            "; ddo-char-set: 128"
        Me.lblTANKA5.Text = "TANKA5"
        Me.lblTANKA5.Top = 2.874641!
        Me.lblTANKA5.Width = 0.885306!
        Me.lblTAX_DIV1.Height = 0.2395534!
        Me.lblTAX_DIV1.HyperLink = Nothing
        Me.lblTAX_DIV1.Left = 6.488772!
        Me.lblTAX_DIV1.Name = "lblTAX_DIV1"
        Me.lblTAX_DIV1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV1.Text = "TAX_DIV"
        Me.lblTAX_DIV1.Top = 1.916427!
        Me.lblTAX_DIV1.Width = 0.8957213!
        Me.lblTAX_DIV2.Height = 0.2395534!
        Me.lblTAX_DIV2.HyperLink = Nothing
        Me.lblTAX_DIV2.Left = 6.488772!
        Me.lblTAX_DIV2.Name = "lblTAX_DIV2"
        Me.lblTAX_DIV2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV2.Text = "TAX_DIV2"
        Me.lblTAX_DIV2.Top = 2.155981!
        Me.lblTAX_DIV2.Width = 0.8957213!
        Me.lblTAX_DIV21.Height = 0.2395534!
        Me.lblTAX_DIV21.HyperLink = Nothing
        Me.lblTAX_DIV21.Left = 6.488772!
        Me.lblTAX_DIV21.Name = "lblTAX_DIV21"
        Me.lblTAX_DIV21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV21.Text = "TAX_DIV21"
        Me.lblTAX_DIV21.Top = 5.770113!
        Me.lblTAX_DIV21.Width = 0.8957213!
        Me.lblTAX_DIV22.Height = 0.2395534!
        Me.lblTAX_DIV22.HyperLink = Nothing
        Me.lblTAX_DIV22.Left = 6.488772!
        Me.lblTAX_DIV22.Name = "lblTAX_DIV22"
        Me.lblTAX_DIV22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV22.Text = "TAX_DIV22"
        Me.lblTAX_DIV22.Top = 6.009665!
        Me.lblTAX_DIV22.Width = 0.8957213!
        Me.lblTAX_DIV23.Height = 0.2395534!
        Me.lblTAX_DIV23.HyperLink = Nothing
        Me.lblTAX_DIV23.Left = 6.488772!
        Me.lblTAX_DIV23.Name = "lblTAX_DIV23"
        Me.lblTAX_DIV23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV23.Text = "TAX_DIV23"
        Me.lblTAX_DIV23.Top = 6.249219!
        Me.lblTAX_DIV23.Width = 0.8957213!
        Me.lblTAX_DIV24.Height = 0.2395534!
        Me.lblTAX_DIV24.HyperLink = Nothing
        Me.lblTAX_DIV24.Left = 6.488772!
        Me.lblTAX_DIV24.Name = "lblTAX_DIV24"
        Me.lblTAX_DIV24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV24.Text = "TAX_DIV24"
        Me.lblTAX_DIV24.Top = 6.488772!
        Me.lblTAX_DIV24.Width = 0.8957213!
        Me.lblTAX_DIV25.Height = 0.2395534!
        Me.lblTAX_DIV25.HyperLink = Nothing
        Me.lblTAX_DIV25.Left = 6.488772!
        Me.lblTAX_DIV25.Name = "lblTAX_DIV25"
        Me.lblTAX_DIV25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV25.Text = "TAX_DIV25"
        Me.lblTAX_DIV25.Top = 6.728325!
        Me.lblTAX_DIV25.Width = 0.8957215!
        Me.lblTAX_DIV3.Height = 0.2395534!
        Me.lblTAX_DIV3.HyperLink = Nothing
        Me.lblTAX_DIV3.Left = 6.488772!
        Me.lblTAX_DIV3.Name = "lblTAX_DIV3"
        Me.lblTAX_DIV3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV3.Text = "TAX_DIV3"
        Me.lblTAX_DIV3.Top = 2.395534!
        Me.lblTAX_DIV3.Width = 0.8957213!
        Me.lblTAX_DIV31.Height = 0.2395534!
        Me.lblTAX_DIV31.HyperLink = Nothing
        Me.lblTAX_DIV31.Left = 6.488772!
        Me.lblTAX_DIV31.Name = "lblTAX_DIV31"
        Me.lblTAX_DIV31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV31.Text = "TAX_DIV31"
        Me.lblTAX_DIV31.Top = 9.467566!
        Me.lblTAX_DIV31.Width = 0.8957213!
        Me.lblTAX_DIV32.Height = 0.2395534!
        Me.lblTAX_DIV32.HyperLink = Nothing
        Me.lblTAX_DIV32.Left = 6.488772!
        Me.lblTAX_DIV32.MultiLine = False
        Me.lblTAX_DIV32.Name = "lblTAX_DIV32"
        Me.lblTAX_DIV32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV32.Text = "TAX_DIV32"
        Me.lblTAX_DIV32.Top = 9.70712!
        Me.lblTAX_DIV32.Width = 0.8957213!
        Me.lblTAX_DIV33.Height = 0.2395534!
        Me.lblTAX_DIV33.HyperLink = Nothing
        Me.lblTAX_DIV33.Left = 6.488772!
        Me.lblTAX_DIV33.MultiLine = False
        Me.lblTAX_DIV33.Name = "lblTAX_DIV33"
        Me.lblTAX_DIV33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV33.Text = "TAX_DIV33"
        Me.lblTAX_DIV33.Top = 9.946673!
        Me.lblTAX_DIV33.Width = 0.8957213!
        Me.lblTAX_DIV34.Height = 0.2395534!
        Me.lblTAX_DIV34.HyperLink = Nothing
        Me.lblTAX_DIV34.Left = 6.488772!
        Me.lblTAX_DIV34.MultiLine = False
        Me.lblTAX_DIV34.Name = "lblTAX_DIV34"
        Me.lblTAX_DIV34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV34.Text = "TAX_DIV34"
        Me.lblTAX_DIV34.Top = 10.18623!
        Me.lblTAX_DIV34.Width = 0.8957213!
        Me.lblTAX_DIV35.Height = 0.2395534!
        Me.lblTAX_DIV35.HyperLink = Nothing
        Me.lblTAX_DIV35.Left = 6.488772!
        Me.lblTAX_DIV35.MultiLine = False
        Me.lblTAX_DIV35.Name = "lblTAX_DIV35"
        Me.lblTAX_DIV35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV35.Text = "TAX_DIV35"
        Me.lblTAX_DIV35.Top = 10.42578!
        Me.lblTAX_DIV35.Width = 0.8957213!
        Me.lblTAX_DIV4.Height = 0.2395534!
        Me.lblTAX_DIV4.HyperLink = Nothing
        Me.lblTAX_DIV4.Left = 6.488772!
        Me.lblTAX_DIV4.Name = "lblTAX_DIV4"
        Me.lblTAX_DIV4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV4.Text = "TAX_DIV4"
        Me.lblTAX_DIV4.Top = 2.635087!
        Me.lblTAX_DIV4.Width = 0.8957213!
        Me.lblTAX_DIV5.Height = 0.2395534!
        Me.lblTAX_DIV5.HyperLink = Nothing
        Me.lblTAX_DIV5.Left = 6.488772!
        Me.lblTAX_DIV5.Name = "lblTAX_DIV5"
        Me.lblTAX_DIV5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; vertical-align: middl" & _
            "e; ddo-char-set: 128"
        Me.lblTAX_DIV5.Text = "TAX_DIV5"
        Me.lblTAX_DIV5.Top = 2.874641!
        Me.lblTAX_DIV5.Width = 0.8957213!
        Me.lblTAX2.Height = 0.2395534!
        Me.lblTAX2.HyperLink = Nothing
        Me.lblTAX2.Left = 5.093113!
        Me.lblTAX2.MultiLine = False
        Me.lblTAX2.Name = "lblTAX2"
        Me.lblTAX2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblTAX2.Text = "TAX2"
        Me.lblTAX2.Top = 7.011624!
        Me.lblTAX2.Width = 0.9061368!
        Me.lblTAX3.Height = 0.2395534!
        Me.lblTAX3.HyperLink = Nothing
        Me.lblTAX3.Left = 5.093113!
        Me.lblTAX3.MultiLine = False
        Me.lblTAX3.Name = "lblTAX3"
        Me.lblTAX3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblTAX3.Text = "TAX3"
        Me.lblTAX3.Top = 10.70422!
        Me.lblTAX3.Width = 0.9061368!
        Me.lblTEL_TITLE1.Height = 0.1874766!
        Me.lblTEL_TITLE1.HyperLink = Nothing
        Me.lblTEL_TITLE1.Left = 0.5603467!
        Me.lblTEL_TITLE1.MultiLine = False
        Me.lblTEL_TITLE1.Name = "lblTEL_TITLE1"
        Me.lblTEL_TITLE1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblTEL_TITLE1.Text = "TEL："
        Me.lblTEL_TITLE1.Top = 1.312336!
        Me.lblTEL_TITLE1.Width = 0.7603217!
        Me.lblTEL_TITLE2.Height = 0.1874766!
        Me.lblTEL_TITLE2.HyperLink = Nothing
        Me.lblTEL_TITLE2.Left = 0.1770612!
        Me.lblTEL_TITLE2.MultiLine = False
        Me.lblTEL_TITLE2.Name = "lblTEL_TITLE2"
        Me.lblTEL_TITLE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblTEL_TITLE2.Text = "TEL："
        Me.lblTEL_TITLE2.Top = 5.113944!
        Me.lblTEL_TITLE2.Width = 0.7603217!
        Me.lblTEL_TITLE3.Height = 0.1874766!
        Me.lblTEL_TITLE3.HyperLink = Nothing
        Me.lblTEL_TITLE3.Left = 0.3228763!
        Me.lblTEL_TITLE3.MultiLine = False
        Me.lblTEL_TITLE3.Name = "lblTEL_TITLE3"
        Me.lblTEL_TITLE3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblTEL_TITLE3.Text = "TEL："
        Me.lblTEL_TITLE3.Top = 8.884306!
        Me.lblTEL_TITLE3.Width = 0.7603217!
        Me.lblTEL2.Height = 0.1874766!
        Me.lblTEL2.HyperLink = Nothing
        Me.lblTEL2.Left = 0.9582136!
        Me.lblTEL2.Name = "lblTEL2"
        Me.lblTEL2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo" & _
            "-char-set: 128"
        Me.lblTEL2.Text = "TEL2"
        Me.lblTEL2.Top = 5.113944!
        Me.lblTEL2.Width = 2.374703!
        Me.lblTEL3.Height = 0.1874766!
        Me.lblTEL3.HyperLink = Nothing
        Me.lblTEL3.Left = 1.104029!
        Me.lblTEL3.Name = "lblTEL3"
        Me.lblTEL3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo" & _
            "-char-set: 128"
        Me.lblTEL3.Text = "TEL3"
        Me.lblTEL3.Top = 8.884306!
        Me.lblTEL3.Width = 2.176811!
        Me.lblYubin_seikyu.Height = 0.1562305!
        Me.lblYubin_seikyu.HyperLink = Nothing
        Me.lblYubin_seikyu.Left = 0.1958089!
        Me.lblYubin_seikyu.MultiLine = False
        Me.lblYubin_seikyu.Name = "lblYubin_seikyu"
        Me.lblYubin_seikyu.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYubin_seikyu.Text = "〒"
        Me.lblYubin_seikyu.Top = 4.551514!
        Me.lblYubin_seikyu.Width = 0.1562305!
        Me.lblYUBIN_TITLE.Height = 0.1562305!
        Me.lblYUBIN_TITLE.HyperLink = Nothing
        Me.lblYUBIN_TITLE.Left = 3.832854!
        Me.lblYUBIN_TITLE.MultiLine = False
        Me.lblYUBIN_TITLE.Name = "lblYUBIN_TITLE"
        Me.lblYUBIN_TITLE.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYUBIN_TITLE.Text = "〒"
        Me.lblYUBIN_TITLE.Top = 0.8644753!
        Me.lblYUBIN_TITLE.Width = 0.1562305!
        Me.lblYUBIN_TITLE2.Height = 0.1562305!
        Me.lblYUBIN_TITLE2.HyperLink = Nothing
        Me.lblYUBIN_TITLE2.Left = 3.832854!
        Me.lblYUBIN_TITLE2.MultiLine = False
        Me.lblYUBIN_TITLE2.Name = "lblYUBIN_TITLE2"
        Me.lblYUBIN_TITLE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYUBIN_TITLE2.Text = "〒"
        Me.lblYUBIN_TITLE2.Top = 4.69733!
        Me.lblYUBIN_TITLE2.Width = 0.1562305!
        Me.lblYUBIN_TITLE3.Height = 0.1562305!
        Me.lblYUBIN_TITLE3.HyperLink = Nothing
        Me.lblYUBIN_TITLE3.Left = 3.84327!
        Me.lblYUBIN_TITLE3.MultiLine = False
        Me.lblYUBIN_TITLE3.Name = "lblYUBIN_TITLE3"
        Me.lblYUBIN_TITLE3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYUBIN_TITLE3.Text = "〒"
        Me.lblYUBIN_TITLE3.Top = 8.540599!
        Me.lblYUBIN_TITLE3.Width = 0.1562305!
        Me.lblYubin_uriage.Height = 0.1562305!
        Me.lblYubin_uriage.HyperLink = Nothing
        Me.lblYubin_uriage.Left = 0.341624!
        Me.lblYubin_uriage.MultiLine = False
        Me.lblYubin_uriage.Name = "lblYubin_uriage"
        Me.lblYubin_uriage.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYubin_uriage.Text = "〒"
        Me.lblYubin_uriage.Top = 8.394784!
        Me.lblYubin_uriage.Width = 0.1562305!
        Me.lblYubinTitle2.Height = 0.1562305!
        Me.lblYubinTitle2.HyperLink = Nothing
        Me.lblYubinTitle2.Left = 0.5603467!
        Me.lblYubinTitle2.MultiLine = False
        Me.lblYubinTitle2.Name = "lblYubinTitle2"
        Me.lblYubinTitle2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; d" & _
            "do-char-set: 128"
        Me.lblYubinTitle2.Text = "〒"
        Me.lblYubinTitle2.Top = 0.2916302!
        Me.lblYubinTitle2.Width = 0.1562305!
        Me.lblZEINUKI_TITLE.Height = 0.2395534!
        Me.lblZEINUKI_TITLE.HyperLink = Nothing
        Me.lblZEINUKI_TITLE.Left = 0.9373828!
        Me.lblZEINUKI_TITLE.Name = "lblZEINUKI_TITLE"
        Me.lblZEINUKI_TITLE.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblZEINUKI_TITLE.Text = "円(税抜)"
        Me.lblZEINUKI_TITLE.Top = 10.74866!
        Me.lblZEINUKI_TITLE.Width = 0.4895222!
        Me.lblZEINUKI_TITLE2.Height = 0.2395534!
        Me.lblZEINUKI_TITLE2.HyperLink = Nothing
        Me.lblZEINUKI_TITLE2.Left = 0.9373828!
        Me.lblZEINUKI_TITLE2.Name = "lblZEINUKI_TITLE2"
        Me.lblZEINUKI_TITLE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblZEINUKI_TITLE2.Text = "円(税抜)"
        Me.lblZEINUKI_TITLE2.Top = 7.072033!
        Me.lblZEINUKI_TITLE2.Width = 0.5832604!
        Me.lblZEUNIKI_TITLE1.Height = 0.2395534!
        Me.lblZEUNIKI_TITLE1.HyperLink = Nothing
        Me.lblZEUNIKI_TITLE1.Left = 0.9373828!
        Me.lblZEUNIKI_TITLE1.Name = "lblZEUNIKI_TITLE1"
        Me.lblZEUNIKI_TITLE1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblZEUNIKI_TITLE1.Text = "円(税抜)"
        Me.lblZEUNIKI_TITLE1.Top = 3.197517!
        Me.lblZEUNIKI_TITLE1.Width = 0.5832604!
        Me.Line10.Height = 1.611605!
        Me.Line10.Left = 3.155856!
        Me.Line10.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Line10.LineWeight = 1.0!
    End Sub

End Class
