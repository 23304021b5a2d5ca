' Declares the designer half of a section report: a page header, a detail section and a page
' footer, plus the labels, lines and text boxes placed in them, several of them named for totals
' such as handling, points, shipping, tax, coupons and payment. Dispose only passes through to the
' base report. The class also keeps a database object, a report object and a print option as
' private state.
Imports Tortevex.Tsuhan.Data
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptList
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは Active Reports デザイナで必要です
    '変更するには Active Reports デザイナを使用してください
    'コード エディタを使用して変更しないでください。
    '''<summary>
    '''    Clean up any resources being used.
    ''' </summary>
    '''<param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposal is handed straight to the base SectionReport, and this override releases
        ' nothing of its own.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets methods of the class handle these sections' events through Handles clauses.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private WithEvents txtHandlingTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label43 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtUsePointTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label44 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label46 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtShippingTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtTaxTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtUseCouponTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label45 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSeiGakuTotal As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents txtPaymentTtl As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtShopID As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' With no initializer, _db and dbRep are Nothing until assigned, so any member reading them
    ''' must run after assignment.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database
    Private dbRep As Tortevex.Tsuhan.Data.Report
    Private printOption As SelectReport.PrintOption

End Class
