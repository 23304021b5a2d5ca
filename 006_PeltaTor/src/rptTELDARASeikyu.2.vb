' Declares the page header, detail and page footer sections of an ActiveReports section report,
' and hands disposal straight to the base report.
Imports GrapeCity.ActiveReports

Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' リソースの後処理を行います。
    ''' </summary>
    ''' <param name="disposing">終了する場合は true、終了しない場合は false です。</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Only the base report's cleanup runs, since this override releases nothing of its own.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this section's events.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
End Class
