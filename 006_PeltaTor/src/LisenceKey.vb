''' <summary>
''' Converts between a license key and its parts using the seed set in the constructor. Make joins a
''' five-character UniqueKey with Cal padded to three digits, stamps today as PublishDate and
''' encrypts the result into Key. DeMake decrypts Key and splits it back into UniqueKey and Cal.
''' </summary>
Friend Class LisenceKey
  Private Const LK_SEPARATOR As String = vbTab
  '暗号Key
  Private mSeed As String
  'Uniqueなお客様キー
  Private mUniqueKey As String
  'お客様リクエストコード
  Private mCal As Integer
  'ライセンス発行日
  Private mPublishDate As String

  'ライセンスKey
  Private mKey As String

  Public Sub New()
    mUniqueKey = String.Empty
    mCal = 0
    mPublishDate = String.Empty
    mKey = String.Empty
    mSeed = "YOUR_LICENSE_SEED"
  End Sub
  Public Property UniqueKey() As String
    Get
      Return Me.mUniqueKey
    End Get
    Set(ByVal Value As String)
      Me.mUniqueKey = Value
    End Set
  End Property

  Public Property Cal() As Integer
    Get
      Return Me.mCal
    End Get
    Set(ByVal Value As Integer)
      Me.mCal = Value
    End Set
  End Property

  Public ReadOnly Property PublishDate() As String
    Get
      Return Me.mPublishDate
    End Get
  End Property

  Public Property Key() As String
    Get
      Return Me.mKey
    End Get
    Set(ByVal Value As String)
      Me.mKey = Value
    End Set
  End Property

  Public Sub Make()
    Me.mKey = String.Empty
    If String.IsNullOrEmpty(Me.mUniqueKey) Then
      Exit Sub
    End If
    ' Any UniqueKey other than five characters leaves Key empty and PublishDate unchanged.
    If Me.mUniqueKey.Length <> 5 Then
      Exit Sub
    End If
    Me.mPublishDate = Format(Now, "yyyyMMdd")
    Dim wRequestCode As String
    ' For example, "AB123" with Cal 7 gives "AB123007". A Cal above 999 makes the code longer than
    ' eight characters.
    wRequestCode = Me.mUniqueKey & Format(Me.mCal, "000")
    Me.mKey = mdlLicenseEncrypt.bfLsEncrypt(Me.mSeed, wRequestCode)

  End Sub

  Public Sub DeMake()
    Me.mUniqueKey = String.Empty
    Me.mPublishDate = String.Empty
    Me.mCal = 0
    If String.IsNullOrEmpty(Me.mKey) Then
      Exit Sub
    End If
    Dim wRequestCode As String
    wRequestCode = mdlLicenseEncrypt.bfLsDecrypt(Me.mSeed, Me.mKey)

    ' Only an eight-character decrypted code is split; otherwise the fields stay cleared.
    ' PublishDate is never recovered from Key.
    If wRequestCode.Length = 8 Then
      Me.mUniqueKey = Left(wRequestCode, 5)
      Me.mCal = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(Mid(wRequestCode, 6))
    End If

  End Sub
End Class
