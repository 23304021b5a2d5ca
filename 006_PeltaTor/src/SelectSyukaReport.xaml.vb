' Shows a dialog that lists the enabled report names for menu 22, read through the database handle
' given to the constructor, and records the one the user picks. On load the list is filled from
' the REPORT table in ORD order. The select button or a double-click copies the selected name into
' ReportName and closes the window. Callers read ReportName after the dialog closes; it stays
' empty if no pick was made.
Imports System.Collections.Generic
Imports System.Data

Public Class SelectSyukaReport
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Public Property ReportName As String = String.Empty

#Region "イベント用メソッド"
    ''' <summary>
    ''' 画面読み込み
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SelectSyukaReport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Me.DisplayData()

    End Sub

#End Region

#Region "内部メソッド"
    ''' <summary>
    ''' データ表示
    ''' </summary>
    Private Sub DisplayData()
        ' Trimming and replacing tabs with spaces strips the XML literal's indentation before the
        ' text is sent as SQL.
        Dim Sql As String = <SQL>
SELECT
	[REPORT_NAME]
FROM [REPORT]
WHERE [ENABLED] = 1
AND [MENU_NO] = 22
ORDER BY
	[ORD]
		 </SQL>.Value.Trim.Replace(vbTab, " ")

        Dim items As New List(Of String)
        Using dt As DataTable = Me._db.Read(Sql)
            For Each dr As DataRow In dt.Rows
                ' Each row adds one string, so items keeps the query's ORD order.
                items.Add(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("REPORT_NAME").ToString))
            Next
        End Using

        ' Because the items are plain strings, SelectedValue in SelectReport is the report name
        ' itself.
        Me.lstReport.ItemsSource = items

    End Sub

#End Region

#Region "コントロール用メソッド"
    ''' <summary>
    ''' 閉じるボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' 選択ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSelect.Click
        Me.SelectReport()

    End Sub

    ''' <summary>
    ''' リストダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub listBoxItem_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Me.SelectReport()

    End Sub

    ''' <summary>
    ''' 初期表示時のサイズ設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub SelectSyukaReport_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)

    End Sub

#End Region

    Private Sub SelectReport()
        ' With nothing selected, the window stays open and ReportName is left unchanged.
        If Me.lstReport.SelectedItem Is Nothing Then Return
        Me.ReportName = CStr(Me.lstReport.SelectedValue)

        Me.Close()


    End Sub

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        MyBase.New()
        Me.InitializeComponent()
        ' The handle must be usable before Loaded fires, because DisplayData reads through it.
        Me._db = db
    End Sub

End Class
