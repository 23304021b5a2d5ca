Imports GrapeCity.ActiveReports
Imports Tortevex.Tsuhan.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptPickingListSyuYmd
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these TextBox fields, not only this report.
    ''' Each field is declared WithEvents, so Visual Basic wraps it in a hidden property. Assigning
    ''' a different TextBox to it detaches any Handles-clause handlers from the old control and
    ''' attaches them to the new one, so replacing a control at run time keeps its event wiring.
    ''' </summary>
    Friend WithEvents Field7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' The Field run is ordered as text, not by number, so Field70 to Field79 come right after
    ''' Field7 and before Field8. Find a field by searching for its name, not by counting positions.
    ''' </summary>
    Friend WithEvents Field70 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field71 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field72 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field73 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field74 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field75 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field76 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field77 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field78 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field79 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Field8 falls between Field79 and Field80 because "8" sorts after "79" when compared
    ''' character by character. A new FieldNN declaration keeps this order only if it is placed by
    ''' the same text comparison.
    ''' </summary>
    Friend WithEvents Field8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field80 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field81 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field82 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field83 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field84 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field85 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field86 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field87 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field88 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field89 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Field90 to Field99 follow Field9 and close the run. Like every declaration here, these have
    ''' a reference type and no initialiser, so each holds Nothing until it is assigned. Reading
    ''' Text or any other member before then raises a NullReferenceException.
    ''' </summary>
    Friend WithEvents Field9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field90 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field91 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field92 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field93 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field94 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field95 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field96 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field97 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field98 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Field99 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' There are two separate sets of address boxes: fldYubin, fldName, fldCompany, fldDivision and
    ''' fldAddress, and the fldZ set with the same suffixes. A change to one set does not carry over
    ''' to the other.
    ''' </summary>
    Friend WithEvents fldAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' fldCompany, fldDivision, fldName and fldYubin belong to the same first address set as
    ''' fldAddress. They are spread through the alphabetical list rather than kept together, so a
    ''' change to the set means finding each one by name.
    ''' </summary>
    Friend WithEvents fldCompany As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldCustOrderNo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldDivision As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldEMail As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldHandling As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldID As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldIken As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' fldItem_color to fldItem_suryo form a block of six boxes that share the fldItem_ prefix. The
    ''' underscore is part of each name, so code that finds these controls by name must include it
    ''' exactly.
    ''' </summary>
    Friend WithEvents fldItem_color As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldItem_gaku As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldItem_id As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldItem_name As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldItem_size As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldItem_suryo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldNoshi As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldNoshiComment As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldOrd_date As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldPageCount As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldPageNumber As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldPayment As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldReply As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldSyukka_date As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldTEL As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldTransfer As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldYubin As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' fldZAddress opens the second address set. The Z comes directly after fld, which is why these
    ''' five sort after fldYubin and close the fld block.
    ''' </summary>
    Friend WithEvents fldZAddress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldZCompany As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldZDivision As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldZName As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents fldZYubin As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' This sorted run starts at Label2. Label1 is declared further down, after the group sections,
    ''' so a search of this block alone will miss it.
    ''' </summary>
    Friend WithEvents Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The Label run uses the same text order as the Field run. Each single-digit label from Label3
    ''' to Label9 therefore sits after the two-digit labels that begin with its digit, for example
    ''' Label3 after Label29. These fields are of type Label, not TextBox, so code that sets text on
    ''' them works with a different model class than the fld and Field boxes.
    ''' </summary>
    Friend WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Label2 follows Label19 because "2" sorts after "19", and Label20 to Label29 come right after
    ''' it.
    ''' </summary>
    Friend WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label30 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label37 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label38 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label39 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label40 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label41 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label42 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label43 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label44 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label45 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label46 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label47 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label48 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label49 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label50 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label51 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label52 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label53 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label54 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label55 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label56 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label57 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label58 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label59 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label60 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label61 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label62 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label63 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label64 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label65 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label66 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label67 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label68 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label69 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label70 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label71 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label72 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblPrintDate and lblRepeatCnt break the numbered pattern with descriptive names and are
    ''' listed after the Label run. Like the numbered labels, they are Friend WithEvents Label
    ''' fields.
    ''' </summary>
    Friend WithEvents lblPrintDate As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblRepeatCnt As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Only lblTani1 to lblTani20 exist, so a control name built from "lblTani" and an index
    ''' resolves only for an index from 1 to 20.
    ''' </summary>
    Friend WithEvents lblTani1 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' lblTani10 to lblTani19 sit between lblTani1 and lblTani2 because of text ordering, and
    ''' lblTani20 sits after lblTani2. A field in this set is found by the number in its name, not
    ''' by its position in this list.
    ''' </summary>
    Friend WithEvents lblTani10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTani9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Line1 to Line53 are Line controls in the same text order as the other runs. Line10 to Line19
    ''' therefore follow Line1, and Line6 to Line9 close the run after Line53.
    ''' </summary>
    Friend WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line10 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line12 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line13 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line14 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line15 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line16 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line17 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line21 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line22 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line23 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line24 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line25 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line26 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line27 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line28 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line29 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line30 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line31 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line32 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line33 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line34 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line35 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line36 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line37 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line38 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line39 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line40 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line41 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line42 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line43 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line44 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line45 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line46 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line47 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line48 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line49 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line50 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line51 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line52 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line53 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line8 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Line9 As GrapeCity.ActiveReports.SectionReportModel.Line
    ''' <summary>
    ''' Shape1 and Shape2 are separate controls and are not part of the shp numbered set.
    ''' </summary>
    Friend WithEvents Shape1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    ''' <summary>
    ''' Shape2 is the last Friend WithEvents field. Everything declared below it is Private and not
    ''' WithEvents.
    ''' </summary>
    Friend WithEvents Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape

    ''' <summary>
    ''' No initialiser is given, so _db and dbRep hold their types' default values until something
    ''' assigns them. Any member that reads them must run after that assignment.
    ''' </summary>
    Private _db As Database
    ''' <summary>
    ''' dbRep, like _db, is declared without WithEvents, so a Handles clause cannot bind to its
    ''' events; any handling of them would have to use AddHandler and RemoveHandler. Neither field
    ''' is Friend, so code outside this class cannot read or set them directly, unlike the control
    ''' fields above.
    ''' </summary>
    Private dbRep As Report

    ''' <summary>
    ''' This field is Private, so only code inside this class can set it, including code in any
    ''' other partial part. Until then it keeps its type's default value.
    ''' </summary>
    Private printOption As SelectReport.PrintOption

End Class
