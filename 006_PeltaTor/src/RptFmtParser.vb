' Reads a report format definition file as text, using the encoding from the Shift-JIS helper, and
' turns it into an array of RptFmtRow records with one record per field. The caller sets fileName
' first. formatName and Parse return an empty string or -1 if the file name is unset or the file
' does not exist. Parse strips line breaks and tabs, ParseSection cuts out each section,
' ParseField cuts each field from it and appends a row, and ParseAttribute fills that row from the
' paired tags inside the field. The last-index counter m_Ubound is shared by all three steps and
' is reset at the start of each Parse.
Imports System.IO

Public Class RptFmtParser

  Private m_FileName As String = ""
  Private m_File() As Byte
  Private m_FileData As String
  ''' <summary>
  ''' Index of the last row written into the caller's array, with -1 meaning none yet; Parse returns
  ''' it, so it equals the row count minus one.
  ''' </summary>
  Private m_Ubound As Integer = -1
  ''' <summary>
  ''' Supplies every start and end marker searched for below, so the file syntax is defined by these
  ''' values rather than in this class.
  ''' </summary>
  Private m_Constant As New RptFmtConstat
  Private sjis As New Tortevex.Tsuhan.Common.ShiftJis

  Private Declare Function SearchPath Lib "kernel32" Alias "SearchPathA" (ByVal lpPath As String, ByVal lpFileName As String, ByVal lpExtension As String, ByVal nBufferLength As Long, ByVal lpBuffer As String, ByVal lpFilePart As Long) As Long
  Const MAX_PATH As Integer = 260

  Public WriteOnly Property fileName() As String
    Set(ByVal value As String)
      m_FileName = value
    End Set
  End Property

  ''' <summary>
  ''' Looks only at the first line of the file and returns the text between the format-name start
  ''' and end markers. For example, with a start marker of length 4 at position 3 and the end marker
  ''' at 12, Mid takes 5 characters from position 7. Returns empty when the name is unset, the file
  ''' is missing, the first line is empty, or either marker is absent.
  ''' </summary>
  Public ReadOnly Property formatName() As String
    Get
      Dim pos1 As Integer
      Dim pos2 As Integer
      Dim fileData As String

      If Len(m_FileName) = 0 Then
        '' ファイル名が設定されていない場合
        Return String.Empty
      End If

      '' ファイル存在チェック
      If CheckExistFile(m_FileName) = 0 Then
        Return String.Empty
      End If

      Using s1 As New StreamReader(m_FileName, sjis.Encoding)
        fileData = s1.ReadLine
      End Using

      Dim result As String = ""
      pos1 = InStr(1, fileData, m_Constant.FormatNameStart, CompareMethod.Text)
      If pos1 > 0 Then
        ' The end marker is searched from the start marker onward, so an end marker that appears
        ' before the start marker is ignored.
        pos2 = InStr(pos1, fileData, m_Constant.FormatNameEnd, CompareMethod.Text)
        If pos2 > 0 Then
          result = Mid(fileData, pos1 + Len(m_Constant.FormatNameStart), pos2 - pos1 - Len(m_Constant.FormatNameStart))
        End If
      End If

      Return result

    End Get
  End Property

  ''' <summary>
  ''' Fills rows with one record per field and returns the highest index used, so n fields give n-1.
  ''' It returns -1 both for a missing file name or file and for a file with no complete field; in
  ''' the latter case rows is left as passed in. Otherwise the array is rebuilt from index 0, so
  ''' earlier contents are replaced and any extra elements are dropped.
  ''' </summary>
  Public Function Parse(ByRef rows() As RptFmtRow) As Integer
    Dim pos1 As Integer
    Dim pos2 As Integer
    Dim fileData As String

    Dim returnValue As Integer = 0

    pos1 = 0
    pos2 = 0
    fileData = String.Empty
    returnValue = 0

    If Len(m_FileName) = 0 Then
      '' ファイル名が設定されていない場合
      Parse = -1
      Exit Function
    End If

    '' ファイル存在チェック
    If CheckExistFile(m_FileName) = 0 Then
      Parse = -1
      Exit Function
    End If

    m_File = Nothing
    m_FileData = ""
    m_Ubound = -1

    Using s1 As New StreamReader(m_FileName, sjis.Encoding)
      m_FileData = s1.ReadToEnd
    End Using
    ' Removing CR LF pairs and tabs lets markers and values match across the whole text as one
    ' string. A value split over lines is joined without a separator, and a lone CR or LF is kept.
    m_FileData = Replace(m_FileData, ControlChars.CrLf, "")
    m_FileData = Replace(m_FileData, ControlChars.Tab, "")
    ParseSection(m_FileData, rows)
    ' Releases the file text once parsing is done so the parser does not keep it.
    m_FileData = ""

    Parse = m_Ubound

  End Function

  ''' <summary>
  ''' Walks the text left to right, taking each span from a section-name start marker through the
  ''' next section end marker (end marker included) and passing it to ParseField. Sections do not
  ''' nest: scanning resumes just after the end marker, and a start marker with no later end marker
  ''' stops the loop.
  ''' </summary>
  Private Sub ParseSection(ByRef fileData As String, ByRef rows() As RptFmtRow)
    Dim pos1 As Integer
    Dim pos2 As Integer
    Dim Section As String
    Dim namePos1 As Integer
    Dim namePos2 As Integer
    Dim sectionName As String = String.Empty

    Dim j As Integer

    pos1 = 0
    pos2 = 0
    Section = String.Empty
    namePos1 = 0
    namePos2 = 0
    sectionName = String.Empty
    j = 1
    While True
      pos1 = InStr(j, fileData, m_Constant.SectionNameStart, CompareMethod.Text)
      If pos1 = 0 Then
        Exit While
      End If

      pos2 = InStr(pos1 + 1, fileData, m_Constant.SectionEnd, CompareMethod.Text)
      If pos2 = 0 Then
        Exit While
      End If

      Section = Mid(fileData, pos1, pos2 - pos1 + Len(m_Constant.SectionEnd))

      namePos1 = InStr(1, Section, m_Constant.SectionNameStart, CompareMethod.Text)
      namePos2 = InStr(namePos1 + 1, Section, m_Constant.SectionNameEnd, CompareMethod.Text)
      ' If a section has no complete name, sectionName keeps the previous section's value, or
      ' stays empty for the first section.
      If namePos1 <> 0 And namePos2 <> 0 Then
        sectionName = Mid(Section, namePos1 + Len(m_Constant.SectionNameStart), namePos2 - namePos1 - Len(m_Constant.SectionNameStart))
      End If

      ParseField(Section, sectionName, rows)

      j = pos2 + Len(m_Constant.SectionEnd)

    End While
  End Sub

  ''' <summary>
  ''' Same scan as ParseSection one level down: each span from a field-name start marker through the
  ''' next field end marker becomes a new row, tagged with the current section name and placed at
  ''' m_Ubound + 1.
  ''' </summary>
  Private Sub ParseField(ByRef Section As String, ByRef sectionName As String, ByRef rows() As RptFmtRow)
    Dim pos1 As Integer
    Dim pos2 As Integer
    Dim aField As String
    Dim namePos1 As Integer = 0
    Dim namePos2 As Integer = 0
    Dim j As Integer

    pos1 = 0
    pos2 = 0
    aField = String.Empty
    namePos1 = 0
    namePos2 = 0
    j = 1
    While True
      pos1 = InStr(j, Section, m_Constant.FieldNameStart, CompareMethod.Text)
      If pos1 = 0 Then
        Exit While
      End If

      pos2 = InStr(pos1 + 1, Section, m_Constant.FieldEnd, CompareMethod.Text)
      If pos2 = 0 Then
        Exit While
      End If

      aField = Mid(Section, pos1, pos2 - pos1 + Len(m_Constant.FieldEnd))

      If Len(aField) <> 0 Then
        '' フィールド定義が存在する場合
        m_Ubound = m_Ubound + 1
        ' Grows the caller's array by one per field while keeping rows already filled, including
        ' those from earlier sections.
        ReDim Preserve rows(m_Ubound)
        rows(m_Ubound) = New RptFmtRow
        rows(m_Ubound).Section = sectionName
        ParseAttribute(aField, rows(m_Ubound))
      End If

      j = pos2 + Len(m_Constant.FieldEnd)

    End While

  End Sub

  ''' <summary>
  ''' Sets row.Name from the field-name markers, then reads the rest as a sequence of opening tag,
  ''' value and closing tag. A closing tag is the opening marker, then the end-tag indicator, then
  ''' the same title, then the closing marker. Stops at the first tag whose title begins with the
  ''' end-tag indicator, or when no further tag is found.
  ''' </summary>
  Private Sub ParseAttribute(ByRef field As String, ByRef row As RptFmtRow)
    Dim namePos1 As Integer = 0
    Dim namePos2 As Integer = 0
    Dim tmpPos1 As Integer = 0
    Dim tmpPos2 As Integer = 0
    Dim title As String = String.Empty
    Dim value As String = String.Empty
    Dim position As Integer = 0

    namePos1 = InStr(1, field, m_Constant.FieldNameStart, CompareMethod.Text)
    namePos2 = InStr(namePos1 + 1, field, m_Constant.FieldNameEnd, CompareMethod.Text)
    If namePos1 <> 0 And namePos2 <> 0 Then
      '' 項目名が存在する場合
      row.Name = Mid(field, namePos1 + Len(m_Constant.FieldNameStart), namePos2 - namePos1 - Len(m_Constant.FieldNameStart))
    End If

    title = String.Empty
    value = String.Empty
    position = 0

    ' Drops the name part so attribute scanning starts after it; because field is ByRef, the
    ' caller's string is shortened too. If no name end was found, namePos2 is 0 and the whole
    ' field is kept.
    field = Mid(field, namePos2 + 1)
    position = 0

    While True
      ' Tag search is case-sensitive, while the title comparisons below ignore case.
      tmpPos1 = InStr(position + 1, field, m_Constant.AttributeStart, CompareMethod.Binary)
      tmpPos2 = InStr(tmpPos1 + 1, field, m_Constant.AttributeEnd, CompareMethod.Binary)
      If tmpPos1 = 0 Or tmpPos2 = 0 Then
        Exit While
      End If

      title = Mid(field, tmpPos1 + Len(m_Constant.AttributeStart), tmpPos2 - tmpPos1 - Len(m_Constant.AttributeStart))

      If StrComp(Left(title, Len(m_Constant.EndTagIndicate)), m_Constant.EndTagIndicate, CompareMethod.Binary) = 0 Then
        ' 終了タグの場合
        Exit While
      End If

      tmpPos1 = tmpPos2 + Len(m_Constant.AttributeEnd)
      ' The value is everything up to the closing tag for this exact title, so any other tags
      ' between them end up inside the value text.
      tmpPos2 = InStr(tmpPos1, field, m_Constant.AttributeStart + m_Constant.EndTagIndicate + title + m_Constant.AttributeEnd, CompareMethod.Binary)
      If tmpPos2 <> 0 Then
        value = Mid(field, tmpPos1, tmpPos2 - tmpPos1)
        position = tmpPos2 + 1
      Else
        ' Without a matching closing tag the attribute gets an empty value and the scan start
        ' moves forward by only one character.
        value = ""
        position = position + 1
      End If

      ' A recognised title sets the matching property. Visible is true only when Val gives a
      ' nonzero number, so an empty or non-numeric value hides the row. Numeric sizes pass through
      ' the helper that maps empty to zero. Any other non-empty title is appended with SetOther,
      ' repeats included.
      If StrComp(title, m_Constant.AttributeTitle, CompareMethod.Text) = 0 Then
        '' 見出し
        row.Title = value
      ElseIf StrComp(title, m_Constant.AttributeText, CompareMethod.Text) = 0 Then
        '' 帳票表示文字列
        row.Text = value
      ElseIf StrComp(title, m_Constant.AttributeVisible, CompareMethod.Text) = 0 Then
        '' 表示の有無
        row.Visible = (Val(value) <> 0)
      ElseIf StrComp(title, m_Constant.AttributeFontName, CompareMethod.Text) = 0 Then
        '' フォント名
        row.FontName = value
      ElseIf StrComp(title, m_Constant.AttributeFontSize, CompareMethod.Text) = 0 Then
        '' フォントサイズ
        row.FontSize = Convert.ToInt32(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ElseIf StrComp(title, m_Constant.AttributeWidth, CompareMethod.Text) = 0 Then
        '' 幅
        row.Width = Convert.ToSingle(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ElseIf StrComp(title, m_Constant.AttributeHeight, CompareMethod.Text) = 0 Then
        '' 高さ
        row.Height = Convert.ToSingle(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ElseIf StrComp(title, m_Constant.AttributeLeft, CompareMethod.Text) = 0 Then
        '' 左
        row.Left = Convert.ToSingle(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ElseIf StrComp(title, m_Constant.AttributeTop, CompareMethod.Text) = 0 Then
        '' 上
        row.Top = Convert.ToSingle(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(value))
      ElseIf Len(title) <> 0 Then
        '' その他
        row.SetOther(title, value)
      End If

    End While

  End Sub

  '' ファイル存在チェック
  Private Function CheckExistFile(ByVal fileName As String) As Byte
    ' Returns 1 when the path names an existing file and 0 otherwise, including when the path is a
    ' directory.
    Return If(System.IO.File.Exists(fileName), CByte(1), CByte(0))
  End Function

End Class
