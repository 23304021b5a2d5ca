''' <summary>
''' Holds the parsed settings of one report field: its section, name, title, display text,
''' visibility, font, size and position, plus any extra attributes the parser does not recognise.
''' Each property starts from the default set here, and only attributes present in the file
''' overwrite it.
''' </summary>
Public Class RptFmtRow

  '' デフォルト値として使用する定数定義
  Private Const VISIBLE_INITIAL_VALUE As Boolean = True    '' 帳票印刷有無
  Private Const FONTNAME_INITIAL_VALUE As String = "ＭＳ Ｐ明朝" '' フォント名
  Private Const FONTSIZE_INITIAL_VALUE As Integer = 9    '' フォントサイズ
  Private Const RECT_INITIAL_VALUE As Single = 0.0#       '' 高さ・幅・上・左
  Private Const ALIGNMENT_INITIAL_VALUE As Integer = 0      '' 文字表示の整列

  '' 解析結果
  Private m_Section As String = ""        '' セクション
  Private m_Title As String = ""
  Private m_Name As String = ""
  Private m_Text As String = ""
  Private m_Visible As Boolean = True
  ''' <summary>
  ''' Stays empty unless the file supplies a font name attribute.
  ''' </summary>
  Private m_FontName As String = ""
  ''' <summary>
  ''' FontSizeEnabled, like HeightEnabled and Alignment, is not assigned by the parser, so it keeps
  ''' this default unless other code sets it.
  ''' </summary>
  Private m_FontSizeEnabled As Boolean = True
  Private m_FontSize As Integer = 9
  Private m_Width As Single = 0.0#
  Private m_HeightEnabled As Boolean = True
  Private m_Height As Single = 0.0#
  Private m_Left As Single = 0.0#
  Private m_Top As Single = 0.0#

  Private m_Alignment As Integer = 0       '' 文字表示の整列

  ''' <summary>
  ''' Extra attributes are stored in m_Other, a 2 by n array with names in row 0 and values in row
  ''' 1, one column per entry. m_OtherUbound is the last column index and stays -1 while m_Other is
  ''' still Nothing.
  ''' </summary>
  Private m_OtherUbound As Integer = -1   '' 独自拡張属性
  Private m_Other(,) As String = Nothing

  Public Property Section() As String
    Get
      Return m_Section
    End Get
    Set(ByVal Value As String)
      m_Section = Value
    End Set
  End Property

  Public Property Title() As String
    Get
      Return m_Title
    End Get
    Set(ByVal Value As String)
      m_Title = Value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      m_Name = Value
    End Set
  End Property

  Public Property Text() As String
    Get
      Return m_Text
    End Get
    Set(ByVal Value As String)
      m_Text = Value
    End Set
  End Property

  Public Property Visible() As Boolean
    Get
      Return m_Visible
    End Get
    Set(ByVal Value As Boolean)
      m_Visible = Value
    End Set
  End Property

  Public Property FontName() As String
    Get
      Return m_FontName
    End Get
    Set(ByVal Value As String)
      m_FontName = Value
    End Set
  End Property

  Public Property FontSizeEnabled() As Boolean
    Get
      Return m_FontSizeEnabled
    End Get
    Set(ByVal Value As Boolean)
      m_FontSizeEnabled = Value
    End Set
  End Property

  Public Property FontSize() As Integer
    Get
      Return m_FontSize
    End Get
    Set(ByVal Value As Integer)
      m_FontSize = Value
    End Set
  End Property

  Public Property Width() As Single
    Get
      Return m_Width
    End Get
    Set(ByVal Value As Single)
      m_Width = Value
    End Set
  End Property

  Public Property HeightEnabled() As Boolean
    Get
      Return m_HeightEnabled
    End Get
    Set(ByVal Value As Boolean)
      m_HeightEnabled = Value
    End Set
  End Property

  Public Property Height() As Single
    Get
      Return m_Height
    End Get
    Set(ByVal Value As Single)
      m_Height = Value
    End Set
  End Property

  Public Property Left() As Single
    Get
      Return m_Left
    End Get
    Set(ByVal Value As Single)
      m_Left = Value
    End Set
  End Property

  Public Property Top() As Single
    Get
      Return m_Top
    End Get
    Set(ByVal Value As Single)
      m_Top = Value
    End Set
  End Property

  Public Property Alignment() As Integer
    Get
      Return m_Alignment
    End Get
    Set(ByVal Value As Integer)
      m_Alignment = Value
    End Set
  End Property

  Public ReadOnly Property OtherUBound() As Integer
    Get
      Return m_OtherUbound
    End Get
  End Property

  ''' <summary>
  ''' Appends a name and value as a new column. ReDim Preserve can change only the last dimension,
  ''' which is why entries run along the second index. Duplicate names become separate entries.
  ''' </summary>
  Public Sub SetOther(ByVal newName As String, ByVal newValue As String)
    m_OtherUbound = m_OtherUbound + 1
    ReDim Preserve m_Other(1, m_OtherUbound)
    m_Other(0, m_OtherUbound) = newName
    m_Other(1, m_OtherUbound) = newValue
  End Sub

  ''' <summary>
  ''' Pass dim1Index 0 for the name or 1 for the value, and dim2Index from 0 to OtherUBound. Before
  ''' the first SetOther the array is Nothing, so a call at that point throws.
  ''' </summary>
  Public Function GetOther(ByVal dim1Index As Integer, ByVal dim2Index As Integer) As String
    Return m_Other(dim1Index, dim2Index)
  End Function

End Class
