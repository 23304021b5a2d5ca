' Declares part of a section-based report class from the ActiveReports library as private fields
' holding its drawing and text controls: ruled lines, shapes, labels and text boxes. Each field is
' declared WithEvents, so methods of this class can attach handlers to a control's events through
' Handles clauses, and being Private, only this class can reach them. No field is assigned in
' these declarations, so each holds Nothing until code of the class creates or assigns the
' control, and any member access made before that throws a NullReferenceException.
Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    Private WithEvents Line162 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line163 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line164 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line165 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line166 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line167 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line168 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line169 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line17 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line170 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line171 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line172 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line173 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line174 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line175 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line176 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line177 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line178 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line179 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line180 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line181 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line182 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line183 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line184 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line185 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line186 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line187 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line188 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line191 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line192 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line193 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line194 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line195 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line196 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line197 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line198 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line199 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line200 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line201 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line202 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line203 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line204 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line205 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line25 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line27 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line28 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line29 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line30 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line31 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line32 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line48 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line75 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line76 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line77 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line78 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line8 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line9 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents linSeparator1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents linSeparator2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Shape1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape21 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape22 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape23 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape24 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape25 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape26 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape28 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape29 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shape30 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents Shp As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shpBackGround As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents lblReducedWord1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedWord2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedWord3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblReducedKbn35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldJYU_DATE As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblJyuYmdTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblOrderNoTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldORDERNO As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblJyuYmdTitle2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldJYU_DATE2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
