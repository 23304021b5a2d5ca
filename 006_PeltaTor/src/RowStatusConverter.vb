Imports System.Globalization
Imports System.Windows.Data

''' <summary>
''' OrderList's row colour by status: 1 (red) while the order is not acknowledged (ORDSTATUS), 2 (blue)
''' while it is not shipped (SYUSTATUS), otherwise 0.
''' </summary>
Friend Class RowStatusConverter
  Implements IValueConverter

  Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
    Dim row As DataRowView = TryCast(value, DataRowView)
    If row Is Nothing Then
      Return 0
    End If
    If CInt(row("ORDSTATUS")) = 1 Then
      Return 1
    End If
    If CInt(row("SYUSTATUS")) = 1 Then
      Return 2
    End If
    Return 0
  End Function

  Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
    Throw New NotImplementedException()
  End Function
End Class
