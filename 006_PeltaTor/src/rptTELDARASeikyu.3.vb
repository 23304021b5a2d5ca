' Declares the layout controls of an ActiveReports section report and two setters that take
' objects from the caller. The controls include an item row numbered 10, total fields, two sets of
' thirteen and eight numbered labels, a barcode and ten numbered labels. Every control is declared
' WithEvents, so methods of this class can handle its events with Handles clauses. The setters
' only store references into the fields dbRep and lblCtrl; neither setter reads or changes the
' object it receives.
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyu
	Inherits GrapeCity.ActiveReports.SectionReport

	''' <summary>
	''' Controls for item row 10. Each ends in 10 so it stays apart from other rows' controls of the
	''' same kind. Number, unit, unit price and the Zoutou marker are Labels, which ActiveReports
	''' shows as plain text. Id, name, noshi, quantity and amount are TextBoxes, which can be bound
	''' to a data field or given text in code.
	''' </summary>
	Private WithEvents lblItem_no10 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents fldItem_id10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldItem_name10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldNoshi10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldItem_suryo10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents lblTani10 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblTanka10 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents fldItem_gaku10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents lblZoutou10 As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Single-value TextBoxes for payment and reply shipping, separate from the item row controls
	''' above.
	''' </summary>
	Private WithEvents fldShiharai As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldReply_syukka As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents lblPointTitle As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Amount fields for total, tax, shipping, handling, point and the Sek_gaku value. Each is its
	''' own TextBox, so each can be formatted or hidden on its own.
	''' </summary>
	Private WithEvents fldGok_gaku As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldTax As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldShipping As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldHandling As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldPoint As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents fldSek_gaku As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents lblTiku As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Thirteen separate labels numbered 1 to 13 instead of one text control. Each character
	''' position can then be placed at its own spot on the page. Code that fills them must address
	''' each label by name.
	''' </summary>
	Private WithEvents lblKoza_digit_1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_4 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_5 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_6 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_7 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_8 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_9 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_10 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_11 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_12 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_13 As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Eight separate labels numbered 1 to 8, laid out per position like the Koza_digit set above.
	''' </summary>
	Private WithEvents lblSek_gaku_1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_4 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_5 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_6 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_7 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_8 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblMemo2_1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblFurikomisaki As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents fldID As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private WithEvents lblYubin2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblLimitYmd As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblAddress2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblName2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblNoAddress As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents fldTel As GrapeCity.ActiveReports.SectionReportModel.TextBox
	''' <summary>
	''' Barcode control. It is the only non-Label, non-TextBox control declared here, and
	''' lblBarTitle1 and lblBarTitle2 sit next to it as its caption labels.
	''' </summary>
	Private WithEvents BarCode5 As GrapeCity.ActiveReports.SectionReportModel.Barcode
	Private WithEvents lblBarTitle1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblBarTitle2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Second Koza_digit set, numbered 21 to 33. The offset of 20 keeps these names apart from 1 to
	''' 13 and still gives the same count of thirteen. Code that writes one set usually has to write
	''' the matching control in the other set too.
	''' </summary>
	Private WithEvents lblKoza_digit_21 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_22 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_23 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_24 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_25 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_26 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_27 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_28 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_29 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_30 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_31 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_32 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblKoza_digit_33 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblMemo2_2 As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Second Sek_gaku set, numbered 21 to 28. It matches the eight labels of 1 to 8 under the same
	''' offset-of-20 scheme.
	''' </summary>
	Private WithEvents lblSek_gaku_21 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_22 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_23 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_24 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_25 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_26 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_27 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku_28 As GrapeCity.ActiveReports.SectionReportModel.Label
	''' <summary>
	''' Second copies of the Furikomisaki, address and name labels. The numeric suffixes only keep
	''' the names unique, since VB needs a separate field for each copy.
	''' </summary>
	Private WithEvents lblFurikomisaki2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblAddress3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblName3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblId As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblName4 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblMemo2_3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblSek_gaku As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblBiko As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblYuseiKyoka As GrapeCity.ActiveReports.SectionReportModel.Label

	''' <summary>
	''' lblReducedWord plus ten labels numbered lblReducedKbn1 to lblReducedKbn10.
	''' </summary>
	Private WithEvents lblReducedWord As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn2 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn3 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn4 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn5 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn6 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn7 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn8 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn9 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private WithEvents lblReducedKbn10 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Stores the caller's Report object in dbRep so other members of this class can use it after
    ''' the call.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
        ' ByRef has no extra effect here because rep is never reassigned. The field simply
        ' receives whatever rep holds at the time of the call.
        dbRep = rep
    End Sub

    ''' <summary>
    ''' Takes a WPF Label from System.Windows.Controls, not an ActiveReports label. The control it
    ''' stores belongs to the WPF user interface rather than to this report's sections.
    ''' </summary>
    Public Sub SetterLblCtrl(ByRef lbl As System.Windows.Controls.Label)
        ' System.Windows.Controls.Label is a reference type, so lblCtrl and the caller's variable
        ' refer to the same control. Changes made through lblCtrl show on the caller's label.
        lblCtrl = lbl
    End Sub

End Class
