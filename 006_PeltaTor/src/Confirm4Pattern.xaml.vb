' A modal window that asks a four-way question: the caller sets Message, shows the window, and
' after it closes reads Result to learn whether Yes, AllYes, No or Cancel was chosen. Each button
' handler records its choice in _result and then closes the window.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Windows

Public Class Confirm4Pattern

    Public Enum ResultKind As Integer
        Yes
        AllYes
        No
        Cancel
    End Enum

    ''' <summary>
    ''' Starts as Cancel, so closing the window without pressing any of the four buttons reports
    ''' Cancel.
    ''' </summary>
    Private _result As ResultKind = ResultKind.Cancel

    Public ReadOnly Property Result() As ResultKind
        Get
            Return _result
        End Get
    End Property

    ''' <summary>
    ''' Write-only, and the text goes straight into the label, replacing the empty content the
    ''' constructor set.
    ''' </summary>
    Public WriteOnly Property Message() As String
        Set(value As String)
            lblMessage.Content = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        ' この時点で InitializeComponent 呼び出しの後に初期化を追加します。
        lblMessage.Content = String.Empty
    End Sub

    ''' <summary>
    ''' 「はい（すべて）」ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAllYes_Click(sender As Object, e As RoutedEventArgs) Handles btnAllYes.Click
        _result = ResultKind.AllYes
        Me.Close()
    End Sub

    ''' <summary>
    ''' 「キャンセル」ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click
        _result = ResultKind.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' 「いいえ」ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNo_Click(sender As Object, e As RoutedEventArgs) Handles btnNo.Click
        _result = ResultKind.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' 「はい」ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnYes_Click(sender As Object, e As RoutedEventArgs) Handles btnYes.Click
        _result = ResultKind.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' SourceInitialized is raised once the native window handle exists, so the scaling call runs
    ''' before the window is first shown.
    ''' </summary>
    Private Sub Confirm4Pattern_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
