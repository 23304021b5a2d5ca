' Turns the Enter key into forward focus navigation for the element it is attached to, by
' listening to the tunnelling PreviewKeyDown event. Enter is left alone on a combo box item, on a
' combo box whose list is open, and on a calendar day button, so those controls can still use it
' to pick a value.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interactivity

Friend Class EnterToTabBehavior
    Inherits Behavior(Of UIElement)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler Me.AssociatedObject.PreviewKeyDown, New KeyEventHandler(AddressOf Me.PreviewKeyDownEventHandler)
    End Sub

    Protected Overrides Sub OnDetaching()
        MyBase.OnDetaching()
        ' Removing with a new delegate works because delegates to the same method on the same
        ' instance compare equal.
        RemoveHandler Me.AssociatedObject.PreviewKeyDown, New KeyEventHandler(AddressOf Me.PreviewKeyDownEventHandler)
    End Sub

    Private Sub PreviewKeyDownEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' Enterキーかチェック
        If Not Key.Return.Equals(e.Key) Then Return

        Dim callMoveFocus As Boolean = True

        ' コンボボックスアイテムであればタブ移動しない（コンボボックス展開対応）
        If TypeOf e.OriginalSource Is ComboBoxItem Then
            callMoveFocus = False
        ElseIf TypeOf e.OriginalSource Is ComboBox Then
            ' コンボボックスかつ展開中であれば移動しない
            If CType(e.OriginalSource, ComboBox).IsDropDownOpen Then
                callMoveFocus = False
            End If
        ElseIf TypeOf e.OriginalSource Is Primitives.CalendarDayButton Then
            ' カレンダーであればタブ移動しない
            callMoveFocus = False

        End If

        ' Events already marked handled are skipped, so an earlier handler can claim Enter.
        ' Setting Handled here keeps the key from reaching the focused control after focus moves.
        If callMoveFocus AndAlso Not e.Handled Then
            e.Handled = True
            CType(e.OriginalSource, UIElement).MoveFocus(New TraversalRequest(FocusNavigationDirection.Next))
        End If

    End Sub

End Class
