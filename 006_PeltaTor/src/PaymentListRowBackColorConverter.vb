' Converter that tints a DataGrid row by how long a shipped order has gone without a NyuDate. It
' receives the row itself as its value so it can read the row's PaymentListDetail.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Imports System.Windows.Controls
Imports System.Windows.Media

Class PaymentListRowBackColorConverter
	Implements IValueConverter

#Region "定数"

	Private Const DAYS_RED As Integer = 30
	Private Const DAYS_YELLOW As Integer = 14

#End Region

	''' <summary>
	'''	変換
	''' </summary>
	Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

		' value must be a DataGridRow whose DataContext is a PaymentListDetail, or the cast fails.
		Dim oDetail As PaymentListDetail = CType(CType(value, DataGridRow).DataContext, PaymentListDetail)
		If (Not String.IsNullOrEmpty(oDetail.SyuDate)) Then
			Dim shipDate As Date = Nothing
			If Not oDetail.NyuDate.HasValue Then
				If Date.TryParse(oDetail.SyuDate, shipDate) Then
					Dim elapsed As TimeSpan = Date.Now.Subtract(shipDate)
					' Counts whole days since SyuDate: 30 or more gives light red and 14 to 29
					' gives yellow. For example, a row shipped 20 days ago with NyuDate unset
					' turns yellow.
					If (DAYS_RED <= elapsed.Days) Then
						Return New SolidColorBrush(System.Windows.Media.Color.FromRgb(255, 200, 200))
					ElseIf (DAYS_YELLOW <= elapsed.Days) Then
						Return Brushes.Yellow
					End If
				End If
			End If
		End If

		' Any other case keeps the row's current Background.
		Return CType(value, DataGridRow).Background

	End Function

	''' <summary>
	'''	逆変換
	''' </summary>
	Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack

		Throw New NotImplementedException
	End Function
End Class
