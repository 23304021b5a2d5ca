Imports System.Text
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Partial Public Class SiwakeProc

    ''' <summary>仕訳先に主キーの値が同じレコードがあるかどうかを返します。</summary>
    ''' <param name="results">仕訳結果格納配列</param>
    ''' <param name="keyInfo">仕訳先の主キー項目</param>
    ''' <param name="db">接続済みデータベース（仕訳先）</param>
    ''' <returns>重複データを上書きする設定で、同じキーのレコードがあればTrue</returns>
    ''' <remarks>Without OVERWRITE every mail is inserted, and the destination's own key decides.</remarks>
    Private Function IsDuplicateData(ByRef results() As Result, ByRef keyInfo As List(Of TableKeyInfo), ByRef db As Database) As Boolean
        ' An OVERWRITE value of 0 (Byte.MinValue) turns the check off, and no query is run.
        If Me.OVERWRITE = System.Byte.MinValue Then
            Return False
        End If

        Dim params As New List(Of Database.Parameter)
        ' MakeKeyWhere adds one @K parameter per non-auto-increment key to params, so params.Count
        ' shows whether any key can be compared.
        Dim where As String = MakeKeyWhere(results, keyInfo, params)
        ' Auto-increment keys are filled by the database, so a table with only those has no
        ' duplicates.
        If params.Count = 0 Then
            Return False
        End If

        ' Each "]" in the table name is doubled so the bracketed name stays one identifier, e.g.
        ' a]b becomes [a]]b].
        Dim sql As String = String.Format("SELECT COUNT(*) FROM [{0}] WHERE {1}", Me.TBL_NAME.Replace("]", "]]"), where)
        Using dt As DataTable = db.Read(sql, params.ToArray)
            ' COUNT(*) always yields a single row; any count above zero means a row with the same
            ' key values exists.
            Return 0 < StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString)
        End Using
    End Function

    ''' <summary>仕訳先テーブルへのINSERT文とパラメーターを作成します。</summary>
    ''' <param name="params">パラメーター（仕訳結果が仕訳先に合わなければNothing）</param>
    ''' <param name="db">接続済みデータベース（中間テーブル以外の仕訳先）</param>
    Private Function MakeInsertSQL(ByRef results() As Result, ByRef params() As Database.Parameter, ByRef db As Database) As String
        ' The intermediate table uses the class's own _db; other targets use the caller's
        ' connection. Column lists and column types are read from the same connection.
        Dim conn As Database = If(Me.IsTsuhanDb, _db, db)
        Dim values As Dictionary(Of String, String) = GetOutputValues(results, conn)
        ' Cleared before the early return, so a caller that gets an empty string also gets Nothing
        ' here.
        params = Nothing
        If values Is Nothing Then
            Return String.Empty
        End If

        Dim names As New StringBuilder
        Dim marks As New StringBuilder
        Dim list As New List(Of Database.Parameter)
        For Each kvp As KeyValuePair(Of String, String) In values
            ' Names and placeholders grow together, so the nth column binds @P(n-1); e.g. values A
            ' and B give ([A],[B]) VALUES (@P0,@P1).
            names.AppendFormat(",[{0}]", kvp.Key.Replace("]", "]]"))
            marks.AppendFormat(",@P{0}", list.Count)
            ' Each parameter's kind comes from the target column's .NET type, looked up by column
            ' name on the chosen connection.
            list.Add(MakeParameter("@P" & list.Count, conn.GetColumnType(Me.TBL_NAME, kvp.Key), kvp.Value))
        Next
        params = list.ToArray

        ' ToString(1, Length - 1) drops the leading comma. GetOutputValues returns Nothing when it
        ' finds no columns, so both builders are non-empty here.
        Return String.Format("INSERT INTO [{0}] ({1}) VALUES ({2})", Me.TBL_NAME.Replace("]", "]]"), names.ToString(1, names.Length - 1), marks.ToString(1, marks.Length - 1))
    End Function

    ''' <summary>仕訳先テーブルの主キーが同じレコードへのUPDATE文とパラメーターを作成します。</summary>
    ''' <param name="params">パラメーター（仕訳結果が仕訳先に合わなければNothing）</param>
    ''' <param name="keyInfo">仕訳先の主キー項目</param>
    ''' <param name="db">接続済みデータベース（中間テーブル以外の仕訳先）</param>
    Private Function MakeUpdateSQL(ByRef results() As Result, ByRef params() As Database.Parameter, ByRef keyInfo As List(Of TableKeyInfo), ByRef db As Database) As String
        Dim conn As Database = If(Me.IsTsuhanDb, _db, db)
        Dim values As Dictionary(Of String, String) = GetOutputValues(results, conn)
        params = Nothing
        If values Is Nothing Then
            Return String.Empty
        End If

        Dim sets As New StringBuilder
        Dim list As New List(Of Database.Parameter)
        For Each kvp As KeyValuePair(Of String, String) In values
            ' Auto-increment key columns are set by the database and left out of SET; the match on
            ' the column name ignores case.
            If keyInfo.Exists(Function(k) k.IsAutoIncrement AndAlso String.Compare(k.ColumnName, kvp.Key, True) = 0) Then
                Continue For
            End If
            ' Placeholder numbers follow list.Count, and MakeKeyWhere continues the same count.
            ' With two SET columns the key parameter becomes @K2, so names never collide.
            sets.AppendFormat(",[{0}] = @P{1}", kvp.Key.Replace("]", "]]"), list.Count)
            list.Add(MakeParameter("@P" & list.Count, conn.GetColumnType(Me.TBL_NAME, kvp.Key), kvp.Value))
        Next
        ' The key parameters are appended to the same list after the SET parameters, and params is
        ' taken from that list only afterwards.
        Dim where As String = MakeKeyWhere(results, keyInfo, list)
        params = list.ToArray

        Return String.Format("UPDATE [{0}] SET {1} WHERE {2}", Me.TBL_NAME.Replace("]", "]]"), sets.ToString(1, sets.Length - 1), where)
    End Function

    ''' <summary>
    ''' 中間テーブル向け専用機能：商品項目をCHUMON_Dの商品行（ITEM_NO=項目名末尾の番号）に書き込みます。
    ''' </summary>
    ''' <param name="rst">CHUMON_Dの項目</param>
    ''' <param name="id">CHUMONのID</param>
    Private Sub InsertChumonD(ByRef rst As Result, ByVal id As Integer)
        ' The parsers number each item's copies by appending the item number to the name, so
        ' "商品ID2" belongs to item 2. The unnumbered template is not written.
        Dim itemNo As Integer = Common.GetItemNoFromFieldName(rst)
        If itemNo < 1 Then
            Return
        End If
        ' A CHUMON_D row is identified by ID plus ITEM_NO, and ITEM_DESTNO records its destination
        ' when the row is created.
        InsertOtherTableRow("CHUMON_D", "ITEM_NO", itemNo, "ITEM_DESTNO", rst, id)
    End Sub

    ''' <summary>
    ''' 中間テーブル向け専用機能：送付先項目をCHUMON_Zの送付先行（SOUF_NO=送付先番号）に書き込みます。
    ''' </summary>
    ''' <param name="rst">CHUMON_Zの項目</param>
    ''' <param name="id">CHUMONのID</param>
    Private Sub InsertChumonZ(ByRef rst As Result, ByVal id As Integer)
        ' A CHUMON_Z row is identified by ID plus SOUF_NO. The empty destField sends new rows to
        ' the plain INSERT branch.
        InsertOtherTableRow("CHUMON_Z", "SOUF_NO", rst.DestinationNo, String.Empty, rst, id)
    End Sub

    ''' <summary>他テーブルの行（ID、番号）が無ければ作成し、項目の値をセットします。</summary>
    Private Sub InsertOtherTableRow(ByVal tableName As String, ByVal noField As String, ByVal no As Integer, ByVal destField As String, ByRef rst As Result, ByVal id As Integer)
        ' The same two key parameters serve the existence check and whichever write follows.
        Dim keys() As Database.Parameter = { _
            New Database.Parameter("@ID", Database.ParameterTypeKind.Int, id), _
            New Database.Parameter("@NO", Database.ParameterTypeKind.Int, no)}
        ' The value is typed by the target column in tableName, looked up on _db, because
        ' other-table rows always go to the intermediate database.
        Dim value As Database.Parameter = MakeParameter("@VALUE", _db.GetColumnType(tableName, rst.DbFieldName), rst.FieldValue)
        ' Only the column name is escaped here; tableName and noField are constants passed by
        ' InsertChumonD and InsertChumonZ.
        Dim column As String = rst.DbFieldName.Replace("]", "]]")
        Dim exists As Boolean

        ' Counts rows with this ID and number to choose between UPDATE and INSERT.
        Using dt As DataTable = _db.Read(String.Format("SELECT COUNT(*) FROM [{0}] WHERE [ID] = @ID AND [{1}] = @NO", tableName, noField), keys)
            exists = 0 < StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString)
        End Using

        ' Each Result writes one column, so the items of one row arrive in separate calls. For
        ' example, 商品ID2 inserts the ITEM_NO 2 row, and 商品名2 then updates that row.
        If exists Then
            _db.Execute(String.Format("UPDATE [{0}] SET [{1}] = @VALUE WHERE [ID] = @ID AND [{2}] = @NO", tableName, column, noField), _
                        {value, keys(0), keys(1)})
        ElseIf String.IsNullOrEmpty(destField) = False AndAlso 0 < rst.DestinationNo Then
            ' A detail row also records its destination; rows left without one get 1 afterwards.
            _db.Execute(String.Format("INSERT INTO [{0}] ([ID], [{1}], [{2}], [{3}]) VALUES (@ID, @NO, @DEST, @VALUE)", tableName, noField, destField, column), _
                        {keys(0), keys(1), New Database.Parameter("@DEST", Database.ParameterTypeKind.Int, rst.DestinationNo), value})
        Else
            ' Used for CHUMON_Z, and for a CHUMON_D row whose first item has no destination
            ' number.
            _db.Execute(String.Format("INSERT INTO [{0}] ([ID], [{1}], [{2}]) VALUES (@ID, @NO, @VALUE)", tableName, noField, column), _
                        {keys(0), keys(1), value})
        End If
    End Sub

    ''' <summary>仕訳先テーブルに書き込む列と値を返します。</summary>
    ''' <returns>列名と値（仕訳先に無い列があるか、列が一つも無ければNothing）</returns>
    ''' <remarks>
    ''' Slide templates and other-table items are left out. When several items share a column,
    ''' the last one wins, as in GetKeyValue.
    ''' </remarks>
    Private Function GetOutputValues(ByRef results() As Result, ByRef conn As Database) As Dictionary(Of String, String)
        Dim columns As New List(Of String)
        ' GetColumns fills the list with the target table's column names.
        conn.GetColumns(Me.TBL_NAME, columns)

        ' Keys ignore case, so Item1 and ITEM1 are treated as one column, and the later item
        ' overwrites the earlier one.
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each rst As Result In results
            ' Skips slide templates, items with no target column and other-table items;
            ' InsertChumonD and InsertChumonZ write the other-table items.
            If rst.IsCopyFrom OrElse String.IsNullOrEmpty(rst.DbFieldName) OrElse String.IsNullOrEmpty(rst.OtherTable) = False Then
                Continue For
            End If
            ' A slide position beyond the destination's columns, e.g. a fourth item for ITEM1 to
            ' ITEM3, means the mail does not fit the format.
            If columns.Exists(Function(c) String.Compare(c, rst.OutputFieldName, True) = 0) = False Then
                Return Nothing
            End If
            ' The value passes through CutToFieldSize with the target column's name before it is
            ' stored.
            values(rst.OutputFieldName) = CutToFieldSize(conn, Me.TBL_NAME, rst.OutputFieldName, rst.FieldValue)
        Next

        ' A mail with nothing to write is treated like one that does not fit, so the callers
        ' return an empty statement with Nothing parameters.
        If values.Count = 0 Then
            Return Nothing
        End If
        Return values
    End Function

    ''' <summary>主キー（自動採番以外）のWHERE句を作成し、パラメーターを追加します。</summary>
    Private Function MakeKeyWhere(ByRef results() As Result, ByRef keyInfo As List(Of TableKeyInfo), ByVal params As List(Of Database.Parameter)) As String
        Dim where As New StringBuilder
        For Each key As TableKeyInfo In keyInfo
            If key.IsAutoIncrement Then
                Continue For
            End If
            ' Numbering starts at params.Count, so it continues whatever the caller has already
            ' added.
            where.AppendFormat(" AND [{0}] = @K{1}", key.ColumnName.Replace("]", "]]"), params.Count)
            ' The key's value comes from GetKeyValue and its parameter type from the key's
            ' DataType.
            params.Add(MakeParameter("@K" & params.Count, key.DataType, GetKeyValue(key.ColumnName, results)))
        Next
        ' A table whose keys are all auto-increment gives an empty clause, and IsDuplicateData
        ' sees no parameters.
        If where.Length = 0 Then
            Return String.Empty
        End If
        ' Removes the leading " AND " (five characters): " AND [A] = @K0 AND [B] = @K1" becomes
        ' "[A] = @K0 AND [B] = @K1".
        Return where.ToString(" AND ".Length, where.Length - " AND ".Length)
    End Function

    ''' <summary>列の型に合わせたパラメーターを作成します。</summary>
    ''' <remarks>A numeric column takes the number at the start of the value, and 0 when there is none.</remarks>
    Private Function MakeParameter(ByVal name As String, ByVal dataType As Type, ByVal value As String) As Database.Parameter
        ' The column's .NET type is mapped to a parameter kind; only the String kind keeps the
        ' text as it is.
        Dim paramType As Database.ParameterTypeKind = ConvertToParamType(dataType)
        If paramType = Database.ParameterTypeKind.[String] Then
            Return New Database.Parameter(name, paramType, StringLib.NullToEmpty(value))
        End If
        ' For numeric columns, full-width characters are first narrowed with StrConv and the
        ' result is trimmed, so "１２３" becomes "123" before GetNumericValue and EmptyToZeroD turn
        ' it into a number.
        Return New Database.Parameter(name, paramType, StringLib.EmptyToZeroD(Common.GetNumericValue(StrConv(StringLib.NullToEmpty(value), VbStrConv.Narrow).Trim)))
    End Function

End Class
