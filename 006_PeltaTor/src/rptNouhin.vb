' Declares the per-report state of an ActiveReports section report: a database handle, shipping
' and handling tax-category bytes, company and item-name font settings, a tax-inclusive label,
' print options and tax information.
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.ConstCollection

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

    #Region "ActiveReport Designer で生成されたコード"

#End Region

    Private _db     As Database
    Private mbytShipping_taxkbn As Byte
    Private mbytHandling_taxkbn As Byte
    ''' <summary>
    ''' Company font sizes in points, where the small size is one point below the normal size.
    ''' </summary>
    Const COMPANY_SMALL_FONT As Integer = 8
    Const COMPANY_NORMAL_FONT As Integer = 9
    Const ZEIKOMI_LABEL As String = "（税込み）"

    ''' <summary>
    ''' Two alternative fonts for item names, a default one and a smaller one.
    ''' </summary>
    Private mDefItemNameFont As System.Drawing.Font
    Private mSmallItemNameFont As System.Drawing.Font

    Private dbRep As Report


    Private printOption As SelectReport.PrintOption

	Private _zeiInfo As ZeiInfo

End Class
