' Two bindable types for a WPF field list. One describes a single field: its display name,
' database name, a nullable type code, a multiline flag, another table name and a section. The
' other is a view model holding an ObservableCollection of those field rows. Each setter stores
' the value first and then raises PropertyChanged with the property's own name, so bound controls
' read the new value. The collection reports rows being added or removed, while each row reports
' its own edits.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Siwake
Imports Tortevex.Tsuhan.Common

Class SetteiSiwakeDetailField
    Implements INotifyPropertyChanged
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private _itemName As String = String.Empty
    Property ItemName As String
        Get
            Return _itemName
        End Get
        Set(value As String)
            _itemName = value
            RaisePropertyChanged("ItemName")
        End Set
    End Property
    Private _dbItemName As String = String.Empty
    Property DbItemName As String
        Get
            Return _dbItemName
        End Get
        Set(value As String)
            _dbItemName = value
            RaisePropertyChanged("DbItemName")
        End Set
    End Property
    ''' <summary>
    ''' Nothing until a value is assigned, so readers must handle a missing type code.
    ''' </summary>
    Private _itemType As Nullable(Of Int16) = Nothing
    Property ItemType As Nullable(Of Int16)
        Get
            Return _itemType
        End Get
        Set(value As Nullable(Of Int16))
            _itemType = value
            ' Setters raise even when the value is unchanged, so listeners can be notified on
            ' every assignment.
            RaisePropertyChanged("ItemType")   '読み込み時に設定されるため
        End Set
    End Property
    Private _multiline As Boolean = False
    Public Property Multiline As Boolean
        Get
            Return _multiline
        End Get
        Set(value As Boolean)
            _multiline = value

            RaisePropertyChanged("Multiline")
        End Set
    End Property
    Private _otherTable As String = String.Empty
    Property OtherTable As String
        Get
            Return _otherTable
        End Get
        Set(value As String)
            _otherTable = value
            RaisePropertyChanged("OtherTable")
        End Set
    End Property
    Private _section As String = String.Empty
    Property Section As String
        Get
            Return _section
        End Get
        Set(value As String)
            _section = value
            RaisePropertyChanged("Section")
        End Set
    End Property

    ''' <summary>
    ''' The name passed must match the property name exactly, or bindings will not refresh. With no
    ''' handlers attached, RaiseEvent does nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

Class ViewModelSetteiSiwakeDetailField
    Implements INotifyPropertyChanged
    Private _fields As ObservableCollection(Of SetteiSiwakeDetailField) = Nothing
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        ' Assigning through the property ensures Fields starts as an empty collection rather than
        ' Nothing. No handler can be attached yet, so this raise goes unheard.
        Me.Fields = New ObservableCollection(Of SetteiSiwakeDetailField)
    End Sub
    Property Fields() As ObservableCollection(Of SetteiSiwakeDetailField)
        Get
            Return Me._fields
        End Get
        Set(ByVal value As ObservableCollection(Of SetteiSiwakeDetailField))
            ' Replacing the whole collection raises "Fields" so that bindings switch to the new
            ' instance.
            Me._fields = value
            Me.RaisePropertyChanged("Fields")
        End Set
    End Property
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
