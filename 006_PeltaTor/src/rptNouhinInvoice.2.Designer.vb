Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは、Active Reports デザイナで必要です。
    'Active Reports デザイナを使用して、変更できます。
    'コード エディタを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptNouhinInvoice))
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.shpBackGround, Me.Shp, Me.Shape30, Me.Shape29, Me.Shape28, Me.Shape26, Me.Shape25, Me.Shape24, Me.Shape23, Me.Shape22, Me.Shape21, Me.Line78, Me.Line77, Me.Line76, Me.Line75, Me.Line20, Me.Line19, Me.Line186, Me.Line185, Me.Line184, Me.Line183, Me.Line182, Me.Line18, Me.Line17, Me.Line162, Me.Line161, Me.Line160, Me.Line16, Me.Line159, Me.Field1, Me.Field2, Me.fldCUSTOMERNO, Me.fldEMAIL, Me.fldHANDLING, Me.fldID, Me.fldITEM_GAKU1, Me.fldITEM_GAKU2, Me.fldITEM_GAKU3, Me.fldITEM_GAKU4, Me.fldITEM_GAKU5, Me.fldITEM_ID1, Me.fldITEM_ID2, Me.fldITEM_ID3, Me.fldITEM_ID4, Me.fldITEM_ID5, Me.fldITEM_SURYO1, Me.fldITEM_SURYO2, Me.fldITEM_SURYO3, Me.fldITEM_SURYO4, Me.fldITEM_SURYO5, Me.fldJTEL, Me.fldJYUBIN, Me.fldPoint, Me.fldPoint2, Me.fldPoint3, Me.fldSEK_GAKU, Me.fldSHOP_NAME, Me.fldSIHARAI, Me.fldSOURYO, Me.fldSYUKKA_DATE, Me.fldTAX, Me.fldTEL, Me.fldYUBIN, Me.Label100, Me.Label101, Me.Label102, Me.Label104, Me.Label106, Me.Label107, Me.Label108, Me.Label109, Me.Label11, Me.Label110, Me.Label111, Me.Label112, Me.Label113, Me.Label12, Me.Label13, Me.Label14, Me.Label15, Me.Label18, Me.Label19, Me.Label20, Me.Label21, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.Label65, Me.Label66, Me.Label67, Me.Label68, Me.Label69, Me.Label7, Me.Label70, Me.Label71, Me.Label73, Me.Label74, Me.Label75, Me.Label76, Me.Label77, Me.Label78, Me.Label79, Me.Label8, Me.Label80, Me.Label81, Me.Label82, Me.Label83, Me.Label84, Me.Label85, Me.Label86, Me.Label87, Me.Label88, Me.Label89, Me.Label9, Me.Label90, Me.Label91, Me.Label92, Me.Label93, Me.Label94, Me.Label95, Me.Label96, Me.Label97, Me.Label98, Me.Label99, Me.lblADDRESS1, Me.lblADDRESS2, Me.lblADDRESS3, Me.lblCompany, Me.lblCompany_2, Me.lblCompany_3, Me.lblCompany2, Me.lblCompany2_2, Me.lblCompany2_3, Me.lblCUSTOMERNO2, Me.lblCUSTOMERNO3, Me.lblE_MAIL_TITLE, Me.lblGOK_GAKU1, Me.lblGOK_GAKU2, Me.lblGOK_GAKU3, Me.lblHandling2, Me.lblHandling3, Me.lblHtax_div1, Me.lblHtax_div2, Me.lblHtax_div3, Me.lblID2, Me.lblID3, Me.lblITEM_GAKU21, Me.lblITEM_GAKU22, Me.lblITEM_GAKU23, Me.lblITEM_GAKU24, Me.lblITEM_GAKU25, Me.lblITEM_GAKU31, Me.lblITEM_GAKU32, Me.lblITEM_GAKU33, Me.lblITEM_GAKU34, Me.lblITEM_GAKU35, Me.lblITEM_SURYO21, Me.lblITEM_SURYO22, Me.lblITEM_SURYO23, Me.lblITEM_SURYO24, Me.lblITEM_SURYO25, Me.lblITEM_SURYO31, Me.lblITEM_SURYO32, Me.lblITEM_SURYO33, Me.lblITEM_SURYO34, Me.lblITEM_SURYO35, Me.lblITEM1, Me.lblITEM2, Me.lblITEM21, Me.lblITEM22, Me.lblITEM23, Me.lblITEM24, Me.lblITEM25, Me.lblITEM3, Me.lblITEM31, Me.lblITEM32, Me.lblITEM33, Me.lblITEM34, Me.lblITEM35, Me.lblITEM4, Me.lblITEM5, Me.lblJJUSYO1, Me.lblJJUSYO2, Me.lblJJUSYO3, Me.lblJTEL_TITLE, Me.lblJTEL_TITLE2, Me.lblJTEL_TITLE3, Me.lblJTEL2, Me.lblJTEL3, Me.lblJYUBIN2, Me.lblJYUBIN3, Me.lblKoza, Me.lblMask1, Me.lblMask1_2, Me.lblMask1_3, Me.lblMask2, Me.lblMask2_2, Me.lblMask2_3, Me.lblName1, Me.LblName2, Me.lblNAME3, Me.lblOrder2, Me.lblPageNo, Me.lblPageNo2, Me.lblPageNo3, Me.lblSeiInfo1, Me.lblSeiInfo2, Me.lblSeiInfo3, Me.lblSEK_GAKU2, Me.lblSEK_GAKU3, Me.lblShiharai, Me.lblShiharai2, Me.lblShiharai3, Me.lblShiharaicap2, Me.lblShiharaicap3, Me.lblSHOP_NAME2, Me.lblSHOP_NAME3, Me.lblSOURYO_TITLE, Me.lblSOURYO_TITLE2, Me.lblSOURYO_TITLE3, Me.lblSOURYO2, Me.lblSOURYO3, Me.lblSYUKKA_DATE2, Me.lblSYUKKA_DATE3, Me.lblTANI1, Me.lblTANI2, Me.lblTANI21, Me.lblTANI22, Me.lblTANI23, Me.lblTANI24, Me.lblTANI25, Me.lblTANI3, Me.lblTANI31, Me.lblTANI32, Me.lblTANI33, Me.lblTANI34, Me.lblTANI35, Me.lblTANI4, Me.lblTANI5, Me.lblTANKA1, Me.lblTANKA2, Me.lblTANKA21, Me.lblTANKA22, Me.lblTANKA23, Me.lblTANKA24, Me.lblTANKA25, Me.lblTANKA3, Me.lblTANKA31, Me.lblTANKA32, Me.lblTANKA33, Me.lblTANKA34, Me.lblTANKA35, Me.lblTANKA4, Me.lblTANKA5, Me.lblTAX_DIV1, Me.lblTAX_DIV2, Me.lblTAX_DIV21, Me.lblTAX_DIV22, Me.lblTAX_DIV23, Me.lblTAX_DIV24, Me.lblTAX_DIV25, Me.lblTAX_DIV3, Me.lblTAX_DIV31, Me.lblTAX_DIV32, Me.lblTAX_DIV33, Me.lblTAX_DIV34, Me.lblTAX_DIV35, Me.lblTAX_DIV4, Me.lblTAX_DIV5, Me.lblTAX2, Me.lblTAX3, Me.lblTEL_TITLE1, Me.lblTEL_TITLE2, Me.lblTEL_TITLE3, Me.lblTEL2, Me.lblTEL3, Me.lblYubin_seikyu, Me.lblYUBIN_TITLE, Me.lblYUBIN_TITLE2, Me.lblYUBIN_TITLE3, Me.lblYubin_uriage, Me.lblYubinTitle2, Me.lblZEINUKI_TITLE, Me.lblZEINUKI_TITLE2, Me.lblZEUNIKI_TITLE1, Me.Line10, Me.Line119, Me.Line12, Me.Line120, Me.Line121, Me.Line124, Me.Line125, Me.Line126, Me.Line127, Me.Line128, Me.Line129, Me.Line13, Me.Line134, Me.Line135, Me.Line136, Me.Line137, Me.Line139, Me.Line14, Me.Line140, Me.Line141, Me.Line143, Me.Line149, Me.Line15, Me.Line150, Me.Line152, Me.Line153, Me.Line154, Me.Line155, Me.Line156, Me.Line157, Me.Line158, Me.Line163, Me.Line164, Me.Line165, Me.Line166, Me.Line167, Me.Line168, Me.Line169, Me.Line170, Me.Line171, Me.Line172, Me.Line173, Me.Line174, Me.Line175, Me.Line176, Me.Line177, Me.Line178, Me.Line179, Me.Line180, Me.Line181, Me.Line187, Me.Line188, Me.Line191, Me.Line192, Me.Line193, Me.Line194, Me.Line195, Me.Line196, Me.Line197, Me.Line198, Me.Line199, Me.Line2, Me.Line200, Me.Line201, Me.Line202, Me.Line203, Me.Line204, Me.Line205, Me.Line25, Me.Line27, Me.Line28, Me.Line29, Me.Line3, Me.Line30, Me.Line31, Me.Line32, Me.Line4, Me.Line48, Me.Line5, Me.Line6, Me.Line7, Me.Line8, Me.Line9, Me.linSeparator1, Me.linSeparator2, Me.Shape1, Me.Shape2, Me.Line138, Me.Line151, Me.Line148, Me.Line147, Me.Line146, Me.Line144, Me.Line145, Me.Line142, Me.lblReducedWord1, Me.lblReducedWord2, Me.lblReducedWord3, Me.lblReducedKbn1, Me.lblReducedKbn2, Me.lblReducedKbn3, Me.lblReducedKbn4, Me.lblReducedKbn5, Me.lblReducedKbn21, Me.lblReducedKbn22, Me.lblReducedKbn23, Me.lblReducedKbn24, Me.lblReducedKbn25, Me.lblReducedKbn31, Me.lblReducedKbn32, Me.lblReducedKbn33, Me.lblReducedKbn34, Me.lblReducedKbn35, Me.fldJYU_DATE, Me.lblJyuYmdTitle, Me.lblOrderNoTitle, Me.fldORDERNO, Me.lblJyuYmdTitle2, Me.fldJYU_DATE2, Me.lblOrderNoTitle2, Me.fldORDERNO2, Me.fldORDERNO3, Me.lblOrderNoTitle3, Me.fldJYU_DATE3, Me.lblJyuYmdTitle3, Me.fldInvoiceName, Me.fldInvoiceNo})
        Me.Detail.Height = 11.10278!
        Me.Detail.KeepTogether = True
        Me.Detail.Name = "Detail"
        Me.Detail.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.Before
        '
        'shpBackGround
        '
        Me.shpBackGround.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.shpBackGround.Height = 3.629134!
        Me.shpBackGround.Left = 0!
        Me.shpBackGround.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.shpBackGround.Name = "shpBackGround"
        Me.shpBackGround.RoundingRadius = 9.999999!
        Me.shpBackGround.Top = 7.452756!
        Me.shpBackGround.Width = 7.610236!
        '
        'Shp
        '
        Me.Shp.BackColor = System.Drawing.Color.White
        Me.Shp.Height = 0.2499688!
        Me.Shp.Left = 0.5207682!
        Me.Shp.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shp.LineWeight = 2.0!
        Me.Shp.Name = "Shp"
        Me.Shp.RoundingRadius = 9.999999!
        Me.Shp.Top = 0!
        Me.Shp.Width = 1.728951!
        '
        'Shape30
        '
        Me.Shape30.BackColor = System.Drawing.Color.White
        Me.Shape30.Height = 1.333167!
        Me.Shape30.Left = 0.1666458!
        Me.Shape30.LineColor = System.Drawing.Color.White
        Me.Shape30.Name = "Shape30"
        Me.Shape30.RoundingRadius = 9.999999!
        Me.Shape30.Top = 7.946923!
        Me.Shape30.Width = 3.176686!
        '
        'Shape29
        '
        Me.Shape29.BackColor = System.Drawing.Color.White
        Me.Shape29.Height = 1.455374!
        Me.Shape29.Left = 0.1666458!
        Me.Shape29.LineColor = System.Drawing.Color.White
        Me.Shape29.Name = "Shape29"
        Me.Shape29.RoundingRadius = 9.999999!
        Me.Shape29.Top = 9.488398!
        Me.Shape29.Width = 7.262981!
        '
        'Shape28
        '
        Me.Shape28.BackColor = System.Drawing.Color.White
        Me.Shape28.Height = 0.2395534!
        Me.Shape28.Left = 3.430127!
        Me.Shape28.LineColor = System.Drawing.Color.White
        Me.Shape28.Name = "Shape28"
        Me.Shape28.RoundingRadius = 9.999999!
        Me.Shape28.Top = 7.853185!
        Me.Shape28.Width = 3.992557!
        '
        'Shape26
        '
        Me.Shape26.BackColor = System.Drawing.Color.White
        Me.Shape26.Height = 0.2499688!
        Me.Shape26.Left = 0.5207682!
        Me.Shape26.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shape26.LineWeight = 2.0!
        Me.Shape26.Name = "Shape26"
        Me.Shape26.RoundingRadius = 9.999999!
        Me.Shape26.Top = 7.665709!
        Me.Shape26.Width = 1.728951!
        '
        'Shape25
        '
        Me.Shape25.BackColor = System.Drawing.Color.White
        Me.Shape25.Height = 0.1562305!
        Me.Shape25.Left = 0.1666458!
        Me.Shape25.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shape25.Name = "Shape25"
        Me.Shape25.RoundingRadius = 9.999999!
        Me.Shape25.Top = 9.332167!
        Me.Shape25.Width = 7.25951!
        '
        'Shape24
        '
        Me.Shape24.BackColor = System.Drawing.Color.White
        Me.Shape24.Height = 0.1666458!
        Me.Shape24.Left = 3.41624!
        Me.Shape24.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Shape24.Name = "Shape24"
        Me.Shape24.RoundingRadius = 9.999999!
        Me.Shape24.Top = 7.686539!
        Me.Shape24.Width = 4.009915!
        '
        'Shape23
        '
        Me.Shape23.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Shape23.Height = 1.187352!
        Me.Shape23.Left = 0.1666458!
        Me.Shape23.LineColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Shape23.Name = "Shape23"
        Me.Shape23.RoundingRadius = 9.999999!
        Me.Shape23.Top = 5.779833!
        Me.Shape23.Width = 7.28034!
        '
        'Shape22
        '
        Me.Shape22.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Shape22.Height = 0.2430252!
        Me.Shape22.Left = 3.41624!
        Me.Shape22.LineColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Shape22.Name = "Shape22"
        Me.Shape22.RoundingRadius = 9.999999!
        Me.Shape22.Top = 4.043939!
        Me.Shape22.Width = 4.009915!
        '
        'Shape21
        '
        Me.Shape21.BackColor = System.Drawing.Color.White
        Me.Shape21.Height = 0.2499688!
        Me.Shape21.Left = 0.5207682!
        Me.Shape21.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Shape21.LineWeight = 2.0!
        Me.Shape21.Name = "Shape21"
        Me.Shape21.RoundingRadius = 9.999999!
        Me.Shape21.Top = 3.863406!
        Me.Shape21.Width = 1.728951!
        '
        'Line78
        '
        Me.Line78.Height = 0.1353997!
        Me.Line78.Left = 6.645003!
        Me.Line78.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line78.LineWeight = 1.0!
        Me.Line78.Name = "Line78"
        Me.Line78.Top = 0.0312461!
        Me.Line78.Width = 0!
        Me.Line78.X1 = 6.645003!
        Me.Line78.X2 = 6.645003!
        Me.Line78.Y1 = 0.0312461!
        Me.Line78.Y2 = 0.1666458!
        '
        'Line77
        '
        Me.Line77.Height = 0.1353997!
        Me.Line77.Left = 6.040912!
        Me.Line77.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line77.LineWeight = 1.0!
        Me.Line77.Name = "Line77"
        Me.Line77.Top = 0.0312461!
        Me.Line77.Width = 0!
        Me.Line77.X1 = 6.040912!
        Me.Line77.X2 = 6.040912!
        Me.Line77.Y1 = 0.0312461!
        Me.Line77.Y2 = 0.1666458!
        '
        'Line76
        '
        Me.Line76.Height = 0.1353997!
        Me.Line76.Left = 5.447236!
        Me.Line76.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line76.LineWeight = 1.0!
        Me.Line76.Name = "Line76"
        Me.Line76.Top = 0.0312461!
        Me.Line76.Width = 0!
        Me.Line76.X1 = 5.447236!
        Me.Line76.X2 = 5.447236!
        Me.Line76.Y1 = 0.0312461!
        Me.Line76.Y2 = 0.1666458!
        '
        'Line75
        '
        Me.Line75.Height = 0.1353997!
        Me.Line75.Left = 4.343207!
        Me.Line75.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line75.LineWeight = 1.0!
        Me.Line75.Name = "Line75"
        Me.Line75.Top = 0.0312461!
        Me.Line75.Width = 0!
        Me.Line75.X1 = 4.343207!
        Me.Line75.X2 = 4.343207!
        Me.Line75.Y1 = 0.0312461!
        Me.Line75.Y2 = 0.1666458!
        '
        'Line20
        '
        Me.Line20.Height = 0.1354001!
        Me.Line20.Left = 6.447111!
        Me.Line20.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line20.LineWeight = 1.0!
        Me.Line20.Name = "Line20"
        Me.Line20.Top = 1.781027!
        Me.Line20.Width = 0!
        Me.Line20.X1 = 6.447111!
        Me.Line20.X2 = 6.447111!
        Me.Line20.Y1 = 1.781027!
        Me.Line20.Y2 = 1.916427!
        '
        'Line19
        '
        Me.Line19.Height = 0.1354001!
        Me.Line19.Left = 5.353498!
        Me.Line19.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line19.LineWeight = 1.0!
        Me.Line19.Name = "Line19"
        Me.Line19.Top = 1.781027!
        Me.Line19.Width = 0!
        Me.Line19.X1 = 5.353498!
        Me.Line19.X2 = 5.353498!
        Me.Line19.Y1 = 1.781027!
        Me.Line19.Y2 = 1.916427!
        '
        'Line186
        '
        Me.Line186.Height = 0.1353989!
        Me.Line186.Left = 6.447111!
        Me.Line186.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line186.LineWeight = 1.0!
        Me.Line186.Name = "Line186"
        Me.Line186.Top = 9.332167!
        Me.Line186.Width = 0!
        Me.Line186.X1 = 6.447111!
        Me.Line186.X2 = 6.447111!
        Me.Line186.Y1 = 9.332167!
        Me.Line186.Y2 = 9.467566!
        '
        'Line185
        '
        Me.Line185.Height = 0.1353989!
        Me.Line185.Left = 5.353498!
        Me.Line185.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line185.LineWeight = 1.0!
        Me.Line185.Name = "Line185"
        Me.Line185.Top = 9.332167!
        Me.Line185.Width = 0!
        Me.Line185.X1 = 5.353498!
        Me.Line185.X2 = 5.353498!
        Me.Line185.Y1 = 9.332167!
        Me.Line185.Y2 = 9.467566!
        '
        'Line184
        '
        Me.Line184.Height = 0.1353989!
        Me.Line184.Left = 4.382091!
        Me.Line184.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line184.LineWeight = 1.0!
        Me.Line184.Name = "Line184"
        Me.Line184.Top = 9.332167!
        Me.Line184.Width = 0!
        Me.Line184.X1 = 4.382091!
        Me.Line184.X2 = 4.382091!
        Me.Line184.Y1 = 9.332167!
        Me.Line184.Y2 = 9.467566!
        '
        'Line183
        '
        Me.Line183.Height = 0.1353989!
        Me.Line183.Left = 3.965477!
        Me.Line183.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line183.LineWeight = 1.0!
        Me.Line183.Name = "Line183"
        Me.Line183.Top = 9.332167!
        Me.Line183.Width = 0!
        Me.Line183.X1 = 3.965477!
        Me.Line183.X2 = 3.965477!
        Me.Line183.Y1 = 9.332167!
        Me.Line183.Y2 = 9.467566!
        '
        'Line182
        '
        Me.Line182.Height = 0.1353989!
        Me.Line182.Left = 3.155856!
        Me.Line182.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line182.LineWeight = 1.0!
        Me.Line182.Name = "Line182"
        Me.Line182.Top = 9.332167!
        Me.Line182.Width = 0!
        Me.Line182.X1 = 3.155856!
        Me.Line182.X2 = 3.155856!
        Me.Line182.Y1 = 9.332167!
        Me.Line182.Y2 = 9.467566!
        '
        'Line18
        '
        Me.Line18.Height = 0.1354001!
        Me.Line18.Left = 4.382091!
        Me.Line18.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line18.LineWeight = 1.0!
        Me.Line18.Name = "Line18"
        Me.Line18.Top = 1.781027!
        Me.Line18.Width = 0!
        Me.Line18.X1 = 4.382091!
        Me.Line18.X2 = 4.382091!
        Me.Line18.Y1 = 1.781027!
        Me.Line18.Y2 = 1.916427!
        '
        'Line17
        '
        Me.Line17.Height = 0.1354001!
        Me.Line17.Left = 3.965477!
        Me.Line17.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line17.LineWeight = 1.0!
        Me.Line17.Name = "Line17"
        Me.Line17.Top = 1.781027!
        Me.Line17.Width = 0!
        Me.Line17.X1 = 3.965477!
        Me.Line17.X2 = 3.965477!
        Me.Line17.Y1 = 1.781027!
        Me.Line17.Y2 = 1.916427!
        '
        'Line162
        '
        Me.Line162.Height = 0.1458154!
        Me.Line162.Left = 6.645003!
        Me.Line162.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line162.LineWeight = 1.0!
        Me.Line162.Name = "Line162"
        Me.Line162.Top = 7.70737!
        Me.Line162.Width = 0!
        Me.Line162.X1 = 6.645003!
        Me.Line162.X2 = 6.645003!
        Me.Line162.Y1 = 7.70737!
        Me.Line162.Y2 = 7.853185!
        '
        'Line161
        '
        Me.Line161.Height = 0.1458154!
        Me.Line161.Left = 6.040912!
        Me.Line161.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line161.LineWeight = 1.0!
        Me.Line161.Name = "Line161"
        Me.Line161.Top = 7.70737!
        Me.Line161.Width = 0!
        Me.Line161.X1 = 6.040912!
        Me.Line161.X2 = 6.040912!
        Me.Line161.Y1 = 7.70737!
        Me.Line161.Y2 = 7.853185!
        '
        'Line160
        '
        Me.Line160.Height = 0.1458154!
        Me.Line160.Left = 5.447236!
        Me.Line160.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line160.LineWeight = 1.0!
        Me.Line160.Name = "Line160"
        Me.Line160.Top = 7.70737!
        Me.Line160.Width = 0!
        Me.Line160.X1 = 5.447236!
        Me.Line160.X2 = 5.447236!
        Me.Line160.Y1 = 7.70737!
        Me.Line160.Y2 = 7.853185!
        '
        'Line16
        '
        Me.Line16.Height = 0.1354001!
        Me.Line16.Left = 3.155856!
        Me.Line16.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line16.LineWeight = 1.0!
        Me.Line16.Name = "Line16"
        Me.Line16.Top = 1.781027!
        Me.Line16.Width = 0!
        Me.Line16.X1 = 3.155856!
        Me.Line16.X2 = 3.155856!
        Me.Line16.Y1 = 1.781027!
        Me.Line16.Y2 = 1.916427!
        '
        'Line159
        '
        Me.Line159.Height = 0.1458154!
        Me.Line159.Left = 4.343207!
        Me.Line159.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line159.LineWeight = 1.0!
        Me.Line159.Name = "Line159"
        Me.Line159.Top = 7.70737!
        Me.Line159.Width = 0!
        Me.Line159.X1 = 4.343207!
        Me.Line159.X2 = 4.343207!
        Me.Line159.Y1 = 7.70737!
        Me.Line159.Y2 = 7.853185!
        '
        'Field1
        '
        Me.Field1.DataField = "郵便番号"
        Me.Field1.Height = 0.1562305!
        Me.Field1.Left = 0.4999375!
        Me.Field1.MultiLine = False
        Me.Field1.Name = "Field1"
        Me.Field1.Style = "font-family: ＭＳ 明朝; vertical-align: top"
        Me.Field1.Text = "JYUBIN"
        Me.Field1.Top = 8.394784!
        Me.Field1.Width = 0.5936758!
        '
        'Field2
        '
        Me.Field2.DataField = "郵便番号"
        Me.Field2.Height = 0.1562305!
        Me.Field2.Left = 0.3541224!
        Me.Field2.MultiLine = False
        Me.Field2.Name = "Field2"
        Me.Field2.Style = "font-family: ＭＳ 明朝; vertical-align: top"
        Me.Field2.Text = "JYUBIN"
        Me.Field2.Top = 4.551514!
        Me.Field2.Width = 0.5936758!
        '
        'fldCUSTOMERNO
        '
        Me.fldCUSTOMERNO.DataField = "顧客番号"
        Me.fldCUSTOMERNO.Height = 0.2395534!
        Me.fldCUSTOMERNO.Left = 4.374453!
        Me.fldCUSTOMERNO.MultiLine = False
        Me.fldCUSTOMERNO.Name = "fldCUSTOMERNO"
        Me.fldCUSTOMERNO.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldCUSTOMERNO.Text = "CUSTOMERNO"
        Me.fldCUSTOMERNO.Top = 0.1874766!
        Me.fldCUSTOMERNO.Width = 1.031121!
        '
        'fldEMAIL
        '
        Me.fldEMAIL.DataField = "メールアドレス"
        Me.fldEMAIL.Height = 0.1874766!
        Me.fldEMAIL.Left = 1.104029!
        Me.fldEMAIL.MultiLine = False
        Me.fldEMAIL.Name = "fldEMAIL"
        Me.fldEMAIL.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: top; ddo-char-set: 128" &
    ""
        Me.fldEMAIL.Text = "EMAIL"
        Me.fldEMAIL.Top = 9.071783!
        Me.fldEMAIL.Width = 2.176811!
        '
        'fldHANDLING
        '
        Me.fldHANDLING.DataField = "決済手数料"
        Me.fldHANDLING.Height = 0.2395534!
        Me.fldHANDLING.Left = 1.374828!
        Me.fldHANDLING.MultiLine = False
        Me.fldHANDLING.Name = "fldHANDLING"
        Me.fldHANDLING.OutputFormat = resources.GetString("fldHANDLING.OutputFormat")
        Me.fldHANDLING.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: middle; ddo-char-set: 128"
        Me.fldHANDLING.Text = "HANDLING"
        Me.fldHANDLING.Top = 3.197517!
        Me.fldHANDLING.Width = 0.5207682!
        '
        'fldID
        '
        Me.fldID.DataField = "ID"
        Me.fldID.Height = 0.2395534!
        Me.fldID.Left = 6.707495!
        Me.fldID.MultiLine = False
        Me.fldID.Name = "fldID"
        Me.fldID.Style = "font-family: ＭＳ Ｐ明朝; text-align: center; ddo-char-set: 128"
        Me.fldID.Text = "ID"
        Me.fldID.Top = 0.1874766!
        Me.fldID.Width = 0.6665834!
        '
        'fldITEM_GAKU1
        '
        Me.fldITEM_GAKU1.DataField = "小計1"
        Me.fldITEM_GAKU1.Height = 0.2395534!
        Me.fldITEM_GAKU1.Left = 5.395159!
        Me.fldITEM_GAKU1.MultiLine = False
        Me.fldITEM_GAKU1.Name = "fldITEM_GAKU1"
        Me.fldITEM_GAKU1.OutputFormat = resources.GetString("fldITEM_GAKU1.OutputFormat")
        Me.fldITEM_GAKU1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" &
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldITEM_GAKU1.Text = "ITEM_GAKU1"
        Me.fldITEM_GAKU1.Top = 1.916427!
        Me.fldITEM_GAKU1.Width = 1.020706!
        '
        'fldITEM_GAKU2
        '
        Me.fldITEM_GAKU2.DataField = "小計2"
        Me.fldITEM_GAKU2.Height = 0.2395534!
        Me.fldITEM_GAKU2.Left = 5.395159!
        Me.fldITEM_GAKU2.MultiLine = False
        Me.fldITEM_GAKU2.Name = "fldITEM_GAKU2"
        Me.fldITEM_GAKU2.OutputFormat = resources.GetString("fldITEM_GAKU2.OutputFormat")
        Me.fldITEM_GAKU2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" &
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldITEM_GAKU2.Text = "ITEM_GAKU2"
        Me.fldITEM_GAKU2.Top = 2.155981!
        Me.fldITEM_GAKU2.Width = 1.020706!
        '
        'fldITEM_GAKU3
        '
        Me.fldITEM_GAKU3.DataField = "小計3"
        Me.fldITEM_GAKU3.Height = 0.2395534!
        Me.fldITEM_GAKU3.Left = 5.395159!
        Me.fldITEM_GAKU3.MultiLine = False
        Me.fldITEM_GAKU3.Name = "fldITEM_GAKU3"
        Me.fldITEM_GAKU3.OutputFormat = resources.GetString("fldITEM_GAKU3.OutputFormat")
        Me.fldITEM_GAKU3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" &
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldITEM_GAKU3.Text = "ITEM_GAKU3"
        Me.fldITEM_GAKU3.Top = 2.395534!
        Me.fldITEM_GAKU3.Width = 1.020706!
        '
        'fldITEM_GAKU4
        '
        Me.fldITEM_GAKU4.DataField = "小計4"
        Me.fldITEM_GAKU4.Height = 0.2395534!
        Me.fldITEM_GAKU4.Left = 5.395159!
        Me.fldITEM_GAKU4.MultiLine = False
        Me.fldITEM_GAKU4.Name = "fldITEM_GAKU4"
        Me.fldITEM_GAKU4.OutputFormat = resources.GetString("fldITEM_GAKU4.OutputFormat")
        Me.fldITEM_GAKU4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" &
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldITEM_GAKU4.Text = "ITEM_GAKU4"
        Me.fldITEM_GAKU4.Top = 2.635087!
        Me.fldITEM_GAKU4.Width = 1.020706!
        '
        'fldITEM_GAKU5
        '
        Me.fldITEM_GAKU5.DataField = "小計5"
        Me.fldITEM_GAKU5.Height = 0.2395534!
        Me.fldITEM_GAKU5.Left = 5.395159!
        Me.fldITEM_GAKU5.MultiLine = False
        Me.fldITEM_GAKU5.Name = "fldITEM_GAKU5"
        Me.fldITEM_GAKU5.OutputFormat = resources.GetString("fldITEM_GAKU5.OutputFormat")
        Me.fldITEM_GAKU5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 11.25pt; text-align: right; text-justify: auto;" &
    " vertical-align: middle; ddo-char-set: 128"
        Me.fldITEM_GAKU5.Text = "ITEM_GAKU5"
        Me.fldITEM_GAKU5.Top = 2.874641!
        Me.fldITEM_GAKU5.Width = 1.020706!
        '
        'fldITEM_ID1
        '
        Me.fldITEM_ID1.DataField = "商品ID1"
        Me.fldITEM_ID1.Height = 0.2083073!
        Me.fldITEM_ID1.Left = 3.853685!
        Me.fldITEM_ID1.MultiLine = False
        Me.fldITEM_ID1.Name = "fldITEM_ID1"
        Me.fldITEM_ID1.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; vertical-align: middle; ddo-char-se" &
    "t: 128"
        Me.fldITEM_ID1.Text = "ITEM_ID1"
        Me.fldITEM_ID1.Top = 1.510228!
        Me.fldITEM_ID1.Visible = False
        Me.fldITEM_ID1.Width = 1.322751!
        '
        'fldITEM_ID2
        '
        Me.fldITEM_ID2.DataField = "商品ID2"
        Me.fldITEM_ID2.Height = 0.2083073!
        Me.fldITEM_ID2.Left = 4.259884!
        Me.fldITEM_ID2.MultiLine = False
        Me.fldITEM_ID2.Name = "fldITEM_ID2"
        Me.fldITEM_ID2.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; vertical-align: middle; ddo-char-se" &
    "t: 128"
        Me.fldITEM_ID2.Text = "ITEM_ID2"
        Me.fldITEM_ID2.Top = 1.499813!
        Me.fldITEM_ID2.Visible = False
        Me.fldITEM_ID2.Width = 1.322751!
        '
        'fldITEM_ID3
        '
        Me.fldITEM_ID3.DataField = "商品ID3"
        Me.fldITEM_ID3.Height = 0.2083073!
        Me.fldITEM_ID3.Left = 4.603591!
        Me.fldITEM_ID3.MultiLine = False
        Me.fldITEM_ID3.Name = "fldITEM_ID3"
        Me.fldITEM_ID3.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; vertical-align: middle; ddo-char-se" &
    "t: 128"
        Me.fldITEM_ID3.Text = "ITEM_ID3"
        Me.fldITEM_ID3.Top = 1.499813!
        Me.fldITEM_ID3.Visible = False
        Me.fldITEM_ID3.Width = 1.322751!
        '
        'fldITEM_ID4
        '
        Me.fldITEM_ID4.DataField = "商品ID4"
        Me.fldITEM_ID4.Height = 0.2083073!
        Me.fldITEM_ID4.Left = 5.020206!
        Me.fldITEM_ID4.MultiLine = False
        Me.fldITEM_ID4.Name = "fldITEM_ID4"
        Me.fldITEM_ID4.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; vertical-align: middle; ddo-char-se" &
    "t: 128"
        Me.fldITEM_ID4.Text = "ITEM_ID4"
        Me.fldITEM_ID4.Top = 1.520643!
        Me.fldITEM_ID4.Visible = False
        Me.fldITEM_ID4.Width = 1.322751!
        '
        'fldITEM_ID5
        '
        Me.fldITEM_ID5.DataField = "商品ID5"
        Me.fldITEM_ID5.Height = 0.2083073!
        Me.fldITEM_ID5.Left = 5.436821!
        Me.fldITEM_ID5.MultiLine = False
        Me.fldITEM_ID5.Name = "fldITEM_ID5"
        Me.fldITEM_ID5.Style = "font-family: ＭＳ Ｐゴシック; font-size: 8.25pt; vertical-align: middle; ddo-char-se" &
    "t: 128"
        Me.fldITEM_ID5.Text = "ITEM_ID5"
        Me.fldITEM_ID5.Top = 1.489397!
        Me.fldITEM_ID5.Visible = False
        Me.fldITEM_ID5.Width = 1.322751!
        '
        'fldITEM_SURYO1
        '
        Me.fldITEM_SURYO1.DataField = "注文数量1"
        Me.fldITEM_SURYO1.Height = 0.2395534!
        Me.fldITEM_SURYO1.Left = 3.187102!
        Me.fldITEM_SURYO1.MultiLine = False
        Me.fldITEM_SURYO1.Name = "fldITEM_SURYO1"
        Me.fldITEM_SURYO1.OutputFormat = resources.GetString("fldITEM_SURYO1.OutputFormat")
        Me.fldITEM_SURYO1.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; text-justify: auto; ver" &
    "tical-align: middle; ddo-char-set: 128"
        Me.fldITEM_SURYO1.Text = "ITEM_SURYO1"
        Me.fldITEM_SURYO1.Top = 1.916427!
        Me.fldITEM_SURYO1.Width = 0.7082449!
        '
        'fldITEM_SURYO2
        '
        Me.fldITEM_SURYO2.DataField = "注文数量2"
        Me.fldITEM_SURYO2.Height = 0.2395534!
        Me.fldITEM_SURYO2.Left = 3.187102!
        Me.fldITEM_SURYO2.MultiLine = False
        Me.fldITEM_SURYO2.Name = "fldITEM_SURYO2"
        Me.fldITEM_SURYO2.OutputFormat = resources.GetString("fldITEM_SURYO2.OutputFormat")
        Me.fldITEM_SURYO2.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; text-justify: auto; ver" &
    "tical-align: middle; ddo-char-set: 128"
        Me.fldITEM_SURYO2.Text = "ITEM_SURYO2"
        Me.fldITEM_SURYO2.Top = 2.155981!
        Me.fldITEM_SURYO2.Width = 0.7082449!
        '
        'fldITEM_SURYO3
        '
        Me.fldITEM_SURYO3.DataField = "注文数量3"
        Me.fldITEM_SURYO3.Height = 0.2395534!
        Me.fldITEM_SURYO3.Left = 3.187102!
        Me.fldITEM_SURYO3.MultiLine = False
        Me.fldITEM_SURYO3.Name = "fldITEM_SURYO3"
        Me.fldITEM_SURYO3.OutputFormat = resources.GetString("fldITEM_SURYO3.OutputFormat")
        Me.fldITEM_SURYO3.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; text-justify: auto; ver" &
    "tical-align: middle; ddo-char-set: 128"
        Me.fldITEM_SURYO3.Text = "ITEM_SURYO3"
        Me.fldITEM_SURYO3.Top = 2.395534!
        Me.fldITEM_SURYO3.Width = 0.7082449!
        '
        'fldITEM_SURYO4
        '
        Me.fldITEM_SURYO4.DataField = "注文数量4"
        Me.fldITEM_SURYO4.Height = 0.2395534!
        Me.fldITEM_SURYO4.Left = 3.187102!
        Me.fldITEM_SURYO4.MultiLine = False
        Me.fldITEM_SURYO4.Name = "fldITEM_SURYO4"
        Me.fldITEM_SURYO4.OutputFormat = resources.GetString("fldITEM_SURYO4.OutputFormat")
        Me.fldITEM_SURYO4.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; text-justify: auto; ver" &
    "tical-align: middle; ddo-char-set: 128"
        Me.fldITEM_SURYO4.Text = "ITEM_SURYO4"
        Me.fldITEM_SURYO4.Top = 2.635087!
        Me.fldITEM_SURYO4.Width = 0.7082449!
        '
        'fldITEM_SURYO5
        '
        Me.fldITEM_SURYO5.DataField = "注文数量5"
        Me.fldITEM_SURYO5.Height = 0.2395534!
        Me.fldITEM_SURYO5.Left = 3.187102!
        Me.fldITEM_SURYO5.MultiLine = False
        Me.fldITEM_SURYO5.Name = "fldITEM_SURYO5"
        Me.fldITEM_SURYO5.OutputFormat = resources.GetString("fldITEM_SURYO5.OutputFormat")
        Me.fldITEM_SURYO5.Style = "font-family: ＭＳ Ｐ明朝; font-size: 9pt; text-align: right; text-justify: auto; ver" &
    "tical-align: middle; ddo-char-set: 128"
        Me.fldITEM_SURYO5.Text = "ITEM_SURYO5"
        Me.fldITEM_SURYO5.Top = 2.874641!
        Me.fldITEM_SURYO5.Width = 0.7082449!
        '
        'fldJTEL
        '
        Me.fldJTEL.DataField = "ショップ電話番号"
        Me.fldJTEL.Height = 0.1562305!
        Me.fldJTEL.Left = 4.884806!
        Me.fldJTEL.MultiLine = False
        Me.fldJTEL.Name = "fldJTEL"
        Me.fldJTEL.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: top; ddo-char-set: 128"
        Me.fldJTEL.Text = "JTEL"
        Me.fldJTEL.Top = 1.135275!
        Me.fldJTEL.Width = 2.145565!
        '
        'fldJYUBIN
        '
        Me.fldJYUBIN.DataField = "ショップ郵便番号"
        Me.fldJYUBIN.Height = 0.1562305!
        Me.fldJYUBIN.Left = 3.989085!
        Me.fldJYUBIN.MultiLine = False
        Me.fldJYUBIN.Name = "fldJYUBIN"
        Me.fldJYUBIN.Style = "font-family: ＭＳ Ｐ明朝; text-align: left; vertical-align: top; ddo-char-set: 128"
        Me.fldJYUBIN.Text = "JYUBIN"
        Me.fldJYUBIN.Top = 0.8644753!
        Me.fldJYUBIN.Width = 0.5936758!
        '
        'fldPoint
        '
        Me.fldPoint.DataField = "ポイント利用等"
        Me.fldPoint.Height = 0.2395534!
        Me.fldPoint.Left = 2.333042!
        Me.fldPoint.MultiLine = False
        Me.fldPoint.Name = "fldPoint"
        Me.fldPoint.OutputFormat = resources.GetString("fldPoint.OutputFormat")
        Me.fldPoint.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: midd" &
    "le; ddo-char-set: 128"
        Me.fldPoint.Text = "POINT"
        Me.fldPoint.Top = 3.197517!
        Me.fldPoint.Width = 0.5207682!
        '
        'fldPoint2
        '
        Me.fldPoint2.DataField = "ポイント利用等"
        Me.fldPoint2.Height = 0.2395534!
        Me.fldPoint2.Left = 2.333042!
        Me.fldPoint2.MultiLine = False
        Me.fldPoint2.Name = "fldPoint2"
        Me.fldPoint2.OutputFormat = resources.GetString("fldPoint2.OutputFormat")
        Me.fldPoint2.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: midd" &
    "le; ddo-char-set: 128"
        Me.fldPoint2.Text = "POINT"
        Me.fldPoint2.Top = 7.072033!
        Me.fldPoint2.Width = 0.5207682!
        '
        'fldPoint3
        '
        Me.fldPoint3.DataField = "ポイント利用等"
        Me.fldPoint3.Height = 0.2395534!
        Me.fldPoint3.Left = 2.333042!
        Me.fldPoint3.MultiLine = False
        Me.fldPoint3.Name = "fldPoint3"
        Me.fldPoint3.OutputFormat = resources.GetString("fldPoint3.OutputFormat")
        Me.fldPoint3.Style = "font-family: ＭＳ Ｐ明朝; text-align: right; text-justify: auto; vertical-align: midd" &
    "le; ddo-char-set: 128"
        Me.fldPoint3.Text = "POINT"
        Me.fldPoint3.Top = 10.75907!
        Me.fldPoint3.Width = 0.5207682!
        '
        'fldSEK_GAKU
        '
        Me.fldSEK_GAKU.DataField = "請求額"
        Me.fldSEK_GAKU.Height = 0.2395534!
        Me.fldSEK_GAKU.Left = 6.311711!
        Me.fldSEK_GAKU.MultiLine = False
        Me.fldSEK_GAKU.Name = "fldSEK_GAKU"
        Me.fldSEK_GAKU.OutputFormat = resources.GetString("fldSEK_GAKU.OutputFormat")
    End Sub

End Class
