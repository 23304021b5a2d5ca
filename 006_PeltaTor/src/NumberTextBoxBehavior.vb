' Restricts a TextBox to unsigned whole numbers. Key presses other than digits and a few editing
' keys are swallowed. Pasted text replaces the whole content after tabs, line breaks and every
' non-digit are removed. On focus, commas are removed and the text is selected, so a formatted
' number becomes plain editable digits.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interactivity
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class NumberTextBoxBehavior
    Inherits Behavior(Of TextBox)

    ''' <summary>
    ''' Matches any single character other than ASCII 0-9 and is shared by all instances.
    ''' </summary>
    Private Shared nonNumReg As Regex = New Regex("[^0-9]")

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
        AddHandler AssociatedObject.KeyDown, AddressOf KeyDownEventHandler
        DataObject.AddPastingHandler(AssociatedObject, AddressOf PasteEventHandler)
    End Sub

    Protected Overrides Sub OnDetaching()
        MyBase.OnDetaching()
        RemoveHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
        RemoveHandler AssociatedObject.KeyDown, AddressOf KeyDownEventHandler
        DataObject.RemovePastingHandler(AssociatedObject, AddressOf PasteEventHandler)
    End Sub


    Private Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' フォーカスを受け取った場合、カンマを除去して全選択する
        AssociatedObject.Text = AssociatedObject.Text.Replace(",", String.Empty)
        AssociatedObject.SelectAll()
    End Sub

    Private Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' 特定のキー入力処理
        Select Case e.Key
            ' While Shift is held, keys in both the top-row and the numpad digit ranges are
            ' refused.
            Case Key.D0 To Key.D9, Key.NumPad0 To Key.NumPad9
                ' 0-9の数値を許可
                If (Keyboard.Modifiers And ModifierKeys.Shift) = ModifierKeys.Shift Then
                    e.Handled = True
                    Return
                End If
            ' These keys leave Handled false, so the TextBox processes them normally.
            Case Key.Return, Key.Tab, Key.Back, Key.Delete
                ' Enter/Tab/BackSpace/Delete
            Case Else
                ' Every other key is swallowed, including minus and the decimal point.
                e.Handled = True
                Return
        End Select

    End Sub

    Private Sub AdjustValidValue()

        ' 空の場合は対象としない
        If String.IsNullOrEmpty(AssociatedObject.Text) Then Return

        ' Drops every non-digit, so "12a-3" becomes "123".
        AssociatedObject.Text = nonNumReg.Replace(AssociatedObject.Text, String.Empty)

    End Sub

    Private Sub PasteEventHandler(ByVal sender As Object, ByVal e As DataObjectPastingEventArgs)
        If e.DataObject.GetDataPresent(DataFormats.Text) Then
            ' 制御文字を除去する
            Dim clipboardText As New StringBuilder(Convert.ToString(e.DataObject.GetData(DataFormats.Text)))
            clipboardText.Replace(ControlChars.Tab, String.Empty)
            clipboardText.Replace(ControlChars.Cr, String.Empty)
            clipboardText.Replace(ControlChars.Lf, String.Empty)
            ' The paste replaces the existing text instead of inserting at the caret. For example,
            ' "1,200" followed by CR LF becomes "1,200" and then "1200".
            AssociatedObject.Text = clipboardText.ToString
            AdjustValidValue()
            AssociatedObject.SelectionStart = AssociatedObject.Text.Length
            ' Cancelling stops the default paste from inserting the raw clipboard text as well.
            e.CancelCommand()
        Else
            ' Pastes that carry no text are discarded.
            e.CancelCommand()
        End If
    End Sub

End Class
