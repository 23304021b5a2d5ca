' Turns a Boolean into Visibility for one-way bindings: True gives Visible, and False or null
' gives Collapsed.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows

''' <summary> boolをVisibilityに変換 </summary>
Friend Class BoolVisibilityConverter
  Implements IValueConverter

  Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
    If value Is Nothing Then
      Return Visibility.Collapsed
    End If

    ' DirectCast needs a boxed Boolean; any other type throws InvalidCastException.
    Return If(DirectCast(value, Boolean), Visibility.Visible, Visibility.Collapsed)
  End Function

  Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
    ' A two-way binding using this converter would raise this exception when writing back.
    Throw New NotImplementedException()
  End Function
End Class
