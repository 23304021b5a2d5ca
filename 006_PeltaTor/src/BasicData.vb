''' <summary> ComboBox用データクラス </summary>
Friend Class ComboData
  ''' <summary> 値 読み書きプロパティ </summary>
  Public Property Value As String = String.Empty
  ''' <summary> 表示テキスト 読み書きプロパティ </summary>
  Public Property Text As String = String.Empty

  ''' <summary>
  ''' The parameterless form leaves Value and Text as empty strings rather than Nothing.
  ''' </summary>
  Public Sub New()
  End Sub
  Public Sub New(_value As String, _text As String)
    Value = _value
    Text = _text
  End Sub
End Class

''' <summary> Shop情報用クラス </summary>
Friend Class ShopData
  ''' <summary> shopId 読み書きプロパティ </summary>
  Public Property ID As String = String.Empty
  ''' <summary> ShopName 読み書きプロパティ </summary>
  Public Property Name As String = String.Empty
  ''' <summary>
  ''' Has no parameterless constructor, so every instance is built with an id and a name.
  ''' </summary>
  Public Sub New(shopId As String, shopName As String)
    ID = shopId
    Name = shopName
  End Sub
End Class
