Imports System.Windows

''' <summary>
''' Attached input settings that CustomerDetail.xaml puts on its text boxes (xmlns my: PeltaTor).
''' IsEisu and NumberSize limit the input as Extension.TextBoxEx does. IsNumeric and IsNumericZenHan
''' only hold their values: CustomerDetail sets them on its company, division, name, address and
''' note boxes, which take any text.
''' </summary>
Public Class TextBoxEx

  ''' <summary>
  ''' Its change callback is the Extension class's OnInputChanged, so setting my:IsEisu hooks the
  ''' same handlers as the ext: settings, and OnTextChanged reads it through the Global-qualified
  ''' getter.
  ''' </summary>
  Public Shared ReadOnly IsEisuProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsEisu", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf Extension.TextBoxEx.OnInputChanged))
  Public Shared Function GetIsEisu(ByVal obj As DependencyObject) As Boolean
    Return CBool(obj.GetValue(IsEisuProperty))
  End Function
  Public Shared Sub SetIsEisu(ByVal obj As DependencyObject, ByVal value As Boolean)
    obj.SetValue(IsEisuProperty, value)
  End Sub

  Public Shared ReadOnly IsNumericProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumeric", GetType(Boolean), GetType(TextBoxEx))
  Public Shared Function GetIsNumeric(ByVal obj As DependencyObject) As Boolean
    Return CBool(obj.GetValue(IsNumericProperty))
  End Function
  Public Shared Sub SetIsNumeric(ByVal obj As DependencyObject, ByVal value As Boolean)
    obj.SetValue(IsNumericProperty, value)
  End Sub

  Public Shared ReadOnly IsNumericZenHanProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumericZenHan", GetType(Boolean), GetType(TextBoxEx))
  Public Shared Function GetIsNumericZenHan(ByVal obj As DependencyObject) As Boolean
    Return CBool(obj.GetValue(IsNumericZenHanProperty))
  End Function
  Public Shared Sub SetIsNumericZenHan(ByVal obj As DependencyObject, ByVal value As Boolean)
    obj.SetValue(IsNumericZenHanProperty, value)
  End Sub

  ''' <summary>
  ''' A change here also hooks the handlers, and the default 0 sets no byte limit.
  ''' </summary>
  Public Shared ReadOnly NumberSizeProperty As DependencyProperty = DependencyProperty.RegisterAttached("NumberSize", GetType(Integer), GetType(TextBoxEx), New PropertyMetadata(0, AddressOf Extension.TextBoxEx.OnInputChanged))
  Public Shared Function GetNumberSize(ByVal obj As DependencyObject) As Integer
    Return CInt(obj.GetValue(NumberSizeProperty))
  End Function
  Public Shared Sub SetNumberSize(ByVal obj As DependencyObject, ByVal value As Integer)
    obj.SetValue(NumberSizeProperty, value)
  End Sub
End Class

Namespace Extension

  ''' <summary>
  ''' Attached input settings that CustomerDetail.xaml puts on its text boxes (xmlns ext:
  ''' PeltaTor.Extension). While the box has the focus, IsNumeric keeps digits (full-width ones
  ''' narrowed), IsNumericZenHan digits of either width, IsNumericKin digits, commas and minus, and
  ''' my:IsEisu half-width characters; NumberSize, StrLength and my:NumberSize cut the text to that
  ''' many Shift_JIS bytes. On leaving the box IsKatakana turns hiragana into katakana, ConvertZenHan
  ''' full-width into half-width, ToUpper letters into capitals and IsNumericKin shows the amount
  ''' with thousands separators. Text the window sets is left as it is until the box is left.
  ''' DoubleStyle Normal changes nothing.
  ''' </summary>
  Public Class TextBoxEx

    ''' <summary>
    ''' Normal is the only kind.
    ''' </summary>
    Public Enum DoubleStyleKind
      Normal
    End Enum

    ''' <summary>
    ''' Every setting with OnInputChanged as its callback hooks the box on its first change, and the
    ''' handlers read the values again on each event.
    ''' </summary>
    Public Shared ReadOnly ConvertZenHanProperty As DependencyProperty = DependencyProperty.RegisterAttached("ConvertZenHan", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetConvertZenHan(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(ConvertZenHanProperty))
    End Function
    Public Shared Sub SetConvertZenHan(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(ConvertZenHanProperty, value)
    End Sub

    Public Shared ReadOnly IsKatakanaProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsKatakana", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetIsKatakana(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsKatakanaProperty))
    End Function
    Public Shared Sub SetIsKatakana(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsKatakanaProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumeric", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetIsNumeric(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericProperty))
    End Function
    Public Shared Sub SetIsNumeric(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericKinProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumericKin", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetIsNumericKin(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericKinProperty))
    End Function
    Public Shared Sub SetIsNumericKin(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericKinProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericZenHanProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumericZenHan", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetIsNumericZenHan(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericZenHanProperty))
    End Function
    Public Shared Sub SetIsNumericZenHan(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericZenHanProperty, value)
    End Sub

    Public Shared ReadOnly ToUpperProperty As DependencyProperty = DependencyProperty.RegisterAttached("ToUpper", GetType(Boolean), GetType(TextBoxEx), New PropertyMetadata(False, AddressOf OnInputChanged))
    Public Shared Function GetToUpper(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(ToUpperProperty))
    End Function
    Public Shared Sub SetToUpper(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(ToUpperProperty, value)
    End Sub

    ''' <summary>
    ''' NumberSize, StrLength and my:NumberSize are applied one after another, so the smallest
    ''' positive limit ends up deciding the length.
    ''' </summary>
    Public Shared ReadOnly NumberSizeProperty As DependencyProperty = DependencyProperty.RegisterAttached("NumberSize", GetType(Integer), GetType(TextBoxEx), New PropertyMetadata(0, AddressOf OnInputChanged))
    Public Shared Function GetNumberSize(ByVal obj As DependencyObject) As Integer
      Return CInt(obj.GetValue(NumberSizeProperty))
    End Function
    Public Shared Sub SetNumberSize(ByVal obj As DependencyObject, ByVal value As Integer)
      obj.SetValue(NumberSizeProperty, value)
    End Sub

    Public Shared ReadOnly StrLengthProperty As DependencyProperty = DependencyProperty.RegisterAttached("StrLength", GetType(Integer), GetType(TextBoxEx), New PropertyMetadata(0, AddressOf OnInputChanged))
    Public Shared Function GetStrLength(ByVal obj As DependencyObject) As Integer
      Return CInt(obj.GetValue(StrLengthProperty))
    End Function
    Public Shared Sub SetStrLength(ByVal obj As DependencyObject, ByVal value As Integer)
      obj.SetValue(StrLengthProperty, value)
    End Sub

    ''' <summary>
    ''' DoubleStyle has no change callback, so setting it alone hooks no handler.
    ''' </summary>
    Public Shared ReadOnly DoubleStyleProperty As DependencyProperty = DependencyProperty.RegisterAttached("DoubleStyle", GetType(DoubleStyleKind), GetType(TextBoxEx))
    Public Shared Function GetDoubleStyle(ByVal obj As DependencyObject) As DoubleStyleKind
      Return CType(obj.GetValue(DoubleStyleProperty), DoubleStyleKind)
    End Function
    Public Shared Sub SetDoubleStyle(ByVal obj As DependencyObject, ByVal value As DoubleStyleKind)
      obj.SetValue(DoubleStyleProperty, value)
    End Sub

    ''' <summary>
    ''' A single ShiftJis instance serves every box for the byte cuts.
    ''' </summary>
    Private Shared sjis As New Tortevex.Tsuhan.Common.ShiftJis

    ''' <summary>
    ''' Hooks the box's events once, whichever setting comes first.
    ''' </summary>
    Friend Shared Sub OnInputChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
      ' On anything other than a TextBox the value is stored but changes no behaviour.
      Dim box As TextBox = TryCast(d, TextBox)
      If box IsNot Nothing Then
        ' Removing before adding leaves each box with exactly one handler of each kind, however
        ' many settings call this; removing a handler that was never added does nothing.
        RemoveHandler box.TextChanged, AddressOf OnTextChanged
        AddHandler box.TextChanged, AddressOf OnTextChanged
        RemoveHandler box.LostFocus, AddressOf OnLostFocus
        AddHandler box.LostFocus, AddressOf OnLostFocus
      End If
    End Sub

    Private Shared Sub OnTextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
      Dim box As TextBox = DirectCast(sender, TextBox)
      ' Text set while the box lacks keyboard focus is not filtered; and when the assignment below
      ' raises TextChanged again, the second pass finds nothing to change and stops there.
      If Not box.IsKeyboardFocused Then Return
      Dim value As String = box.Text
      ' Each filter works on the previous one's result; with IsNumericKin, "1,2a3-" becomes
      ' "1,23-".
      If GetIsNumeric(box) Then value = Tortevex.Tsuhan.Common.StringLib.PicupNum(value)
      If GetIsNumericZenHan(box) Then value = Text.RegularExpressions.Regex.Replace(value, "[^0-9\uFF10-\uFF19]", String.Empty)
      If GetIsNumericKin(box) Then value = Text.RegularExpressions.Regex.Replace(value, "[^0-9,\-]", String.Empty)
      ' The class keeps space through tilde, the printable ASCII range, so "ａb" becomes "b".
      If Global.PeltaTor.TextBoxEx.GetIsEisu(box) Then value = Text.RegularExpressions.Regex.Replace(value, "[^ -~]", String.Empty)
      ' A limit of 0 is skipped; limits 10, 0 and 6 cut the text first to 10 and then to 6
      ' Shift_JIS bytes.
      For Each size As Integer In New Integer() {GetNumberSize(box), GetStrLength(box), Global.PeltaTor.TextBoxEx.GetNumberSize(box)}
        If 0 < size Then value = sjis.LeftB(value, size)
      Next
      If value <> box.Text Then
        ' The caret stays after the last character typed.
        Dim caret As Integer = Math.Max(0, box.CaretIndex - (box.Text.Length - value.Length))
        box.Text = value
        box.CaretIndex = Math.Min(caret, value.Length)
      End If
    End Sub

    Private Shared Sub OnLostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
      Dim box As TextBox = DirectCast(sender, TextBox)
      Dim value As String = box.Text
      ' Katakana runs before Narrow, so with both set "あ" becomes "ア" and then half-width "ｱ".
      If GetIsKatakana(box) Then value = StrConv(value, VbStrConv.Katakana)
      If GetConvertZenHan(box) Then value = StrConv(value, VbStrConv.Narrow)
      If GetToUpper(box) Then value = value.ToUpper()
      ' An empty box stays empty; otherwise the amount is shown as a whole number with separators,
      ' so 1234567 shows as "1,234,567".
      If GetIsNumericKin(box) AndAlso value <> String.Empty Then value = String.Format("{0:#,##0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ' The Text is set only when something changed.
      If value <> box.Text Then box.Text = value
    End Sub
  End Class

End Namespace
