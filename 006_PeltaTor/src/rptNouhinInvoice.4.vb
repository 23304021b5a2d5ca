' Prepares the data and header layout of the invoice-style delivery note. The constructor keeps
' the database and a tax helper. SetterReport must supply the report record before the report
' runs, because the DataInitialize handler reads it. That handler fills the work table, queries
' this computer's rows, applies the form layout, tags the controls that stay hidden, and builds
' two item-name fonts.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    Private WithEvents lblOrderNoTitle2 As GrapeCity.ActiveReports.SectionReportModel.Label

    Private WithEvents fldORDERNO2 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private WithEvents fldORDERNO3 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private WithEvents lblOrderNoTitle3 As GrapeCity.ActiveReports.SectionReportModel.Label

    Private WithEvents fldJYU_DATE3 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private WithEvents lblJyuYmdTitle3 As GrapeCity.ActiveReports.SectionReportModel.Label

    Private WithEvents fldInvoiceName As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private WithEvents fldInvoiceNo As GrapeCity.ActiveReports.SectionReportModel.TextBox

    Private sjis As New ShiftJis()

    ''' <summary>
    ''' レポートデータを設定する
    ''' </summary>
    ''' <param name="rep">レポートデータ</param>
    ''' <remarks></remarks>
    Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
        ' DataInitialize reads Fld_txt5 and Report_no from this record, so it must be set first or
        ' that handler throws.
        Me.dbRep = rep
    End Sub

    ''' <summary>
    ''' 印刷オプションを設定する
    ''' </summary>
    ''' <param name="opt">印刷オプション</param>
    ''' <remarks></remarks>
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        Me.printOption = opt
    End Sub

    'コンストラクタ
    Public Sub New(ByRef db As Database)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        _db = db
        Me.Document.Name = "納品書(ｲﾝﾎﾞｲｽ対応版)"

        _zeiInfo = New ZeiInfo(db)
    End Sub

    Private Sub rptNouhinInvoice_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        ' Runs ahead of the query, which reads WK_NOUHIN.
        MakeWorkTable()

        '再印字用のSql文作成
        Dim sql As New System.Text.StringBuilder()
        sql.Append("SELECT")
        sql.Append(" *")
        ' Adds point and coupon use for each row, e.g. 300 and 200 give 500.
        sql.Append(",[ポイント利用] + [クーポン利用] AS [ポイント利用等]")
        sql.Append(" FROM [WK_NOUHIN]")
        ' The outer join keeps work rows whose shop ID matches no SHOP row; their shop columns
        ' come back null.
        sql.Append(" LEFT OUTER JOIN [SHOP]")
        sql.Append(" ON [SHOP].[SHOP_ID] = [WK_NOUHIN].[ショップID]")
        ' The computer name is escaped before it goes into the SQL text, and the filter keeps out
        ' other clients' rows in the shared table.
        sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Common.GetComputerName))
        sql.Append(" ORDER BY")
        sql.Append(" [ID]")
        sql.Append(",[SOUF_NO]")
        sql.Append(",[PAGENO]")

        Me.DataSource = _db.Read(sql.ToString)

        '項目の設定
        Me.lblKoza.Text = Me.dbRep.Fld_txt5

        'レポートフォーマットの設定
        Me.lblJyuYmdTitle.Visible = False
        ' All twelve order-date and order-number controls start hidden, so only those the form
        ' file turns on will show.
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
        Dim repFormat As New ReportFormat()
        repFormat.FormConfig(Me, repFormat.FormFileName(Me.dbRep.Report_no))
        ' A control still hidden after FormConfig records that state in its Tag before S_Visible
        ' runs.
        If (Me.lblJyuYmdTitle.Visible = False) Then Me.lblJyuYmdTitle.Tag = "HIDDEN"
        If (Me.fldJYU_DATE.Visible = False) Then Me.fldJYU_DATE.Tag = "HIDDEN"
        If (Me.lblOrderNoTitle.Visible = False) Then Me.lblOrderNoTitle.Tag = "HIDDEN"
        If (Me.fldORDERNO.Visible = False) Then Me.fldORDERNO.Tag = "HIDDEN"
        If (Me.lblJyuYmdTitle2.Visible = False) Then Me.lblJyuYmdTitle2.Tag = "HIDDEN"
        If (Me.fldJYU_DATE2.Visible = False) Then Me.fldJYU_DATE2.Tag = "HIDDEN"
        If (Me.lblOrderNoTitle2.Visible = False) Then Me.lblOrderNoTitle2.Tag = "HIDDEN"
        If (Me.fldORDERNO2.Visible = False) Then Me.fldORDERNO2.Tag = "HIDDEN"
        If (Me.lblJyuYmdTitle3.Visible = False) Then Me.lblJyuYmdTitle3.Tag = "HIDDEN"
        If (Me.fldJYU_DATE3.Visible = False) Then Me.fldJYU_DATE3.Tag = "HIDDEN"
        If (Me.lblOrderNoTitle3.Visible = False) Then Me.lblOrderNoTitle3.Tag = "HIDDEN"
        If (Me.fldORDERNO3.Visible = False) Then Me.fldORDERNO3.Tag = "HIDDEN"
        S_Visible()

        Me.mDefItemNameFont = CType(Me.lblITEM1.Font.Clone(), System.Drawing.Font)
        ' The small font is two points under the cloned one, e.g. 10pt gives 8pt; a base of 2pt or
        ' less makes the Font constructor throw.
        Me.mSmallItemNameFont = New System.Drawing.Font(Me.mDefItemNameFont.FontFamily, Me.mDefItemNameFont.Size - 2, Me.mDefItemNameFont.Style)
    End Sub
End Class
