Imports System.Reflection
Imports PeltaTor
Imports Tortevex.Tsuhan.Data
Imports Xunit

Public Class SettingsTests

    ''' <summary>
    ''' The Rakuten API option key (CONTROL.RMSOPTION, DES-encrypted) and the user key go through
    ''' OriginalPwd.Decode; a key that is not a valid one is refused.
    ''' </summary>
    <Fact>
    Public Sub WrongLicenceKeyIsRefused()
        OriginalPwd.Construct()
        Try
            Assert.False(OriginalPwd.Decode(String.Empty))
            Assert.False(OriginalPwd.Decode("ABCEFGHKLMNPRSTU"))
            Assert.False(OriginalPwd.Decode("ＡＢＣＥＦＧＨＫＬＭＮＰＲＳＴＵＶ"))
            Assert.False(OriginalPwd.Decode("ABCEFGHKLMNPRSTUV"))
        Finally
            OriginalPwd.Destruct()
        End Try

        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' The option is stored as CheckValidOption itself encrypts it.
            Dim t As Type = GetType(CheckValidOption)
            Dim key As String = CStr(t.GetField("CRYPT_KEY", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
            Dim stored As String = CStr(t.GetMethod("EncryptPassword", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {"ABCEFGHKLMNPRSTUV", key}))
            db.Execute("UPDATE [CONTROL] SET [RMSOPTION] = @RMSOPTION WHERE [ID] = 1",
                       {New Database.Parameter("@RMSOPTION", Database.ParameterTypeKind.NVarchar, stored)})
            Assert.False(CheckValidOption.RMSApi(db))
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' SetteiDBPassword: with the data file closed, AddPassword sets the password and the settings
    ''' file keeps it encrypted; OrderList.DBConnect then needs it, and a wrong one gives the message
    ''' that brings up EntryDBPassword.
    ''' </summary>
    <Fact>
    Public Sub PasswordSetWithAddPasswordIsNeededToConnect()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdf")
        Dim db As Database = TestDatabase.CreateDatabase(path)
        db.Disconnect()
        CType(db.Session, SqlCe).AddPassword("Secret12")
        Dim stored As String = modBf.bfEncrypt("YOUR_DB_PASSWORD_KEY", "Secret12")
        Assert.NotEqual("Secret12", stored)

        Dim noPassword As New Database(Database.DataTypeKind.SqlCe)
        noPassword.ConnectionString = noPassword.MakeConnectionString(path, String.Empty)
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() noPassword.Connect())
        Assert.StartsWith("指定されたパスワードがデータベースのパスワードと一致しません。", ex.Message)

        Dim withPassword As New Database(Database.DataTypeKind.SqlCe)
        withPassword.ConnectionString = withPassword.MakeConnectionString(path, modBf.bfDecrypt("YOUR_DB_PASSWORD_KEY", stored))
        withPassword.Connect()
        Try
            Assert.Equal(1, withPassword.Read("SELECT [ID] FROM [CONTROL]").Rows.Count)
        Finally
            withPassword.Disconnect()
            IO.File.Delete(path)
        End Try
    End Sub

    ''' <summary>
    ''' Licence keys in CALMON are read by LisenceKey.DeMake through mdlLicenseEncrypt, which splits
    ''' each 8-byte block into 16-bit halves for Blowfish; the result must be the standard cipher
    ''' (all-zero key and block give 4EF997456198DD78).
    ''' </summary>
    <Fact>
    Public Sub LicenceKeyCipherIsBlowfish()
        Dim zeros As New String(Chr(0), 8)
        Assert.Equal("4EF997456198DD78", mdlLicenseEncrypt.bfLsEncrypt(zeros, zeros))
        Assert.Equal(zeros, mdlLicenseEncrypt.bfLsDecrypt(zeros, "4EF997456198DD78"))
    End Sub

    ''' <summary>
    ''' A network install's start reads CALMON (no key: HaveLicense False) and this computer's LOGMON
    ''' row, which DelLogInfo removes on exit.
    ''' </summary>
    <Fact>
    Public Sub NetworkLicenceCheckReadsCalmonAndLogmon()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            Dim checker As New LogmonCheck(db)
            Assert.False(checker.HaveLicense)
            Assert.False(checker.IsExist)
            db.Execute("INSERT INTO [LOGMON]([CMP_NAME], [UPDDATE]) VALUES(@CMP_NAME, GETDATE())",
                       {New Database.Parameter("@CMP_NAME", Database.ParameterTypeKind.NVarchar, Tortevex.Tsuhan.Common.Common.GetComputerName())})
            Assert.True(checker.IsExist)
            checker.DelLogInfo()
            Assert.False(checker.IsExist)
        Finally
            db.Disconnect()
        End Try
    End Sub

End Class
