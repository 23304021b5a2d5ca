' Shows a message and turns the user's button click plus radio option into one ResultKind value,
' which the caller reads from Result after the window closes. The caller may set Result before
' showing the window so that the radio buttons start from an earlier choice. Each of the three
' buttons sets Result and then closes the window.
Imports System.Windows
Imports Tortevex.Tsuhan.Data

Public Class CustomerImportMessage

    'メンバー変数
    Private _db As Database = Nothing

    'プロパティ
    Public WriteOnly Property Message As String
        Set(value As String)
            lblMessage.Content = value
        End Set
    End Property

    ''' <summary>
    ''' 選択結果
    ''' </summary>
    Public Property Result As ResultKind = ResultKind.UpdateEveryTimeDisplay

    Public Enum ResultKind
        None
        NoUpdate
        NoUpdateEveryTimeDisplay
        Update
        UpdateEveryTimeDisplay
        Cancel
    End Enum

    Public Sub New(ByRef db As Database)

        InitializeComponent()

        _db = db

    End Sub

    Private Sub CustomerImportMessage_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        '画面設定
        InitialScreen()

    End Sub

    Private Sub InitialScreen()

        ' Update and NoUpdate preselect optNone; any other value, including the default
        ' UpdateEveryTimeDisplay, preselects optEveryTime.
        Select Case Result
            Case ResultKind.Update, ResultKind.NoUpdate
                optNone.IsChecked = True
            Case Else
                optEveryTime.IsChecked = True
        End Select

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs) Handles btnCancel.Click

        Result = ResultKind.Cancel

        Me.Close()

    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As RoutedEventArgs) Handles btnUpdate.Click

        ' IsChecked is a nullable Boolean, so an unset value counts as unchecked and falls through
        ' to the EveryTimeDisplay result.
        If optNone.IsChecked = True Then
            Result = ResultKind.Update
        Else
            Result = ResultKind.UpdateEveryTimeDisplay
        End If

        Me.Close()

    End Sub

    Private Sub btnNoUpdate_Click(sender As Object, e As RoutedEventArgs) Handles btnNoUpdate.Click

        If optNone.IsChecked = True Then
            Result = ResultKind.NoUpdate
        Else
            Result = ResultKind.NoUpdateEveryTimeDisplay
        End If

        Me.Close()

    End Sub

    Private Sub CustomerImportMessage_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized

        ' Runs at SourceInitialized, which comes before the window is first rendered.
        WindowScale(Me)

    End Sub

End Class
