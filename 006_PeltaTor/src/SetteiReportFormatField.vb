' Bindable models behind the report format grid: one object per grid row, plus a view model that
' holds the row collection. Each setter stores its value and then raises PropertyChanged with the
' property's name so bound cells refresh. The position and size setters turn out-of-range input
' into null. The window clears and refills the view model's Fields collection rather than
' replacing it.
Imports Tortevex.Tsuhan.Common
Imports System.ComponentModel
Imports System.Collections.ObjectModel

''' <summary>
''' One grid row. Strings default to empty, numbers to null and both enabled flags to True, so blank
''' padding rows accept Biko and Title input.
''' </summary>
Friend Class SetteiReportFormatField
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Filled by the window with Section and Title joined; on save, Section is stripped back off
    ''' the front.
    ''' </summary>
    Public Property Biko As String
        Get
            Return Me._biko
        End Get
        Set(value As String)
            Me._biko = value
            RaisePropertyChanged("Biko")
        End Set
    End Property
    Private _biko As String = String.Empty

    Public Property Title As String
        Get
            Return Me._title
        End Get
        Set(value As String)
            Me._title = value
            RaisePropertyChanged("Title")
        End Set
    End Property
    Private _title As String = String.Empty

    Public Property IsDisplay As Boolean
        Get
            Return Me._isDisplay
        End Get
        Set(value As Boolean)
            Me._isDisplay = value
            RaisePropertyChanged("IsDisplay")
        End Set
    End Property
    Private _isDisplay As Boolean = False

    Public Property FontFamily As String
        Get
            Return Me._fontFamily
        End Get
        Set(value As String)
            Me._fontFamily = value
            RaisePropertyChanged("FontFamily")
        End Set
    End Property
    Private _fontFamily As String = String.Empty

    ''' <summary>
    ''' Null means no size entered; btnEntry writes it as 0.
    ''' </summary>
    Public Property FontSize As Nullable(Of Integer)
        Get
            Return Me._fontSize
        End Get
        Set(value As Nullable(Of Integer))
            Me._fontSize = value
            RaisePropertyChanged("FontSize")
        End Set
    End Property
    Private _fontSize As Nullable(Of Integer) = Nothing

    Public Property Width As Nullable(Of Single)
        Get
            Return Me._width
        End Get
        Set(value As Nullable(Of Single))
            Me._width = value
            ' Values below 0 or above 999.9 are stored as null, for example -1 or 1000 become null
            ' while 999.9 is kept. The event is still raised so the cell shows the cleared value.
            If value IsNot Nothing AndAlso (value < 0 OrElse 999.9F < value) Then
                Me._width = Nothing
            End If
            RaisePropertyChanged("Width")
        End Set
    End Property
    Private _width As Nullable(Of Single) = Nothing

    Public Property Height As Nullable(Of Single)
        Get
            Return Me._height
        End Get
        Set(value As Nullable(Of Single))
            Me._height = value
            ' Same 0 to 999.9 rule as Width.
            If value IsNot Nothing AndAlso (value < 0 OrElse 999.9F < value) Then
                Me._height = Nothing
            End If
            RaisePropertyChanged("Height")
        End Set
    End Property
    Private _height As Nullable(Of Single) = Nothing

    Public Property Left As Nullable(Of Single)
        Get
            Return Me._left
        End Get
        Set(value As Nullable(Of Single))
            Me._left = value
            ' Same 0 to 999.9 rule as Width.
            If value IsNot Nothing AndAlso (value < 0 OrElse 999.9F < value) Then
                Me._left = Nothing
            End If
            RaisePropertyChanged("Left")
        End Set
    End Property
    Private _left As Nullable(Of Single) = Nothing

    Public Property Top As Nullable(Of Single)
        Get
            Return Me._top
        End Get
        Set(value As Nullable(Of Single))
            Me._top = value
            ' Same 0 to 999.9 rule as Width.
            If value IsNot Nothing AndAlso (value < 0 OrElse 999.9F < value) Then
                Me._top = Nothing
            End If
            RaisePropertyChanged("Top")
        End Set
    End Property
    Private _top As Nullable(Of Single) = Nothing

    ''' <summary>
    ''' Holds name, tab, value, line-feed entries that the window builds and splits.
    ''' </summary>
    Public Property Other As String
        Get
            Return Me._other
        End Get
        Set(value As String)
            Me._other = value
            RaisePropertyChanged("Other")
        End Set
    End Property
    Private _other As String = String.Empty

    ''' <summary>
    ''' Copied back unchanged into RptFmtRow on save and used to strip the Biko prefix.
    ''' </summary>
    Public Property Section As String
        Get
            Return Me._section
        End Get
        Set(value As String)
            Me._section = value
            RaisePropertyChanged("Section")
        End Set
    End Property
    Private _section As String = String.Empty

    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set(value As String)
            Me._name = value
            RaisePropertyChanged("Name")
        End Set
    End Property
    Private _name As String = String.Empty

    Public Property IsBikoEnabled As Boolean
        Get
            Return Me._isBikoEnabled
        End Get
        Set(value As Boolean)
            Me._isBikoEnabled = value
            RaisePropertyChanged("IsBikoEnabled")
        End Set
    End Property
    Private _isBikoEnabled As Boolean = True

    Public Property IsTitleEnabled As Boolean
        Get
            Return Me._isTitleEnabled
        End Get
        Set(value As Boolean)
            Me._isTitleEnabled = value
            RaisePropertyChanged("IsTitleEnabled")
        End Set
    End Property
    Private _isTitleEnabled As Boolean = True

    ''' <summary>
    ''' Raised on every assignment, even when the value is unchanged.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class

''' <summary>
''' Grid data context; the window adds and clears rows through Fields.
''' </summary>
Friend Class ViewModelSetteiReportFormatField
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property Fields As ObservableCollection(Of SetteiReportFormatField)
        Get
            Return Me._fields
        End Get
        Set(value As ObservableCollection(Of SetteiReportFormatField))
            Me._fields = value
            RaisePropertyChanged("Fields")
        End Set
    End Property
    Dim _fields As ObservableCollection(Of SetteiReportFormatField) = Nothing

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Creates the collection up front so Fields is not null when DisplayList first clears it.
    ''' </summary>
    Public Sub New()
        ' ObservableCollection の初期化 
        Me.Fields = New ObservableCollection(Of SetteiReportFormatField)()
    End Sub

End Class
