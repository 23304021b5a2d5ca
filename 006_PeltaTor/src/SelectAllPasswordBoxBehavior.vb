' Selects the whole password whenever the PasswordBox gets focus, so typing replaces the old
' entry. The focus handler is attached in OnAttached and removed in OnDetaching.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interactivity

Public Class SelectAllPasswordBoxBehavior
    Inherits Behavior(Of PasswordBox)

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
