''' <summary>
''' Half-width text turned full-width (Purchase's entry boxes): ToString gives the converted text.
''' </summary>
Friend Class H2ZString

  Private _value As String

  Public Sub New(ByVal value As String)
    _value = StrConv(value, VbStrConv.Wide)
  End Sub

  Public Overrides Function ToString() As String
    Return _value
  End Function

End Class
