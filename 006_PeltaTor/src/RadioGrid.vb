Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' A grid of radio buttons making one choice (SelectReport's label start position and address kind).
''' Content is its first button; the other buttons go into the grid itself.
''' </summary>
Public Class RadioGrid
    Inherits Grid

    Private _content As Object = Nothing

    Public Property Content As Object
        Get
            Return _content
        End Get
        Set(value As Object)
            If _content IsNot Nothing Then Children.Remove(CType(_content, UIElement))
            _content = value
            Children.Insert(0, CType(value, UIElement))
        End Set
    End Property

    ''' <summary>The grid the buttons are added to.</summary>
    Public Function GetSingleChiled() As Grid
        Return Me
    End Function

    ''' <summary>The buttons, in the order they were added.</summary>
    Public Function GetRowCollection() As List(Of RadioButton)
        Return Children.OfType(Of RadioButton)().ToList()
    End Function

End Class

Public Module RadioGridExtension

    ''' <summary>A button of RadioGrid.GetRowCollection is the single control of its row.</summary>
    <Extension()>
    Public Function GetSingleChiled(button As RadioButton) As RadioButton
        Return button
    End Function

End Module
