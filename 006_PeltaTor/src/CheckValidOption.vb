Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Decides whether an option is enabled, using an encrypted value stored in the CONTROL row with ID
''' 1.
''' </summary>
Public Class CheckValidOption
    '==========================================================================================
    '   クラス変数定義
    '------------------------------------------------------------------------------------------   

    Private Const CRYPT_KEY As String = "KEY_HERE"


    ''' <summary>
    ''' Base64-decodes and DES-decrypts RMSOPTION and returns True only when OriginalPwd.Decode
    ''' accepts the plain text; a missing column gives False, and any exception, such as no row, bad
    ''' Base64 or failed decryption, is caught and also gives False.
    ''' </summary>
    Public Shared Function RMSApi(ByRef db As Database) As Boolean


        ' Construct and Destruct are paired through the Finally, so Destruct runs on every exit,
        ' including the early Return True.
        Try
            '
            '　OriginalPwdクラス使用するための処理（特別に変更しない事）
            '
            OriginalPwd.Construct()

            '
            'SQL文の作成
            '
            Dim sql As StringBuilder = New StringBuilder()
            sql.Append("SELECT")
            sql.Append(" *")
            sql.Append(" FROM [CONTROL]")
            sql.AppendFormat(" WHERE [ID] = {0}", 1)

            '
            'パスワードを解析し、一致する場合はTrue
            '
            Using modelTable = db.Read(sql.ToString())
                If modelTable.Columns.Contains("RMSOPTION") Then
                    Dim cryptStr = StringLib.NullToEmpty(modelTable.Rows(0)("RMSOPTION").ToString())
                    Dim plainStr = DecryptPassword(cryptStr, "KEY_HERE")
                    If OriginalPwd.Decode(plainStr) Then
                        Return True
                    End If
                End If
            End Using
        Catch ex As Exception
            '
            ' 取得できない場合はFalse
            '
        Finally
            '
            '　OriginalPwdクラス使用するための処理（特別に変更しない事）
            '
            OriginalPwd.Destruct()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Empty or Nothing input returns an empty string without decrypting; otherwise the text goes
    ''' Base64 to DES to ASCII.
    ''' </summary>
    Private Shared Function DecryptPassword(ByVal value As String, ByVal key As String) As String
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If
        Dim results() As Byte = Decrypt(Convert.FromBase64String(value), System.Text.Encoding.ASCII.GetBytes(key))

        Return System.Text.Encoding.ASCII.GetString(results)
    End Function

    ''' <summary>
    ''' Inverse of DecryptPassword: ASCII bytes are DES-encrypted and returned as Base64.
    ''' </summary>
    Private Shared Function EncryptPassword(ByVal value As String, ByVal key As String) As String
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If
        Dim results() As Byte = Encrypt(System.Text.Encoding.ASCII.GetBytes(value), System.Text.Encoding.ASCII.GetBytes(key))

        Return Convert.ToBase64String(results)
    End Function

    ''' <summary>
    ''' The key bytes also serve as the IV; DES needs both to be 8 bytes, so a key string of any
    ''' other ASCII length makes the Key assignment throw. Decrypt mirrors this with the same key
    ''' and IV, so the two round-trip.
    ''' </summary>
    Private Shared Function Encrypt(ByVal str As Byte(), ByVal encryptionKey As Byte()) As Byte()
        Dim crypto As DESCryptoServiceProvider
        Dim str_enc() As Byte = Nothing
        crypto = New DESCryptoServiceProvider()
        crypto.Key = encryptionKey
        crypto.IV = encryptionKey
        Using enc As ICryptoTransform = crypto.CreateEncryptor()
            str_enc = enc.TransformFinalBlock(str, 0, str.Length)
        End Using
        Return str_enc

    End Function

    Private Shared Function Decrypt(ByVal encrypted() As Byte, ByVal decryptionKey() As Byte) As Byte()
        Dim str_dec() As Byte = Nothing
        Dim crypto As DESCryptoServiceProvider = New DESCryptoServiceProvider()
        crypto.Key = decryptionKey
        crypto.IV = decryptionKey

        Using dec As ICryptoTransform = crypto.CreateDecryptor()
            str_dec = dec.TransformFinalBlock(encrypted, 0, encrypted.Length)
        End Using

        Return str_dec
    End Function
End Class
