Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは Active Reports によって必要です
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Active Reports によって必要です
    'デザイナを使用して変更できます。コード エディタを使用して修正しないでください
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
End Class
