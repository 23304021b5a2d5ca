Imports GrapeCity.ActiveReports
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports ExcelCreator

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    'DB関連
    Private _db As Tortevex.Tsuhan.Data.Database

    'CNS関連
    Private mstrTeldaraCd As String
    Private mstrRiyoCd As String
    Private mintLimitAddDay As Integer

    ''' <summary>
    ''' A Const declared in a class without an access modifier is Private. These constants are
    ''' therefore as private as BARRATE_DEFAULT_VALUE, which says so explicitly.
    ''' </summary>
    Const PAGE_MAX_ITEM_COUNT As Integer = 10
    ''' <summary>
    ''' Three address-block heights in report units, ordered MIN 0.25 &lt; MED 0.3937 &lt; MAX
    ''' 0.4893691. Keep that order if any value changes, so the names stay true.
    ''' </summary>
    Const ADDRESS_HEIGHT_MAX As Single = 0.4893691
    Const ADDRESS_HEIGHT_MIN As Single = 0.25
    Const ADDRESS_HEIGHT_MED As Single = 0.3937

    ''' <summary>
    ''' Two font sizes for the company name: the small one is exactly one point below the normal
    ''' one.
    ''' </summary>
    Const COMPANY_SMALL_FONT As Integer = 10

    ''' <summary>
    ''' The name of a stored setting, not a value. Editing the string changes which entry is looked
    ''' up, while mintTeldaraShopId keeps its Integer type.
    ''' </summary>
    Const REG_KEY_TELDARA_SHOP_ID As String = "TELDARA_SHOPID"

    Private mintTeldaraShopId As Integer
    Private mintCfgFontSize As Integer
    ''' <summary>
    ''' These flags and mbytFormConfigExist are stored as Byte, not Boolean. Any test on them
    ''' compares numbers, so 0 and nonzero must be kept in mind.
    ''' </summary>
    Private mbytNoshiDisp As Byte
    Private mbytNoCSDisp As Byte

    ''' <summary>
    ''' A bare file name with no folder, so the file is found relative to whatever base path the
    ''' reading code uses.
    ''' </summary>
    Const SEIKYU_FORM_FILENAME As String = "seikyu_form.txt"
    Private mbytFormConfigExist As Byte

    Const BARRATE_FILENAME As String = "barratio.txt"
    ''' <summary>
    ''' Integer fallback used in the same area as BARRATE_FILENAME. It is a plain whole number, 110,
    ''' with no fractional part.
    ''' </summary>
    Private Const BARRATE_DEFAULT_VALUE As Integer = 110

    Private _zeiInfo As ZeiInfo

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private members above.
    ''' </summary>
    Dim dbRep As Tortevex.Tsuhan.Data.Report

#Region "フィールド定義"
    ''' <summary>
    ''' This is a WPF Label from System.Windows.Controls, a different type from the ActiveReports
    ''' Label used for every field on the page. The two cannot be assigned to each other.
    ''' </summary>
    Dim lblCtrl As System.Windows.Controls.Label
    Private printOption As SelectReport.PrintOption

#End Region

End Class
