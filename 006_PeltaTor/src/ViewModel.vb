' Exposes the Detail lines as an ObservableCollection for binding. When lines are removed, it
' calls Calc and Dirty on the shared instances, because a removal passes through no Detail setter.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized


Friend Class ViewModel
    Implements System.ComponentModel.INotifyPropertyChanged

    Sub New()
        Details = New ObservableCollection(Of Detail)
    End Sub

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property Details() As ObservableCollection(Of Detail)
        Get
            Return _details
        End Get
        Set(ByVal value As ObservableCollection(Of Detail))
            _details = value
            RaisePropertyChanged("Details")
        End Set
    End Property
    ''' <summary>
    ''' Because the field is declared WithEvents, assigning a new collection through Details moves
    ''' the CollectionChanged handler to that collection.
    ''' </summary>
    Private WithEvents _details As ObservableCollection(Of Detail) = Nothing

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub _details_CollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs) Handles _details.CollectionChanged
        ' Only Remove is handled here; Add, Replace, Move and Reset, which Clear raises, call
        ' neither Calc nor Dirty.
        If e.Action = NotifyCollectionChangedAction.Remove Then
            NotifyCalc.GetInstance.Calc()
            NotifyDirty.GetInstance.Dirty()
        End If
    End Sub


End Class
