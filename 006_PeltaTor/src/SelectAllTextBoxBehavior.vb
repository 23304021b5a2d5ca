' Selects all text whenever the TextBox gets focus, so typing replaces the existing content. The
' focus handler is attached in OnAttached and removed in OnDetaching.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interactivity

Friend Class SelectAllTextBoxBehavior
    Inherits Behavior(Of TextBox)

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
    End Sub

    Protected Overrides Sub OnDetaching()
        MyBase.OnDetaching()
        RemoveHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
    End Sub

    Private Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As RoutedEventArgs)
        AssociatedObject.SelectAll()
    End Sub

End Class
