' Makes a TextBox edit a signed decimal number. Attached properties give a display format and an
' allowed range, and key presses are filtered against them; the minus key toggles the sign. On
' focus, commas are removed and all text is selected. After a paste, and on losing focus, the
' value is clamped to the range, and on losing focus it is also rendered with the display format.
' StringLib.EmptyToZeroD supplies the Decimal used for formatting and for toggling the sign.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interactivity
Imports System.Text
Imports Tortevex.Tsuhan.Common

Friend Class NumericTextBoxBehavior
    Inherits Behavior(Of TextBox)

#Region " 添付プロパティ定義"

    ''' <summary>
    ''' The default format groups thousands and has no period, so with the defaults the
    ''' decimal-point key is refused.
    ''' </summary>
    Private Const DEFAULT_FORMAT As String = "#,##0"
    ''' <summary>
    ''' The defaults span the full Decimal range, so clamping has no effect until MinValue or
    ''' MaxValue is set.
    ''' </summary>
    Private Const DEFAULT_MINVALUE As Decimal = Decimal.MinValue
    Private Const DEFAULT_MAXVALUE As Decimal = Decimal.MaxValue

    ''' <summary>
    ''' The handlers read these values with GetX(Me), that is, from the behavior object itself, so a
    ''' value takes effect when it is set on the behavior.
    ''' </summary>
    Public Shared ReadOnly DisplayFormatProperty As DependencyProperty = DependencyProperty.RegisterAttached("DisplayFormat", GetType(System.String), GetType(NumericTextBoxBehavior), New UIPropertyMetadata(DEFAULT_FORMAT))
    Public Shared ReadOnly MinValueProperty As DependencyProperty = DependencyProperty.RegisterAttached("MinValue", GetType(Decimal), GetType(NumericTextBoxBehavior), New UIPropertyMetadata(DEFAULT_MINVALUE))
    Public Shared ReadOnly MaxValueProperty As DependencyProperty = DependencyProperty.RegisterAttached("MaxValue", GetType(Decimal), GetType(NumericTextBoxBehavior), New UIPropertyMetadata(DEFAULT_MAXVALUE))

    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Function GetDisplayFormat(ByVal obj As DependencyObject) As String
        Return CType(obj.GetValue(DisplayFormatProperty), String)
    End Function
    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Sub SetDisplayFormat(ByVal obj As DependencyObject, ByVal value As String)
        obj.SetValue(DisplayFormatProperty, value)
    End Sub
    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Function GetMinValue(ByVal obj As DependencyObject) As Decimal
        Return CType(obj.GetValue(MinValueProperty), Decimal)
    End Function
    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Function GetMaxValue(ByVal obj As DependencyObject) As Decimal
        Return CType(obj.GetValue(MaxValueProperty), Decimal)
    End Function
    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Sub SetMinValue(ByVal obj As DependencyObject, ByVal value As Decimal)
        obj.SetValue(MinValueProperty, value)
    End Sub
    <AttachedPropertyBrowsableForType(GetType(TextBox))> _
    Public Shared Sub SetMaxValue(ByVal obj As DependencyObject, ByVal value As Decimal)
        obj.SetValue(MaxValueProperty, value)
    End Sub

#End Region

    ' Event Handler
    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
        AddHandler AssociatedObject.LostFocus, AddressOf LostFocusEventHandler
        AddHandler AssociatedObject.KeyDown, AddressOf KeyDownEventHandler
        DataObject.AddPastingHandler(AssociatedObject, AddressOf PasteEventHandler)
    End Sub

    Protected Overrides Sub OnDetaching()
        MyBase.OnDetaching()
        RemoveHandler AssociatedObject.GotFocus, AddressOf GotFocusEventHandler
        RemoveHandler AssociatedObject.LostFocus, AddressOf LostFocusEventHandler
        RemoveHandler AssociatedObject.KeyDown, AddressOf KeyDownEventHandler
        DataObject.RemovePastingHandler(AssociatedObject, AddressOf PasteEventHandler)
    End Sub


    Private Sub GotFocusEventHandler(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' フォーカスを受け取った場合、カンマを除去して全選択する
        AssociatedObject.Text = AssociatedObject.Text.Replace(",", String.Empty)
        AssociatedObject.SelectAll()
    End Sub

    Private Sub LostFocusEventHandler(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' If the format or the text is empty, the text is left exactly as typed.
        If sender IsNot Nothing AndAlso Not String.IsNullOrEmpty(GetDisplayFormat(Me)) AndAlso Not String.IsNullOrEmpty(AssociatedObject.Text) Then
            ' A lone "-" is no number, so it is cleared before clamping and formatting.
            If String.Compare(AssociatedObject.Text, "-") = 0 Then
                AssociatedObject.Clear()
            End If
            AdjustValidValue()
            ' The format is spliced into a composite format string. For example, "#,##0" renders
            ' 1234567 as "1,234,567", and "#,##0.00" renders 12.5 as "12.50".
            AssociatedObject.Text = String.Format("{0:" & GetDisplayFormat(Me) & "}", StringLib.EmptyToZeroD(AssociatedObject.Text))
        End If
    End Sub

    Private Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' 特定のキー入力処理
        Select Case e.Key
            Case Key.D0 To Key.D9, Key.NumPad0 To Key.NumPad9
                ' 0-9の数値を許可
                If e.Key <= Key.D9 AndAlso (Keyboard.Modifiers And ModifierKeys.Shift) = ModifierKeys.Shift Then e.Handled = True
            Case Key.Subtract, Key.OemMinus
                ' マイナス値かチェック
                If 0 <= GetMinValue(Me) Then
                    ' 最小値が０以上であれば対象外
                    e.Handled = True
                ElseIf Not String.Compare(AssociatedObject.Text, "-") = 0 Then
                    ' 選択範囲を切り取る
                    Dim index As Integer = AssociatedObject.SelectionStart
                    Dim currentText As String = AssociatedObject.Text
                    AssociatedObject.Text = currentText.Substring(0, index) + currentText.Substring(index + AssociatedObject.SelectionLength)

                    ' If the text is empty after the cut, Handled stays false and the minus sign
                    ' is typed normally to start a negative entry.
                    If Not String.IsNullOrEmpty(AssociatedObject.Text) Then
                        e.Handled = True
                        Dim decValue As Decimal = StringLib.EmptyToZeroD(AssociatedObject.Text)
                        If 0 <= decValue Then
                            ' マイナスを設定
                            AssociatedObject.Text = "-" & decValue.ToString
                            index = index + 1
                        Else
                            ' プラス設定
                            AssociatedObject.Text = Math.Abs(decValue).ToString
                            index = index - 1
                        End If
                        ' This keeps the caret from going negative when the sign is removed with
                        ' the caret at the start.
                        If index < 0 Then index = 0
                        AssociatedObject.SelectionStart = index
                    End If
                Else
                    ' クリア
                    e.Handled = True
                    AssociatedObject.Clear()
                End If
            Case Key.Decimal, Key.OemPeriod
                ' 小数入力可能かチェック
                Dim format As String = GetDisplayFormat(Me)
                ' The period is accepted only if the format contains one, or the format is empty,
                ' and only if the text has no period yet.
                If Not String.IsNullOrEmpty(format) AndAlso format.IndexOf(".") = -1 Then
                    e.Handled = True
                ElseIf Not String.IsNullOrEmpty(AssociatedObject.Text) AndAlso AssociatedObject.Text.IndexOf(".") > -1 Then
                    e.Handled = True
                End If
            Case Key.Return, Key.Tab, Key.Back, Key.Delete
                ' Enter/Tab/BackSpace/Delete
            Case Else
                ' Every other key is swallowed.
                e.Handled = True
                Return
        End Select

    End Sub

    Private Sub AdjustValidValue()

        ' 空の場合は対象としない
        If String.IsNullOrEmpty(AssociatedObject.Text) Then Return

        Dim decMin As Decimal, decMax As Decimal
        Dim decValue As Decimal = Nothing
        ' On a parse failure the value is 0, which the range check then clamps. For example, with
        ' MinValue 100 and MaxValue 500, "abc" and "20" both become "100", and "999" becomes
        ' "500".
        If Not Decimal.TryParse(AssociatedObject.Text, decValue) Then decValue = Nothing

        decMin = GetMinValue(Me)
        decMax = GetMaxValue(Me)
        If decValue < decMin Then decValue = decMin
        If decMax < decValue Then decValue = decMax
        ' The value is written back without grouping; LostFocusEventHandler applies the display
        ' format afterwards.
        AssociatedObject.Text = decValue.ToString

    End Sub

    Private Sub PasteEventHandler(ByVal sender As Object, ByVal e As DataObjectPastingEventArgs)
        If e.DataObject.GetDataPresent(DataFormats.Text) Then
            ' 制御文字を除去する
            Dim clipboardText As New StringBuilder(Convert.ToString(e.DataObject.GetData(DataFormats.Text)))
            clipboardText.Replace(ControlChars.Tab, String.Empty)
            clipboardText.Replace(ControlChars.Cr, String.Empty)
            clipboardText.Replace(ControlChars.Lf, String.Empty)
            ' The paste replaces the whole text. Under a culture whose group separator is a comma,
            ' "1,000" followed by CR LF parses as 1000 and is written back as "1000".
            AssociatedObject.Text = clipboardText.ToString
            AdjustValidValue()
            AssociatedObject.SelectionStart = AssociatedObject.Text.Length
            ' Cancelling stops the default paste from inserting the raw clipboard text as well.
            e.CancelCommand()
        Else
            e.CancelCommand()
        End If
    End Sub

End Class
