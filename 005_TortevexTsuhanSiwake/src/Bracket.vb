''' <summary>
''' CSV一項目の仕訳処理を行うクラス
''' </summary>
Friend Class Bracket
    ''' <summary>
    ''' Label delimiters. A line that starts with BracketLeft and contains BracketRight opens a
    ''' field. Its label is the text between the two, and its value is the rest of the line.
    ''' </summary>
    Private _bracket_left As String = String.Empty
    Private _bracket_right As String = String.Empty
    Private _body As String = String.Empty
    ''' <summary>
    ''' When False, Execute strips one leading LF from every value. That LF appears when a label
    ''' line has nothing after the closing bracket and the value starts on the next line.
    ''' </summary>
    Private _includeFirstCrLf As Boolean = False
    Private _pattern As New Pattern
    Private _ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo
    Private _result() As Result = Nothing

    Public WriteOnly Property BracketLeft() As String
        Set(ByVal value As String)
            _bracket_left = value
        End Set
    End Property
    Public WriteOnly Property BracketRight() As String
        Set(ByVal value As String)
            _bracket_right = value
        End Set
    End Property
    Public WriteOnly Property Body() As String
        Set(ByVal value As String)
            ' CRLF is folded to LF so that Execute can split lines on LF alone and the pattern
            ' object sees the same text. Common.Adjust turns LF back into CRLF at the end.
            _body = value.Replace(vbCrLf, vbLf)
            _pattern.Body = _body
            _pattern.AllBody = _body
        End Set
    End Property
    Public WriteOnly Property IncludeFirstCrLf() As Boolean
        Set(ByVal value As Boolean)
            _includeFirstCrLf = value
        End Set
    End Property
    Public ReadOnly Property Pattern() As Pattern
        Get
            Return _pattern
        End Get
    End Property
    ''' <summary>
    ''' Only the array reference is stored. Execute replaces it with new arrays (ReDim Preserve,
    ''' removal of templates), so callers must read the final list through GetResult rather than
    ''' their own variable.
    ''' </summary>
    Public Sub SetResult(ByRef value() As Result)
        ' 勘定項目リストの設定
        _result = value
    End Sub
    Public Function GetResult() As Result()
        ' 勘定項目リストの取得
        Return _result
    End Function

    ''' <summary>
    ''' Splits the body into lines and gives each labelled line, plus the lines after it, to the
    ''' matching Result. It then strips leading breaks and replaces other-table templates by their
    ''' copies. Pattern matching and Common.Adjust run last, so they see the final list. SetResult
    ''' and Body must be set first.
    ''' </summary>
    Public Function Execute() As Boolean
        ' Index of the Result receiving text. It stays -1 until the first recognised label, so
        ' lines before that label are dropped.
        Dim itemNo As Integer = -1
        Dim itemNoInChumonD As Integer
        Dim newItem As Result
        Dim _index As Integer
        Dim lines() As String
        Dim rightBracketIndex As Integer = 0
        Dim fieldName As New System.Text.StringBuilder
        Dim newItemCount As Integer
        ' Indexes of template entries that were copied for other tables; they are removed after
        ' the loop so only the copies remain.
        Dim fieldNameFrom As System.Collections.Generic.List(Of Integer)
        ' Table of the last matched other-table field. Plain fields do not reset it, and it
        ' decides whether a new DestinationNo or item number starts.
        Dim currentOtherTable As String
        Dim removeList As List(Of Result)
        Dim indexes() As Integer
        Dim ii As Integer

        lines = _body.Split(New Char() {vbLf})

        ' フィールドの抽出(カッコ）
        _index = -1
        newItem = Nothing
        fieldNameFrom = New System.Collections.Generic.List(Of Integer)
        newItemCount = 0
        currentOtherTable = String.Empty
        itemNoInChumonD = 0
        For Each buf As String In lines
            _index += 1
            ' Lines the pattern object claims by position, and group heading lines, are neither
            ' fields nor continuation text.
            If _pattern.IsPatternRow(_index) Then
                Continue For
            End If
            If _pattern.IsGroupName(buf) Then
                Continue For
            End If
            rightBracketIndex = buf.IndexOf(_bracket_right)
            fieldName.Length = 0
            If 0 <= rightBracketIndex Then
                If buf.StartsWith(_bracket_left, StringComparison.Ordinal) Then
                    ' With BracketLeft "[" and BracketRight "]", the line "[Name]Taro" gives label
                    ' "Name" and value "Taro".
                    fieldName.Append(buf.Substring(_bracket_left.Length, rightBracketIndex - _bracket_left.Length))
                    If Common.IsSiwakeField(fieldName.ToString(), _result) Then
                        ' An empty section makes GetResultIndex return the first entry with this
                        ' label, whatever its section.
                        itemNo = Common.GetResultIndex(fieldName.ToString(), String.Empty, _result)
                        If -1 < itemNo Then
                            If String.IsNullOrEmpty(_result(itemNo).OtherTable) Then
                                ' Plain field: a later line with the same label overwrites the
                                ' value.
                                _result(itemNo).FieldValue = buf.Substring(rightBracketIndex + _bracket_right.Length)
                            Else
                                ' 別テーブル項目が存在した場合の処理
                                newItem = New Result
                                ' Other-table field: the entry is copied and the copy appended, so
                                ' a label repeated for several orders or items yields several
                                ' entries.
                                _result(itemNo).Copy(newItem)
                                newItem.FieldValue = buf.Substring(rightBracketIndex + _bracket_right.Length)
                                ' CHUMON_Z copies share a DestinationNo, and the count rises only
                                ' when a CHUMON_Z field follows one of another table. For example,
                                ' fields of tables Z, Z, D, Z get DestinationNo 1, 1, 1, 2.
                                If String.Compare(_result(itemNo).OtherTable, "CHUMON_Z", True) = 0 Then
                                    If String.Compare(currentOtherTable, "CHUMON_Z", True) <> 0 Then
                                        newItemCount += 1
                                    End If
                                Else
                                    ' Entering a CHUMON_D run from elsewhere advances the counter;
                                    ' inside the run GetChumonDItemNo picks the number from
                                    ' suffixes already appended. The number is appended to the
                                    ' name, e.g. "Item" becomes "Item1".
                                    If String.Compare(currentOtherTable, "CHUMON_D", True) <> 0 Then
                                        itemNoInChumonD += 1
                                    Else
                                        itemNoInChumonD = Common.GetChumonDItemNo(_result(itemNo), _result)
                                    End If
                                    newItem.FieldName &= itemNoInChumonD.ToString
                                End If
                                newItem.DestinationNo = newItemCount

                                ' Grows the array by one, since the new upper bound equals the old
                                ' length.
                                ReDim Preserve _result(_result.Length)

                                _result(_result.Length - 1) = newItem
                                ' The template's index stays valid because copies are only
                                ' appended after it.
                                If Not (fieldNameFrom.Contains(itemNo)) Then
                                    fieldNameFrom.Add(itemNo)
                                End If
                                ' Following continuation lines now go to the new copy.
                                itemNo = Linq.Enumerable.Count(Of Result)(_result) - 1
                            End If
                            If Not (String.IsNullOrEmpty(_result(itemNo).OtherTable)) Then
                                currentOtherTable = _result(itemNo).OtherTable
                            End If
                        End If
                    Else
                        If -1 < itemNo Then
                            ' 次に囲い文字が来るまでフィールドに付加
                            _result(itemNo).FieldValue &= vbLf & buf
                        End If
                    End If
                Else
                    If -1 < itemNo Then
                        _result(itemNo).FieldValue &= vbLf & buf
                    End If
                End If
            Else
                ' 次に囲い文字が来るまでフィールドに付加
                If -1 < itemNo Then
                    _result(itemNo).FieldValue &= vbLf & buf
                End If
            End If
        Next

        ' 先頭の改行を除去する
        If Not (_result Is Nothing) Then
            If Not (_includeFirstCrLf) Then
                For Each row As Result In _result
                    ' Only one leading LF is removed.
                    If row.FieldValue.StartsWith(vbLf) Then
                        row.FieldValue = row.FieldValue.Substring(vbLf.Length)
                    End If
                Next
            End If
        End If

        ' マスタに存在しない別テーブル項目を削除
        If 0 < fieldNameFrom.Count Then
            ' Removing from the highest index down keeps the lower indexes pointing at the same
            ' entries.
            fieldNameFrom.Sort()
            indexes = fieldNameFrom.ToArray()
            removeList = New List(Of Result)(_result)
            For ii = indexes.Count - 1 To 0 Step -1
                removeList.RemoveAt(indexes(ii))
            Next
            _result = removeList.ToArray
        End If


        ' パターンマッチ
        _pattern.Match(_result)

        ' 項目の整形
        Common.Adjust(_result)

        Return True

    End Function

End Class
