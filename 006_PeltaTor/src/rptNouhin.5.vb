' Builds the data and layout for a section report. The constructor keeps the database and creates
' a ZeiInfo from it. DataInitialize fills a work table, reads this computer's rows from WK_NOUHIN
' as the data source, and settles which order-date and order-number controls show. SetterReport
' must be called before the report runs, because DataInitialize reads dbRep for the lblKoza text
' and for the form file. Each heading and field pair's hidden state is recorded in its Tag before
' S_Visible is called, and the two item-name fonts are prepared last.
Imports System.Text
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

    Private WithEvents lblOrderNoTitle2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldORDERNO2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents fldORDERNO3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblOrderNoTitle3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents fldJYU_DATE3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblJyuYmdTitle3 As GrapeCity.ActiveReports.SectionReportModel.Label

    Private sjis As New ShiftJis

    ''' <summary>
    ''' Keeps the report settings that DataInitialize later reads for the lblKoza text and the form
    ''' file name.
    ''' </summary>
    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub

    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    Public Sub New(ByRef db As Database)
        MyBase.New()
        InitializeComponent()
        _db = db
        Me.Document.Name = "納品書"

        _zeiInfo = New ZeiInfo(db)
    End Sub

    ''' <summary>
    ''' レポート・データの初期化
    ''' </summary>
    Private Sub rptNouhin_DataInitialize(sender As Object, e As EventArgs) Handles MyBase.DataInitialize

        Me.MakeWorkTable()

        Dim sql As New StringBuilder
        sql.Append("SELECT")
        sql.Append(" *")
        ' Adds one column holding the sum of point and coupon use so a single field can show both;
        ' in SQL, if either value is NULL the sum is NULL.
        sql.Append(",[ポイント利用] + [クーポン利用] AS [ポイント利用等]")
        sql.Append(" FROM [WK_NOUHIN]")
        ' Only rows written under this computer's name are read, so machines sharing the work
        ' table do not see each other's rows; the name is passed through _db.Escape before it is
        ' quoted.
        sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName()))
        ' Rows come grouped by ID, then SOUF_NO, with pages in PAGENO order.
        sql.Append(" ORDER BY")
        sql.Append(" [ID]")
        sql.Append(",[SOUF_NO]")
        sql.Append(",[PAGENO]")
        Me.DataSource = _db.Read(sql.ToString)

        Me.lblKoza.Text = dbRep.Fld_txt5

        'セクションの初期化
        Me.lblJyuYmdTitle.Visible = False
        Me.fldJYU_DATE.Visible = False

        Me.lblOrderNoTitle.Visible = False
        Me.fldORDERNO.Visible = False

        Me.lblJyuYmdTitle2.Visible = False
        Me.fldJYU_DATE2.Visible = False

        Me.lblOrderNoTitle2.Visible = False
        Me.fldORDERNO2.Visible = False

        Me.lblJyuYmdTitle3.Visible = False
        Me.fldJYU_DATE3.Visible = False

        Me.lblOrderNoTitle3.Visible = False
        Me.fldORDERNO3.Visible = False

        Dim rFmt As New ReportFormat
        ' The form file is chosen from the report number, and visibility is read back only after
        ' this call.
        rFmt.FormConfig(Me, rFmt.FormFileName(dbRep.Report_no))

        ' Controls still hidden after configuration are tagged "HIDDEN" before S_Visible runs.
        If Me.lblJyuYmdTitle.Visible = False Then
            Me.lblJyuYmdTitle.Tag = "HIDDEN"
        End If

        If Me.fldJYU_DATE.Visible = False Then
            Me.fldJYU_DATE.Tag = "HIDDEN"
        End If

        If Me.lblOrderNoTitle.Visible = False Then
            Me.lblOrderNoTitle.Tag = "HIDDEN"
        End If

        If Me.fldORDERNO.Visible = False Then
            Me.fldORDERNO.Tag = "HIDDEN"
        End If

        If Me.lblJyuYmdTitle2.Visible = False Then
            Me.lblJyuYmdTitle2.Tag = "HIDDEN"
        End If

        If Me.fldJYU_DATE2.Visible = False Then
            Me.fldJYU_DATE2.Tag = "HIDDEN"
        End If

        If Me.lblOrderNoTitle2.Visible = False Then
            Me.lblOrderNoTitle2.Tag = "HIDDEN"
        End If

        If Me.fldORDERNO2.Visible = False Then
            Me.fldORDERNO2.Tag = "HIDDEN"
        End If

        If Me.lblJyuYmdTitle3.Visible = False Then
            Me.lblJyuYmdTitle3.Tag = "HIDDEN"
        End If

        If Me.fldJYU_DATE3.Visible = False Then
            Me.fldJYU_DATE3.Tag = "HIDDEN"
        End If

        If Me.lblOrderNoTitle3.Visible = False Then
            Me.lblOrderNoTitle3.Tag = "HIDDEN"
        End If

        If Me.fldORDERNO3.Visible = False Then
            Me.fldORDERNO3.Tag = "HIDDEN"
        End If

        Me.S_Visible()

        ' フォント設定
        Me.mDefItemNameFont = DirectCast(Me.lblITEM1.Font.Clone(), System.Drawing.Font)
        ' The small font keeps the default's family and style but is two size units smaller, so a
        ' size of 9 becomes 7.
        Me.mSmallItemNameFont = New System.Drawing.Font(Me.mDefItemNameFont.FontFamily, Me.mDefItemNameFont.Size - 2.0F, Me.mDefItemNameFont.Style)

    End Sub

End Class
