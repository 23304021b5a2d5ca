' Row and list models for the payment list grid. PaymentListDetail holds one row's values, and
' each setter raises PropertyChanged with its property's name so bound cells refresh.
' PaymentListViewModel holds the rows in an ObservableCollection, so additions and removals also
' reach the grid. Editing NyuDate or NyuGaku also marks the row through IsDirty and IsMailSet.
' PaymentListRowBackColorConverter reads SyuDate and NyuDate to colour the row.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows

#Region "PaymentListDetail"

''' <summary>
''' One grid row; every setter raises PropertyChanged, even when the new value equals the old one.
''' </summary>
Class PaymentListDetail
	Implements INotifyPropertyChanged

	Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	Private _isChecked As Boolean = False
	Public Property IsChecked() As Boolean
		Get
			Return _isChecked
		End Get
		Set(ByVal value As Boolean)
			_isChecked = value
			RaisePropertyChanged("IsChecked")
		End Set
	End Property

	Private _id As Integer = 0
	Public Property ID() As Integer
		Get
			Return _id
		End Get
		Set(ByVal value As Integer)
			_id = value
			RaisePropertyChanged("ID")
		End Set
	End Property

	Private _company As String = String.Empty
	Public Property Company() As String
		Get
			Return _company
		End Get
		Set(ByVal value As String)
			_company = value
			RaisePropertyChanged("Company")
		End Set
	End Property

	Private _simei As String = String.Empty
	Public Property Simei() As String
		Get
			Return _simei
		End Get
		Set(ByVal value As String)
			_simei = value
			RaisePropertyChanged("Simei")
		End Set
	End Property

	Private _tel As String = String.Empty
	Public Property Tel() As String
		Get
			Return _tel
		End Get
		Set(ByVal value As String)
			_tel = value
			RaisePropertyChanged("Tel")
		End Set
	End Property

	Private _orderDate As String = String.Empty
	Public Property OrderDate() As String
		Get
			Return _orderDate
		End Get
		Set(ByVal value As String)
			_orderDate = value
			RaisePropertyChanged("OrderDate")
		End Set
	End Property

	Private _seiGaku As Decimal = 0
	Public Property SeiGaku() As Decimal
		Get
			Return _seiGaku
		End Get
		Set(ByVal value As Decimal)
			_seiGaku = value
			RaisePropertyChanged("SeiGaku")
		End Set
	End Property

	Private _syuDate As String = String.Empty
	Public Property SyuDate() As String
		Get
			Return _syuDate
		End Get
		Set(ByVal value As String)
			_syuDate = value
			RaisePropertyChanged("SyuDate")
		End Set
	End Property

	''' <summary>
	''' Nothing means no date is set, and the row converter tints a shipped row only while this has
	''' no value.
	''' </summary>
	Private _nyuDate As Date? = Nothing
	Public Property NyuDate() As Date?
		Get
			Return _nyuDate
		End Get
		Set(ByVal value As Date?)
			_nyuDate = value
			' The flags are set through their fields, so no PropertyChanged is raised for IsDirty
			' or IsMailSet, and a binding on those will not refresh from this setter alone.
			_isDirty = True
			_isMailSet = True
			RaisePropertyChanged("NyuDate")
		End Set
	End Property

	Private _nyuGaku As Decimal? = Nothing
	Public Property NyuGaku() As Decimal?
		Get
			Return _nyuGaku
		End Get
		Set(ByVal value As Decimal?)
			' Sets the same flags as NyuDate on any assignment, even one made while first filling
			' the row or one that stores Nothing.
			_nyuGaku = value
			_isDirty = True
			_isMailSet = True
			RaisePropertyChanged("NyuGaku")
		End Set
	End Property

	Private _payment As String = String.Empty
	Public Property Payment() As String
		Get
			Return _payment 
		End Get
		Set(ByVal value As String)
			_payment = value
			RaisePropertyChanged("Payment")
		End Set
	End Property

	Private _biko As String = String.Empty
	Public Property Biko() As String
		Get
			Return _biko
		End Get
		Set(ByVal value As String)
			_biko = value
			RaisePropertyChanged("Biko")
		End Set
	End Property

	Private _orderNo As String = String.Empty
	Public Property OrderNo() As String
		Get
			Return _orderNo
		End Get
		Set(ByVal value As String)
			_orderNo = value
			RaisePropertyChanged("OrderNo")
		End Set
	End Property

	Private _isMailSet As Boolean = False
	Public Property IsMailSet() As Boolean
		Get
			Return _isMailSet
		End Get
		Set(ByVal value As Boolean)
			_isMailSet = value
			RaisePropertyChanged("IsMailSet")
		End Set
	End Property

	''' <summary>
	''' Only an assignment to IsDirty clears it; nothing in this class resets it.
	''' </summary>
	Private _isDirty As Boolean = False
	Public Property IsDirty() As Boolean
		Get
			Return _isDirty
		End Get
		Set(ByVal value As Boolean)
			_isDirty = value
			RaisePropertyChanged("IsDirty")
		End Set
	End Property

	'行の表示・非表示
	Private _visibility As Visibility = Visibility.Visible
	''' <summary>
	''' Per-row visibility; changing it leaves the row in Details.
	''' </summary>
	Public Property Visibility As Visibility
		Get
			Return _visibility
		End Get
		Set(value As Visibility)
			_visibility = value
			RaisePropertyChanged("Visibility")
		End Set
	End Property

	''' <summary>
	''' The name passed must match the property name exactly, or bindings on that property will not
	''' update.
	''' </summary>
	Protected Sub RaisePropertyChanged(ByVal propertyName As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
	End Sub
End Class

#End Region

#Region "PaymentListViewModel"

Class PaymentListViewModel
	Implements INotifyPropertyChanged

    ''' <summary>
    ''' The constructor sets this to a new empty collection, so Details is not Nothing unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Private _details As ObservableCollection(Of PaymentListDetail) = Nothing
    Public Property Details() As ObservableCollection(Of PaymentListDetail)
        Get
            Return _details
        End Get
        Set(ByVal value As ObservableCollection(Of PaymentListDetail))
            ' Replacing the whole collection raises Details so a bound grid rebinds; changes
            ' inside the collection are reported by the ObservableCollection itself.
            _details = value
            RaisePropertyChanged("Details")
        End Set
    End Property

    Public Sub New()

        Details = New ObservableCollection(Of PaymentListDetail)

	End Sub

	Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	Protected Sub RaisePropertyChanged(ByVal propertyName As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
	End Sub
End Class

#End Region
