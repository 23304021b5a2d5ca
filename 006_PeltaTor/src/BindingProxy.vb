' Holds any object in the Data dependency property. Because it is a Freezable, it can sit in
' resources and still take part in bindings, letting elements bind through it to values they
' cannot reach directly.
Imports System.Windows

''' <summary>データバインド用クラス</summary>
Friend Class BindingProxy
  Inherits Freezable
  Protected Overrides Function CreateInstanceCore() As Freezable
    Return New BindingProxy()
  End Function

  Public Shared ReadOnly DataProperty As DependencyProperty = DependencyProperty.Register("Data", GetType(Object), GetType(BindingProxy), New UIPropertyMetadata(Nothing))

  Public Property Data() As Object
    Get
      Return GetValue(DataProperty)
    End Get
    Set(value As Object)
      SetValue(DataProperty, value)
    End Set
  End Property
End Class
