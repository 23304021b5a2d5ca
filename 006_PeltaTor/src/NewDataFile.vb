''' <summary>
''' Makes the local data file a first start finds missing: its folder, an empty file with an empty
''' password, and the statements of Schema\tsuhan.sql beside the program. The test projects make
''' their databases with it too.
''' </summary>
Friend Module NewDataFile

    ''' <summary>
    ''' Creates the folder and the file at path, runs every statement of tsuhan.sql on it and returns
    ''' the connected Database. The caller disconnects it.
    ''' </summary>
    Public Function Create(path As String) As Tortevex.Tsuhan.Data.Database
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Dim db As New Tortevex.Tsuhan.Data.Database(Tortevex.Tsuhan.Data.Database.DataTypeKind.SqlCe)
        db.ConnectionString = db.MakeConnectionString(path, String.Empty)
        Using engine As New System.Data.SqlServerCe.SqlCeEngine(db.ConnectionString)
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
        Dim sb As New Text.StringBuilder
        For Each line As String In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "tsuhan.sql"), Text.Encoding.UTF8)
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
