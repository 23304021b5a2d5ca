Imports System.Windows

''' <summary>
''' Attached input settings that CustomerDetail.xaml puts on its text boxes (xmlns my: PeltaTor);
''' they hold the values the XAML gives.
''' </summary>
Public Class TextBoxEx

  Public Shared ReadOnly IsEisuProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsEisu", GetType(Boolean), GetType(TextBoxEx))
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

  Public Shared ReadOnly NumberSizeProperty As DependencyProperty = DependencyProperty.RegisterAttached("NumberSize", GetType(Integer), GetType(TextBoxEx))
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
  ''' PeltaTor.Extension); they hold the values the XAML gives.
  ''' </summary>
  Public Class TextBoxEx

    Public Enum DoubleStyleKind
      Normal
    End Enum

    Public Shared ReadOnly ConvertZenHanProperty As DependencyProperty = DependencyProperty.RegisterAttached("ConvertZenHan", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetConvertZenHan(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(ConvertZenHanProperty))
    End Function
    Public Shared Sub SetConvertZenHan(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(ConvertZenHanProperty, value)
    End Sub

    Public Shared ReadOnly IsKatakanaProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsKatakana", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetIsKatakana(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsKatakanaProperty))
    End Function
    Public Shared Sub SetIsKatakana(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsKatakanaProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumeric", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetIsNumeric(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericProperty))
    End Function
    Public Shared Sub SetIsNumeric(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericKinProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumericKin", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetIsNumericKin(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericKinProperty))
    End Function
    Public Shared Sub SetIsNumericKin(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericKinProperty, value)
    End Sub

    Public Shared ReadOnly IsNumericZenHanProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsNumericZenHan", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetIsNumericZenHan(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(IsNumericZenHanProperty))
    End Function
    Public Shared Sub SetIsNumericZenHan(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(IsNumericZenHanProperty, value)
    End Sub

    Public Shared ReadOnly ToUpperProperty As DependencyProperty = DependencyProperty.RegisterAttached("ToUpper", GetType(Boolean), GetType(TextBoxEx))
    Public Shared Function GetToUpper(ByVal obj As DependencyObject) As Boolean
      Return CBool(obj.GetValue(ToUpperProperty))
    End Function
    Public Shared Sub SetToUpper(ByVal obj As DependencyObject, ByVal value As Boolean)
      obj.SetValue(ToUpperProperty, value)
    End Sub

    Public Shared ReadOnly NumberSizeProperty As DependencyProperty = DependencyProperty.RegisterAttached("NumberSize", GetType(Integer), GetType(TextBoxEx))
    Public Shared Function GetNumberSize(ByVal obj As DependencyObject) As Integer
      Return CInt(obj.GetValue(NumberSizeProperty))
    End Function
    Public Shared Sub SetNumberSize(ByVal obj As DependencyObject, ByVal value As Integer)
      obj.SetValue(NumberSizeProperty, value)
    End Sub

    Public Shared ReadOnly StrLengthProperty As DependencyProperty = DependencyProperty.RegisterAttached("StrLength", GetType(Integer), GetType(TextBoxEx))
    Public Shared Function GetStrLength(ByVal obj As DependencyObject) As Integer
      Return CInt(obj.GetValue(StrLengthProperty))
    End Function
    Public Shared Sub SetStrLength(ByVal obj As DependencyObject, ByVal value As Integer)
      obj.SetValue(StrLengthProperty, value)
    End Sub

    Public Shared ReadOnly DoubleStyleProperty As DependencyProperty = DependencyProperty.RegisterAttached("DoubleStyle", GetType(DoubleStyleKind), GetType(TextBoxEx))
    Public Shared Function GetDoubleStyle(ByVal obj As DependencyObject) As DoubleStyleKind
      Return CType(obj.GetValue(DoubleStyleProperty), DoubleStyleKind)
    End Function
    Public Shared Sub SetDoubleStyle(ByVal obj As DependencyObject, ByVal value As DoubleStyleKind)
      obj.SetValue(DoubleStyleProperty, value)
    End Sub
  End Class

End Namespace
