Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

#Region " Windows フォーム デザイナーで生成されたコード "

    'メモ: 以下のプロシージャは、Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。 
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.lblCUSTOMERNO3.Height = 0.2395534!
        Me.lblCUSTOMERNO3.HyperLink = Nothing
        Me.lblCUSTOMERNO3.Left = 4.364038!
        Me.lblCUSTOMERNO3.MultiLine = False
        Me.lblCUSTOMERNO3.Name = "lblCUSTOMERNO3"
        Me.lblCUSTOMERNO3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblCUSTOMERNO3.Text = "CUSTOMERNO3"
        Me.lblCUSTOMERNO3.Top = 7.853185!
        Me.lblCUSTOMERNO3.Width = 1.051952!
        '
        'lblE_MAIL_TITLE
        '
        Me.lblE_MAIL_TITLE.Height = 0.1874766!
        Me.lblE_MAIL_TITLE.HyperLink = Nothing
        Me.lblE_MAIL_TITLE.Left = 0.3228763!
        Me.lblE_MAIL_TITLE.MultiLine = False
        Me.lblE_MAIL_TITLE.Name = "lblE_MAIL_TITLE"
        Me.lblE_MAIL_TITLE.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblE_MAIL_TITLE.Text = "EMAIL："
        Me.lblE_MAIL_TITLE.Top = 9.071783!
        Me.lblE_MAIL_TITLE.Width = 0.7603217!
        '
        'lblGOK_GAKU1
        '
        Me.lblGOK_GAKU1.Height = 0.2395534!
        Me.lblGOK_GAKU1.HyperLink = Nothing
        Me.lblGOK_GAKU1.Left = 3.676624!
        Me.lblGOK_GAKU1.MultiLine = False
        Me.lblGOK_GAKU1.Name = "lblGOK_GAKU1"
        Me.lblGOK_GAKU1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblGOK_GAKU1.Text = "商品代金"
        Me.lblGOK_GAKU1.Top = 3.153078!
        Me.lblGOK_GAKU1.Width = 1.104029!
        '
        'lblGOK_GAKU2
        '
        Me.lblGOK_GAKU2.Height = 0.2395534!
        Me.lblGOK_GAKU2.HyperLink = Nothing
        Me.lblGOK_GAKU2.Left = 3.676624!
        Me.lblGOK_GAKU2.MultiLine = False
        Me.lblGOK_GAKU2.Name = "lblGOK_GAKU2"
        Me.lblGOK_GAKU2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblGOK_GAKU2.Text = "GOK_GAKU2"
        Me.lblGOK_GAKU2.Top = 7.011624!
        Me.lblGOK_GAKU2.Width = 1.104029!
        '
        'lblGOK_GAKU3
        '
        Me.lblGOK_GAKU3.Height = 0.2395534!
        Me.lblGOK_GAKU3.HyperLink = Nothing
        Me.lblGOK_GAKU3.Left = 3.676624!
        Me.lblGOK_GAKU3.MultiLine = False
        Me.lblGOK_GAKU3.Name = "lblGOK_GAKU3"
        Me.lblGOK_GAKU3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblGOK_GAKU3.Text = "GOK_GAKU3"
        Me.lblGOK_GAKU3.Top = 10.70422!
        Me.lblGOK_GAKU3.Width = 1.104029!
        '
        'lblHandling2
        '
        Me.lblHandling2.Height = 0.2395534!
        Me.lblHandling2.HyperLink = Nothing
        Me.lblHandling2.Left = 1.374828!
        Me.lblHandling2.MultiLine = False
        Me.lblHandling2.Name = "lblHandling2"
        Me.lblHandling2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblHandling2.Text = "HANDLING2"
        Me.lblHandling2.Top = 7.072033!
        Me.lblHandling2.Width = 0.5207682!
        '
        'lblHandling3
        '
        Me.lblHandling3.Height = 0.2395534!
        Me.lblHandling3.HyperLink = Nothing
        Me.lblHandling3.Left = 1.374828!
        Me.lblHandling3.MultiLine = False
        Me.lblHandling3.Name = "lblHandling3"
        Me.lblHandling3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblHandling3.Text = "HANDLING3"
        Me.lblHandling3.Top = 10.74866!
        Me.lblHandling3.Width = 0.5207682!
        '
        'lblHtax_div1
        '
        Me.lblHtax_div1.Height = 0.2395534!
        Me.lblHtax_div1.HyperLink = Nothing
        Me.lblHtax_div1.Left = 1.895597!
        Me.lblHtax_div1.Name = "lblHtax_div1"
        Me.lblHtax_div1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblHtax_div1.Text = "円(税抜)"
        Me.lblHtax_div1.Top = 3.197517!
        Me.lblHtax_div1.Width = 0.6040912!
        '
        'lblHtax_div2
        '
        Me.lblHtax_div2.Height = 0.2395534!
        Me.lblHtax_div2.HyperLink = Nothing
        Me.lblHtax_div2.Left = 1.895597!
        Me.lblHtax_div2.Name = "lblHtax_div2"
        Me.lblHtax_div2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblHtax_div2.Text = "円(税抜)"
        Me.lblHtax_div2.Top = 7.072033!
        Me.lblHtax_div2.Width = 0.4895222!
        '
        'lblHtax_div3
        '
        Me.lblHtax_div3.Height = 0.2395534!
        Me.lblHtax_div3.HyperLink = Nothing
        Me.lblHtax_div3.Left = 1.895597!
        Me.lblHtax_div3.Name = "lblHtax_div3"
        Me.lblHtax_div3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 8.25pt; ddo-char-set: 128"
        Me.lblHtax_div3.Text = "円(税抜)"
        Me.lblHtax_div3.Top = 10.74866!
        Me.lblHtax_div3.Width = 0.4895222!
        '
        'lblID2
        '
        Me.lblID2.Height = 0.2395534!
        Me.lblID2.HyperLink = Nothing
        Me.lblID2.Left = 6.707495!
        Me.lblID2.MultiLine = False
        Me.lblID2.Name = "lblID2"
        Me.lblID2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblID2.Text = "ID2"
        Me.lblID2.Top = 4.046022!
        Me.lblID2.Width = 0.6665834!
        '
        'lblID3
        '
        Me.lblID3.Height = 0.2395534!
        Me.lblID3.HyperLink = Nothing
        Me.lblID3.Left = 6.707495!
        Me.lblID3.MultiLine = False
        Me.lblID3.Name = "lblID3"
        Me.lblID3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: center; ddo-char-set: 128"
        Me.lblID3.Text = "ID3"
        Me.lblID3.Top = 7.853185!
        Me.lblID3.Width = 0.6665834!
        '
        'lblITEM_GAKU21
        '
        Me.lblITEM_GAKU21.Height = 0.2395534!
        Me.lblITEM_GAKU21.HyperLink = Nothing
        Me.lblITEM_GAKU21.Left = 5.395159!
        Me.lblITEM_GAKU21.MultiLine = False
        Me.lblITEM_GAKU21.Name = "lblITEM_GAKU21"
        Me.lblITEM_GAKU21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU21.Text = "ITEM_GAKU21"
        Me.lblITEM_GAKU21.Top = 5.774972!
        Me.lblITEM_GAKU21.Width = 1.020706!
        '
        'lblITEM_GAKU22
        '
        Me.lblITEM_GAKU22.Height = 0.2395534!
        Me.lblITEM_GAKU22.HyperLink = Nothing
        Me.lblITEM_GAKU22.Left = 5.395159!
        Me.lblITEM_GAKU22.MultiLine = False
        Me.lblITEM_GAKU22.Name = "lblITEM_GAKU22"
        Me.lblITEM_GAKU22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU22.Text = "ITEM_GAKU22"
        Me.lblITEM_GAKU22.Top = 6.014526!
        Me.lblITEM_GAKU22.Width = 1.020706!
        '
        'lblITEM_GAKU23
        '
        Me.lblITEM_GAKU23.Height = 0.2395534!
        Me.lblITEM_GAKU23.HyperLink = Nothing
        Me.lblITEM_GAKU23.Left = 5.395159!
        Me.lblITEM_GAKU23.MultiLine = False
        Me.lblITEM_GAKU23.Name = "lblITEM_GAKU23"
        Me.lblITEM_GAKU23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU23.Text = "ITEM_GAKU23"
        Me.lblITEM_GAKU23.Top = 6.254079!
        Me.lblITEM_GAKU23.Width = 1.020706!
        '
        'lblITEM_GAKU24
        '
        Me.lblITEM_GAKU24.Height = 0.2395534!
        Me.lblITEM_GAKU24.HyperLink = Nothing
        Me.lblITEM_GAKU24.Left = 5.395159!
        Me.lblITEM_GAKU24.MultiLine = False
        Me.lblITEM_GAKU24.Name = "lblITEM_GAKU24"
        Me.lblITEM_GAKU24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU24.Text = "ITEM_GAKU24"
        Me.lblITEM_GAKU24.Top = 6.493633!
        Me.lblITEM_GAKU24.Width = 1.020706!
        '
        'lblITEM_GAKU25
        '
        Me.lblITEM_GAKU25.Height = 0.2395534!
        Me.lblITEM_GAKU25.HyperLink = Nothing
        Me.lblITEM_GAKU25.Left = 5.395159!
        Me.lblITEM_GAKU25.MultiLine = False
        Me.lblITEM_GAKU25.Name = "lblITEM_GAKU25"
        Me.lblITEM_GAKU25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU25.Text = "ITEM_GAKU25"
        Me.lblITEM_GAKU25.Top = 6.733186!
        Me.lblITEM_GAKU25.Width = 1.020706!
        '
        'lblITEM_GAKU31
        '
        Me.lblITEM_GAKU31.Height = 0.2395534!
        Me.lblITEM_GAKU31.HyperLink = Nothing
        Me.lblITEM_GAKU31.Left = 5.395159!
        Me.lblITEM_GAKU31.MultiLine = False
        Me.lblITEM_GAKU31.Name = "lblITEM_GAKU31"
        Me.lblITEM_GAKU31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU31.Text = "ITEM_GAKU31"
        Me.lblITEM_GAKU31.Top = 9.467566!
        Me.lblITEM_GAKU31.Width = 1.020706!
        '
        'lblITEM_GAKU32
        '
        Me.lblITEM_GAKU32.Height = 0.2395534!
        Me.lblITEM_GAKU32.HyperLink = Nothing
        Me.lblITEM_GAKU32.Left = 5.395159!
        Me.lblITEM_GAKU32.MultiLine = False
        Me.lblITEM_GAKU32.Name = "lblITEM_GAKU32"
        Me.lblITEM_GAKU32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU32.Text = "ITEM_GAKU32"
        Me.lblITEM_GAKU32.Top = 9.70712!
        Me.lblITEM_GAKU32.Width = 1.020706!
        '
        'lblITEM_GAKU33
        '
        Me.lblITEM_GAKU33.Height = 0.2395534!
        Me.lblITEM_GAKU33.HyperLink = Nothing
        Me.lblITEM_GAKU33.Left = 5.395159!
        Me.lblITEM_GAKU33.MultiLine = False
        Me.lblITEM_GAKU33.Name = "lblITEM_GAKU33"
        Me.lblITEM_GAKU33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU33.Text = "ITEM_GAKU33"
        Me.lblITEM_GAKU33.Top = 9.946673!
        Me.lblITEM_GAKU33.Width = 1.020706!
        '
        'lblITEM_GAKU34
        '
        Me.lblITEM_GAKU34.Height = 0.2395534!
        Me.lblITEM_GAKU34.HyperLink = Nothing
        Me.lblITEM_GAKU34.Left = 5.395159!
        Me.lblITEM_GAKU34.MultiLine = False
        Me.lblITEM_GAKU34.Name = "lblITEM_GAKU34"
        Me.lblITEM_GAKU34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU34.Text = "ITEM_GAKU34"
        Me.lblITEM_GAKU34.Top = 10.18623!
        Me.lblITEM_GAKU34.Width = 1.020706!
        '
        'lblITEM_GAKU35
        '
        Me.lblITEM_GAKU35.Height = 0.2395534!
        Me.lblITEM_GAKU35.HyperLink = Nothing
        Me.lblITEM_GAKU35.Left = 5.395159!
        Me.lblITEM_GAKU35.MultiLine = False
        Me.lblITEM_GAKU35.Name = "lblITEM_GAKU35"
        Me.lblITEM_GAKU35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: mid" & _
            "dle; ddo-char-set: 128"
        Me.lblITEM_GAKU35.Text = "ITEM_GAKU35"
        Me.lblITEM_GAKU35.Top = 10.42578!
        Me.lblITEM_GAKU35.Width = 1.020706!
        '
        'lblITEM_SURYO21
        '
        Me.lblITEM_SURYO21.Height = 0.2395534!
        Me.lblITEM_SURYO21.HyperLink = Nothing
        Me.lblITEM_SURYO21.Left = 3.187102!
        Me.lblITEM_SURYO21.MultiLine = False
        Me.lblITEM_SURYO21.Name = "lblITEM_SURYO21"
        Me.lblITEM_SURYO21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO21.Text = "ITEM_SURYO21"
        Me.lblITEM_SURYO21.Top = 5.774972!
        Me.lblITEM_SURYO21.Width = 0.7082449!
        '
        'lblITEM_SURYO22
        '
        Me.lblITEM_SURYO22.Height = 0.2395534!
        Me.lblITEM_SURYO22.HyperLink = Nothing
        Me.lblITEM_SURYO22.Left = 3.187102!
        Me.lblITEM_SURYO22.MultiLine = False
        Me.lblITEM_SURYO22.Name = "lblITEM_SURYO22"
        Me.lblITEM_SURYO22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO22.Text = "ITEM_SURYO22"
        Me.lblITEM_SURYO22.Top = 6.014526!
        Me.lblITEM_SURYO22.Width = 0.7082449!
        '
        'lblITEM_SURYO23
        '
        Me.lblITEM_SURYO23.Height = 0.2395534!
        Me.lblITEM_SURYO23.HyperLink = Nothing
        Me.lblITEM_SURYO23.Left = 3.187102!
        Me.lblITEM_SURYO23.MultiLine = False
        Me.lblITEM_SURYO23.Name = "lblITEM_SURYO23"
        Me.lblITEM_SURYO23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO23.Text = "ITEM_SURYO23"
        Me.lblITEM_SURYO23.Top = 6.254079!
        Me.lblITEM_SURYO23.Width = 0.7082449!
        '
        'lblITEM_SURYO24
        '
        Me.lblITEM_SURYO24.Height = 0.2395534!
        Me.lblITEM_SURYO24.HyperLink = Nothing
        Me.lblITEM_SURYO24.Left = 3.187102!
        Me.lblITEM_SURYO24.MultiLine = False
        Me.lblITEM_SURYO24.Name = "lblITEM_SURYO24"
        Me.lblITEM_SURYO24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO24.Text = "ITEM_SURYO24"
        Me.lblITEM_SURYO24.Top = 6.493633!
        Me.lblITEM_SURYO24.Width = 0.7082449!
        '
        'lblITEM_SURYO25
        '
        Me.lblITEM_SURYO25.Height = 0.2395534!
        Me.lblITEM_SURYO25.HyperLink = Nothing
        Me.lblITEM_SURYO25.Left = 3.187102!
        Me.lblITEM_SURYO25.MultiLine = False
        Me.lblITEM_SURYO25.Name = "lblITEM_SURYO25"
        Me.lblITEM_SURYO25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO25.Text = "ITEM_SURYO25"
        Me.lblITEM_SURYO25.Top = 6.733186!
        Me.lblITEM_SURYO25.Width = 0.7082449!
        '
        'lblITEM_SURYO31
        '
        Me.lblITEM_SURYO31.Height = 0.2395534!
        Me.lblITEM_SURYO31.HyperLink = Nothing
        Me.lblITEM_SURYO31.Left = 3.187102!
        Me.lblITEM_SURYO31.MultiLine = False
        Me.lblITEM_SURYO31.Name = "lblITEM_SURYO31"
        Me.lblITEM_SURYO31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO31.Text = "ITEM_SURYO31"
        Me.lblITEM_SURYO31.Top = 9.467566!
        Me.lblITEM_SURYO31.Width = 0.7082449!
        '
        'lblITEM_SURYO32
        '
        Me.lblITEM_SURYO32.Height = 0.2395534!
        Me.lblITEM_SURYO32.HyperLink = Nothing
        Me.lblITEM_SURYO32.Left = 3.187102!
        Me.lblITEM_SURYO32.MultiLine = False
        Me.lblITEM_SURYO32.Name = "lblITEM_SURYO32"
        Me.lblITEM_SURYO32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO32.Text = "ITEM_SURYO32"
        Me.lblITEM_SURYO32.Top = 9.70712!
        Me.lblITEM_SURYO32.Width = 0.7082449!
        '
        'lblITEM_SURYO33
        '
        Me.lblITEM_SURYO33.Height = 0.2395534!
        Me.lblITEM_SURYO33.HyperLink = Nothing
        Me.lblITEM_SURYO33.Left = 3.187102!
        Me.lblITEM_SURYO33.MultiLine = False
        Me.lblITEM_SURYO33.Name = "lblITEM_SURYO33"
        Me.lblITEM_SURYO33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO33.Text = "ITEM_SURYO33"
        Me.lblITEM_SURYO33.Top = 9.946673!
        Me.lblITEM_SURYO33.Width = 0.7082449!
        '
        'lblITEM_SURYO34
        '
        Me.lblITEM_SURYO34.Height = 0.2395534!
        Me.lblITEM_SURYO34.HyperLink = Nothing
        Me.lblITEM_SURYO34.Left = 3.187102!
        Me.lblITEM_SURYO34.MultiLine = False
        Me.lblITEM_SURYO34.Name = "lblITEM_SURYO34"
        Me.lblITEM_SURYO34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO34.Text = "ITEM_SURYO34"
        Me.lblITEM_SURYO34.Top = 10.18623!
        Me.lblITEM_SURYO34.Width = 0.7082449!
        '
        'lblITEM_SURYO35
        '
        Me.lblITEM_SURYO35.Height = 0.2395534!
        Me.lblITEM_SURYO35.HyperLink = Nothing
        Me.lblITEM_SURYO35.Left = 3.187102!
        Me.lblITEM_SURYO35.MultiLine = False
        Me.lblITEM_SURYO35.Name = "lblITEM_SURYO35"
        Me.lblITEM_SURYO35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; vertical-align: middle;" & _
            " ddo-char-set: 128"
        Me.lblITEM_SURYO35.Text = "ITEM_SURYO35"
        Me.lblITEM_SURYO35.Top = 10.42578!
        Me.lblITEM_SURYO35.Width = 0.7082449!
        '
        'lblITEM1
        '
        Me.lblITEM1.Height = 0.2395534!
        Me.lblITEM1.HyperLink = Nothing
        Me.lblITEM1.Left = 0.2471913!
        Me.lblITEM1.Name = "lblITEM1"
        Me.lblITEM1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM1.Text = "ITEM1"
        Me.lblITEM1.Top = 1.916427!
        Me.lblITEM1.Width = 2.928801!
        '
        'lblITEM2
        '
        Me.lblITEM2.Height = 0.2395534!
        Me.lblITEM2.HyperLink = Nothing
        Me.lblITEM2.Left = 0.2471913!
        Me.lblITEM2.Name = "lblITEM2"
        Me.lblITEM2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM2.Text = "ITEM2"
        Me.lblITEM2.Top = 2.155981!
        Me.lblITEM2.Width = 2.928801!
        '
        'lblITEM21
        '
        Me.lblITEM21.Height = 0.2395534!
        Me.lblITEM21.HyperLink = Nothing
        Me.lblITEM21.Left = 0.2471913!
        Me.lblITEM21.Name = "lblITEM21"
        Me.lblITEM21.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM21.Text = "ITEM21"
        Me.lblITEM21.Top = 5.774972!
        Me.lblITEM21.Width = 2.928801!
        '
        'lblITEM22
        '
        Me.lblITEM22.Height = 0.2395534!
        Me.lblITEM22.HyperLink = Nothing
        Me.lblITEM22.Left = 0.2471913!
        Me.lblITEM22.Name = "lblITEM22"
        Me.lblITEM22.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM22.Text = "ITEM22"
        Me.lblITEM22.Top = 6.014526!
        Me.lblITEM22.Width = 2.928801!
        '
        'lblITEM23
        '
        Me.lblITEM23.Height = 0.2395534!
        Me.lblITEM23.HyperLink = Nothing
        Me.lblITEM23.Left = 0.2471913!
        Me.lblITEM23.Name = "lblITEM23"
        Me.lblITEM23.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM23.Text = "ITEM23"
        Me.lblITEM23.Top = 6.254079!
        Me.lblITEM23.Width = 2.928801!
        '
        'lblITEM24
        '
        Me.lblITEM24.Height = 0.2395534!
        Me.lblITEM24.HyperLink = Nothing
        Me.lblITEM24.Left = 0.2471913!
        Me.lblITEM24.Name = "lblITEM24"
        Me.lblITEM24.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM24.Text = "ITEM24"
        Me.lblITEM24.Top = 6.493633!
        Me.lblITEM24.Width = 2.928801!
        '
        'lblITEM25
        '
        Me.lblITEM25.Height = 0.2395534!
        Me.lblITEM25.HyperLink = Nothing
        Me.lblITEM25.Left = 0.2471913!
        Me.lblITEM25.Name = "lblITEM25"
        Me.lblITEM25.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM25.Text = "ITEM25"
        Me.lblITEM25.Top = 6.733186!
        Me.lblITEM25.Width = 2.928801!
        '
        'lblITEM3
        '
        Me.lblITEM3.Height = 0.2395534!
        Me.lblITEM3.HyperLink = Nothing
        Me.lblITEM3.Left = 0.2471913!
        Me.lblITEM3.Name = "lblITEM3"
        Me.lblITEM3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM3.Text = "ITEM3"
        Me.lblITEM3.Top = 2.395534!
        Me.lblITEM3.Width = 2.928801!
        '
        'lblITEM31
        '
        Me.lblITEM31.Height = 0.2395534!
        Me.lblITEM31.HyperLink = Nothing
        Me.lblITEM31.Left = 0.2471913!
        Me.lblITEM31.Name = "lblITEM31"
        Me.lblITEM31.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM31.Text = "ITEM31"
        Me.lblITEM31.Top = 9.467566!
        Me.lblITEM31.Width = 2.928801!
        '
        'lblITEM32
        '
        Me.lblITEM32.Height = 0.2395534!
        Me.lblITEM32.HyperLink = Nothing
        Me.lblITEM32.Left = 0.2471913!
        Me.lblITEM32.Name = "lblITEM32"
        Me.lblITEM32.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM32.Text = "ITEM32"
        Me.lblITEM32.Top = 9.70712!
        Me.lblITEM32.Width = 2.928801!
        '
        'lblITEM33
        '
        Me.lblITEM33.Height = 0.2395534!
        Me.lblITEM33.HyperLink = Nothing
        Me.lblITEM33.Left = 0.2471913!
        Me.lblITEM33.Name = "lblITEM33"
        Me.lblITEM33.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM33.Text = "ITEM33"
        Me.lblITEM33.Top = 9.946673!
        Me.lblITEM33.Width = 2.928801!
        '
        'lblITEM34
        '
        Me.lblITEM34.Height = 0.2395534!
        Me.lblITEM34.HyperLink = Nothing
        Me.lblITEM34.Left = 0.2471913!
        Me.lblITEM34.Name = "lblITEM34"
        Me.lblITEM34.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM34.Text = "ITEM34"
        Me.lblITEM34.Top = 10.18623!
        Me.lblITEM34.Width = 2.928801!
        '
        'lblITEM35
        '
        Me.lblITEM35.Height = 0.2395534!
        Me.lblITEM35.HyperLink = Nothing
        Me.lblITEM35.Left = 0.2471913!
        Me.lblITEM35.Name = "lblITEM35"
        Me.lblITEM35.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM35.Text = "ITEM35"
        Me.lblITEM35.Top = 10.42578!
        Me.lblITEM35.Width = 2.928801!
        '
        'lblITEM4
        '
        Me.lblITEM4.Height = 0.2395534!
        Me.lblITEM4.HyperLink = Nothing
        Me.lblITEM4.Left = 0.2471913!
        Me.lblITEM4.Name = "lblITEM4"
        Me.lblITEM4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM4.Text = "ITEM4"
        Me.lblITEM4.Top = 2.635087!
        Me.lblITEM4.Width = 2.928801!
        '
        'lblITEM5
        '
        Me.lblITEM5.Height = 0.2395534!
        Me.lblITEM5.HyperLink = Nothing
        Me.lblITEM5.Left = 0.2471913!
        Me.lblITEM5.Name = "lblITEM5"
        Me.lblITEM5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblITEM5.Text = "ITEM5"
        Me.lblITEM5.Top = 2.874641!
        Me.lblITEM5.Width = 2.928801!
        '
        'lblJJUSYO1
        '
        Me.lblJJUSYO1.Height = 0.2707995!
        Me.lblJJUSYO1.HyperLink = Nothing
        Me.lblJJUSYO1.Left = 4.582761!
        Me.lblJJUSYO1.Name = "lblJJUSYO1"
        Me.lblJJUSYO1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: top; white-space: inherit; d" & _
            "do-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblJJUSYO1.Text = "JJUSYO1"
        Me.lblJJUSYO1.Top = 0.8644753!
        Me.lblJJUSYO1.Width = 2.478857!
        '
        'lblJJUSYO2
        '
        Me.lblJJUSYO2.Height = 0.2707995!
        Me.lblJJUSYO2.HyperLink = Nothing
        Me.lblJJUSYO2.Left = 4.582761!
        Me.lblJJUSYO2.Name = "lblJJUSYO2"
        Me.lblJJUSYO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: top; white-space: inherit; d" & _
            "do-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblJJUSYO2.Text = "JJUSYO2"
        Me.lblJJUSYO2.Top = 4.69733!
        Me.lblJJUSYO2.Width = 2.478857!
        '
        'lblJJUSYO3
        '
        Me.lblJJUSYO3.Height = 0.2707995!
        Me.lblJJUSYO3.HyperLink = Nothing
        Me.lblJJUSYO3.Left = 4.593176!
        Me.lblJJUSYO3.Name = "lblJJUSYO3"
        Me.lblJJUSYO3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: top; white-space: inherit; d" & _
            "do-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblJJUSYO3.Text = "JJUSYO3"
        Me.lblJJUSYO3.Top = 8.540599!
        Me.lblJJUSYO3.Width = 2.478857!
        '
        'lblJTEL_TITLE
        '
        Me.lblJTEL_TITLE.Height = 0.1562305!
        Me.lblJTEL_TITLE.HyperLink = Nothing
        Me.lblJTEL_TITLE.Left = 4.582761!
        Me.lblJTEL_TITLE.MultiLine = False
        Me.lblJTEL_TITLE.Name = "lblJTEL_TITLE"
        Me.lblJTEL_TITLE.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo" & _
            "-char-set: 128"
        Me.lblJTEL_TITLE.Text = "TEL："
        Me.lblJTEL_TITLE.Top = 1.135275!
        Me.lblJTEL_TITLE.Width = 0.3228763!
        '
        'lblJTEL_TITLE2
        '
        Me.lblJTEL_TITLE2.Height = 0.1562305!
        Me.lblJTEL_TITLE2.HyperLink = Nothing
        Me.lblJTEL_TITLE2.Left = 4.582761!
        Me.lblJTEL_TITLE2.MultiLine = False
        Me.lblJTEL_TITLE2.Name = "lblJTEL_TITLE2"
        Me.lblJTEL_TITLE2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo" & _
            "-char-set: 128"
        Me.lblJTEL_TITLE2.Text = "TEL："
        Me.lblJTEL_TITLE2.Top = 4.968129!
        Me.lblJTEL_TITLE2.Width = 0.3228763!
        '
        'lblJTEL_TITLE3
        '
        Me.lblJTEL_TITLE3.Height = 0.1562305!
        Me.lblJTEL_TITLE3.HyperLink = Nothing
        Me.lblJTEL_TITLE3.Left = 4.593176!
        Me.lblJTEL_TITLE3.MultiLine = False
        Me.lblJTEL_TITLE3.Name = "lblJTEL_TITLE3"
        Me.lblJTEL_TITLE3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo" & _
            "-char-set: 128"
        Me.lblJTEL_TITLE3.Text = "TEL："
        Me.lblJTEL_TITLE3.Top = 8.811399!
        Me.lblJTEL_TITLE3.Width = 0.3228763!
        '
        'lblJTEL2
        '
        Me.lblJTEL2.Height = 0.1562305!
        Me.lblJTEL2.HyperLink = Nothing
        Me.lblJTEL2.Left = 4.884806!
        Me.lblJTEL2.MultiLine = False
        Me.lblJTEL2.Name = "lblJTEL2"
        Me.lblJTEL2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo-" & _
            "char-set: 128"
        Me.lblJTEL2.Text = "JTEL2"
        Me.lblJTEL2.Top = 4.968129!
        Me.lblJTEL2.Width = 2.145565!
        '
        'lblJTEL3
        '
        Me.lblJTEL3.Height = 0.1562305!
        Me.lblJTEL3.HyperLink = Nothing
        Me.lblJTEL3.Left = 4.895222!
        Me.lblJTEL3.MultiLine = False
        Me.lblJTEL3.Name = "lblJTEL3"
        Me.lblJTEL3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo-" & _
            "char-set: 128"
        Me.lblJTEL3.Text = "JTEL3"
        Me.lblJTEL3.Top = 8.811399!
        Me.lblJTEL3.Width = 2.145565!
        '
        'lblJYUBIN2
        '
        Me.lblJYUBIN2.Height = 0.1562305!
        Me.lblJYUBIN2.HyperLink = Nothing
        Me.lblJYUBIN2.Left = 3.989085!
        Me.lblJYUBIN2.MultiLine = False
        Me.lblJYUBIN2.Name = "lblJYUBIN2"
        Me.lblJYUBIN2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo-" & _
            "char-set: 128"
        Me.lblJYUBIN2.Text = "JYUBIN2"
        Me.lblJYUBIN2.Top = 4.69733!
        Me.lblJYUBIN2.Width = 0.5936758!
        '
        'lblJYUBIN3
        '
        Me.lblJYUBIN3.Height = 0.1562305!
        Me.lblJYUBIN3.HyperLink = Nothing
        Me.lblJYUBIN3.Left = 3.9995!
        Me.lblJYUBIN3.Name = "lblJYUBIN3"
        Me.lblJYUBIN3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: left; vertical-align: top; ddo-" & _
            "char-set: 128"
        Me.lblJYUBIN3.Text = "JYUBIN3"
        Me.lblJYUBIN3.Top = 8.540599!
        Me.lblJYUBIN3.Width = 0.5936758!
        '
        'lblKoza
        '
        Me.lblKoza.Height = 0.4374453!
        Me.lblKoza.HyperLink = Nothing
        Me.lblKoza.Left = 3.832854!
        Me.lblKoza.Name = "lblKoza"
        Me.lblKoza.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: top; white-space: inherit; d" & _
            "do-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblKoza.Text = "口座情報"
        Me.lblKoza.Top = 5.166021!
        Me.lblKoza.Width = 2.749656!
        '
        'lblMask1
        '
        Me.lblMask1.Height = 0.1562305!
        Me.lblMask1.HyperLink = Nothing
        Me.lblMask1.Left = 5.853435!
        Me.lblMask1.MultiLine = False
        Me.lblMask1.Name = "lblMask1"
        Me.lblMask1.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask1.Text = "＊＊＊"
        Me.lblMask1.Top = 1.760197!
        Me.lblMask1.Visible = False
        Me.lblMask1.Width = 0.42703!
        '
        'lblMask1_2
        '
        Me.lblMask1_2.Height = 0.1562305!
        Me.lblMask1_2.HyperLink = Nothing
        Me.lblMask1_2.Left = 5.853435!
        Me.lblMask1_2.MultiLine = False
        Me.lblMask1_2.Name = "lblMask1_2"
        Me.lblMask1_2.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask1_2.Text = "＊＊＊"
        Me.lblMask1_2.Top = 5.634712!
        Me.lblMask1_2.Visible = False
        Me.lblMask1_2.Width = 0.42703!
        '
        'lblMask1_3
        '
        Me.lblMask1_3.Height = 0.1562305!
        Me.lblMask1_3.HyperLink = Nothing
        Me.lblMask1_3.Left = 5.843019!
        Me.lblMask1_3.MultiLine = False
        Me.lblMask1_3.Name = "lblMask1_3"
        Me.lblMask1_3.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask1_3.Text = "＊＊＊"
        Me.lblMask1_3.Top = 9.332167!
        Me.lblMask1_3.Visible = False
        Me.lblMask1_3.Width = 0.42703!
        '
        'lblMask2
        '
        Me.lblMask2.Height = 0.2784374!
        Me.lblMask2.HyperLink = Nothing
        Me.lblMask2.Left = 3.478732!
        Me.lblMask2.Name = "lblMask2"
        Me.lblMask2.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask2.Text = "＊＊"
        Me.lblMask2.Top = 3.103779!
        Me.lblMask2.Visible = False
        Me.lblMask2.Width = 0.1562305!
        '
        'lblMask2_2
        '
        Me.lblMask2_2.Height = 0.2784374!
        Me.lblMask2_2.HyperLink = Nothing
        Me.lblMask2_2.Left = 3.478732!
        Me.lblMask2_2.Name = "lblMask2_2"
        Me.lblMask2_2.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask2_2.Text = "＊＊"
        Me.lblMask2_2.Top = 6.978294!
        Me.lblMask2_2.Visible = False
        Me.lblMask2_2.Width = 0.1562305!
        '
        'lblMask2_3
        '
        Me.lblMask2_3.Height = 0.2784374!
        Me.lblMask2_3.HyperLink = Nothing
        Me.lblMask2_3.Left = 3.478732!
        Me.lblMask2_3.Name = "lblMask2_3"
        Me.lblMask2_3.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: middle; dd" & _
            "o-char-set: 128"
        Me.lblMask2_3.Text = "＊＊"
        Me.lblMask2_3.Top = 10.67575!
        Me.lblMask2_3.Visible = False
        Me.lblMask2_3.Width = 0.1562305!
        '
        'lblName1
        '
        Me.lblName1.Height = 0.1978919!
        Me.lblName1.HyperLink = Nothing
        Me.lblName1.Left = 0.5624297!
        Me.lblName1.Name = "lblName1"
        Me.lblName1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; white-space: inheri" & _
            "t; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblName1.Text = "NAME1"
        Me.lblName1.Top = 1.114444!
        Me.lblName1.Width = 3.166271!
        '
        'LblName2
        '
        Me.LblName2.Height = 0.1978919!
        Me.LblName2.HyperLink = Nothing
        Me.LblName2.Left = 0.1874766!
        Me.LblName2.Name = "LblName2"
        Me.LblName2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; white-space: inheri" & _
            "t; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.LblName2.Text = "NAME2"
        Me.LblName2.Top = 4.207808!
        Me.LblName2.Width = 3.166271!
        '
        'lblNAME3
        '
        Me.lblNAME3.Height = 0.2395534!
        Me.lblNAME3.HyperLink = Nothing
        Me.lblNAME3.Left = 0.3332917!
        Me.lblNAME3.Name = "lblNAME3"
        Me.lblNAME3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; vertical-align: top; white-space: inherit" & _
            "; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblNAME3.Text = "NAME3"
        Me.lblNAME3.Top = 8.259384!
        Me.lblNAME3.Width = 2.947548!
        '
        'lblOrder2
        '
        Me.lblOrder2.Height = 0.229138!
        Me.lblOrder2.HyperLink = Nothing
        Me.lblOrder2.Left = 0.458276!
        Me.lblOrder2.Name = "lblOrder2"
        Me.lblOrder2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; vertical-align: middle; white-space: inheri" & _
            "t; ddo-char-set: 128; ddo-wrap-mode: char-wrap"
        Me.lblOrder2.Text = "注文主"
        Me.lblOrder2.Top = 3.124609!
        Me.lblOrder2.Width = 2.687164!
        '
        'lblPageNo
        '
        Me.lblPageNo.Height = 0.229138!
        Me.lblPageNo.HyperLink = Nothing
        Me.lblPageNo.Left = 6.707495!
        Me.lblPageNo.MultiLine = False
        Me.lblPageNo.Name = "lblPageNo"
        Me.lblPageNo.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-align: center; ddo-char-set: 128"
        Me.lblPageNo.Text = "PageNo"
        Me.lblPageNo.Top = 0.4061992!
        Me.lblPageNo.Width = 0.6665834!
        '
        'lblPageNo2
        '
        Me.lblPageNo2.Height = 0.229138!
        Me.lblPageNo2.HyperLink = Nothing
        Me.lblPageNo2.Left = 6.707495!
        Me.lblPageNo2.MultiLine = False
        Me.lblPageNo2.Name = "lblPageNo2"
        Me.lblPageNo2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-align: center; ddo-char-set: 128"
        Me.lblPageNo2.Text = "PageNo"
        Me.lblPageNo2.Top = 4.259884!
        Me.lblPageNo2.Width = 0.6665834!
        '
        'lblPageNo3
        '
        Me.lblPageNo3.Height = 0.229138!
        Me.lblPageNo3.HyperLink = Nothing
        Me.lblPageNo3.Left = 6.707495!
        Me.lblPageNo3.MultiLine = False
        Me.lblPageNo3.Name = "lblPageNo3"
        Me.lblPageNo3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9.75pt; text-align: center; ddo-char-set: 128"
        Me.lblPageNo3.Text = "PageNo"
        Me.lblPageNo3.Top = 8.092738!
        Me.lblPageNo3.Width = 0.6665834!
        '
        'lblSeiInfo1
        '
        Me.lblSeiInfo1.Height = 0.1249844!
        Me.lblSeiInfo1.HyperLink = Nothing
        Me.lblSeiInfo1.Left = 3.468316!
        Me.lblSeiInfo1.MultiLine = False
        Me.lblSeiInfo1.Name = "lblSeiInfo1"
        Me.lblSeiInfo1.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblSeiInfo1.Text = "Company"
        Me.lblSeiInfo1.Top = 8.998876!
        Me.lblSeiInfo1.Width = 2.978794!
        '
        'lblSeiInfo2
        '
        Me.lblSeiInfo2.Height = 0.1249844!
        Me.lblSeiInfo2.HyperLink = Nothing
        Me.lblSeiInfo2.Left = 3.468316!
        Me.lblSeiInfo2.MultiLine = False
        Me.lblSeiInfo2.Name = "lblSeiInfo2"
        Me.lblSeiInfo2.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblSeiInfo2.Text = "Division"
        Me.lblSeiInfo2.Top = 9.103028!
        Me.lblSeiInfo2.Width = 2.978794!
        '
        'lblSeiInfo3
        '
        Me.lblSeiInfo3.Height = 0.1249844!
        Me.lblSeiInfo3.HyperLink = Nothing
        Me.lblSeiInfo3.Left = 3.468316!
        Me.lblSeiInfo3.MultiLine = False
        Me.lblSeiInfo3.Name = "lblSeiInfo3"
        Me.lblSeiInfo3.Style = "font-family: ＭＳ 明朝; font-size: 8.25pt; text-align: left; vertical-align: top; dd" & _
            "o-char-set: 128"
        Me.lblSeiInfo3.Text = "Simei"
        Me.lblSeiInfo3.Top = 9.210654!
        Me.lblSeiInfo3.Width = 2.978794!
        '
        'lblSEK_GAKU2
        '
        Me.lblSEK_GAKU2.Height = 0.2395534!
        Me.lblSEK_GAKU2.HyperLink = Nothing
        Me.lblSEK_GAKU2.Left = 6.311711!
        Me.lblSEK_GAKU2.MultiLine = False
        Me.lblSEK_GAKU2.Name = "lblSEK_GAKU2"
        Me.lblSEK_GAKU2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; vertical-align: midd" & _
            "le; ddo-char-set: 128"
        Me.lblSEK_GAKU2.Text = "SEK_GAKU2"
        Me.lblSEK_GAKU2.Top = 7.011624!
        Me.lblSEK_GAKU2.Width = 1.062367!
        '
        'lblSEK_GAKU3
        '
        Me.lblSEK_GAKU3.Height = 0.2395534!
        Me.lblSEK_GAKU3.HyperLink = Nothing
        Me.lblSEK_GAKU3.Left = 6.311711!
        Me.lblSEK_GAKU3.MultiLine = False
        Me.lblSEK_GAKU3.Name = "lblSEK_GAKU3"
    End Sub

#End Region

End Class
