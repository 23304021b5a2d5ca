Imports Tortevex.Tsuhan.Data

''' <summary>
''' Creates the local database file from 006's Schema/tsuhan.sql through the program's own NewDataFile
''' (006_PeltaTor/src/NewDataFile.vb; projects without a reference to 006 link it). A test project links
''' this file and the schema as content: &lt;Content Include="..\..\006_PeltaTor\src\Schema\tsuhan.sql"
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
        Return NewDataFile.Create(path)
    End Function

End Module
