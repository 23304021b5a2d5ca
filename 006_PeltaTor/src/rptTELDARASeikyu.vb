' Declares the instance state of a partial ActiveReports section report: a database handle, code
' strings, integer and byte settings and a tax-info object, plus fixed constants for items per
' page, address heights, company font sizes, file names and a note label.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports Newtonsoft.Json
Imports System.Drawing.Text
Imports System.Windows.Threading

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    Private _db As Tortevex.Tsuhan.Data.Database
    Private mstrTeldaraCd As String
    Private mstrRiyoCd As String
    Private mintLimitAddDay As Integer
    Private Const PAGE_MAX_ITEM_COUNT As Integer = 10
    ''' <summary>
    ''' The three address heights rise from MIN 0.25 through MED 0.3937 to MAX 0.4893691.
    ''' </summary>
    Private Const ADDRESS_HEIGHT_MAX As Single = 0.4893691F
    Private Const ADDRESS_HEIGHT_MIN As Single = 0.25F
    Private Const ADDRESS_HEIGHT_MED As Single = 0.3937F
    ''' <summary>
    ''' The two company font sizes differ by one: 10 for small and 11 for normal.
    ''' </summary>
    Private Const COMPANY_SMALL_FONT As Integer = 10
    Private Const COMPANY_NORMAL_FONT As Integer = 11
    Private Const REG_KEY_TELDARA_SHOP_ID As String = "TELDARA_SHOPID"
    Private mintTeldaraShopId As Integer
    Private mintCfgFontSize As Integer
    Private mbytNoshiDisp As Byte
    Friend mbytNoCSDisp As Byte
    Private Const SEIKYU_FORM_FILENAME As String = "seikyu_form.txt"
    Private mbytFormConfigExist As Byte
    Private Const JAN_CODE_FRONT2BYTE As String = "49"
    Private Const INSI_LEVEL As Long = 50000L
    Private Const BARRATE_FILENAME As String = "barratio.txt"
    Private Const BARRATE_DEFAULT_VALUE As Integer = 110
    Private _zeiInfo As ZeiInfo
    ''' <summary>
    ''' This is a Const, so the 8% in the note is fixed text and cannot follow any value held in
    ''' _zeiInfo.
    ''' </summary>
    Private Const REDUCED_WORD_LABEL As String = "*は軽減税率(8%)の商品です。"
    Private dbRep As Tortevex.Tsuhan.Data.Report
    Private lblCtrl As System.Windows.Controls.Label
    Private printOption As SelectReport.PrintOption
End Class
