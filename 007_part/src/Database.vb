' Wraps one IDatabase back end chosen at construction and forwards every call to it unchanged, so
' callers work with a single type whichever database is behind it. It also defines the
' provider-neutral enums and the Parameter structure that each back end maps to its own provider
' types. After construction, set ConnectionString and call Connect before Read, Execute or the
' schema helpers. Transaction and RollBack pass straight to the back end.
Imports System.Collections.Generic
Imports System.Data

Public Class Database

    ''' <summary>
    ''' Set once in New and never replaced. The Select covers every DataTypeKind member, so it stays
    ''' Nothing only for a value outside the enum.
    ''' </summary>
    Private sess As IDatabase

    Public Enum DataTypeKind
        SqlServer
        SqlCe
        Access
    End Enum

    Public Enum ParameterTypeKind
        Tinyint
        Smallint
        Int
        Bigint
        Numeric
        Money
        Float
        Real
        Datetime
        NChar
        NVarchar
        NText
        Uniqueidentifier
    End Enum

    ''' <summary>
    ''' Carries one bound parameter's name, provider-neutral type and value. Each back end maps Type
    ''' to its own provider type; for example, Access binds NText and NVarchar both as VarWChar.
    ''' </summary>
    Public Structure Parameter
        Public Sub New(ByVal paramName As String, ByVal paramType As ParameterTypeKind, ByVal paramValue As Object)
            Name = paramName
            Type = paramType
            Value = paramValue
        End Sub

        Public Sub New(ByVal paramName As String, ByVal paramType As ParameterTypeKind)
            Name = paramName
            Type = paramType
            ' The two-argument form binds DBNull, so the parameter sends SQL NULL unless Value is
            ' set later.
            Value = DBNull.Value
        End Sub

        Public Name As String
        Public Type As ParameterTypeKind
        Public Value As Object
    End Structure


    Public Property ConnectionString() As String
        Get
            Return sess.ConnectionString
        End Get
        Set(ByVal value As String)
            sess.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True starts a transaction in the back end and setting False commits it. The value
    ''' read back is whatever the back end recorded.
    ''' </summary>
    Public Property Transaction() As Boolean
        Get
            Return sess.Transaction
        End Get
        Set(ByVal value As Boolean)
            sess.Transaction = value
        End Set
    End Property


    ReadOnly Property DateTimeEnclosure As String
        Get
            Return sess.DateTimeEnclosure
        End Get
    End Property

    Public Property CommandTimeout() As Integer
        Get
            Return sess.CommandTimeout
        End Get
        Set(ByVal value As Integer)
            sess.CommandTimeout = value
        End Set
    End Property

    ReadOnly Property DBType() As Database.DataTypeKind
        Get
            Return sess.DBType
        End Get
    End Property

    ''' <summary>
    ''' Exposes the back end itself. Calls made through it share the connection and transaction
    ''' state used by this wrapper.
    ''' </summary>
    ReadOnly Property Session() As IDatabase
        Get
            Return sess
        End Get
    End Property

    ''' <summary>
    ''' The back end is created but not connected. ConnectionString and Connect must follow before
    ''' any query.
    ''' </summary>
    Public Sub New(ByVal type As DataTypeKind)
        sess = Nothing
        Select Case type
            Case DataTypeKind.SqlCe
                sess = New SqlCe
            Case DataTypeKind.SqlServer
                sess = New SqlServer
            Case DataTypeKind.Access
                sess = New Access
        End Select

    End Sub

    Public Sub Connect()
        sess.Connect()
    End Sub

    Public Sub Disconnect()
        sess.Disconnect()
    End Sub

    Public Function Read(ByVal sql As String) As DataTable
        Return sess.Read(sql)
    End Function

    Public Function Read(ByVal sql As String, ByVal params() As Parameter) As DataTable
        Return sess.Read(sql, params)
    End Function

    Public Function Execute(ByVal sql As String) As Integer
        Return sess.Execute(sql)
    End Function

    Public Function Execute(ByVal sql As String, ByVal params() As Parameter) As Integer
        Return sess.Execute(sql, params)
    End Function

    Public Sub RollBack()
        sess.RollBack()
    End Sub

    Public Function Escape(ByVal word As String) As String
        Return sess.Escape(word)
    End Function

    Public Sub GetTables(ByRef tableNames As List(Of String))
        sess.GetTables(tableNames)
    End Sub

    Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String))
        sess.GetTableAndQuerys(tableNames)
    End Sub

    Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String))
        sess.GetColumns(tableName, columnNames)
    End Sub

    Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type
        Return sess.GetColumnType(tableName, columnName)
    End Function

    ''' <summary>
    ''' The ParamArray is handed on as one array, so the back end sees the same values in the same
    ''' order. Access uses only the first.
    ''' </summary>
    Public Function MakeConnectionString(ByVal ParamArray values() As String) As String
        Return sess.MakeConnectionString(values)
    End Function

    Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo))
        sess.GetPrimaryKeys(tableName, columnNames)
    End Sub

    Public Function IsView(tableName As String) As Boolean
        Return sess.IsView(tableName)
    End Function

    Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String))
        sess.GetFieldSizes(tableName, sizes)
    End Sub
End Class
