Partial Public Class rptPickingListSyuYmd
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは ActiveReports デザイナに必要です。
    'デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        'Label60
        Me.Label60.Top = 1.020706!
        Me.Label60.Width = 0.1978919!
        'Label61
        Me.Label61.Height = 0.1638684!
        Me.Label61.HyperLink = Nothing
        Me.Label61.Left = 1.270675!
        Me.Label61.MultiLine = False
        Me.Label61.Name = "Label61"
        Me.Label61.Style = "font-family: ＭＳ Ｐ明朝; vertical-align: top"
        Me.Label61.Text = "〒"
        Me.Label61.Top = 2.239304!
        Me.Label61.Width = 0.1978919!
        'Label62
        Me.Label62.Height = 0.1638684!
        Me.Label62.HyperLink = Nothing
        Me.Label62.Left = 1.780315!
        Me.Label62.MultiLine = False
        Me.Label62.Name = "Label62"
        Me.Label62.Style = "font-family: ＭＳ Ｐ明朝"
        Me.Label62.Text = "／"
        Me.Label62.Top = 3.687008!
        Me.Label62.Width = 0.1978919!
        'Label7
        Me.Label7.Height = 0.1638684!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 0.3020456!
        Me.Label7.MultiLine = False
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "text-align: center"
        Me.Label7.Text = "TEL"
        Me.Label7.Top = 1.413018!
        Me.Label7.Width = 0.885306!
        'Label8
        Me.Label8.Height = 0.1638684!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 0.3020456!
        Me.Label8.MultiLine = False
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "text-align: center"
        Me.Label8.Text = "E-Mail"
        Me.Label8.Top = 1.576192!
        Me.Label8.Width = 0.885306!
        'Label9
        Me.Label9.Height = 0.1353997!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 0!
        Me.Label9.MultiLine = False
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "text-align: center"
        Me.Label9.Text = "注"
        Me.Label9.Top = 0.8748907!
        Me.Label9.Width = 0.312461!
        'lblRepeatCnt
        Me.lblRepeatCnt.Height = 0.1666458!
        Me.lblRepeatCnt.HyperLink = Nothing
        Me.lblRepeatCnt.Left = 5.697205!
        Me.lblRepeatCnt.MultiLine = False
        Me.lblRepeatCnt.Name = "lblRepeatCnt"
        Me.lblRepeatCnt.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; white-space: nowrap; ddo-wrap-mode: nowra" & _
    "p"
        Me.lblRepeatCnt.Text = "0"
        Me.lblRepeatCnt.Top = 1.576192!
        Me.lblRepeatCnt.Width = 0.7499063!
        'lblTani1
        Me.lblTani1.Height = 0.1666458!
        Me.lblTani1.HyperLink = Nothing
        Me.lblTani1.Left = 5.634712!
        Me.lblTani1.MultiLine = False
        Me.lblTani1.Name = "lblTani1"
        Me.lblTani1.Style = "font-family: ＭＳ Ｐ明朝; white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani1.Text = "(個)"
        Me.lblTani1.Top = 4.332792!
        Me.lblTani1.Width = 0.5728451!
        'lblTani10
        Me.lblTani10.Height = 0.1666458!
        Me.lblTani10.HyperLink = Nothing
        Me.lblTani10.Left = 5.634712!
        Me.lblTani10.MultiLine = False
        Me.lblTani10.Name = "lblTani10"
        Me.lblTani10.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani10.Text = "(個)"
        Me.lblTani10.Top = 7.197018!
        Me.lblTani10.Width = 0.5728451!
        'lblTani11
        Me.lblTani11.Height = 0.1666458!
        Me.lblTani11.HyperLink = Nothing
        Me.lblTani11.Left = 5.634712!
        Me.lblTani11.MultiLine = False
        Me.lblTani11.Name = "lblTani11"
        Me.lblTani11.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani11.Text = "(個)"
        Me.lblTani11.Top = 7.519893!
        Me.lblTani11.Width = 0.5728451!
        'lblTani12
        Me.lblTani12.Height = 0.1666458!
        Me.lblTani12.HyperLink = Nothing
        Me.lblTani12.Left = 5.634712!
        Me.lblTani12.MultiLine = False
        Me.lblTani12.Name = "lblTani12"
        Me.lblTani12.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani12.Text = "(個)"
        Me.lblTani12.Top = 7.84277!
        Me.lblTani12.Width = 0.5728451!
        'lblTani13
        Me.lblTani13.Height = 0.1666458!
        Me.lblTani13.HyperLink = Nothing
        Me.lblTani13.Left = 5.634712!
        Me.lblTani13.MultiLine = False
        Me.lblTani13.Name = "lblTani13"
        Me.lblTani13.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani13.Text = "(個)"
        Me.lblTani13.Top = 8.144815!
        Me.lblTani13.Width = 0.5728451!
        'lblTani14
        Me.lblTani14.Height = 0.1666458!
        Me.lblTani14.HyperLink = Nothing
        Me.lblTani14.Left = 5.634712!
        Me.lblTani14.MultiLine = False
        Me.lblTani14.Name = "lblTani14"
        Me.lblTani14.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani14.Text = "(個)"
        Me.lblTani14.Top = 8.467691!
        Me.lblTani14.Width = 0.5728451!
        'lblTani15
        Me.lblTani15.Height = 0.1666458!
        Me.lblTani15.HyperLink = Nothing
        Me.lblTani15.Left = 5.634712!
        Me.lblTani15.MultiLine = False
        Me.lblTani15.Name = "lblTani15"
        Me.lblTani15.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani15.Text = "(個)"
        Me.lblTani15.Top = 8.769737!
        Me.lblTani15.Width = 0.5728451!
        'lblTani16
        Me.lblTani16.Height = 0.1666458!
        Me.lblTani16.HyperLink = Nothing
        Me.lblTani16.Left = 5.634712!
        Me.lblTani16.MultiLine = False
        Me.lblTani16.Name = "lblTani16"
        Me.lblTani16.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani16.Text = "(個)"
        Me.lblTani16.Top = 9.082198!
        Me.lblTani16.Width = 0.5728451!
        'lblTani17
        Me.lblTani17.Height = 0.1666458!
        Me.lblTani17.HyperLink = Nothing
        Me.lblTani17.Left = 5.634712!
        Me.lblTani17.MultiLine = False
        Me.lblTani17.Name = "lblTani17"
        Me.lblTani17.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani17.Text = "(個)"
        Me.lblTani17.Top = 9.405075!
        Me.lblTani17.Width = 0.5728451!
        'lblTani18
        Me.lblTani18.Height = 0.1666458!
        Me.lblTani18.HyperLink = Nothing
        Me.lblTani18.Left = 5.634712!
        Me.lblTani18.MultiLine = False
        Me.lblTani18.Name = "lblTani18"
        Me.lblTani18.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani18.Text = "(個)"
        Me.lblTani18.Top = 9.717535!
        Me.lblTani18.Width = 0.5728451!
        'lblTani19
        Me.lblTani19.Height = 0.1666458!
        Me.lblTani19.HyperLink = Nothing
        Me.lblTani19.Left = 5.634712!
        Me.lblTani19.MultiLine = False
        Me.lblTani19.Name = "lblTani19"
        Me.lblTani19.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani19.Text = "(個)"
        Me.lblTani19.Top = 10.04041!
        Me.lblTani19.Width = 0.5728451!
        'lblTani2
        Me.lblTani2.Height = 0.1666458!
        Me.lblTani2.HyperLink = Nothing
        Me.lblTani2.Left = 5.634712!
        Me.lblTani2.MultiLine = False
        Me.lblTani2.Name = "lblTani2"
        Me.lblTani2.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani2.Text = "(個)"
        Me.lblTani2.Top = 4.655668!
        Me.lblTani2.Width = 0.5728451!
        'lblTani20
        Me.lblTani20.Height = 0.1666458!
        Me.lblTani20.HyperLink = Nothing
        Me.lblTani20.Left = 5.634712!
        Me.lblTani20.MultiLine = False
        Me.lblTani20.Name = "lblTani20"
        Me.lblTani20.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani20.Text = "(個)"
        Me.lblTani20.Top = 10.34246!
        Me.lblTani20.Width = 0.5728451!
        'lblTani3
        Me.lblTani3.Height = 0.1666458!
        Me.lblTani3.HyperLink = Nothing
        Me.lblTani3.Left = 5.634712!
        Me.lblTani3.MultiLine = False
        Me.lblTani3.Name = "lblTani3"
        Me.lblTani3.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani3.Text = "(個)"
        Me.lblTani3.Top = 4.978545!
        Me.lblTani3.Width = 0.5728451!
        'lblTani4
        Me.lblTani4.Height = 0.1666458!
        Me.lblTani4.HyperLink = Nothing
        Me.lblTani4.Left = 5.634712!
        Me.lblTani4.MultiLine = False
        Me.lblTani4.Name = "lblTani4"
        Me.lblTani4.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani4.Text = "(個)"
        Me.lblTani4.Top = 5.301421!
        Me.lblTani4.Width = 0.5728451!
        'lblTani5
        Me.lblTani5.Height = 0.1666458!
        Me.lblTani5.HyperLink = Nothing
        Me.lblTani5.Left = 5.634712!
        Me.lblTani5.MultiLine = False
        Me.lblTani5.Name = "lblTani5"
        Me.lblTani5.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani5.Text = "(個)"
        Me.lblTani5.Top = 5.624297!
        Me.lblTani5.Width = 0.5728451!
        'lblTani6
        Me.lblTani6.Height = 0.1666458!
        Me.lblTani6.HyperLink = Nothing
        Me.lblTani6.Left = 5.634712!
        Me.lblTani6.MultiLine = False
        Me.lblTani6.Name = "lblTani6"
        Me.lblTani6.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani6.Text = "(個)"
        Me.lblTani6.Top = 5.947173!
        Me.lblTani6.Width = 0.5728451!
        'lblTani7
        Me.lblTani7.Height = 0.1666458!
        Me.lblTani7.HyperLink = Nothing
        Me.lblTani7.Left = 5.634712!
        Me.lblTani7.MultiLine = False
        Me.lblTani7.Name = "lblTani7"
        Me.lblTani7.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani7.Text = "(個)"
        Me.lblTani7.Top = 6.249219!
        Me.lblTani7.Width = 0.5728451!
        'lblTani8
        Me.lblTani8.Height = 0.1666458!
        Me.lblTani8.HyperLink = Nothing
        Me.lblTani8.Left = 5.634712!
        Me.lblTani8.MultiLine = False
        Me.lblTani8.Name = "lblTani8"
        Me.lblTani8.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani8.Text = "(個)"
        Me.lblTani8.Top = 6.551264!
        Me.lblTani8.Width = 0.5728451!
        'lblTani9
        Me.lblTani9.Height = 0.1666458!
        Me.lblTani9.HyperLink = Nothing
        Me.lblTani9.Left = 5.634712!
        Me.lblTani9.MultiLine = False
        Me.lblTani9.Name = "lblTani9"
        Me.lblTani9.Style = "white-space: nowrap; ddo-wrap-mode: nowrap"
        Me.lblTani9.Text = "(個)"
        Me.lblTani9.Top = 6.874141!
        Me.lblTani9.Width = 0.5728451!
        'Line1
        Me.Line1.Height = 10.67367!
        Me.Line1.Left = 1.187352!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 0.0!
        Me.Line1.X1 = 1.187352!
        Me.Line1.X2 = 1.187352!
        Me.Line1.Y1 = 0.0!
        Me.Line1.Y2 = 10.67367!
        'Line10
        Me.Line10.Height = 0.163174!
        Me.Line10.Left = 4.770237!
        Me.Line10.LineWeight = 1.0!
        Me.Line10.Name = "Line10"
        Me.Line10.Top = 1.576192!
        Me.Line10.Width = 0!
        Me.Line10.X1 = 4.770237!
        Me.Line10.X2 = 4.770237!
        Me.Line10.Y1 = 1.576192!
        Me.Line10.Y2 = 1.739366!
        'Line11
        Me.Line11.Height = 0.163174!
        Me.Line11.Left = 5.624297!
        Me.Line11.LineWeight = 1.0!
        Me.Line11.Name = "Line11"
        Me.Line11.Top = 1.576192!
        Me.Line11.Width = 0!
        Me.Line11.X1 = 5.624297!
        Me.Line11.X2 = 5.624297!
        Me.Line11.Y1 = 1.576192!
        Me.Line11.Y2 = 1.739366!
        'Line12
        Me.Line12.Height = 0.2881591!
        Me.Line12.Left = 2.322626!
        Me.Line12.LineWeight = 1.0!
        Me.Line12.Name = "Line12"
        Me.Line12.Top = 2.763543!
        Me.Line12.Width = 0.0!
        Me.Line12.X1 = 2.322626!
        Me.Line12.X2 = 2.322626!
        Me.Line12.Y1 = 2.763543!
        Me.Line12.Y2 = 3.051702!
        'Line13
        Me.Line13.Height = 0.2881591!
        Me.Line13.Left = 3.187102!
        Me.Line13.LineWeight = 1.0!
        Me.Line13.Name = "Line13"
        Me.Line13.Top = 2.763543!
        Me.Line13.Width = 0.0!
        Me.Line13.X1 = 3.187102!
        Me.Line13.X2 = 3.187102!
        Me.Line13.Y1 = 2.763543!
        Me.Line13.Y2 = 3.051702!
        'Line14
        Me.Line14.Height = 0.1638691!
        Me.Line14.Left = 2.566929!
        Me.Line14.LineWeight = 1.0!
        Me.Line14.Name = "Line14"
        Me.Line14.Top = 3.687008!
        Me.Line14.Width = 0.0!
        Me.Line14.X1 = 2.566929!
        Me.Line14.X2 = 2.566929!
        Me.Line14.Y1 = 3.687008!
        Me.Line14.Y2 = 3.850877!
        'Line15
        Me.Line15.Height = 0.1638691!
        Me.Line15.Left = 3.980295!
        Me.Line15.LineWeight = 1.0!
        Me.Line15.Name = "Line15"
        Me.Line15.Top = 3.687039!
        Me.Line15.Width = 0.0!
        Me.Line15.X1 = 3.980295!
        Me.Line15.X2 = 3.980295!
        Me.Line15.Y1 = 3.687039!
        Me.Line15.Y2 = 3.850908!
        'Line16
        Me.Line16.Height = 0.1638691!
        Me.Line16.Left = 5.474!
        Me.Line16.LineWeight = 1.0!
        Me.Line16.Name = "Line16"
        Me.Line16.Top = 3.687039!
        Me.Line16.Width = 0.0!
        Me.Line16.X1 = 5.474!
        Me.Line16.X2 = 5.474!
        Me.Line16.Y1 = 3.687039!
        Me.Line16.Y2 = 3.850908!
        'Line17
        Me.Line17.Height = 0.1638691!
        Me.Line17.Left = 6.428741!
        Me.Line17.LineWeight = 1.0!
        Me.Line17.Name = "Line17"
        Me.Line17.Top = 3.687008!
        Me.Line17.Width = 0.0!
        Me.Line17.X1 = 6.428741!
        Me.Line17.X2 = 6.428741!
        Me.Line17.Y1 = 3.687008!
        Me.Line17.Y2 = 3.850877!
        'Line18
        Me.Line18.Height = 0.0!
        Me.Line18.Left = 0.0!
        Me.Line18.LineWeight = 1.0!
        Me.Line18.Name = "Line18"
        Me.Line18.Top = 0.351345!
        Me.Line18.Width = 7.301171!
        Me.Line18.X1 = 0.0!
        Me.Line18.X2 = 7.301171!
        Me.Line18.Y1 = 0.351345!
        Me.Line18.Y2 = 0.351345!
        'Line19
        Me.Line19.Height = 0.0!
        Me.Line19.Left = 0.0!
        Me.Line19.LineWeight = 1.0!
        Me.Line19.Name = "Line19"
        Me.Line19.Top = 3.374578!
        Me.Line19.Width = 7.301171!
        Me.Line19.X1 = 0.0!
        Me.Line19.X2 = 7.301171!
        Me.Line19.Y1 = 3.374578!
        Me.Line19.Y2 = 3.374578!
        'Line2
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.0!
        Me.Line2.LineWeight = 2.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.5207682!
        Me.Line2.Width = 7.301171!
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 7.301171!
        Me.Line2.Y1 = 0.5207682!
        Me.Line2.Y2 = 0.5207682!
        'Line20
        Me.Line20.Height = 0.0!
        Me.Line20.Left = 0.3020456!
        Me.Line20.LineWeight = 1.0!
        Me.Line20.Name = "Line20"
        Me.Line20.Top = 0.9998751!
        Me.Line20.Width = 6.999125!
        Me.Line20.X1 = 0.3020456!
        Me.Line20.X2 = 7.301171!
        Me.Line20.Y1 = 0.9998751!
        Me.Line20.Y2 = 0.9998751!
        'Line21
        Me.Line21.Height = 0.0!
        Me.Line21.Left = 0.3020456!
        Me.Line21.LineWeight = 1.0!
        Me.Line21.Name = "Line21"
        Me.Line21.Top = 1.413018!
        Me.Line21.Width = 6.999125!
        Me.Line21.X1 = 0.3020456!
        Me.Line21.X2 = 7.301171!
        Me.Line21.Y1 = 1.413018!
        Me.Line21.Y2 = 1.413018!
        'Line22
        Me.Line22.Height = 0.0!
        Me.Line22.Left = 0.3020456!
        Me.Line22.LineWeight = 1.0!
        Me.Line22.Name = "Line22"
        Me.Line22.Top = 1.576192!
        Me.Line22.Width = 6.999125!
        Me.Line22.X1 = 0.3020456!
        Me.Line22.X2 = 7.301171!
        Me.Line22.Y1 = 1.576192!
        Me.Line22.Y2 = 1.576192!
        'Line23
        Me.Line23.Height = 0.0!
        Me.Line23.Left = 0.3020456!
        Me.Line23.LineWeight = 1.0!
        Me.Line23.Name = "Line23"
        Me.Line23.Top = 2.208057!
        Me.Line23.Width = 6.999125!
        Me.Line23.X1 = 0.3020456!
        Me.Line23.X2 = 7.301171!
        Me.Line23.Y1 = 2.208057!
        Me.Line23.Y2 = 2.208057!
        'Line24
        Me.Line24.Height = 0.0!
        Me.Line24.Left = 0.3020456!
        Me.Line24.LineWeight = 1.0!
        Me.Line24.Name = "Line24"
        Me.Line24.Top = 2.596898!
        Me.Line24.Width = 6.999125!
        Me.Line24.X1 = 0.3020456!
        Me.Line24.X2 = 7.301171!
        Me.Line24.Y1 = 2.596898!
        Me.Line24.Y2 = 2.596898!
        'Line25
        Me.Line25.Height = 0.0!
        Me.Line25.Left = 0.3020456!
        Me.Line25.LineWeight = 1.0!
        Me.Line25.Name = "Line25"
        Me.Line25.Top = 2.763543!
        Me.Line25.Width = 6.999125!
        Me.Line25.X1 = 0.3020456!
        Me.Line25.X2 = 7.301171!
        Me.Line25.Y1 = 2.763543!
        Me.Line25.Y2 = 2.763543!
        'Line26
        Me.Line26.Height = 2.537877!
        Me.Line26.Left = 0.3020456!
        Me.Line26.LineWeight = 1.0!
        Me.Line26.Name = "Line26"
        Me.Line26.Top = 0.5207682!
        Me.Line26.Width = 0.0!
        Me.Line26.X1 = 0.3020456!
        Me.Line26.X2 = 0.3020456!
        Me.Line26.Y1 = 0.5207682!
        Me.Line26.Y2 = 3.058645!
        'Line27
        Me.Line27.Height = 0.0!
        Me.Line27.Left = 0.0!
        Me.Line27.LineWeight = 2.0!
        Me.Line27.Name = "Line27"
        Me.Line27.Top = 3.84327!
        Me.Line27.Width = 7.301171!
        Me.Line27.X1 = 0.0!
        Me.Line27.X2 = 7.301171!
        Me.Line27.Y1 = 3.84327!
        Me.Line27.Y2 = 3.84327!
        'Line28
        Me.Line28.Height = 0.0!
        Me.Line28.Left = 0.0!
        Me.Line28.LineWeight = 1.0!
        Me.Line28.Name = "Line28"
        Me.Line28.Top = 4.009915!
        Me.Line28.Width = 7.301171!
        Me.Line28.X1 = 0.0!
        Me.Line28.X2 = 7.301171!
        Me.Line28.Y1 = 4.009915!
        Me.Line28.Y2 = 4.009915!
        'Line29
        Me.Line29.Height = 0.0!
        Me.Line29.Left = 0.0!
        Me.Line29.LineWeight = 1.0!
        Me.Line29.Name = "Line29"
        Me.Line29.Top = 4.334875!
        Me.Line29.Width = 7.301171!
        Me.Line29.X1 = 0.0!
        Me.Line29.X2 = 7.301171!
        Me.Line29.Y1 = 4.334875!
        Me.Line29.Y2 = 4.334875!
        'Line3
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.0!
        Me.Line3.LineWeight = 2.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 1.728951!
        Me.Line3.Width = 7.301171!
        Me.Line3.X1 = 0.0!
        Me.Line3.X2 = 7.301171!
        Me.Line3.Y1 = 1.728951!
        Me.Line3.Y2 = 1.728951!
        'Line30
        Me.Line30.Height = 0.0!
        Me.Line30.Left = 0.0!
        Me.Line30.LineWeight = 1.0!
        Me.Line30.Name = "Line30"
        Me.Line30.Top = 4.655668!
        Me.Line30.Width = 7.301171!
        Me.Line30.X1 = 0.0!
        Me.Line30.X2 = 7.301171!
        Me.Line30.Y1 = 4.655668!
        Me.Line30.Y2 = 4.655668!
        'Line31
        Me.Line31.Height = 0.0!
        Me.Line31.Left = 0.0!
        Me.Line31.LineWeight = 1.0!
        Me.Line31.Name = "Line31"
        Me.Line31.Top = 4.977156!
        Me.Line31.Width = 7.301171!
        Me.Line31.X1 = 0.0!
        Me.Line31.X2 = 7.301171!
        Me.Line31.Y1 = 4.977156!
        Me.Line31.Y2 = 4.977156!
        'Line32
        Me.Line32.Height = 0.0!
        Me.Line32.Left = 0.0!
        Me.Line32.LineWeight = 1.0!
        Me.Line32.Name = "Line32"
        Me.Line32.Top = 5.305587!
        Me.Line32.Width = 7.301171!
        Me.Line32.X1 = 0.0!
        Me.Line32.X2 = 7.301171!
        Me.Line32.Y1 = 5.305587!
        Me.Line32.Y2 = 5.305587!
        'Line33
        Me.Line33.Height = 0.0!
        Me.Line33.Left = 0.0!
        Me.Line33.LineWeight = 1.0!
        Me.Line33.Name = "Line33"
        Me.Line33.Top = 5.62638!
        Me.Line33.Width = 7.301171!
        Me.Line33.X1 = 0.0!
        Me.Line33.X2 = 7.301171!
        Me.Line33.Y1 = 5.62638!
        Me.Line33.Y2 = 5.62638!
        'Line34
        Me.Line34.Height = 0.0!
        Me.Line34.Left = 0.0!
        Me.Line34.LineWeight = 1.0!
        Me.Line34.Name = "Line34"
        Me.Line34.Top = 5.947173!
        Me.Line34.Width = 7.301171!
        Me.Line34.X1 = 0.0!
        Me.Line34.X2 = 7.301171!
        Me.Line34.Y1 = 5.947173!
        Me.Line34.Y2 = 5.947173!
        'Line35
        Me.Line35.Height = 0.0!
        Me.Line35.Left = 0.0!
        Me.Line35.LineWeight = 1.0!
        Me.Line35.Name = "Line35"
        Me.Line35.Top = 6.254079!
        Me.Line35.Width = 7.301171!
        Me.Line35.X1 = 0.0!
        Me.Line35.X2 = 7.301171!
        Me.Line35.Y1 = 6.254079!
        Me.Line35.Y2 = 6.254079!
        'Line36
        Me.Line36.Height = 0.0!
        Me.Line36.Left = 0.0!
        Me.Line36.LineWeight = 1.0!
        Me.Line36.Name = "Line36"
        Me.Line36.Top = 6.551264!
        Me.Line36.Width = 7.301171!
        Me.Line36.X1 = 0.0!
        Me.Line36.X2 = 7.301171!
        Me.Line36.Y1 = 6.551264!
        Me.Line36.Y2 = 6.551264!
        'Line37
        Me.Line37.Height = 0.0!
        Me.Line37.Left = 0.0!
        Me.Line37.LineWeight = 1.0!
        Me.Line37.Name = "Line37"
        Me.Line37.Top = 6.877613!
        Me.Line37.Width = 7.301171!
        Me.Line37.X1 = 0.0!
        Me.Line37.X2 = 7.301171!
        Me.Line37.Y1 = 6.877613!
        Me.Line37.Y2 = 6.877613!
        'Line38
        Me.Line38.Height = 0.0!
        Me.Line38.Left = 0.0!
        Me.Line38.LineWeight = 1.0!
        Me.Line38.Name = "Line38"
        Me.Line38.Top = 7.200489!
        Me.Line38.Width = 7.301171!
        Me.Line38.X1 = 0.0!
        Me.Line38.X2 = 7.301171!
        Me.Line38.Y1 = 7.200489!
        Me.Line38.Y2 = 7.200489!
        'Line39
        Me.Line39.Height = 0.0!
        Me.Line39.Left = 0.0!
        Me.Line39.LineWeight = 1.0!
        Me.Line39.Name = "Line39"
        Me.Line39.Top = 7.519893!
        Me.Line39.Width = 7.301171!
        Me.Line39.X1 = 0.0!
        Me.Line39.X2 = 7.301171!
        Me.Line39.Y1 = 7.519893!
        Me.Line39.Y2 = 7.519893!
        'Line4
        Me.Line4.Height = 0.0!
        Me.Line4.Left = 0.0!
        Me.Line4.LineWeight = 2.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 3.058645!
        Me.Line4.Width = 7.301171!
        Me.Line4.X1 = 0.0!
        Me.Line4.X2 = 7.301171!
        Me.Line4.Y1 = 3.058645!
        Me.Line4.Y2 = 3.058645!
        'Line40
        Me.Line40.Height = 0.0!
        Me.Line40.Left = 0.0!
        Me.Line40.LineWeight = 1.0!
        Me.Line40.Name = "Line40"
        Me.Line40.Top = 7.846241!
        Me.Line40.Width = 7.301171!
        Me.Line40.X1 = 0.0!
        Me.Line40.X2 = 7.301171!
        Me.Line40.Y1 = 7.846241!
        Me.Line40.Y2 = 7.846241!
        'Line41
        Me.Line41.Height = 0.0!
        Me.Line41.Left = 0.0!
        Me.Line41.LineWeight = 1.0!
        Me.Line41.Name = "Line41"
        Me.Line41.Top = 8.141343!
        Me.Line41.Width = 7.301171!
        Me.Line41.X1 = 0.0!
        Me.Line41.X2 = 7.301171!
        Me.Line41.Y1 = 8.141343!
        Me.Line41.Y2 = 8.141343!
        'Line42
        Me.Line42.Height = 0.0!
        Me.Line42.Left = 0.0!
        Me.Line42.LineWeight = 1.0!
        Me.Line42.Name = "Line42"
        Me.Line42.Top = 8.467691!
        Me.Line42.Width = 7.301171!
        Me.Line42.X1 = 0.0!
        Me.Line42.X2 = 7.301171!
        Me.Line42.Y1 = 8.467691!
        Me.Line42.Y2 = 8.467691!
        'Line43
        Me.Line43.Height = 0.0!
        Me.Line43.Left = 0.0!
        Me.Line43.LineWeight = 1.0!
        Me.Line43.Name = "Line43"
        Me.Line43.Top = 8.769737!
        Me.Line43.Width = 7.301171!
        Me.Line43.X1 = 0.0!
        Me.Line43.X2 = 7.301171!
        Me.Line43.Y1 = 8.769737!
        Me.Line43.Y2 = 8.769737!
        'Line44
        Me.Line44.Height = 0.0!
        Me.Line44.Left = 0.0!
        Me.Line44.LineWeight = 1.0!
        Me.Line44.Name = "Line44"
        Me.Line44.Top = 9.082198!
        Me.Line44.Width = 7.301171!
        Me.Line44.X1 = 0.0!
        Me.Line44.X2 = 7.301171!
        Me.Line44.Y1 = 9.082198!
        Me.Line44.Y2 = 9.082198!
        'Line45
        Me.Line45.Height = 0.0!
        Me.Line45.Left = 0.0!
        Me.Line45.LineWeight = 1.0!
        Me.Line45.Name = "Line45"
        Me.Line45.Top = 9.401603!
        Me.Line45.Width = 7.301171!
        Me.Line45.X1 = 0.0!
        Me.Line45.X2 = 7.301171!
        Me.Line45.Y1 = 9.401603!
        Me.Line45.Y2 = 9.401603!
        'Line46
        Me.Line46.Height = 0.0!
        Me.Line46.Left = 0.0!
        Me.Line46.LineWeight = 1.0!
        Me.Line46.Name = "Line46"
        Me.Line46.Top = 9.717535!
        Me.Line46.Width = 7.301171!
        Me.Line46.X1 = 0.0!
        Me.Line46.X2 = 7.301171!
        Me.Line46.Y1 = 9.717535!
        Me.Line46.Y2 = 9.717535!
        'Line47
        Me.Line47.Height = 0.0!
        Me.Line47.Left = 0.0!
        Me.Line47.LineWeight = 1.0!
        Me.Line47.Name = "Line47"
        Me.Line47.Top = 10.03694!
        Me.Line47.Width = 7.301171!
        Me.Line47.X1 = 0.0!
        Me.Line47.X2 = 7.301171!
        Me.Line47.Y1 = 10.03694!
        Me.Line47.Y2 = 10.03694!
        'Line48
        Me.Line48.Height = 0.0!
        Me.Line48.Left = 0.0!
        Me.Line48.LineWeight = 1.0!
        Me.Line48.Name = "Line48"
        Me.Line48.Top = 10.34593!
        Me.Line48.Width = 7.301171!
        Me.Line48.X1 = 0.0!
        Me.Line48.X2 = 7.301171!
        Me.Line48.Y1 = 10.34593!
        Me.Line48.Y2 = 10.34593!
        'Line49
        Me.Line49.Height = 6.653339!
        Me.Line49.Left = 0.2256662!
        Me.Line49.LineWeight = 1.0!
        Me.Line49.Name = "Line49"
        Me.Line49.Top = 4.020331!
        Me.Line49.Width = 0.0!
        Me.Line49.X1 = 0.2256662!
        Me.Line49.X2 = 0.2256662!
        Me.Line49.Y1 = 4.020331!
        Me.Line49.Y2 = 10.67367!
        'Line5
        Me.Line5.Height = 0.0!
        Me.Line5.Left = 0.0!
        Me.Line5.LineWeight = 1.0!
        Me.Line5.Name = "Line5"
        Me.Line5.Top = 3.687039!
        Me.Line5.Width = 7.301171!
        Me.Line5.X1 = 0.0!
        Me.Line5.X2 = 7.301171!
        Me.Line5.Y1 = 3.687039!
        Me.Line5.Y2 = 3.687039!
        'Line50
        Me.Line50.Height = 6.653339!
        Me.Line50.Left = 4.874391!
        Me.Line50.LineWeight = 1.0!
        Me.Line50.Name = "Line50"
        Me.Line50.Top = 4.020331!
        Me.Line50.Width = 0.0!
        Me.Line50.X1 = 4.874391!
        Me.Line50.X2 = 4.874391!
        Me.Line50.Y1 = 4.020331!
        Me.Line50.Y2 = 10.67367!
        'Line51
        Me.Line51.Height = 6.653339!
        Me.Line51.Left = 5.634712!
        Me.Line51.LineWeight = 1.0!
        Me.Line51.Name = "Line51"
        Me.Line51.Top = 4.020331!
        Me.Line51.Width = 0.0!
        Me.Line51.X1 = 5.634712!
        Me.Line51.X2 = 5.634712!
        Me.Line51.Y1 = 4.020331!
        Me.Line51.Y2 = 10.67367!
        'Line52
        Me.Line52.Height = 6.653339!
        Me.Line52.Left = 6.249219!
        Me.Line52.LineWeight = 1.0!
        Me.Line52.Name = "Line52"
        Me.Line52.Top = 4.020331!
        Me.Line52.Width = 0.0!
        Me.Line52.X1 = 6.249219!
        Me.Line52.X2 = 6.249219!
        Me.Line52.Y1 = 4.020331!
        Me.Line52.Y2 = 10.67367!
        'Line53
        Me.Line53.Height = 6.653339!
        Me.Line53.Left = 7.009541!
        Me.Line53.LineWeight = 1.0!
        Me.Line53.Name = "Line53"
        Me.Line53.Top = 4.020331!
        Me.Line53.Width = 0.0!
        Me.Line53.X1 = 7.009541!
        Me.Line53.X2 = 7.009541!
        Me.Line53.Y1 = 4.020331!
        Me.Line53.Y2 = 10.67367!
        'Line6
        Me.Line6.Height = 0.5207682!
        Me.Line6.Left = 2.322626!
        Me.Line6.LineWeight = 1.0!
        Me.Line6.Name = "Line6"
        Me.Line6.Top = 0.0!
        Me.Line6.Width = 0.0!
        Me.Line6.X1 = 2.322626!
        Me.Line6.X2 = 2.322626!
        Me.Line6.Y1 = 0.0!
        Me.Line6.Y2 = 0.5207682!
        'Line7
        Me.Line7.Height = 0.5207682!
        Me.Line7.Left = 3.187102!
        Me.Line7.LineWeight = 1.0!
        Me.Line7.Name = "Line7"
        Me.Line7.Top = 0.0!
        Me.Line7.Width = 0.0!
        Me.Line7.X1 = 3.187102!
        Me.Line7.X2 = 3.187102!
        Me.Line7.Y1 = 0.0!
        Me.Line7.Y2 = 0.5207682!
        'Line8
        Me.Line8.Height = 0.5207682!
        Me.Line8.Left = 4.770237!
        Me.Line8.LineWeight = 1.0!
        Me.Line8.Name = "Line8"
        Me.Line8.Top = 0.0!
        Me.Line8.Width = 0.0!
        Me.Line8.X1 = 4.770237!
        Me.Line8.X2 = 4.770237!
        Me.Line8.Y1 = 0.0!
        Me.Line8.Y2 = 0.5207682!
        'Line9
        Me.Line9.Height = 0.5207682!
        Me.Line9.Left = 5.624297!
        Me.Line9.LineWeight = 1.0!
        Me.Line9.Name = "Line9"
        Me.Line9.Top = 0.0!
        Me.Line9.Width = 0.0!
        Me.Line9.X1 = 5.624297!
        Me.Line9.X2 = 5.624297!
        Me.Line9.Y1 = 0.0!
        Me.Line9.Y2 = 0.5207682!
        'Shape1
        Me.Shape1.Height = 0.1353997!
        Me.Shape1.Left = 7.082448!
        Me.Shape1.Name = "Shape1"
        Me.Shape1.RoundingRadius = 9.999999!
        Me.Shape1.Top = 4.107125!
        Me.Shape1.Width = 0.1353997!
        'shp1
        Me.shp1.Height = 0.1353997!
        Me.shp1.Left = 7.082448!
        Me.shp1.Name = "shp1"
        Me.shp1.RoundingRadius = 9.999999!
        Me.shp1.Top = 4.419587!
        Me.shp1.Width = 0.1353997!
        'shp10
        Me.shp10.Height = 0.1353997!
        Me.shp10.Left = 7.082448!
        Me.shp10.Name = "shp10"
        Me.shp10.RoundingRadius = 9.999999!
        Me.shp10.Top = 7.306726!
        Me.shp10.Width = 0.1353997!
        'shp11
        Me.shp11.Height = 0.1353997!
        Me.shp11.Left = 7.082448!
        Me.shp11.Name = "shp11"
        Me.shp11.RoundingRadius = 9.999999!
        Me.shp11.Top = 7.627519!
        Me.shp11.Width = 0.1353997!
        'shp12
        Me.shp12.Height = 0.1353997!
        Me.shp12.Left = 7.082448!
        Me.shp12.Name = "shp12"
        Me.shp12.RoundingRadius = 9.999999!
        Me.shp12.Top = 7.948312!
        Me.shp12.Width = 0.1353997!
        'shp13
        Me.shp13.Height = 0.1353997!
        Me.shp13.Left = 7.082448!
        Me.shp13.Name = "shp13"
        Me.shp13.RoundingRadius = 9.999999!
        Me.shp13.Top = 8.255219!
        Me.shp13.Width = 0.1353997!
        'shp14
        Me.shp14.Height = 0.1353997!
        Me.shp14.Left = 7.082448!
        Me.shp14.Name = "shp14"
        Me.shp14.RoundingRadius = 9.999999!
        Me.shp14.Top = 8.562124!
        Me.shp14.Width = 0.1353997!
        'shp15
        Me.shp15.Height = 0.1353997!
        Me.shp15.Left = 7.082448!
        Me.shp15.Name = "shp15"
        Me.shp15.RoundingRadius = 9.999999!
        Me.shp15.Top = 8.873891!
        Me.shp15.Width = 0.1353997!
        'shp16
        Me.shp16.Height = 0.1353997!
        Me.shp16.Left = 7.082448!
        Me.shp16.Name = "shp16"
        Me.shp16.RoundingRadius = 9.999999!
        Me.shp16.Top = 9.175937!
        Me.shp16.Width = 0.1353997!
        'shp17
        Me.shp17.Height = 0.1353997!
        Me.shp17.Left = 7.082448!
        Me.shp17.Name = "shp17"
        Me.shp17.RoundingRadius = 9.999999!
        Me.shp17.Top = 9.498813!
        Me.shp17.Width = 0.1353997!
        'shp18
        Me.shp18.Height = 0.1353997!
        Me.shp18.Left = 7.082448!
        Me.shp18.Name = "shp18"
        Me.shp18.RoundingRadius = 9.999999!
        Me.shp18.Top = 9.82169!
        Me.shp18.Width = 0.1353997!
        'shp19
        Me.shp19.Height = 0.1353997!
        Me.shp19.Left = 7.082448!
        Me.shp19.Name = "shp19"
        Me.shp19.RoundingRadius = 9.999999!
        Me.shp19.Top = 10.11679!
        Me.shp19.Width = 0.1353997!
        'shp2
        Me.shp2.Height = 0.1353997!
        Me.shp2.Left = 7.082448!
        Me.shp2.Name = "shp2"
        Me.shp2.RoundingRadius = 9.999999!
        Me.shp2.Top = 4.74038!
        Me.shp2.Width = 0.1353997!
        'shp20
        Me.shp20.Height = 0.1353997!
        Me.shp20.Left = 7.082448!
        Me.shp20.Name = "shp20"
        Me.shp20.RoundingRadius = 9.999999!
        Me.shp20.Top = 10.42578!
        Me.shp20.Width = 0.1353997!
        'shp3
        Me.shp3.Height = 0.1353997!
        Me.shp3.Left = 7.082448!
        Me.shp3.Name = "shp3"
        Me.shp3.RoundingRadius = 9.999999!
        Me.shp3.Top = 5.061173!
        Me.shp3.Width = 0.1353997!
        'shp4
        Me.shp4.Height = 0.1353997!
        Me.shp4.Left = 7.082448!
        Me.shp4.Name = "shp4"
        Me.shp4.RoundingRadius = 9.999999!
        Me.shp4.Top = 5.381966!
        Me.shp4.Width = 0.1353997!
        'shp5
        Me.shp5.Height = 0.1353997!
        Me.shp5.Left = 7.082448!
        Me.shp5.Name = "shp5"
        Me.shp5.RoundingRadius = 9.999999!
        Me.shp5.Top = 5.70276!
        Me.shp5.Width = 0.1353997!
        'shp6
        Me.shp6.Height = 0.1353997!
        Me.shp6.Left = 7.082448!
        Me.shp6.Name = "shp6"
        Me.shp6.RoundingRadius = 9.999999!
        Me.shp6.Top = 6.023553!
        Me.shp6.Width = 0.1353997!
        'shp7
        Me.shp7.Height = 0.1353997!
        Me.shp7.Left = 7.082448!
        Me.shp7.Name = "shp7"
        Me.shp7.RoundingRadius = 9.999999!
        Me.shp7.Top = 6.344346!
        Me.shp7.Width = 0.1353997!
        'shp8
        Me.shp8.Height = 0.1353997!
        Me.shp8.Left = 7.082448!
        Me.shp8.Name = "shp8"
        Me.shp8.RoundingRadius = 9.999999!
        Me.shp8.Top = 6.665139!
        Me.shp8.Width = 0.1353997!
        'shp9
        Me.shp9.Height = 0.1353997!
        Me.shp9.Left = 7.082448!
        Me.shp9.Name = "shp9"
        Me.shp9.RoundingRadius = 9.999999!
        Me.shp9.Top = 6.985932!
        Me.shp9.Width = 0.1353997!
    End Sub

End Class
