' Drives a section report whose detail rows each carry up to twenty item slots. ReportStart picks
' columns by report number and binds the data source, and DataInitialize applies the layout for
' that number. Detail_Format then fills each row from three queries: a count of earlier orders, a
' unit lookup for each slot, and row numbers taken from the page number. The database passed to
' the constructor serves every query here. SetterReport must be called before the report runs,
' because ReportStart and DataInitialize both read dbRep.Report_no.
Imports GrapeCity.ActiveReports
Imports System.Data.SqlClient
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class rptPickingListSyuYmd
    Inherits SectionReport

    ''' <summary>
    ''' Shapes shp1 to shp20 pair with lblTani1 to lblTani20 by number. Detail_Format shows or hides
    ''' each pair together, depending on whether the matching item slot has an id.
    ''' </summary>
    Private WithEvents shp1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp10 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp11 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp12 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp13 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp14 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp15 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp16 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp17 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp18 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp19 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp20 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp3 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp4 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp5 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp6 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp7 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp8 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private WithEvents shp9 As GrapeCity.ActiveReports.SectionReportModel.Shape
    ''' <summary>
    ''' Detail_Format reads the Text of txtCustNo and txtShopId as inputs. txtCustNo goes to
    ''' GetRepeatCount and txtShopId to GetTani, so these controls must already hold the row's
    ''' values when the Format event fires.
    ''' </summary>
    Private WithEvents txtCustNo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtShopId As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents grhSoufNo As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents grfSoufNo As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents grhPage As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents grfPage As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Detail_Format parses this page number to number the twenty rows on the page. Empty text
    ''' parses as 0.
    ''' </summary>
    Private WithEvents txtPage As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' Keeps the report settings object used at ReportStart and DataInitialize. Only the reference
    ''' is stored, so later changes the caller makes to that object are seen here.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
        dbRep = rep
    End Sub

    ''' <summary>
    ''' Keeps the print option chosen by the caller; only the reference is stored.
    ''' </summary>
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

#Region "field"
    'DB接続
    'レポート情報
    '印刷オプション
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' The database given here is kept in _db, and GetRepeatCount and GetTani run every lookup
    ''' through it. The document name is set after InitializeComponent so that the designer's setup
    ''' does not replace it.
    ''' </summary>
    Public Sub New(ByRef db As Database)

        ' この呼び出しは、Visual Basic Reports デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._db = db
        Me.Document.Name = "受注票"
    End Sub

#End Region

#Region "レポートの開始処理"
    ''' <summary>
    ''' レポートの開始時点
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rptPickingListSyuYmd_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        '帳票別設定
        Select Case dbRep.Report_no

            ' Only report number 55 rebinds the date field to the 出荷予定日 column and renames its
            ' header to match. Every other number keeps the binding and caption set in the
            ' designer.
            Case 55
                Me.fldSyukka_date.DataField = "出荷予定日"
                Me.Label3.Text = "出荷予定日"

        End Select

        'データセット作成
        Me.DataSource = MakeWorkTable()


        '印刷日時
        Me.lblPrintDate.Text = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")

        'タイトル
        Me.lblTitle.Text = dbRep.Fld_txt1

    End Sub


#End Region

#Region "帳票フォーマットの設定"
    ''' <summary>
    ''' Loads the layout file that matches the report number and applies it to this report. A change
    ''' to Report_no after this point does not change the layout.
    ''' </summary>
    Private Sub rptPickingListSyuYmd_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        Dim fmt As New ReportFormat
        fmt.FormConfig(Me, fmt.FormFileName(dbRep.Report_no))
    End Sub
#End Region

#Region "Detailのフォーマット処理"

    ''' <summary>
    ''' Detailのフォーマット処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Detail_Format1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' Shows how many earlier CHUMON rows exist for the same customer, formatted with thousands
        ' separators. For example, a count of 1234 prints as "1,234" and a count of 0 prints as
        ' "0". An empty customer number or id becomes 0 before the query runs.
        Me.lblRepeatCnt.Text = String.Format("{0:#,##0}",
            GetRepeatCount(Me.txtCustNo.Text.EmptyToZeroI, Me.fldOrd_date.Text, Me.fldID.Text.EmptyToZeroI)
            )

        ' Twenty item slots, read from fldItem_id and then Field6 through Field132 in steps of 7.
        ' Each slot's unit label and shape are shown only when that slot's item id text is not
        ' empty. The blocks must keep this field-to-number pairing; a mismatched pair would show a
        ' unit beside the wrong slot.
        If String.IsNullOrEmpty(Me.fldItem_id.Text) = False Then
            Me.lblTani1.Visible = True
            Me.shp1.Visible = True
        Else
            Me.lblTani1.Visible = False
            Me.shp1.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field6.Text) = False Then
            Me.lblTani2.Visible = True
            Me.shp2.Visible = True
        Else
            Me.lblTani2.Visible = False
            Me.shp2.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field13.Text) = False Then
            Me.lblTani3.Visible = True
            Me.shp3.Visible = True
        Else
            Me.lblTani3.Visible = False
            Me.shp3.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field20.Text) = False Then
            Me.lblTani4.Visible = True
            Me.shp4.Visible = True
        Else
            Me.lblTani4.Visible = False
            Me.shp4.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field27.Text) = False Then
            Me.lblTani5.Visible = True
            Me.shp5.Visible = True
        Else
            Me.lblTani5.Visible = False
            Me.shp5.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field34.Text) = False Then
            Me.lblTani6.Visible = True
            Me.shp6.Visible = True
        Else
            Me.lblTani6.Visible = False
            Me.shp6.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field41.Text) = False Then
            Me.lblTani7.Visible = True
            Me.shp7.Visible = True
        Else
            Me.lblTani7.Visible = False
            Me.shp7.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field48.Text) = False Then
            Me.lblTani8.Visible = True
            Me.shp8.Visible = True
        Else
            Me.lblTani8.Visible = False
            Me.shp8.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field55.Text) = False Then
            Me.lblTani9.Visible = True
            Me.shp9.Visible = True
        Else
            Me.lblTani9.Visible = False
            Me.shp9.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field62.Text) = False Then
            Me.lblTani10.Visible = True
            Me.shp10.Visible = True
        Else
            Me.lblTani10.Visible = False
            Me.shp10.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field69.Text) = False Then
            Me.lblTani11.Visible = True
            Me.shp11.Visible = True
        Else
            Me.lblTani11.Visible = False
            Me.shp11.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field76.Text) = False Then
            Me.lblTani12.Visible = True
            Me.shp12.Visible = True
        Else
            Me.lblTani12.Visible = False
            Me.shp12.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field83.Text) = False Then
            Me.lblTani13.Visible = True
            Me.shp13.Visible = True
        Else
            Me.lblTani13.Visible = False
            Me.shp13.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field90.Text) = False Then
            Me.lblTani14.Visible = True
            Me.shp14.Visible = True
        Else
            Me.lblTani14.Visible = False
            Me.shp14.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field97.Text) = False Then
            Me.lblTani15.Visible = True
            Me.shp15.Visible = True
        Else
            Me.lblTani15.Visible = False
            Me.shp15.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field104.Text) = False Then
            Me.lblTani16.Visible = True
            Me.shp16.Visible = True
        Else
            Me.lblTani16.Visible = False
            Me.shp16.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field111.Text) = False Then
            Me.lblTani17.Visible = True
            Me.shp17.Visible = True
        Else
            Me.lblTani17.Visible = False
            Me.shp17.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field118.Text) = False Then
            Me.lblTani18.Visible = True
            Me.shp18.Visible = True
        Else
            Me.lblTani18.Visible = False
            Me.shp18.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field125.Text) = False Then
            Me.lblTani19.Visible = True
            Me.shp19.Visible = True
        Else
            Me.lblTani19.Visible = False
            Me.shp19.Visible = False
        End If

        If String.IsNullOrEmpty(Me.Field132.Text) = False Then
            Me.lblTani20.Visible = True
            Me.shp20.Visible = True
        Else
            Me.lblTani20.Visible = False
            Me.shp20.Visible = False
        End If

        ' GetTani runs for all twenty slots, even hidden ones. It returns an empty string without
        ' querying when the shop id or item id is empty, so only filled slots cost a database
        ' read.
        Me.lblTani1.Text = GetTani(Me.txtShopId.Text, Me.fldItem_id.Text)
        Me.lblTani2.Text = GetTani(Me.txtShopId.Text, Me.Field6.Text)
        Me.lblTani3.Text = GetTani(Me.txtShopId.Text, Me.Field13.Text)
        Me.lblTani4.Text = GetTani(Me.txtShopId.Text, Me.Field20.Text)
        Me.lblTani5.Text = GetTani(Me.txtShopId.Text, Me.Field27.Text)
        Me.lblTani6.Text = GetTani(Me.txtShopId.Text, Me.Field34.Text)
        Me.lblTani7.Text = GetTani(Me.txtShopId.Text, Me.Field41.Text)
        Me.lblTani8.Text = GetTani(Me.txtShopId.Text, Me.Field48.Text)
        Me.lblTani9.Text = GetTani(Me.txtShopId.Text, Me.Field55.Text)
        Me.lblTani10.Text = GetTani(Me.txtShopId.Text, Me.Field62.Text)
        Me.lblTani11.Text = GetTani(Me.txtShopId.Text, Me.Field69.Text)
        Me.lblTani12.Text = GetTani(Me.txtShopId.Text, Me.Field76.Text)
        Me.lblTani13.Text = GetTani(Me.txtShopId.Text, Me.Field83.Text)
        Me.lblTani14.Text = GetTani(Me.txtShopId.Text, Me.Field90.Text)
        Me.lblTani15.Text = GetTani(Me.txtShopId.Text, Me.Field97.Text)
        Me.lblTani16.Text = GetTani(Me.txtShopId.Text, Me.Field104.Text)
        Me.lblTani17.Text = GetTani(Me.txtShopId.Text, Me.Field111.Text)
        Me.lblTani18.Text = GetTani(Me.txtShopId.Text, Me.Field118.Text)
        Me.lblTani19.Text = GetTani(Me.txtShopId.Text, Me.Field125.Text)
        Me.lblTani20.Text = GetTani(Me.txtShopId.Text, Me.Field132.Text)

        ' v is the row count on earlier pages, at 20 rows per page. For example, page 3 gives v =
        ' 40, so the labels read 41 to 60. An empty page text gives v = -20, so the labels read
        ' -19 to 0.
        Dim v As Integer = (Me.txtPage.Text.EmptyToZeroI - 1) * 20

        Me.Label40.Text = (v + 1).ToString
        Me.Label41.Text = (v + 2).ToString
        Me.Label42.Text = (v + 3).ToString
        Me.Label43.Text = (v + 4).ToString
        Me.Label44.Text = (v + 5).ToString
        Me.Label45.Text = (v + 6).ToString
        Me.Label46.Text = (v + 7).ToString
        Me.Label47.Text = (v + 8).ToString
        Me.Label48.Text = (v + 9).ToString
        Me.Label49.Text = (v + 10).ToString
        Me.Label50.Text = (v + 11).ToString
        Me.Label51.Text = (v + 12).ToString
        Me.Label52.Text = (v + 13).ToString
        Me.Label53.Text = (v + 14).ToString
        Me.Label54.Text = (v + 15).ToString
        Me.Label55.Text = (v + 16).ToString
        Me.Label56.Text = (v + 17).ToString
        Me.Label57.Text = (v + 18).ToString
        Me.Label58.Text = (v + 19).ToString
        Me.Label59.Text = (v + 20).ToString

    End Sub

#End Region

#Region "重複数の取得"
    ''' <summary>
    ''' 重複数の取得
    ''' </summary>
    ''' <param name="custNo">顧客NO</param>
    ''' <param name="ordDate">受注日</param>
    ''' <remarks></remarks>
    Private Function GetRepeatCount(ByVal custNo As Integer, ByVal ordDate As String, ByVal id As Integer) As Integer

        ' The query is an XML literal with embedded values. "&lt;" is how a literal "<" is written
        ' inside the XML, and .Value.Trim removes the literal's surrounding whitespace. custNo and
        ' id are integers and go in as they are, while ordDate is passed through _db.Escape and
        ' quoted. The count covers rows for the same customer whose order date is not later than
        ' ordDate and whose ID is lower than id.
        Dim strSQL = <SQL>
SELECT
	COUNT(*)
FROM [CHUMON]
WHERE [顧客NO] = <%= custNo %>
AND [受注日] &lt;= '<%= _db.Escape(ordDate) %>'								
AND [ID] &lt; <%= id %></SQL>.Value.Trim

        ' Stays 0 if the read returns no rows.
        Dim cnt As Integer = 0

        Using dt As DataTable = _db.Read(strSQL)
            If dt.Rows.Count > 0 Then
                ' The count is read from the first cell as text and converted with EmptyToZeroI,
                ' so a blank cell gives 0 instead of an exception.
                cnt = StringLib.EmptyToZeroI(dt.Rows(0)(0).ToString)
            End If
        End Using
        Return cnt
    End Function
#End Region

#Region "単位の取得"

    ''' <summary>
    ''' Returns the TANI of the ITEM row that matches both the shop id and the item id. It returns
    ''' an empty string when either id is empty or when no row matches; if several rows match, the
    ''' first one returned is used.
    ''' </summary>
    Private Function GetTani(ByVal shopId As String, ByVal itemId As String) As String

        If String.IsNullOrEmpty(shopId) OrElse String.IsNullOrEmpty(itemId) Then
            Return String.Empty
        End If

        Dim tani As String = String.Empty

        ' Both values are strings, so each goes through _db.Escape and is quoted in the WHERE
        ' clause.
        Dim strSQL = <SQL>
SELECT
	[TANI]
FROM [ITEM]
WHERE [SHOP_ID] = '<%= _db.Escape(shopId) %>'
AND [ITEM_ID] = '<%= _db.Escape(itemId) %>'
							</SQL>.Value.Trim

        Using dt As DataTable = _db.Read(strSQL)
            If dt.Rows.Count > 0 Then
                ' NullToEmpty makes sure a null value becomes an empty string, so the label gets
                ' empty text rather than null.
                tani = StringLib.NullToEmpty(dt.Rows(0)(0).ToString)
            End If
        End Using
        Return tani
    End Function
#End Region

End Class
