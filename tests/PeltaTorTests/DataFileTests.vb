Imports System.IO
Imports PeltaTor
Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' A first start finds no data file: DBConnect makes it with NewDataFile at CommonClass.DataFilePath,
''' which under Mono lies in XDG_CONFIG_HOME, here a temp folder.
''' </summary>
<Collection("Settings file")>
Public Class DataFileTests

    ''' <summary>
    ''' Pointing XDG_CONFIG_HOME at a new temp folder moves DataFilePath inside it, so
    ''' NewDataFile.Create builds tsuhan.sdf under Tortevex/ItsTsuhan7/Data there. The file is then
    ''' opened without a password and two seeded values are checked.
    ''' </summary>
    <Fact>
    Public Sub FirstStartMakesTheDataFile()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim configHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' The variable is process-wide, so its old value is saved first and restored in Finally.
        ' The collection keeps other tests that change it from running at the same time.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        Try
            NewDataFile.Create(CommonClass.DataFilePath()).Disconnect()
            Assert.True(File.Exists(Path.Combine(dir, "Tortevex", "ItsTsuhan7", "Data", "tsuhan.sdf")))

            Dim db As New Database(Database.DataTypeKind.SqlCe)
            db.ConnectionString = db.MakeConnectionString(CommonClass.DataFilePath(), String.Empty)
            db.Connect()
            Try
                ' A seeded CONTROL row with ID 1 and REPORT row 0 show the new file holds the
                ' starting data, not just empty tables.
                Assert.Equal(1, CInt(db.Read("SELECT [AUTO_LOGIN] FROM [CONTROL] WHERE [ID] = 1").Rows(0)(0)))
                Assert.Equal("納品書", CStr(db.Read("SELECT [REPORT_NAME] FROM [REPORT] WHERE [REPORT_NO] = 0").Rows(0)(0)))
            Finally
                db.Disconnect()
            End Try
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
            If Directory.Exists(dir) Then Directory.Delete(dir, True)
        End Try
    End Sub

End Class
