' Shows the REPORT table as a list where each report can be ticked on or off and moved up or down,
' and writes every change straight back to the database. On load, DisplayList reads the rows
' sorted by ORD and then REPORT_NO, renumbers ORD to 1..n both in memory and in the table, and
' hooks each row's change event. ListPropertyChanged then saves ticks as they happen, and the Up
' and Down buttons swap a row's ORD with its neighbour's. Each item's Ord is kept equal to its
' 1-based position in Details, and the move handlers index the collection by that.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Collections.ObjectModel

Public Class SettingReport

#Region " フィールド定義 "
    ''' <summary>
    ''' Database handle supplied by the caller; every read and update on this screen goes through
    ''' it.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' A single view model is kept for the window's life; DisplayList clears and refills its
    ''' Details rather than replacing it.
    ''' </summary>
    Private data As New SettingReportViewModel
#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' 新しいインスタンスを生成する
    ''' </summary>
    ''' <param name="db">DBオブジェクト</param>
    Public Sub New(ByRef db As Database)
        MyBase.New()
        InitializeComponent()

        _db = db
    End Sub
#End Region

#Region " ウィンドウイベント処理 "
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    Private Sub SettingReport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub
#End Region

#Region " 画面制御 "
    ''' <summary>
    ''' 画面項目の初期化を行う
    ''' </summary>
    Private Sub InitialScreen()
        Call DisplayList()
    End Sub
#End Region

#Region " ボタンイベント処理 "
    ''' <summary>
    ''' 閉じるボタンクリック時
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Close()
    End Sub
#End Region

    Private Sub DisplayList()
        data.Details.Clear()
        grdList.DataContext = data

        Try
            ' The reads and ORD rewrites run between setting Transaction to True and back to
            ' False; on any exception the Catch calls RollBack instead of clearing the flag.
            _db.Transaction = True

            Dim info As SettingReportDetail = Nothing
            Dim sql As String = <SQL>
SELECT
	[REPORT_NO]
	,[REPORT_NAME]
	,[ENABLED]
	,[ORD]
FROM [REPORT]
ORDER BY
	[ORD]
	,[REPORT_NO]
								</SQL>.Value.Trim()
            ' Running 1-based counter that becomes each row's new ORD, so gaps or ties in stored
            ' values are closed, e.g. stored ORD 2, 5, 5 become 1, 2, 3, with the tie ordered by
            ' REPORT_NO.
            Dim no As Integer = 0

            Using dt As DataTable = _db.Read(sql)
                For Each dr As DataRow In dt.Rows
                    no = no + 1
                    info = New SettingReportDetail
                    ' Any nonzero ENABLED value counts as ticked.
                    If StringLib.EmptyToZeroI(dr("ENABLED").ToString) = 0 Then
                        info.IsChecked = False
                    Else
                        info.IsChecked = True
                    End If
                    info.ReportName = StringLib.NullToEmpty(dr("REPORT_NAME").ToString)
                    info.ReportNo = StringLib.EmptyToZeroI(dr("REPORT_NO").ToString)
                    info.Ord = no
                    ' The renumbered order is stored so that the later swaps, which find the
                    ' neighbour by its ORD value, match exactly one row.
                    UpdateReportOrd(info.ReportNo, info.Ord)
                    ' The handler is attached only after IsChecked has been set, so loading the
                    ' list does not fire an UPDATE for every row.
                    AddHandler info.PropertyChanged, AddressOf ListPropertyChanged
                    data.Details.Add(info)
                Next
            End Using

            grdList.DataContext = data

            _db.Transaction = False
        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a row's tick to ENABLED as soon as it changes; other property changes, such as Ord
    ''' during moves, are dropped by the case-insensitive name check.
    ''' </summary>
    Private Sub ListPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        If String.Compare(e.PropertyName, "IsChecked", True) <> 0 Then Exit Sub

        Dim csOld As Cursor = Cursor
        Cursor = Cursors.Wait

        Try
            Dim info As SettingReportDetail = CType(sender, SettingReportDetail)
            Dim sql As String = <SQL>
UPDATE [REPORT] SET
	[ENABLED] = <%= If(info.IsChecked, 1, 0) %>
WHERE [REPORT_NO] = <%= info.ReportNo %></SQL>.Value.Trim()

            _db.Execute(sql)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Restores the previous cursor even when the update fails.
            Cursor = csOld
        End Try
    End Sub

    ''' <summary>
    ''' Writes one report's position; DisplayList calls it for every row it loads.
    ''' </summary>
    Private Sub UpdateReportOrd(ByVal reportNo As Integer, ByVal ord As Integer)
        Dim sql As String = <SQL>
UPDATE [REPORT] SET
	[ORD] = <%= ord %>
WHERE [REPORT_NO] = <%= reportNo %></SQL>.Value.Trim()
        _db.Execute(sql)
    End Sub

    ''' <summary>
    ''' Moves the selected report one place up. With the selected Ord at 3, the row at ORD 2 becomes
    ''' 3 and the selected report becomes 2; in memory the item at index 1 gets Ord 3, and the
    ''' selected item moves from index 2 to 1 and gets Ord 2.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUp.Click
        If grdList.SelectedItem Is Nothing OrElse Not TypeOf (grdList.SelectedItem) Is SettingReportDetail Then Exit Sub
        Try
            Dim info As SettingReportDetail = CType(grdList.SelectedItem, SettingReportDetail)
            If info.Ord = 1 Then Exit Sub

            Dim sql As String = ""
            ' The neighbour is updated first; updating the selected row first would leave two rows
            ' at ORD 2, and the neighbour update would then shift both.
            sql = <SQL>
UPDATE [REPORT] SET [ORD] = [ORD] + 1 WHERE [ORD] = <%= info.Ord - 1 %></SQL>.Value.Trim()
            _db.Execute(sql)

            sql = <SQL>
UPDATE [REPORT] SET [ORD] = [ORD] - 1 WHERE [REPORT_NO] = <%= info.ReportNo %></SQL>.Value.Trim()
            _db.Execute(sql)

            ' Ord - 2 is the item directly above because Ord matches the 1-based position. These
            ' in-memory steps run only after both updates succeed, since an exception jumps
            ' straight to the Catch.
            Dim other As SettingReportDetail = data.Details(info.Ord - 2)
            other.Ord = other.Ord + 1

            data.Details.Move(info.Ord - 1, info.Ord - 2)

            info.Ord = info.Ord - 1

            grdList.DataContext = data
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnUp: with the selected Ord at 3 of 5, ORD 4 becomes 3 and the selected report
    ''' becomes 4; it exits when the item is already last.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDown.Click
        If grdList.SelectedItem Is Nothing OrElse Not TypeOf (grdList.SelectedItem) Is SettingReportDetail Then Exit Sub
        Try
            Dim info As SettingReportDetail = CType(grdList.SelectedItem, SettingReportDetail)
            If info.Ord = data.Details.Count Then Exit Sub

            Dim sql As String = ""

            sql = <SQL>
UPDATE [REPORT] SET [ORD] = [ORD] - 1 WHERE [ORD] = <%= info.Ord + 1 %></SQL>.Value.Trim()
            _db.Execute(sql)

            sql = <SQL>
UPDATE [REPORT] SET [ORD] = [ORD] + 1 WHERE [REPORT_NO] = <%= info.ReportNo %></SQL>.Value.Trim()
            _db.Execute(sql)

            ' Details(info.Ord) is the item directly below, again relying on Ord matching the
            ' position.
            Dim other As SettingReportDetail = data.Details(info.Ord)
            other.Ord = other.Ord - 1

            data.Details.Move(info.Ord - 1, info.Ord)

            info.Ord = info.Ord + 1

            grdList.DataContext = data
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the window to CommonClass.WindowScale once its native window source exists.
    ''' </summary>
    Private Sub SettingReport_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class

''' <summary>
''' One grid row for a REPORT record. Every setter raises PropertyChanged even when the value does
''' not change, and that is how ListPropertyChanged learns of a tick.
''' </summary>
Friend Class SettingReportDetail
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _isChecked As Boolean = False
    Public Property IsChecked() As Boolean
        Get
            Return _isChecked
        End Get
        Set(ByVal value As Boolean)
            _isChecked = value
            RaisePropertyChanged("IsChecked")
        End Set
    End Property

    Private _reportName As String = String.Empty
    Public Property ReportName() As String
        Get
            Return _reportName
        End Get
        Set(ByVal value As String)
            _reportName = value
            RaisePropertyChanged("ReportName")
        End Set
    End Property

    Private _reportNo As Integer = 0
    Public Property ReportNo() As Integer
        Get
            Return _reportNo
        End Get
        Set(ByVal value As Integer)
            _reportNo = value
            RaisePropertyChanged("ReportNo")
        End Set
    End Property

    Private _ord As Integer = 0
    Public Property Ord() As Integer
        Get
            Return _ord
        End Get
        Set(ByVal value As Integer)
            _ord = value
            RaisePropertyChanged("Ord")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' Binding root for the grid; the constructor creates the Details collection, so it exists before
''' DisplayList first clears it.
''' </summary>
Friend Class SettingReportViewModel
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _details As ObservableCollection(Of SettingReportDetail) = Nothing
    Public Property Details() As ObservableCollection(Of SettingReportDetail)
        Get
            Return _details
        End Get
        Set(ByVal value As ObservableCollection(Of SettingReportDetail))
            _details = value
            RaisePropertyChanged("Details")
        End Set
    End Property

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Public Sub New()
        Details = New ObservableCollection(Of SettingReportDetail)
    End Sub
End Class
