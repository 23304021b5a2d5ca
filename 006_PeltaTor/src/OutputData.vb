''' <summary>
''' A plain, mutable data holder that groups one set of integer, decimal and text values, with a
''' constructor that gives each property a defined starting value.
''' </summary>
Friend Class OutputData

    Public Property ID() As Integer
    Public Property SOUFUNO() As Integer
    Public Property COMPANY() As String
    Public Property SIMEI() As String
    Public Property ORDDATE() As String
    Public Property SYUYOTEIDATE() As String
    Public Property BIKO1() As String
    Public Property BIKO2() As String
    Public Property BIKO3() As String
    Public Property ITEMID() As String
    ''' <summary>
    ''' Decimal keeps fractional values exact in base ten, unlike Double; UCHIZEI below uses the
    ''' same type.
    ''' </summary>
    Public Property SEIGAKU() As Decimal
    Public Property EMAIL() As String
    Public Property TEL() As String
    Public Property YUBIN() As String
    Public Property UCHIZEI() As Decimal
    Public Property INSHIZEI() As Integer
    Public Property JUSYO() As String
    Public Property CUSNO() As Integer

    ''' <summary>
    ''' Each string property starts as String.Empty rather than Nothing, so callers can read or
    ''' concatenate any property of a new instance without null checks; the zero assignments only
    ''' restate the numeric defaults.
    ''' </summary>
    Public Sub New()
        ID = 0
        SOUFUNO = 0
        COMPANY = String.Empty
        SIMEI = String.Empty
        ORDDATE = String.Empty
        SYUYOTEIDATE = String.Empty
        BIKO1 = String.Empty
        BIKO2 = String.Empty
        BIKO3 = String.Empty
        ITEMID = String.Empty
        SEIGAKU = 0
        EMAIL = String.Empty
        TEL = String.Empty
        YUBIN = String.Empty
        UCHIZEI = 0
        INSHIZEI = 0
        JUSYO = String.Empty
        CUSNO = 0
    End Sub

End Class
