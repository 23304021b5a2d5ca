''' <summary>
''' Holds one key column's name, CLR type and auto-increment flag as filled by GetPrimaryKeys. IsKey
''' defaults to True and is never set there.
''' </summary>
Public Class TableKeyInfo

    ''' <summary>フィールド名</summary>
    Public Property ColumnName As String = String.Empty
    ''' <summary>フィールドデータタイプ</summary>
    Public Property DataType As System.Type = GetType(Integer)

    ''' <summary>キー設定有無</summary>
    Public Property IsKey As Boolean = True

    ''' <summary>自動インクリメント</summary>
    Public Property IsAutoIncrement As Boolean = False
End Class
