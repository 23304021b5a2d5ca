''' <summary>
''' A dialog that asks how to treat a same-name item during a copy. The caller presets ReplaceMode,
''' which defaults to ReplaceNo, and may set Comment for the label. On Loaded, the matching option
''' button is checked. OK copies whichever option is checked back into the mode and closes, and the
''' caller then reads ReplaceMode. Closing the window another way leaves the preset mode as it was.
''' </summary>
Public Class SetteiSiwakeDetailCopy
    Private _ReplaceMode As ReplaceModeKind = ReplaceModeKind.ReplaceNo
    Public Enum ReplaceModeKind
        ReplaceOne      '1件のみ置換
        ReplaceNo       '置換しない
        ReplaceAll      'すべて置換
        ReplaceAllNo    '今後の同名項目はすべて置換しない
    End Enum

    Property ReplaceMode As ReplaceModeKind
        Get
            Return _ReplaceMode
        End Get
        Set(value As ReplaceModeKind)
            _ReplaceMode = value
        End Set
    End Property

    WriteOnly Property Comment As String
        Set(value As String)
            Me.lblComment.Content = value
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnOK.Click
        ' IsChecked is a nullable Boolean, so an unset button compares as not True and is skipped.
        Const CHKON As Boolean = True
        ' The buttons are tested in order and the first checked one wins. If none is checked, the
        ' mode keeps its earlier value.
        If optReplaceOne.IsChecked = CHKON Then
            _ReplaceMode = ReplaceModeKind.ReplaceOne
        ElseIf optReplaceNo.IsChecked = CHKON Then
            _ReplaceMode = ReplaceModeKind.ReplaceNo
        ElseIf optReplaceAll.IsChecked = CHKON Then
            _ReplaceMode = ReplaceModeKind.ReplaceAll
        ElseIf optReplaceAllNo.IsChecked = CHKON Then
            _ReplaceMode = ReplaceModeKind.ReplaceAllNo
        End If
        Me.Close()
    End Sub

    Private Sub SetteiSiwakeDetailCopy_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        ' The preset mode is applied here rather than in the setter, so the buttons reflect it
        ' once the window loads.
        Select Case _ReplaceMode
            Case ReplaceModeKind.ReplaceOne
                optReplaceOne.IsChecked = True
            Case ReplaceModeKind.ReplaceNo
                optReplaceNo.IsChecked = True
            Case ReplaceModeKind.ReplaceAll
                optReplaceAll.IsChecked = True
            Case ReplaceModeKind.ReplaceAllNo
                optReplaceAllNo.IsChecked = True
        End Select
    End Sub

    Private Sub SetteiSiwakeDetailCopy_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Runs once the window's native handle exists, before it is first shown.
        CommonClass.WindowScale(Me)
    End Sub

End Class
