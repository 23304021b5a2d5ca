' Lets the user pick one enabled report from a grid and set print options, then opens SelectPrint
' for it. The constructor reads REPORT and fills m_reportList and the grid in the same order, so a
' grid index is also a list index. Loaded builds the label start-position radio buttons, selects
' the first report or the one named by ReportName, and sets both dates to today. Deciding, by
' button or double-click, copies the option boxes into m_printOption unless the default box is
' ticked. It then builds the SQL and period on a PrintOption and shows SelectPrint before closing
' with DialogResult True.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common


Class SelectReport
    Inherits System.Windows.Window

    Private m_reportList As List(Of Tortevex.Tsuhan.Data.Report) = Nothing
    Private selectedReportNo As String = Nothing
    Private m_printOption As PrintOption = Nothing
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private _loginInfo As LoginInfo = Nothing

    ''' <summary>
    ''' The report chosen when the window opens (REPORT_NAME); empty leaves the first one chosen.
    ''' </summary>
    Public Property ReportName As String = String.Empty

    ''' <summary>
    ''' Lists the enabled reports in their order (REPORT.ORD).
    ''' </summary>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database, ByRef logInfo As LoginInfo)
        InitializeComponent()
        _db = db
        _loginInfo = logInfo
        m_printOption = New PrintOption

        Dim reports As New List(Of Tortevex.Tsuhan.Data.Report)
        Using dt As DataTable = _db.Read("SELECT [REPORT_NO] FROM [REPORT] WHERE [ENABLED] = 1 ORDER BY [ORD]")
            For Each dr As DataRow In dt.Rows
                reports.Add(New Tortevex.Tsuhan.Data.Report(_db, CType(StringLib.EmptyToZeroS(dr("REPORT_NO").ToString), Tortevex.Tsuhan.Data.Report.ReportNo)))
            Next
        End Using
        Setter_Report_List(reports)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        ' Both the chosen report and the options are cleared before the window closes with
        ' DialogResult False.
        selectedReportNo = Nothing
        SelectedPrintOption = Nothing

        DialogResult = False
    End Sub

    Private Sub btnFirst_Click(sender As Object, e As RoutedEventArgs) Handles btnFirst.Click
        lblPageCount.Content = 1
        dgReportList.SelectedIndex = 0

        ' Expects at least one report in the grid; Report_no is read late-bound from the selected
        ' item.
        selectedReportNo = dgReportList.SelectedItem.Report_no

    End Sub

    Private Sub btnLast_Click(sender As Object, e As RoutedEventArgs) Handles btnLast.Click
        lblPageCount.Content = m_reportList.Count
        dgReportList.SelectedIndex = m_reportList.Count - 1

        selectedReportNo = dgReportList.SelectedItem.Report_no

    End Sub

    ''' <summary>
    ''' IsSetteingPrint writes into m_printOption, so SelectedPrintOption must be assigned before the user
    ''' confirms. The option fields are written only when the default box is unticked; when it is
    ''' ticked SelectedPrintOption is cleared, and its getter then gives the defaults.
    ''' </summary>
    Private Sub btnPrintDecision_Click(sender As Object, e As RoutedEventArgs) Handles btnDecide.Click

        If IsSetteingPrint() Then
            SelectedPrintOption = New PrintOption(SelectedPrintOption)
        Else
            SelectedPrintOption = Nothing
        End If

        ' ShowSelectPrint shows SelectPrint modally, so DialogResult is set only after SelectPrint
        ' closes.
        ShowSelectPrint()

        DialogResult = True

    End Sub

    Private Sub SelectReport_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded


        ' Position 1 is the content control's own radio button; positions 2 to 31 are added to its
        ' inner grid below.
        objStartPosition.Content = New RadioButton With {.Content = "1"}
        objStartPosition.Content.Tag = 1
        For col As Integer = 0 To 3 - 1
            For row As Integer = 0 To 10 - 1
                ' Numbers run down each column of ten: col 1, row 3 gives 2 + 3 + 10 = 15, placed
                ' at left 25 and top 50.
                Dim n As Integer = 2 + row + (col * 10)
                Dim obj As New RadioButton With {.Content = n.ToString}
                obj.Tag = n
                obj.Margin = New Thickness(15, 0, 0, 0)
                Dim gridCtrl As Grid = objStartPosition.GetSingleChiled
                gridCtrl.Children.Add(obj)
                Dim tempMargin As Thickness = obj.Margin
                tempMargin.Left = 5 + (20 * col)
                tempMargin.Top = 5 + (15 * row)
                obj.Margin = tempMargin

            Next

        Next
        CType(objStartPosition.Content, RadioButton).IsChecked = True

        ' Because the first row is selected first, the first report stays chosen when ReportName
        ' matches no report.
        btnFirst_Click(sender, e)

        ' Matches Report_name exactly and takes the first match; setting SelectedItem raises
        ' SelectionChanged, which updates selectedReportNo and the page label.
        Dim named As Tortevex.Tsuhan.Data.Report = m_reportList.Find(Function(r) r.Report_name = ReportName)
        If named IsNot Nothing Then dgReportList.SelectedItem = named
        dtpFrom.SelectedDate = Today
        dtpTo.SelectedDate = Today

    End Sub

    Private Sub dgReportList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles dgReportList.MouseDoubleClick

        ' A double-click decides exactly as the decide button does, for whichever row is selected.
        btnPrintDecision_Click(sender, e)

    End Sub

    Private Sub dgReportList_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles dgReportList.SelectionChanged

        selectedReportNo = dgReportList.SelectedItem.Report_no
        lblPageCount.Content = dgReportList.SelectedIndex + 1

    End Sub


    Public ReadOnly Property PageNo As Integer

        Get
            ' Returns 0 when no row is selected, since SelectedIndex is then -1.
            Return dgReportList.SelectedIndex + 1
        End Get

    End Property

    Public ReadOnly Property ReportList As List(Of Tortevex.Tsuhan.Data.Report)

        Get

            Return m_reportList

        End Get

    End Property

    '*------------------------------------------------*
    '* 設定：印字オプション
    ' (named so beside the nested class PrintOption, which VB will not let a property share)
    Public Property SelectedPrintOption As PrintOption

        Set(ByVal value As PrintOption)

            m_printOption = value

        End Set

        Get

            ' Each read builds a new PrintOption from m_printOption, including after m_printOption
            ' was set to Nothing.
            Return New PrintOption(m_printOption)

        End Get

    End Property


    Public Sub Setter_Report_List(ByRef value As List(Of Tortevex.Tsuhan.Data.Report))

        ' The list is stored as given and its items are added to Items one by one, keeping grid
        ' and list indexes aligned for ShowSelectPrint.
        m_reportList = value

        For Each row In m_reportList
            dgReportList.Items.Add(row)
        Next

    End Sub

    ''' <summary>
    ''' Opens the orders (or customers) of the chosen report for printing, with this dialog's options;
    ''' the sales and item lists take the period.
    ''' </summary>
    Private Sub ShowSelectPrint()
        ' Indexes m_reportList by the grid's selected index, which holds because both were filled
        ' in the same order.
        Dim rep As Tortevex.Tsuhan.Data.Report = m_reportList(dgReportList.SelectedIndex)
        Dim opt As PrintOption = SelectedPrintOption
        ' Compared case-insensitively, so any casing of CUSTOMER chooses the customer list; every
        ' other report gets the order query.
        If String.Compare(rep.Other_tbl_name, "CUSTOMER", True) = 0 Then
            opt.SQL = "SELECT * FROM [CUSTOMER] ORDER BY [顧客NO]"
        Else
            ' The LEFT OUTER JOIN keeps orders that have no CHUMON_Z row, and their SOUF columns
            ' come back null. The subquery takes the ITEM_ID with the lowest ITEM_NO as 商品ID1. The
            ' literal is trimmed and its tabs are turned into spaces.
            opt.SQL = <SQL>
SELECT
	[CHUMON].*
	,[CHUMON_Z].[SOUF_TRANSFER]
	,[CHUMON_Z].[SOUF_NO]
	,[CHUMON_Z].[SOUF_COMPANY]
	,[CHUMON_Z].[SOUF_SIMEI]
	,[CHUMON].[出荷予定日] AS SYUYMD
	,(SELECT TOP 1 [ITEM_ID] FROM [CHUMON_D] WHERE [CHUMON_D].[ID] = [CHUMON].[ID] ORDER BY [CHUMON_D].[ITEM_NO]) AS [商品ID1]
FROM [CHUMON]
	LEFT OUTER JOIN [CHUMON_Z]
		ON [CHUMON_Z].[ID] = [CHUMON].[ID]
ORDER BY
	[CHUMON].[ID]
	,[CHUMON_Z].[SOUF_NO]</SQL>.Value.Trim.Replace(vbTab, " ")
        End If
        ' The item list and the sales list share the same period from the two date pickers.
        opt._itemlist.FromDate = dtpFrom.SelectedDate
        opt._itemlist.ToDate = dtpTo.SelectedDate
        opt._uriageList.FromDate = dtpFrom.SelectedDate
        opt._uriageList.ToDate = dtpTo.SelectedDate

        ' SelectPrint gets the same database and login and is shown modally with this window as
        ' owner.
        Dim win As New SelectPrint(_db, _loginInfo)
        win.Owner = Me
        win.SetterReport(rep)
        win.SetterPrintOption(opt)
        win.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True only when the default-option box is unticked; when it is ticked no option box is
    ''' read. Page numbers pass through Int, so "2.7" becomes 2 and non-numeric text throws.
    ''' </summary>
    Private Function IsSetteingPrint() As Boolean

        Dim isSetting As Boolean = Not ckbIsDefaultOption.IsChecked
        ' With the default box ticked the method returns before touching m_printOption, so earlier
        ' values stay in it.
        If isSetting = False Then Return isSetting

        'FROM
        m_printOption.PrintPageFrom = Int(txtPrintPageFrom.Text)

        'TO
        m_printOption.PrintPageTo = Int(txtPrintPageTo.Text)

        'ラベル開始位置
        For Each obj In objStartPosition.GetRowCollection

            ' The first checked button wins, and its Tag, which holds the position number given in
            ' Loaded, becomes LabelStartPosition.
            Dim rbt As RadioButton = obj.GetSingleChiled

            If rbt.IsChecked Then
                m_printOption.LabelStartPosition = rbt.Tag
                Exit For
            End If

        Next

        '住所区分
        For Each obj In objAddressKbn.GetRowCollection

            ' As with the start position, the first checked button's Tag becomes AddressKbn; if
            ' none is checked AddressKbn keeps its earlier value.
            Dim rbt As RadioButton = obj.GetSingleChiled

            If rbt.IsChecked Then
                m_printOption.AddressKbn = rbt.Tag
                Exit For
            End If

        Next

        '出力先
        m_printOption.PrintPagePreview = ckbPrintPriview.IsChecked

        '重複出力ON/OFF
        m_printOption.IsDistinct = ckbDuplication.IsChecked

        'FAX出力ON/OFF
        m_printOption.IsFax = ckbFaxPrint.IsChecked

        Return isSetting

    End Function

End Class
