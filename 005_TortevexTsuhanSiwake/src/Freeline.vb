''' <summary>
''' Reads a text laid out one field per line: a line that starts with a Result entry's FieldName
''' supplies that entry's value, and lines matching no label are appended to the last filled value.
''' SetResult must supply the entries and Body the text before Execute. The Pattern exposed here
''' receives the same text and, after the line pass, fills its own fields through Match. Entries
''' tied to another table are not filled in place: each matching line yields a numbered copy
''' appended to the array, and the template entries are removed at the end, so callers must read
''' GetResult afterwards.
''' </summary>
Friend Class Freeline

    Private _body As String = String.Empty       ' 指図書テキスト
    Private _pattern As Pattern = New Pattern    ' パターン情報
    Private _ci As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo   ' 文字列比較用情報
    Private _result As Result() = Nothing        ' 読み込んだ指図書情報

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 指図書テキストプロパティ(指図書の文字列情報がセットされる)
    ''' </summary>
    ''' --------------------------------------------------------------------
    Public WriteOnly Property Body() As String
        Set(ByVal value As String)
            ' value must not be Nothing, since Replace is called on it directly; the same LF-only
            ' text goes to the Pattern as both Body and AllBody.
            _body = value.Replace(vbCrLf, vbLf)
            _pattern.Body = _body
            _pattern.AllBody = _body
        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 前処理:パターン情報(Patternオブジェクト)を返す
    ''' </summary>
    ''' --------------------------------------------------------------------
    Public ReadOnly Property Pattern() As Pattern
        Get
            ' Returns the instance Execute uses, so settings made through it apply to the final
            ' Match.
            Return _pattern
        End Get
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 読み込んだ指図書情報(Result型配列)をセット
    ''' </summary>
    ''' <param name="value"></param>
    ''' --------------------------------------------------------------------
    Public Overloads Sub SetResult(ByRef value As Result())
        ' Execute assigns new arrays to _result, so the caller's variable is not updated; read
        ' GetResult afterwards.
        _result = value
    End Sub

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 読み込んだ指図書情報(Result型配列)を返す
    ''' </summary>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Function GetResult() As Result()
        Return _result
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' フリーライン形式指図書情報の取得
    ''' </summary>
    ''' <returns>指図書情報取得の結果を返す
    '''   (True:成功,False:失敗)</returns>
    '''  -----------------------------------------------------------------------
    Public Function Execute() As Boolean

        ''-------------------------------------------------------------------
        ''ローカル変数を定義
        ''-------------------------------------------------------------------
        Dim IsFilled As Boolean                  ' 値が設定されたか否か
        Dim AnalyzeHit As Integer          ' 解析項目ヒット番号
        Dim Hit As Integer                       ' キーフィールド項目の該当順位
        Dim Result As Result                     ' Result型のデータ
        Dim ResultPre As Result = Nothing
        ' Holds entries already filled, keyed by the Result itself; a filled plain entry or an
        ' appended copy is never matched again.
        Dim ProcessedResult As Hashtable         ' 処理済み指図書項目
        Dim ChumonZDestNo As Integer             ' 注文の返却情報の並び順
        Dim OtherTableBefore As String = String.Empty    ' 一つ前のテーブル名
        Dim Section As String
        Dim NothingSectionChecked As Boolean = False

        ' 連行対象
        Dim ctArray() As Integer
        Dim renkouTargetList As New List(Of Integer)

        ' 項目数
        Dim i As Integer

        ' 行インデックス
        Dim rowIdx As Integer = -1
        ' Rows are split on LF only; rowIdx counts every row, including skipped ones, so it stays
        ' aligned with cArray and with IsPatternRow.
        Dim cArray() As String = Me._body.Split(vbLf)

        '-------------------------------------------------------------------
        'デフォルト値を設定
        '-------------------------------------------------------------------

        ProcessedResult = New Hashtable
        IsFilled = False
        Hit = -1
        AnalyzeHit = -1

        ' グループ項目を処理するためのARRAY
        Dim sectionArray As New ArrayList
        ' Needs _result set; the collected section names are what mark header rows in the backward
        ' scan below.
        Call GetSectionArray(sectionArray)

        '-------------------------------------------------------------------
        '指図書行ループ
        '-------------------------------------------------------------------
        For Each row As String In New List(Of String)(cArray)

            row = row.Trim

            IsFilled = False
            rowIdx += 1

            '-------------------------------------------------------------------
            '指図書行がフリーラインパターンに該当しているか確認
            '-------------------------------------------------------------------
            If _pattern.IsPatternRow(rowIdx) Then
                ' Rows skipped here or as group names are never appended to a previous value
                ' either.
                Continue For
            End If

            If _pattern.IsGroupName(row) Then
                Continue For
            End If
            '-------------------------------------------------------------------
            '検出行に含まれるデータを抽出
            '-------------------------------------------------------------------
            ' フリーライン解析の行がkey項目のデータを含む場合、解析項目を抽出
            Hit = -1
            ' Takes the first unprocessed entry whose trimmed FieldName starts the trimmed row;
            ' only width differences are ignored, so letter case must match. Hit is that entry's
            ' index in _result.
            For Each Result In Me._result
                Hit = Hit + 1
                ''フリーラインパターン文字
                ''Key値をパターンよりセット
                If ProcessedResult.ContainsKey(Result) = False AndAlso _ci.IndexOf(row, Result.FieldName.Trim, System.Globalization.CompareOptions.IgnoreWidth) = 0 Then

                    If String.Compare(Result.Section, "#NOTHING#", False) <> 0 Then
                        NothingSectionChecked = False
                        ' Unless the entry's Section is exactly "#NOTHING#", the scan walks up to
                        ' the nearest row equal to a known section name, and the entry is used
                        ' only if that section is its own. Example: rows "[A]", "x", "Tel 1" pass
                        ' for Section "[A]"; if "[B]" is nearer, or no section row is above, the
                        ' entry is skipped.
                        For s As Integer = (rowIdx - 1) To 0 Step -1

                            Section = cArray(s).Trim
                            If sectionArray.Contains(Section) Then
                                If String.Compare(Section, Result.Section) <> 0 Then
                                    ' ひとつ前のセクション名とマッチしないためstop
                                    Exit For
                                Else
                                    ' 同一セクション内のため、解析対象とする
                                    NothingSectionChecked = True
                                    Exit For
                                End If
                            End If

                        Next
                        ' セクションが一致しないため次のKey項目処理へ
                        If NothingSectionChecked = False Then
                            Continue For
                        End If

                    End If


                    If String.IsNullOrEmpty(Result.OtherTable) Then

                        If Result.FieldName.Length <= row.Length Then
                            ' The value is the row after as many characters as the untrimmed
                            ' FieldName has; a row shorter than the label gives an empty value.
                            Result.FieldValue = row.Substring(Result.FieldName.Length)
                        Else
                            Result.FieldValue = String.Empty
                        End If
                        IsFilled = True

                        ProcessedResult.Add(Result, Nothing)

                    Else
                        ' 注文データ、かつ 同じ解析項目で複数ヒット調査対応
                        ResultPre = New Result
                        Result.Copy(ResultPre)

                        If Result.FieldName.Length <= row.Length Then
                            ResultPre.FieldValue = row.Substring(Result.FieldName.Length)
                        Else
                            ResultPre.FieldValue = String.Empty
                        End If


                        If String.Compare(Result.OtherTable, "CHUMON_Z", True) = 0 Then
                            ' 注文基本データ
                            If String.Compare(OtherTableBefore, "CHUMON_Z", True) <> 0 Then
                                ' ChumonZDestNo starts at 0 and rises only when a CHUMON_Z match
                                ' follows a match on another table or none. Example: tables Z, Z,
                                ' D, D, Z give DestinationNo 1, 1, 1, 1, 2.
                                ChumonZDestNo += 1
                            End If
                        Else
                            ' 注文データ
                            Dim nDest As Integer

                            ' nDest has no initializer inside the loop, so VB keeps its value
                            ' across rows: it rises by one unless the previous table-bound match
                            ' was CHUMON_D, in which case Common.GetChumonDItemNo supplies it. The
                            ' copy's FieldName gets it as a suffix.
                            If String.Compare(OtherTableBefore, "CHUMON_D", True) <> 0 Then
                                ' 注文データ 配列最後の値を見て、無ければ新規（連番を採番）
                                nDest += 1
                            Else
                                ' 注文データ 配列を逆順に捜して見当たれば、それを採用　配列にヒットが無ければ新規（連番を採番）
                                nDest = Common.GetChumonDItemNo(Result, Me._result)
                            End If

                            ' 既存データが上書きされてしまう事に対する回避処理
                            ResultPre.FieldName += nDest.ToString

                        End If
                        '-------------------------------------------------------------------
                        ' DestinationNo には CHUMON_Z のレコードに付番された番号をセットする
                        '-------------------------------------------------------------------
                        ResultPre.DestinationNo = ChumonZDestNo

                        IsFilled = True

                        ' Marks the copy as filled so it can take no later row.
                        ProcessedResult.Add(ResultPre, Nothing)
                        ' Concat builds a new array; the For Each above still walks the old one,
                        ' and Exit For follows right after.
                        Me._result = Me._result.Concat(New Result() {ResultPre}).ToArray()
                        '-------------------------------------------------------------------
                        ' 連行対象
                        '  対象：　注文打ち出し　の様な①　②　あるフォーマットの④行目に連行中　ただし解析ロジックを考察した上の処理
                        '-------------------------------------------------------------------
                        If renkouTargetList.Contains(Hit) = False Then

                            ' Remembers the template entry's index once; these indices stay valid
                            ' because copies are only appended after the original entries.
                            renkouTargetList.Add(Hit)

                        End If

                    End If
                    If String.IsNullOrEmpty(Result.OtherTable) = False Then
                        OtherTableBefore = Result.OtherTable
                    End If

                    ' Later unmatched lines are appended to this entry. For a table-bound field
                    ' this is the numbered copy, not the original.
                    AnalyzeHit = If(String.IsNullOrEmpty(Result.OtherTable), Hit, Me._result.Length - 1)
                    ' Only the first matching entry takes a row.
                    Exit For
                End If
            Next

            '-------------------------------------------------------------------
            '解析項目がない場合は値取得処理をskip
            '-------------------------------------------------------------------
            If IsFilled = False AndAlso AnalyzeHit > -1 Then
                ' A row that starts no label continues the last filled entry. Example: with
                ' FieldName "Note: ", rows "Note: a" and "b" give "a" & LF & "b".
                Me._result(AnalyzeHit).FieldValue &= vbLf & row
            End If

        Next

        ' -------------------------------------------------------------------
        '連行のためにLst による結果行List削除命令
        ' -------------------------------------------------------------------
        If 0 < renkouTargetList.Count Then
            ' 行インデックス順にソート
            renkouTargetList.Sort()
            ' -------------------------------------------------------------------
            '連行のためにLst による結果行List削除命令
            ' -------------------------------------------------------------------
            ctArray = renkouTargetList.ToArray
            ' Copies hold the values now, so their template entries are removed.
            Dim itemLst As New List(Of Result)(Me._result)

            ' Removing from the highest index down keeps the lower indices pointing at the same
            ' entries; templates at 2 and 5 are removed as 5, then 2.
            For i = ctArray.Count() - 1 To 0 Step -1

                itemLst.RemoveAt(ctArray(i))

            Next

            Me._result = itemLst.ToArray()

        End If

        '-------------------------------------------------------------------
        ' フリーライン解析項目値をセット
        '-------------------------------------------------------------------
        _pattern.Match(_result)

        ' Adjust runs after the Pattern's Match on the reduced array; Execute itself returns True
        ' in every case.
        Common.Adjust(_result)

        Return True

    End Function
    '--------------------------------------------------------------------------------
    ' フリーラインのグループに該当する項目のセクション名を配列に取得する
    '--------------------------------------------------------------------------------
    Private Sub GetSectionArray(ByRef sections As ArrayList)

        Dim Result As Result

        For Each Result In Me._result

            ' Collects each distinct Section except "#NOTHING#". ArrayList.Contains compares the
            ' strings exactly, so a trimmed row counts as a section header only when it equals one
            ' of these names.
            If String.Compare(Result.Section, "#NOTHING#", False) = 0 Then
                Continue For
            End If

            If sections.Contains(Result.Section) = False Then

                sections.Add(Result.Section)

            End If

        Next

    End Sub

End Class
