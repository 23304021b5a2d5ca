Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Text
Imports Tortevex.Tsuhan.Data

''' <summary>
''' Creates the local database file from 006's Schema/tsuhan.sql through the program's own Database
''' class. A test project links this file and the schema as content: &lt;Content Include="..\..\006_PeltaTor\src\Schema\tsuhan.sql"
''' Link="Schema\tsuhan.sql" CopyToOutputDirectory="PreserveNewest" /&gt;.
''' </summary>
Public Module TestDatabase

    ''' <summary>
    ''' Creates an empty database file (a new temp file when path is Nothing), runs every statement of
    ''' tsuhan.sql on it and returns the connected Database. The caller disconnects it.
    ''' </summary>
    Public Function CreateDatabase(Optional path As String = Nothing) As Database
        If path Is Nothing Then
            path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sdf")
        End If
        Dim db As New Database(Database.DataTypeKind.SqlCe)
        db.ConnectionString = db.MakeConnectionString(path, String.Empty)
        Using engine As New SqlCeEngine(db.ConnectionString)
            engine.CreateDatabase()
        End Using
        db.Connect()
        For Each statement As String In SchemaStatements()
            db.Execute(statement)
        Next
        Return db
    End Function

    ''' <summary>
    ''' The statements of tsuhan.sql: each ends at a line holding only GO; comment lines are left out.
    ''' </summary>
    Public Function SchemaStatements() As List(Of String)
        Dim statements As New List(Of String)
        Dim sb As New StringBuilder
        For Each line As String In File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "tsuhan.sql"), Encoding.UTF8)
            If line.StartsWith("--") Then Continue For
            If line.Trim() = "GO" Then
                If sb.ToString().Trim().Length > 0 Then statements.Add(sb.ToString().Trim())
                sb.Length = 0
            Else
                sb.AppendLine(line)
            End If
        Next
        Return statements
    End Function

End Module
