' Declares the state shared by this ActiveReports section report: a database handle, shipping and
' handling tax codes, company font sizes, item name fonts, label texts, report data, print option
' and tax information.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports Tortevex.Tsuhan.Common

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    Private _db As Tortevex.Tsuhan.Data.Database '納品書データベース用クラス変数
    ''' <summary>
    ''' Both tax category codes are held as Byte, so each code fits in 0 to 255.
    ''' </summary>
    Private mbytShipping_taxkbn As Byte '運賃税区分
    Private mbytHandling_taxkbn As Byte '代引手数料税区分
    Private Const COMPANY_SMALL_FONT As Integer = 8
    Private Const COMPANY_NORMAL_FONT As Integer = 9
    Private Const ZEIKOMI_LABEL As String = "（税込み）"
    Dim mDefItemNameFont As System.Drawing.Font
    Dim mSmallItemNameFont As System.Drawing.Font

    '軽減税率対応_2019/09/02_ADD_START
    Private Const REDUCED_WORD_LABEL As String = "軽は軽減税率(8%)の商品です。"
    '軽減税率対応_2019/09/02_ADD_END

    Private dbRep As Tortevex.Tsuhan.Data.Report
    Private printOption As SelectReport.PrintOption
    '軽減税率対応_2019/10/07_ADD_START
    Private _zeiInfo As ZeiInfo
    '軽減税率対応_2019/10/07_ADD_END
End Class
