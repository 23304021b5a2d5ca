''' <summary>
''' Plain contact record. The constructor sets every plain property, so none of them starts as
''' Nothing. NameA and Address start empty through their field initializers.
''' </summary>
Public Class ContactXmlRecord
    Private _nameA As String = String.Empty 'フリガナ（未使用）

    Private _address As String = String.Empty 'ユーザーフィールド.住所

    Public Sub New()

        Me.Company = String.Empty
        Me.Department = String.Empty
        Me.Name = String.Empty
        Me.ZIP7 = String.Empty
        Me.Phone = String.Empty
        Me.Phone2 = String.Empty
        Me.Phone3 = String.Empty
        Me.Fax = String.Empty
        Me.EMail = String.Empty
        Me.EMail2 = String.Empty
        Me.EMail3 = String.Empty
        Me.EMail4 = String.Empty
        Me.EMail5 = String.Empty
        Me.Gender = String.Empty
        Me.Birthday = String.Empty
        Me.CustomerNo = 0
    End Sub

    ''' <summary>
    ''' 会社名
    ''' </summary>
    Property Company As String

    ''' <summary>
    ''' 部署名
    ''' </summary>
    Property Department As String

    ''' <summary>
    ''' 氏名
    ''' </summary>
    Property Name As String

    ''' <summary>
    ''' フリガナ
    ''' </summary>
    Property [NameA] As String
        Get
            Return _nameA
        End Get
        Set(ByVal value As String)
            ' Converts to full-width first, then the next line turns full-width spaces back into
            ' half-width. Converted half-width spaces therefore come out as half-width spaces.
            _nameA = StrConv(value, VbStrConv.Wide)
            _nameA = _nameA.Replace("　", " ")
        End Set
    End Property

    ''' <summary>
    ''' 郵便番号
    ''' </summary>
    Property [ZIP7] As String

    ''' <summary>
    ''' 住所
    ''' </summary>
    Property [Address] As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)
            ' Removes CR and LF so the address stays on one line, so "A" CR LF "B" becomes "AB".
            ' The value must not be Nothing, because Replace is called on it.
            _address = value.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 電話番号１(TEL)
    ''' </summary>
    Property Phone As String

    ''' <summary>
    ''' 電話番号２(移動電話)
    ''' </summary>
    Property [Phone2] As String

    ''' <summary>
    ''' 電話番号３
    ''' </summary>
    Property [Phone3] As String

    ''' <summary>
    ''' FAX
    ''' </summary>
    Property [Fax] As String

    ''' <summary>
    ''' E-MAIL
    ''' </summary>
    Property [EMail] As String

    ''' <summary>
    ''' E-MAIL2
    ''' </summary>
    Property [EMail2] As String

    ''' <summary>
    ''' E-MAIL3
    ''' </summary>
    Property [EMail3] As String

    ''' <summary>
    ''' E-MAIL4
    ''' </summary>
    Property [EMail4] As String

    ''' <summary>
    ''' E-MAIL5
    ''' </summary>
    Property [EMail5] As String

    ''' <summary>
    ''' 性別
    ''' </summary>
    Property [Gender] As String

    ''' <summary>
    ''' 誕生日
    ''' </summary>
    Property [Birthday] As String

    ''' <summary>
    ''' 顧客NO
    ''' </summary>
    Property [CustomerNo] As Integer
End Class
