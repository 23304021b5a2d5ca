' Limits how many computers can use the database at once by keeping one LOGMON row per computer
' name, checked against the licensed count in CALMON. The license is decoded lazily into calUnique
' and calCnt the first time HaveLicense or Check finds calUnique empty. Check counts the other
' computers' rows and inserts or refreshes this computer's row only while it stays under the
' limit, and DelLogInfo removes the row again.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Xml.Linq

Class LogmonCheck
  Private _db As Database = Nothing
  ''' <summary>
  ''' The computer name is taken once, when the object is created, and every query uses it through
  ''' Escape.
  ''' </summary>
  Private cmpName As String = Common.GetComputerName()
  Private calUnique As String = String.Empty
  Private calCnt As Integer = 0

  Public Sub New(ByRef db As Database)
    _db = db
  End Sub

  ''' <summary>
  ''' ライセンス取得
  ''' </summary>
  Public ReadOnly Property HaveLicense() As Boolean
    Get
      ' If CALMON holds no usable key, calUnique stays empty and each access reads the table
      ' again.
      If String.IsNullOrEmpty(calUnique) Then
        GetLicenseInfo()
      End If
      If String.IsNullOrEmpty(calUnique) Then
        Return False
      Else
        Return True
      End If

    End Get
  End Property
  ''' <summary>
  ''' 自PC存在チェック
  ''' </summary>
  Public ReadOnly Property IsExist() As Boolean
    Get
      Dim sql As String
      Dim output As XElement

      output = <SQL>
SELECT
	*
FROM [LOGMON]
WHERE [CMP_NAME] = '<%= _db.Escape(cmpName) %>'
								</SQL>
      sql = output.Value.Trim()

      Using dt As DataTable = _db.Read(sql)
        If dt.Rows.Count = 0 Then
          Return False
        End If
      End Using
      Return True
    End Get
  End Property
  ''' <summary>ライセンスチェック
  ''' </summary>
  Public Function Check() As Boolean
    Dim sql As String
    Dim output As XElement

    If String.IsNullOrEmpty(calUnique) Then
      GetLicenseInfo()
    End If

    Dim LogmonMax As Integer = 0
    Dim seikai As Boolean = True

    sql = "SELECT [CMP_NAME] FROM [LOGMON]"
    Using dt As DataTable = _db.Read(sql)
      For Each dr As DataRow In dt.Rows
        ' This computer's own row is not counted, so re-checking from a registered computer does
        ' not use up a seat.
        If String.Compare(dr("CMP_NAME").ToString(), cmpName, True) = 0 Then
          seikai = False
        Else
          LogmonMax = LogmonMax + 1
        End If
      Next
    End Using

    ' For example, with calCnt 3, two other computers are allowed (3 > 2) but three are refused.
    ' With no license, calCnt is 0 and every check fails.
    If calCnt <= LogmonMax Then
      Return False
    End If

    If seikai Then
      output = <SQL>
INSERT INTO [LOGMON](
	[CMP_NAME]
	,[UPDDATE]
)VALUES(
	'<%= _db.Escape(cmpName) %>'
	,GETDATE()
)
				  </SQL>
      sql = output.Value.Trim()

    Else

      output = <SQL>
UPDATE [LOGMON] SET
	[UPDDATE] = GETDATE()
WHERE [CMP_NAME] = '<%= _db.Escape(cmpName) %>'
				  </SQL>
      sql = output.Value.Trim()

    End If

    _db.Execute(sql)

    Return True

  End Function
  ''' <summary>
  ''' ログオン情報の削除
  ''' </summary>
  Public Sub DelLogInfo()
    Dim sql As String
    Dim output As XElement

    output = <SQL>
DELETE FROM [LOGMON] WHERE [CMP_NAME] = '<%= _db.Escape(cmpName) %>'
							</SQL>
    sql = output.Value.Trim()

    _db.Execute(sql)

  End Sub
  ''' <summary>
  ''' ライセンス取得
  ''' </summary>
  Private Sub GetLicenseInfo()
    Dim calKey As New LisenceKey()
    Dim sql As String

    calUnique = String.Empty
    calCnt = 0

    sql = "SELECT * FROM [CALMON]"
    Using dt As DataTable = _db.Read(sql)
      If dt.Rows.Count > 0 Then
        ' Only the first column of the first CALMON row is read as the key.
        calKey.Key = StringLib.NullToEmpty(dt.Rows(0).Item(0).ToString)
        calKey.DeMake()

        calUnique = calKey.UniqueKey
        calCnt = calKey.Cal
      End If
    End Using

  End Sub

End Class
