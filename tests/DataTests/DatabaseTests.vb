Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' The Database facade over the SQL Server Compact provider (SqlCe.2.vb), on a temp database file.
''' </summary>
Public Class DatabaseTests

    ''' <summary>A table with an IDENTITY key and a column of each type the callers' parameters carry.</summary>
    Private Const KeyTable As String = "CREATE TABLE [T_KEY]([ID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [NAME] NVARCHAR(20), " &
        "[B] TINYINT, [S] SMALLINT, [I] INT, [L] BIGINT, [R] REAL, [F] FLOAT, [M] MONEY, [D] DATETIME)"

    ''' <summary>
    ''' Builds a SqlCe Database for the file at path, sets its connection string from
    ''' MakeConnectionString and then connects. The string must be set before Connect is called. The
    ''' caller owns the open connection and must Disconnect it. An empty password opens a file that
    ''' has none.
    ''' </summary>
    Private Shared Function Connect(path As String, password As String) As Database
        Dim db As New Database(Database.DataTypeKind.SqlCe)
        db.ConnectionString = db.MakeConnectionString(path, password)
        db.Connect()
        Return db
    End Function

    ''' <summary>
    ''' Each call gives a new GUID-named .sdf path under the temp folder, so a test can reopen its
    ''' own file by path without meeting another test's file.
    ''' </summary>
    Private Shared Function NewPath() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdf")
    End Function

    ''' <summary>
    ''' Runs three transactions on one connection: one committed by setting Transaction to False,
    ''' one undone by RollBack, and one still open when Disconnect runs. The file is then reopened,
    ''' and only the committed row may be there, so Disconnect must discard an open transaction, not
    ''' commit it.
    ''' </summary>
    <Fact>
    Public Sub TransactionCommitsRollsBackAndDisconnectDropsAnOpenOne()
        Dim path As String = NewPath()
        ' The path is kept so the same file can be opened again by a new object after Disconnect.
        Dim db As Database = TestDatabase.CreateDatabase(path)
        Try
            db.Execute(KeyTable)
            db.Transaction = True
            db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('committed')")
            ' Setting False ends the transaction by committing it, which the final count of one
            ' row confirms.
            db.Transaction = False

            db.Transaction = True
            db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('rolled back')")
            ' Inside the transaction its own rows are seen.
            Assert.Equal(2, db.Read("SELECT * FROM [T_KEY]").Rows.Count)
            ' After RollBack the next Transaction = True must start a fresh transaction, so
            ' RollBack must leave none open.
            db.RollBack()

            db.Transaction = True
            db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('left open')")
        Finally
            ' This Disconnect runs with the third transaction still open. What it did with that
            ' transaction is judged only by the reopened file below.
            db.Disconnect()
        End Try

        ' A separate Database object on the same file. Of the three inserts, only 'committed' must
        ' remain.
        db = Connect(path, String.Empty)
        Try
            Dim dt As DataTable = db.Read("SELECT [NAME] FROM [T_KEY]")
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("committed", dt.Rows(0)("NAME").ToString())
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Reuses one Database object across Disconnect and Connect. The transaction dropped by
    ''' Disconnect must not block a new one, and its row must be gone.
    ''' </summary>
    <Fact>
    Public Sub TransactionBeginsAgainOnTheSameObjectAfterDisconnectDroppedAnOpenOne()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            db.Execute(KeyTable)
            db.Transaction = True
            db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('left open')")
            db.Disconnect()
            ' With no connection the setter does nothing.
            db.Transaction = True

            ' No connection string is set again, so Connect reuses the one the object already
            ' holds.
            db.Connect()
            db.Transaction = True
            db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('committed')")
            db.Transaction = False

            Dim dt As DataTable = db.Read("SELECT [NAME] FROM [T_KEY]")
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("committed", dt.Rows(0)("NAME").ToString())
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Each value sits just outside the next smaller type's range. 200 needs an unsigned byte, -300
    ''' needs more than TINYINT, 70000 needs more than SMALLINT and 5000000000 needs more than INT.
    ''' So each kind must map to its own SQL type or the insert or the read-back fails.
    ''' </summary>
    <Fact>
    Public Sub ParametersOfEachKindTheCallersUseAreWrittenAndRead()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            db.Execute(KeyTable)
            ' Whole seconds only, so the DATETIME round trip compares equal with no sub-second
            ' rounding.
            Dim received As New Date(2024, 3, 9, 13, 45, 10)
            ' SiwakeProc's ConvertToParamType kinds, and Money/Datetime of the data classes.
            Dim affected As Integer = db.Execute("INSERT INTO [T_KEY]([NAME], [B], [S], [I], [L], [R], [F], [M], [D]) VALUES(@NAME, @B, @S, @I, @L, @R, @F, @M, @D)",
                New Database.Parameter() {
                    New Database.Parameter("@NAME", Database.ParameterTypeKind.[String], "受注 'A'"),
                    New Database.Parameter("@B", Database.ParameterTypeKind.Tinyint, CByte(200)),
                    New Database.Parameter("@S", Database.ParameterTypeKind.Smallint, CShort(-300)),
                    New Database.Parameter("@I", Database.ParameterTypeKind.[Integer], 70000),
                    New Database.Parameter("@L", Database.ParameterTypeKind.Bigint, 5000000000L),
                    New Database.Parameter("@R", Database.ParameterTypeKind.Real, 1.5F),
                    New Database.Parameter("@F", Database.ParameterTypeKind.[Float], 2.25R),
                    New Database.Parameter("@M", Database.ParameterTypeKind.Money, 1234.5D),
                    New Database.Parameter("@D", Database.ParameterTypeKind.Datetime, received)})
            ' Execute returns the affected row count, one for this single-row INSERT.
            Assert.Equal(1, affected)
            ' A parameter made without a value is NULL.
            db.Execute("INSERT INTO [T_KEY]([NAME], [I]) VALUES(@NAME, @I)",
                New Database.Parameter() {
                    New Database.Parameter("@NAME", Database.ParameterTypeKind.NVarchar, "null"),
                    New Database.Parameter("@I", Database.ParameterTypeKind.Int)})

            ' The text with a quote in it is passed as a parameter, so the quote needs no escaping
            ' and matches the stored value exactly.
            Dim dt As DataTable = db.Read("SELECT * FROM [T_KEY] WHERE [NAME] = @NAME",
                New Database.Parameter() {New Database.Parameter("@NAME", Database.ParameterTypeKind.[String], "受注 'A'")})
            Assert.Equal(1, dt.Rows.Count)
            Dim row As DataRow = dt.Rows(0)
            ' The integer columns are compared as text, so the check does not depend on which .NET
            ' type the provider returns for each.
            Assert.Equal("200", row("B").ToString())
            Assert.Equal("-300", row("S").ToString())
            Assert.Equal("70000", row("I").ToString())
            Assert.Equal("5000000000", row("L").ToString())
            ' 1.5 and 2.25 are exact in binary, so the REAL and FLOAT values compare equal after
            ' widening to Double.
            Assert.Equal(1.5R, CDbl(row("R")))
            Assert.Equal(2.25R, CDbl(row("F")))
            Assert.Equal(1234.5D, CDec(row("M")))
            Assert.Equal(received, CDate(row("D")))

            dt = db.Read("SELECT [I] FROM [T_KEY] WHERE [NAME] = 'null'")
            Assert.True(dt.Rows(0).IsNull("I"))
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the schema lookups on T_KEY. GetTables also lists the tables the created database
    ''' already holds. GetColumns returns the names in alphabetical order, not declaration order.
    ''' Only the NVARCHAR column gets a field size, and the ID key is reported as auto-increment.
    ''' </summary>
    <Fact>
    Public Sub SchemaOfATableWithAKeyIsLookedUp()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            db.Execute(KeyTable)

            Dim tables As New List(Of String)
            db.GetTables(tables)
            Assert.Contains("T_KEY", tables)
            ' CHUMON is not made by this test, so its presence shows the tables
            ' TestDatabase.CreateDatabase made are listed too.
            Assert.Contains("CHUMON", tables)

            Dim columns As New List(Of String)
            db.GetColumns("T_KEY", columns)
            Assert.Equal(New String() {"B", "D", "F", "I", "ID", "L", "M", "NAME", "R", "S"}, columns.ToArray())

            ' Column names match ignoring case; an unknown column falls back to String.
            Assert.Equal(GetType(Integer), db.GetColumnType("T_KEY", "id"))
            Assert.Equal(GetType(Date), db.GetColumnType("T_KEY", "D"))
            Assert.Equal(GetType(String), db.GetColumnType("T_KEY", "NAME"))
            Assert.Equal(GetType(String), db.GetColumnType("T_KEY", "NO_SUCH"))

            Dim keys As New List(Of TableKeyInfo)
            db.GetPrimaryKeys("T_KEY", keys)
            Assert.Equal(1, keys.Count)
            Assert.Equal("ID", keys(0).ColumnName)
            Assert.Equal(GetType(Integer), keys(0).DataType)
            ' IDENTITY(1,1) on ID is what this flag reflects. An INT key without it would be
            ' expected False.
            Assert.True(keys(0).IsAutoIncrement)

            Dim sizes As New Dictionary(Of String, String)
            db.GetFieldSizes("T_KEY", sizes)
            ' Of the ten columns only NAME, declared NVARCHAR(20), gets a size entry, and the size
            ' is held as the string "20".
            Assert.Equal(1, sizes.Count)
            Assert.Equal("20", sizes("NAME"))

            Assert.False(db.IsView("T_KEY"))
            ' A name that is not a table is answered as a view, so False here means T_KEY was
            ' found as a table.
            Assert.True(db.IsView("NO_SUCH"))
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a password to a closed file through the provider session. Opening without it must then
    ''' fail with the provider's mismatch message, which is matched by its start. Opening with it
    ''' must keep the data, even after Shrink on the open connection.
    ''' </summary>
    <Fact>
    Public Sub AddedPasswordIsAskedForAndAWrongOneIsRecognisedAsOrderListDoes()
        Dim path As String = NewPath()
        Dim db As Database = TestDatabase.CreateDatabase(path)
        db.Execute(KeyTable)
        db.Execute("INSERT INTO [T_KEY]([NAME]) VALUES('kept')")
        ' OrderList disconnects before SetteiDBPassword compacts the file to the new password.
        db.Disconnect()
        ' The session outlives Disconnect. Casting it to SqlCe reaches AddPassword, which is not
        ' part of the Database facade.
        CType(db.Session, SqlCe).AddPassword("pw")

        ' Record.Exception catches the failure instead of ending the test, so its message can be
        ' checked next.
        Dim ex As Exception = Record.Exception(Sub() Connect(path, String.Empty))
        Assert.NotNull(ex)
        Assert.StartsWith("指定されたパスワードがデータベースのパスワードと一致しません。", ex.Message)

        ' The new connection replaces db, so the Finally below disconnects this one.
        db = Connect(path, "pw")
        Try
            ' On closing OrderList shrinks the file while still connected.
            CType(db.Session, SqlCe).Shrink()
            Assert.Equal("kept", db.Read("SELECT [NAME] FROM [T_KEY]").Rows(0)("NAME").ToString())
        Finally
            db.Disconnect()
        End Try
    End Sub

End Class
