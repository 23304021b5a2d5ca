Imports Tortevex.Tsuhan.Data
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports System.Windows
Imports System.Security.Cryptography

Public Class LoginInfo
  Private _db As Database = Nothing
  Private _owner As Window = Nothing

  Public Enum LOGIN_PERMISSION
    NO_ACCESS = 0
    [ReadOnly] = 1
    ReadWrite = 2
    Admin = 3
  End Enum

  Friend Const AUTOLOGIN_ID As Integer = 1

  Friend Const ADMIN_USERNAME As String = "sysadmin"
  Friend Const ADMIN_PASSWD As String = "YOUR_ADMIN_PASSWORD"

  ' A user's PASSWD is stored as "PBKDF2$<salt>$<hash>" (Base64, PBKDF2 with HMAC-SHA1). Rows saved
  ' before this form hold the password as plain text and are still compared as such.
  Private Const PASSWD_HASH_PREFIX As String = "PBKDF2$"
  Private Const PASSWD_HASH_ITERATIONS As Integer = 100000
  Private Const PASSWD_HASH_SIZE As Integer = 20

  Private _permission As LOGIN_PERMISSION = LOGIN_PERMISSION.NO_ACCESS

  Public ReadOnly Property Permission() As LOGIN_PERMISSION
    Get
      Return _permission
    End Get
  End Property

  Public Sub New(ByRef db As Database, ByRef owner As Window)
    _db = db
    _owner = owner
  End Sub

  ''' <summary>
  ''' Auto-login grants Admin without the dialog; otherwise the dialog's Permission is used. Before
  ''' Auth runs, Permission is NO_ACCESS.
  ''' </summary>
  Public Sub Auth()
    If IsAutoLogin() Then
      _permission = LOGIN_PERMISSION.Admin
    Else
      Dim f As New Login(_db)
      f.Owner = _owner
      f.ShowDialog()
      _permission = f.Permission
    End If
  End Sub

  ''' <summary>
  ''' The form of passwd that is stored in PERMISSION.PASSWD, with a new random salt.
  ''' </summary>
  Friend Shared Function HashPasswd(ByVal passwd As String) As String
    Using kdf As New Rfc2898DeriveBytes(passwd, 16, PASSWD_HASH_ITERATIONS)
      Return PASSWD_HASH_PREFIX & Convert.ToBase64String(kdf.Salt) & "$" & Convert.ToBase64String(kdf.GetBytes(PASSWD_HASH_SIZE))
    End Using
  End Function

  ''' <summary>
  ''' True when passwd matches the stored PASSWD, in either the hashed or the plain-text form.
  ''' </summary>
  Friend Shared Function VerifyPasswd(ByVal passwd As String, ByVal stored As String) As Boolean
    If Not stored.StartsWith(PASSWD_HASH_PREFIX, StringComparison.Ordinal) Then
      Return String.Compare(stored, passwd) = 0
    End If
    Dim parts() As String = stored.Split("$"c)
    Using kdf As New Rfc2898DeriveBytes(passwd, Convert.FromBase64String(parts(1)), PASSWD_HASH_ITERATIONS)
      Return String.Compare(Convert.ToBase64String(kdf.GetBytes(PASSWD_HASH_SIZE)), parts(2)) = 0
    End Using
  End Function

  Private Function IsAutoLogin() As Boolean
    Dim sql As String
    Dim output As XElement

    output = <SQL>
               SELECT
                 1
               FROM [CONTROL]
               WHERE [ID] = <%= AUTOLOGIN_ID %>
                AND [AUTO_LOGIN] = 1
             </SQL>
    ' Tabs from the XML literal's indentation become spaces; line breaks stay.
    sql = output.Value.Trim().Replace(vbTab, " ")

    Using dt As DataTable = _db.Read(sql)
      If dt.Rows.Count > 0 Then
        Return True
      End If
    End Using

    ' This query only reports an absent control row; the result is still False, so the login
    ' dialog follows.
    output = <SQL>SELECT * FROM [CONTROL] WHERE [ID] = <%= AUTOLOGIN_ID %></SQL>
    sql = output.Value.Trim()

    Using dt As DataTable = _db.Read(sql)
      If dt.Rows.Count = 0 Then
        MessageBoxEx.Show("コントロールマスタが存在しません。", "エラー", MessageBoxButton.OK, MessageBoxImage.Exclamation)
      End If
    End Using

    Return False
  End Function

End Class
