' Builds a regular expression from a line-based text template and uses it to pull values out of
' text. Setting PatternString normalizes the template and rebuilds the regex and the list of item
' names. Each <@name@> marker becomes a named capture group, and lines prefixed with ## become
' optional. IsPatternRow tests whether one line of the Body text falls inside a match. Match scans
' the AllBody text and appends one Result per item per match to the caller's array. PatternString
' must be set before either search so that the regex exists.
Imports System.Text.RegularExpressions
Imports System.Text

Friend Class Pattern
    ''' <summary>
    ''' カート項目を囲む文字 始端マーク
    ''' </summary>
    Public Const KARTITEM_TAG_START As String = "<@"
    ''' <summary>
    ''' カート項目を囲む文字 終端マーク
    ''' </summary>
    Public Const KARTITEM_TAG_END As String = "@>"

    ''' <summary>
    ''' 任意な項目であることを表す
    ''' </summary>
    Private Const KART_EX_TAG As String = "##"
    ''' <summary>
    ''' 変動するカラムであることを表す　
    ''' </summary>
    Public Const KARTITEM_SLIDE_TAG As String = "*"


    ''' <summary>
    ''' 抽出パターン
    ''' </summary>
    Private _patternString As String

    ''' <summary>
    ''' 抽出パターンがあるか
    ''' </summary>
    Private _havePattern As Boolean = False
    ''' <summary>
    ''' パターンの行数
    ''' </summary>
    Private _patternLineCount As Integer = 0
    ''' <summary>
    ''' 検索対象文字列
    ''' </summary>
    Private _body As String = String.Empty
    ''' <summary>
    ''' 抽出パターンRegexオブジェクト
    ''' </summary>
    Private _regPattern As Regex = Nothing
    ''' <summary>
    ''' 抽出パターン内のグループ名
    ''' </summary>
    Private _regGroupName() As String = Nothing
    ''' <summary>
    ''' 全体抽出用検索対象文字列
    ''' </summary>
    Private _allBody As String = String.Empty

    ''' <summary>
    ''' 複数テーブルにまたがる場合、結果となるテーブル名(CHUMON_D,CHUMON_Z)
    ''' </summary>
    Private _otherTable As String = String.Empty

    Public ReadOnly Property HavePattern As Boolean
        Get
            Return _havePattern
        End Get
    End Property

    Public ReadOnly Property PatternLineCount As Integer
        Get
            Return _patternLineCount
        End Get
    End Property

    Public WriteOnly Property PatternString As String
        Set(ByVal value As String)
            ' Line endings are reduced to LF and all trailing LFs removed, so a template ending in
            ' a blank line does not add an empty pattern line to the line count.
            Dim sb As New System.Text.StringBuilder(value)
            ''patternは最後の改行を削除
            sb.Replace(vbCrLf, vbLf)
            Do While sb.ToString.EndsWith(vbLf)
                sb.Length -= 1
            Loop
            _patternString = EraseDoubleSpace(sb.ToString)
            DevidePatternItem()
        End Set
    End Property

    ''' <summary>
    ''' Body is read only by IsPatternRow, and AllBody only by Match.
    ''' </summary>
    Public WriteOnly Property Body As String
        Set(ByVal value As String)
            _body = value
        End Set
    End Property

    Public WriteOnly Property AllBody As String
        Set(ByVal value As String)
            _allBody = value
        End Set
    End Property

    Public ReadOnly Property OtherTable As String
        Get
            Return _otherTable
        End Get
    End Property

    Public Function IsPatternRow(ByVal rowIndex As Integer) As Boolean
        Dim sb As New System.Text.StringBuilder
        Dim exactMatchString As String = String.Empty
        Dim targetLine As String = String.Empty
        Dim matches As MatchCollection

        Dim firstRow As Integer = rowIndex - _patternLineCount + 1
        Dim lines() As String = _body.Split(vbLf)

        matches = Nothing
        targetLine = lines(rowIndex)
        exactMatchString = String.Empty
        If firstRow < 0 Then
            firstRow = 0
        End If
        Dim i As Integer
        For i = firstRow To rowIndex
            Dim j As Integer

            sb.Length = 0
            ' Each line gets its LF back because the generated regex ends every pattern line with
            ' $\n. If a window would run past the end of the body, the method returns False at
            ' once without trying later starts.
            For j = 0 To PatternLineCount - 1
                If lines.Length <= i + j Then
                    Return False
                End If
                sb.Append(lines(i + j) + vbLf)

            Next
            exactMatchString = EraseDoubleSpace(sb.ToString)

            matches = _regPattern.Matches(exactMatchString)
            If 0 < matches.Count Then
                ' The row counts only if the first occurrence of its text within the window lies
                ' inside a match, so a match elsewhere in the window does not mark this row.
                Dim pos As Integer = exactMatchString.IndexOf(targetLine)
                Dim m As Match
                For Each m In matches
                    If m.Index <= pos AndAlso pos < m.Index + m.Length Then
                        Return True
                    End If
                Next

            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' パターン内に含まれる項目名なら真
    ''' </summary>
    Public Function IsGroupName(ByVal value As String) As Boolean
        ' Returns False until a template has been set and has produced item names.
        If _regGroupName Is Nothing Then Return False

        Return _regGroupName.Contains(value)
    End Function

    ''' <summary>
    ''' 検索実行
    ''' </summary>
    Public Sub Match(ByRef _result() As Result)
        _otherTable = String.Empty

        If _havePattern Then
            If PatternLineCount = 0 Then Exit Sub
            If _regPattern Is Nothing Then Exit Sub

            ' Matches are taken over the whole AllBody text. Each match is one repetition of the
            ' template, numbered from 1 by slideValue.
            Dim matches As MatchCollection = _regPattern.Matches(EraseDoubleSpace(_allBody))
            Dim mtch As Match
            Dim slideValue As Integer = 0

            ' _result is ByRef and grows in place, with new entries appended after the existing
            ' ones. Each new entry is passed to Copy of the entry that GetResultIndex found for
            ' the item name.
            Dim resultFinalIndex As Integer = _result.Length - 1
            Dim resultIndex As Integer = -1
            Dim countDestinationCount As Integer = GetCountDestinationCount(_result)

            For Each mtch In matches
                slideValue += 1
                Dim i As Integer


                For i = 0 To _regGroupName.Length - 1

                    Dim groupName As String = _regGroupName(i)
                    resultIndex = GetResultIndex(groupName, String.Empty, _result)
                    ' Item names for which GetResultIndex returns -1 are skipped and add nothing.
                    If -1 < resultIndex Then

                        resultFinalIndex += 1
                        ReDim Preserve _result(resultFinalIndex)

                        _result(resultFinalIndex) = New Result
                        _result(resultIndex).Copy(_result(resultFinalIndex))
                        ' Only CHUMON_Z entries, compared without case, take the match number as
                        ' DestinationNo, so repeated matches map to separate destinations. All
                        ' other entries stay at 1.
                        If String.Compare(_result(resultFinalIndex).OtherTable, "CHUMON_Z", True) = 0 Then
                            _result(resultFinalIndex).DestinationNo = slideValue
                        Else
                            _result(resultFinalIndex).DestinationNo = 1
                        End If

                        _result(resultFinalIndex).HitPosition = mtch.Index
                        ' Adding the match number keeps field names distinct across matches, e.g.
                        ' item NAME in the second match becomes NAME2.
                        _result(resultFinalIndex).FieldName = _regGroupName(i) + slideValue.ToString
                        _result(resultFinalIndex).FieldValue = mtch.Groups.Item(_regGroupName(i)).Value
                        _result(resultFinalIndex).SlideValue = slideValue
                        ' A DbFieldName containing * is a sliding column, whose output name is the
                        ' part before * plus the match number. For example, ITEM* on the third
                        ' match gives ITEM3.
                        If -1 < _result(resultFinalIndex).DbFieldName.IndexOf(KARTITEM_SLIDE_TAG) Then
                            _result(resultFinalIndex).OutputFieldName = _result(resultFinalIndex).DbFieldName.Substring(0, _result(resultFinalIndex).DbFieldName.IndexOf(KARTITEM_SLIDE_TAG)) + slideValue.ToString
                        End If

                        ' The first non-empty OtherTable seen wins, and later ones are ignored.
                        If Not String.IsNullOrEmpty(_result(resultFinalIndex).OtherTable) AndAlso String.IsNullOrEmpty(_otherTable) Then
                            _otherTable = _result(resultFinalIndex).OtherTable
                        End If
                    End If

                Next

            Next

        End If
    End Sub

    Private Sub DevidePatternItem()
        _havePattern = False
        _patternLineCount = 0
        If String.IsNullOrEmpty(_patternString) Then Exit Sub

        ' The line count is taken from the normalized template, so it includes optional ## lines.
        Dim lines() As String = _patternString.Split(vbLf)
        _patternLineCount = lines.Length

        Dim sb As New StringBuilder
        Dim haveTags As Boolean = False
        Dim tagStart As Integer = 0
        Dim tagEnd As Integer = 0
        Dim nextTagSearch As Integer = 0
        Dim haveExTag As Boolean = False
        Dim patternItemMaxIndex As Integer = -1
        Dim patternItem As String = String.Empty

        For Each line As String In lines
            ' A ## line is wrapped in ( ... )?, so the whole line, including its newline, may be
            ' absent from the text.
            If line.StartsWith(KART_EX_TAG) Then
                haveExTag = True
                sb.Append("(")
                line = line.Substring(KART_EX_TAG.Length)
            Else
                haveExTag = False
            End If

            ' Each template line is anchored to a whole text line, with ^ here and $\n after it,
            ' which relies on Multiline mode.
            sb.Append("^")
            If -1 < line.IndexOf(KARTITEM_TAG_START) AndAlso -1 < line.IndexOf(KARTITEM_TAG_END) Then
                nextTagSearch = 0
                While True
                    ' Scanning resumes after the previous end marker. A start marker with no end
                    ' marker after it leaves the rest of the line as literal text.
                    tagStart = line.IndexOf(KARTITEM_TAG_START, nextTagSearch)
                    If tagStart <> -1 Then
                        tagEnd = line.IndexOf(KARTITEM_TAG_END, tagStart)
                    Else
                        tagEnd = -1
                    End If

                    If tagStart = -1 OrElse tagEnd = -1 Then
                        ''項目名がない場合
                        If nextTagSearch >= line.Length Then
                            Exit While
                        End If
                        sb.Append(EscapePattern(line.Substring(nextTagSearch)))
                        Exit While
                    End If
                    haveTags = True
                    ' The text between <@ and @> becomes the group name and is kept in order. For
                    ' example, Name: <@NAME@> yields ^Name: (?<NAME>.*)$\n.
                    patternItem = line.Substring(tagStart + KARTITEM_TAG_START.Length, tagEnd - tagStart - KARTITEM_TAG_START.Length)
                    patternItemMaxIndex += 1
                    ReDim Preserve _regGroupName(patternItemMaxIndex)
                    _regGroupName(patternItemMaxIndex) = patternItem

                    sb.Append(EscapePattern(line.Substring(nextTagSearch, tagStart - nextTagSearch)))
                    ' .* cannot cross a line break, so each item captures up to the last place on
                    ' its line where the following literal text still fits.
                    sb.Append("(?<" + patternItem + ">.*)")
                    nextTagSearch = tagEnd + KARTITEM_TAG_END.Length

                End While
            Else
                sb.Append(EscapePattern(line))
            End If

            sb.Append("$\n")
            If haveExTag Then

                sb.Append(")?")
            End If

        Next

        _regPattern = New Regex(sb.ToString, RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.CultureInvariant)
        ' HavePattern is true only if at least one complete item marker was found. A plain-text
        ' template still builds a regex, but Match then does nothing.
        _havePattern = haveTags

    End Sub

    Private Function EscapePattern(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder(value)
        ' The backslash is escaped first so the backslashes added for the other characters are not
        ' doubled. For example, a.b becomes a\.b.
        sb.Replace("\", "\\")
        sb.Replace("*", "\*")
        sb.Replace("+", "\+")
        sb.Replace(".", "\.")
        sb.Replace("?", "\?")
        sb.Replace("{", "\{")
        sb.Replace("}", "\}")
        sb.Replace("(", "\(")
        sb.Replace(")", "\)")
        sb.Replace("[", "\[")
        sb.Replace("]", "\]")
        sb.Replace("^", "\^")
        sb.Replace("$", "\$")
        sb.Replace("|", "\|")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' マッチする回数
    ''' </summary>
    Private Function GetCountDestinationCount(ByRef _result() As Result) As Integer
        Dim result As Result
        Dim retValue As Integer = 0
        For Each result In _result
            ' Counts entries whose DbFieldName is SOUF_SIMEI, compared without case, and whose
            ' FieldValue is not empty.
            If String.Compare(result.DbFieldName, "SOUF_SIMEI", True) = 0 AndAlso Not String.IsNullOrEmpty(result.FieldValue) Then
                retValue += 1
            End If
        Next
        Return retValue
    End Function


End Class
