' Declares, on the ActiveReports SectionReport subclass rptNouhinInvoice, private references to
' label controls from the GrapeCity SectionReportModel. Each field is declared WithEvents, so any
' method of the class can bind to that label's events with a Handles clause. Most fields come in
' numbered variants that share a base name, for example lblPageNo, lblPageNo2 and lblPageNo3. No
' field is assigned here, so each holds Nothing until code of the class stores a control in it.
Imports Tortevex.Tsuhan.Common

Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport


    ''' <summary>
    ''' Partial lets this declaration combine with every other Partial declaration of
    ''' rptNouhinInvoice into one class at compile time, so these fields belong to that single
    ''' class. A WithEvents field rebinds its Handles methods each time a new control is assigned to
    ''' it. While it is Nothing, any member access on it throws a NullReferenceException.
    ''' </summary>
    Private WithEvents lblCompany2_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCompany2_3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCUSTOMERNO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblCUSTOMERNO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblE_MAIL_TITLE has no numbered variants. The related lblJTEL_TITLE does, as lblJTEL_TITLE2
    ''' and lblJTEL_TITLE3, so changes that apply to every variant must be made to each field
    ''' separately.
    ''' </summary>
    Private WithEvents lblE_MAIL_TITLE As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblGOK_GAKU1, lblGOK_GAKU2 and lblGOK_GAKU3 are separate fields, not an array. Code can
    ''' reach them only by their exact names, so renaming one breaks every reference to it and every
    ''' Handles clause that names it.
    ''' </summary>
    Private WithEvents lblGOK_GAKU1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblGOK_GAKU2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblGOK_GAKU3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHandling2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHandling3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHtax_div1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHtax_div2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblHtax_div3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblID2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblID3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' In these two-digit names the first digit matches the 2 or 3 suffix used by the other grouped
    ''' fields, and the second digit runs from 1 to 5. For example, lblITEM_GAKU34 is the fourth
    ''' field of the 3 set. lblITEM_SURYO and lblITEM follow the same scheme.
    ''' </summary>
    Private WithEvents lblITEM_GAKU21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_GAKU35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM_SURYO35 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblITEM1 through lblITEM5 form a single-digit set of five. With lblITEM21–25 and
    ''' lblITEM31–35 they make three parallel sets of five labels.
    ''' </summary>
    Private WithEvents lblITEM1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblITEM5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJJUSYO1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJJUSYO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJJUSYO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJTEL_TITLE As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJTEL_TITLE2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJTEL_TITLE3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJTEL2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJTEL3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJYUBIN2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblJYUBIN3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKoza As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The lblMask fields use an underscore suffix, as in lblMask1_2 and lblMask2_3, the same form
    ''' as lblCompany2_2. The digit after the underscore lines up with the plain 2 or 3 suffix on
    ''' other fields such as lblID2 and lblID3.
    ''' </summary>
    Private WithEvents lblMask1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMask1_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMask1_3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMask2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMask2_2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblMask2_3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblName1 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so the mixed casing of lblName1, LblName2 and
    ''' lblNAME3 makes no difference to how code refers to them. A new field named lblname2 would
    ''' clash with LblName2 as a duplicate declaration.
    ''' </summary>
    Private WithEvents LblName2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblNAME3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblOrder2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPageNo As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPageNo2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblPageNo3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSeiInfo1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSeiInfo2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSeiInfo3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSEK_GAKU2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSEK_GAKU3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblShiharai, lblShiharai2 and lblShiharai3 are separate from lblShiharaicap2 and
    ''' lblShiharaicap3. The longer names are distinct identifiers, not variants of the shorter
    ''' ones.
    ''' </summary>
    Private WithEvents lblShiharai As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblShiharai2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblShiharai3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblShiharaicap2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblShiharaicap3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSHOP_NAME2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSHOP_NAME3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblSOURYO_TITLE, lblSOURYO_TITLE2 and lblSOURYO_TITLE3 sit beside lblSOURYO2 and lblSOURYO3.
    ''' A change made to one numbered variant is not applied to the others automatically.
    ''' </summary>
    Private WithEvents lblSOURYO_TITLE As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSOURYO_TITLE2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSOURYO_TITLE3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSOURYO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSOURYO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSYUKKA_DATE2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblSYUKKA_DATE3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblTANI21 uses the two-digit form seen in lblITEM21, while lblTANI1 and lblTANI2 use single
    ''' digits. When matching it to other fields, treat it as part of the 2 set, first position,
    ''' following the scheme described for lblITEM_GAKU21.
    ''' </summary>
    Private WithEvents lblTANI1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTANI2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblTANI21 As GrapeCity.ActiveReports.SectionReportModel.Label
End Class
