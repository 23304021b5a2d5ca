' Reads and writes a tagged text format that describes the controls of a report, and applies that
' format to an ActiveReports section report. ReportFormat.FormConfig finds the format file under
' RptFmtConstat.ReportFormatDirName and has RptFmtParser turn it into RptFmtRow entries. For each
' entry it finds or creates a control in the Detail section, then sets visibility, font, size,
' position and any extra named properties. RptFmtMaker goes the other way: it turns RptFmtRow
' entries into tag text grouped by section. RptFmtConstat supplies the tag strings and directory
' paths used on both sides.
Option Strict On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports Tortevex.Tsuhan.Common
''' <summary>
''' 帳票フォーマットを取り扱うクラス
''' </summary>
Public Class ReportFormat

    Const REPORT_FORM_DIR As String = "Format"
    Const DETAIL_SECTION_NAME As String = "Detail"
    Const MM_PER_TWIPS As Single = 56.7!
    Const ARRAY_INDEX_NAME As Integer = 1
    Const ARRAY_INDEX_CAPTION As Integer = 2
    Const ARRAY_INDEX_VISIBLE As Integer = 3
    Const ARRAY_INDEX_FONT_SIZE As Integer = 4
    Const ARRAY_INDEX_WIDTH As Integer = 5
    Const ARRAY_INDEX_HEIGHT As Integer = 6
    Const ARRAY_INDEX_LEFT As Integer = 7
    Const ARRAY_INDEX_TOP As Integer = 8
    Const CNT_FONT_NAME As String = "ＭＳ Ｐ明朝"
    Const CNT_FONT_SIZE As Integer = 9
    ''' <summary>
    ''' FormConfig writes this value into a control's Tag when the format row marks the control
    ''' invisible.
    ''' </summary>
    Public Const SELECT_HIDDEN_KEYWORD As String = "HIDDEN"

    ''' <summary>
    ''' FormConfig compares LenB of a control name with its character count and accepts only names
    ''' where the two agree.
    ''' </summary>
    Private sjis As New ShiftJis
    ''' <summary>
    ''' Returns False whenever looking up the named control in the Detail section throws, whatever
    ''' the cause, including a missing Detail section; otherwise returns True.
    ''' </summary>
    Private Function CheckExistControl(ByRef rpt As GrapeCity.ActiveReports.SectionReport, ByVal controlName As String) As Boolean
        Try
            Dim name As String = rpt.Sections(DETAIL_SECTION_NAME).Controls(controlName).Name
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Creates a Label with the fixed font and size and adds it to the Detail section; FormConfig
    ''' then fetches it again by name to apply the format row.
    ''' </summary>
    Private Sub AddLabelControl(ByRef rpt As GrapeCity.ActiveReports.SectionReport, ByVal controlName As String)
        Dim l As New GrapeCity.ActiveReports.SectionReportModel.Label
        l.Name = controlName
        l.Font = New System.Drawing.Font(CNT_FONT_NAME, CNT_FONT_SIZE)
        rpt.Sections(DETAIL_SECTION_NAME).Controls.Add(l)
    End Sub
    ''' <summary>
    ''' Pads the number to at least two digits: 7 gives "form_07.itrf" and 123 gives
    ''' "form_123.itrf".
    ''' </summary>
    Public Function FormFileName(ByVal rptNo As Integer) As String
        Return "form_" & Format(rptNo, "00") & ".itrf"
    End Function
    ''' <summary>
    ''' Applies the named format file to rpt's Detail section. Only property values are changed,
    ''' plus labels added for names the report lacks; no control is removed.
    ''' </summary>
    Public Sub FormConfig(ByRef rpt As GrapeCity.ActiveReports.SectionReport, ByVal fileName As String)

        Dim rptConst As New RptFmtConstat

        Dim i As Integer
        Dim parseEnd As Integer
        Dim indexOther As Integer

        ' Dir returns an empty string when the file is not found, so a missing format file leaves
        ' the report exactly as it was.
        If Len(Dir(rptConst.ReportFormatDirName & "\" & fileName, FileAttribute.Normal)) = 0 Then
            Return
        End If

        Dim parser As RptFmtParser
        Dim row() As RptFmtRow = Nothing
        Dim row_i As RptFmtRow

        ' Each property below has its own Try, but an exception outside those inner blocks reaches
        ' this outer handler, which silently ends processing of all remaining rows.
        Try

            parser = New RptFmtParser
            parser.fileName = rptConst.ReportFormatDirName & "\" & fileName
            ' The return value is used as the inclusive upper bound of the loop, so it is treated
            ' as the last valid index; a negative value skips the loop.
            parseEnd = parser.Parse(row)

            Dim name As String
            Dim ptrCntrl As ARControl = Nothing
            Dim newFont As System.Drawing.Font
            Dim oldFont As System.Drawing.Font
            For i = 0 To parseEnd
                row_i = row(i)
                name = row_i.Name

                ptrCntrl = rpt.Sections(DETAIL_SECTION_NAME).Controls(name)


                ' Rows with an empty name, or a name whose LenB differs from its length, are
                ' skipped without touching any control.
                If Len(name) <> 0 And sjis.LenB(name) = Len(name) Then
                    ' Text from the row is set only on labels created here; controls that already
                    ' exist keep their text.
                    If CheckExistControl(rpt, name) = False Then
                        AddLabelControl(rpt, name)
                        ptrCntrl = rpt.Sections(DETAIL_SECTION_NAME).Controls(name)
                        Try
                            ' Text is set through reflection because the ARControl reference does
                            ' not expose it directly; controls without a Text property throw, and
                            ' the empty Catch ignores that.
                            If Len(row_i.Text) <> 0 Then ptrCntrl.GetType().GetProperty("Text").SetValue(ptrCntrl, row_i.Text, Nothing)
                        Catch ex As Exception
                        End Try
                    End If

                    ' Each property is applied in its own Try, so one property that fails, or a
                    ' control lacking it, does not stop the others from being set.
                    Try
                        ptrCntrl.Visible = row_i.Visible
                        If row_i.Visible = False Then
                            ' The Tag is written only for hidden rows; a visible row does not
                            ' clear a Tag that was set earlier.
                            ptrCntrl.Tag = SELECT_HIDDEN_KEYWORD
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        ' The font is replaced only when both a name and a positive size are
                        ' given. The new font keeps the old font's style, such as bold or italic.
                        If Len(row_i.FontName) <> 0 _
                                    AndAlso 0 < row_i.FontSize Then

                            oldFont = DirectCast(ptrCntrl.GetType().GetProperty("Font").GetValue(ptrCntrl, Nothing), System.Drawing.Font)
                            newFont = New System.Drawing.Font(row_i.FontName, row_i.FontSize, _
                                                                oldFont.Style)
                            ptrCntrl.GetType(). _
                                    GetProperty("Font").SetValue(ptrCntrl, newFont, Nothing)

                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        ' Width is stored as millimetres: dividing by 10 gives centimetres, which
                        ' CmToInch converts, so 25 becomes 2.5 cm, about 0.984 inch. Zero or
                        ' negative values keep the current width.
                        If 0 < row_i.Width Then
                            ptrCntrl.Width = SectionReport.CmToInch(row_i.Width / 10)
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        If 0 < row_i.Height Then
                            ptrCntrl.Height = SectionReport.CmToInch((row_i.Height / 10))
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        ' Left and Top have no positive check, so a row value of 0 moves the
                        ' control to the section's left or top edge.
                        ptrCntrl.Left = SectionReport.CmToInch((row_i.Left / 10))
                    Catch ex As Exception
                    End Try
                    Try
                        ptrCntrl.Top = SectionReport.CmToInch((row_i.Top / 10))
                    Catch ex As Exception
                    End Try
                    ' Each extra pair holds a property name at GetOther(0, i) and its value at
                    ' GetOther(1, i). The value goes in as it is, so a property whose type does
                    ' not accept it throws, and that pair is skipped.
                    If 0 <= row_i.OtherUBound Then
                        For indexOther = 0 To row_i.OtherUBound
                            Try
                                ptrCntrl.GetType().GetProperty(row_i.GetOther(0, indexOther)).SetValue(ptrCntrl, row_i.GetOther(1, indexOther), Nothing)
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If

                row_i = Nothing
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' 帳票フォーマット定義ファイル入力クラスで使用する定数
''' </summary>
Public Class RptFmtConstat

    Const REPORT_FORMAT_DIR As String = "Format"
    Const REPORT_INITIAL_FORMAT_DIR As String = "Format\Release"
    Const REPORT_FORMAT_FILE_EXTENT As String = ".itrf"

    ''' <summary>
    ''' RptFmtMaker adds this after AttributeStart to build the closing tag of an extra attribute,
    ''' such as "&lt;/alignment&gt;".
    ''' </summary>
    Const END_TAG_INDICATE As String = "/"

    Const FORMATNAME_START As String = "<name="
    Const FORMATNAME_END As String = ">"

    Const SECTIONNAME_START As String = "<section="
    Const SECTIONNAME_END As String = ">"

    Const SECTION_END As String = "</section>"

    Const FIELDNAME_START As String = "<field="
    Const FIELDNAME_END As String = ">"

    Const FIELD_END As String = "</field>"


    ''' <summary>
    ''' These brackets wrap arbitrary property names for extra attributes, giving lines like
    ''' "&lt;name&gt;value&lt;/name&gt;".
    ''' </summary>
    Const ATTRIBUTE_START As String = "<"
    Const ATTRIBUTE_END As String = ">"
    Const ATTRIBUTE_TITLE As String = "title"
    Const ATTRIBUTE_TEXT As String = "text"
    Const ATTRIBUTE_VISIBLE As String = "visible"
    Const ATTRIBUTE_FONTNAME As String = "fontname"
    Const ATTRIBUTE_FONTSIZE As String = "fontsize"
    Const ATTRIBUTE_WIDTH As String = "width"
    Const ATTRIBUTE_HEIGHT As String = "height"
    Const ATTRIBUTE_LEFT As String = "left"
    Const ATTRIBUTE_TOP As String = "top"
    Const ATTRIBUTE_ALIGNMENT As String = "alignment"

    Const TITLE_START As String = "<title>"
    Const TITLE_END As String = "</title>"

    Const CONTROL_START As String = "<control>"
    Const CONTROL_END As String = "</control>"

    Const TEXT_START As String = "<text>"
    Const TEXT_END As String = "</text>"

    Const VISIBLE_START As String = "<visible>"
    Const VISIBLE_END As String = "</visible>"

    Const FONTNAME_START As String = "<fontname>"
    Const FONTNAME_END As String = "</fontname>"

    Const FONTSIZE_START As String = "<fontsize>"
    Const FONTSIZE_END As String = "</fontsize>"

    Const WIDTH_START As String = "<width>"
    Const WIDTH_END As String = "</width>"

    Const HEIGHT_START As String = "<height>"
    Const HEIGHT_END As String = "</height>"

    Const LEFT_START As String = "<left>"
    Const LEFT_END As String = "</left>"

    Const TOP_START As String = "<top>"
    Const TOP_END As String = "</top>"

    Const ALIGNMENT_START As String = "<alignment>"
    Const ALIGNMENT_END As String = "</alignment>"

    ''' <summary>
    ''' RptFmtMaker puts rows without a section into the section with this name.
    ''' </summary>
    Const ORG_SECTION_NAME As String = "【独自項目】"

    Public ReadOnly Property FormatNameStart As String
        Get
            Return FORMATNAME_START
        End Get
    End Property
    Public ReadOnly Property FormatNameEnd As String
        Get
            Return FORMATNAME_END
        End Get
    End Property
    Public ReadOnly Property SectionNameStart As String
        Get
            Return SECTIONNAME_START
        End Get
    End Property
    Public ReadOnly Property SectionNameEnd As String
        Get
            Return SECTIONNAME_END
        End Get
    End Property
    Public ReadOnly Property SectionEnd As String
        Get
            Return SECTION_END
        End Get
    End Property
    Public ReadOnly Property FieldNameStart As String
        Get
            Return FIELDNAME_START
        End Get
    End Property
    Public ReadOnly Property FieldNameEnd As String
        Get
            Return FIELDNAME_END
        End Get
    End Property
    Public ReadOnly Property FieldEnd As String
        Get
            Return FIELD_END
        End Get
    End Property


    Public ReadOnly Property TitleStart As String
        Get
            Return TITLE_START
        End Get
    End Property
    Public ReadOnly Property TitleEnd As String
        Get
            Return TITLE_END
        End Get
    End Property
    Public ReadOnly Property ControlStart As String
        Get
            Return CONTROL_START
        End Get
    End Property
    Public ReadOnly Property ControlEnd As String
        Get
            Return CONTROL_END
        End Get
    End Property
    Public ReadOnly Property TextStart As String
        Get
            Return TEXT_START
        End Get
    End Property
    Public ReadOnly Property TextEnd As String
        Get
            Return TEXT_END
        End Get
    End Property
    Public ReadOnly Property VisibleStart As String
        Get
            Return VISIBLE_START
        End Get
    End Property
    Public ReadOnly Property VisibleEnd As String
        Get
            Return VISIBLE_END
        End Get
    End Property
    Public ReadOnly Property FontNameStart As String
        Get
            Return FONTNAME_START
        End Get
    End Property
    Public ReadOnly Property FontNameEnd As String
        Get
            Return FONTNAME_END
        End Get
    End Property
    Public ReadOnly Property FontSizeStart As String
        Get
            Return FONTSIZE_START
        End Get
    End Property
    Public ReadOnly Property FontSizeEnd As String
        Get
            Return FONTSIZE_END
        End Get
    End Property
    Public ReadOnly Property WidthStart As String
        Get
            Return WIDTH_START
        End Get
    End Property
    Public ReadOnly Property WidthEnd As String
        Get
            Return WIDTH_END
        End Get
    End Property
    Public ReadOnly Property HeightStart As String
        Get
            Return HEIGHT_START
        End Get
    End Property
    Public ReadOnly Property HeightEnd As String
        Get
            Return HEIGHT_END
        End Get
    End Property
    Public ReadOnly Property LeftStart As String
        Get
            Return LEFT_START
        End Get
    End Property
    Public ReadOnly Property LeftEnd As String
        Get
            Return LEFT_END
        End Get
    End Property
    Public ReadOnly Property TopStart As String
        Get
            Return TOP_START
        End Get
    End Property
    Public ReadOnly Property TopEnd As String
        Get
            Return TOP_END
        End Get
    End Property
    Public ReadOnly Property AlignmentStart As String
        Get
            Return ALIGNMENT_START
        End Get
    End Property
    Public ReadOnly Property AlignmentEnd As String
        Get
            Return ALIGNMENT_END
        End Get
    End Property
    Public ReadOnly Property AttributeStart As String
        Get
            Return ATTRIBUTE_START
        End Get
    End Property
    Public ReadOnly Property AttributeEnd As String
        Get
            Return ATTRIBUTE_END
        End Get
    End Property
    Public ReadOnly Property AttributeTitle As String
        Get
            Return ATTRIBUTE_TITLE
        End Get
    End Property
    Public ReadOnly Property AttributeText As String
        Get
            Return ATTRIBUTE_TEXT
        End Get
    End Property
    Public ReadOnly Property AttributeVisible As String
        Get
            Return ATTRIBUTE_VISIBLE
        End Get
    End Property
    Public ReadOnly Property AttributeFontName As String
        Get
            Return ATTRIBUTE_FONTNAME
        End Get
    End Property
    Public ReadOnly Property AttributeFontSize As String
        Get
            Return ATTRIBUTE_FONTSIZE
        End Get
    End Property
    Public ReadOnly Property AttributeWidth As String
        Get
            Return ATTRIBUTE_WIDTH
        End Get
    End Property
    Public ReadOnly Property AttributeHeight As String
        Get
            Return ATTRIBUTE_HEIGHT
        End Get
    End Property
    Public ReadOnly Property AttributeLeft As String
        Get
            Return ATTRIBUTE_LEFT
        End Get
    End Property
    Public ReadOnly Property AttributeTop As String
        Get
            Return ATTRIBUTE_TOP
        End Get
    End Property
    Public ReadOnly Property AttributeAlignment As String
        Get
            Return ATTRIBUTE_ALIGNMENT
        End Get
    End Property
    Public ReadOnly Property EndTagIndicate As String
        Get
            Return END_TAG_INDICATE
        End Get
    End Property
    Public ReadOnly Property OrgSectionName As String
        Get
            Return ORG_SECTION_NAME
        End Get
    End Property
    ''' <summary>
    ''' Uses the configured setting when it is non-empty. Otherwise it uses the "Format" folder
    ''' beside the executing assembly: for an assembly in C:\App, this gives C:\App\Format.
    ''' </summary>
    Public ReadOnly Property ReportFormatDirName() As String
        Get
            Dim FormatDir As String = _
                CommonClass.GetSettingValue(Setting.REGKEY.RegReportFormat, String.Empty)
            If String.IsNullOrEmpty(FormatDir) Then
                FormatDir = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
                FormatDir &= "\" & REPORT_FORMAT_DIR
            End If
            Return FormatDir
        End Get
    End Property
    Public ReadOnly Property ReportFormatExtent() As String
        Get
            Return REPORT_FORMAT_FILE_EXTENT
        End Get
    End Property
    ''' <summary>
    ''' Resolves the same base directory as ReportFormatDirName and always adds "\Release",
    ''' including when the base comes from the setting.
    ''' </summary>
    Public ReadOnly Property ReportFormatInitialDirName() As String
        Get
            Dim FormatDir As String = _
                CommonClass.GetSettingValue(Setting.REGKEY.RegReportFormat, String.Empty)
            If String.IsNullOrEmpty(FormatDir) Then
                FormatDir = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
                FormatDir &= "\" & REPORT_FORMAT_DIR
            End If
            FormatDir &= "\Release"
            Return FormatDir
        End Get
    End Property


End Class

''' <summary>
''' 帳票フォーマット定義ファイル出力クラス
''' </summary>
Public Class RptFmtMaker

    Private rptConstant As RptFmtConstat = New RptFmtConstat

    ''' <summary>
    ''' Field tags are indented by one tab and their attribute lines by two, so the output nests
    ''' visually under each section line.
    ''' </summary>
    Const FIELD_INDEX As String = vbTab
    Const FIELD_ATTRIBUTES_INDENT As String = vbTab & vbTab
    ''' <summary>
    ''' Unnamed rows get this prefix plus a running number, so the writer never emits an empty field
    ''' name.
    ''' </summary>
    Const ORG_LABEL_NAME_PREFIX As String = "lblOrg"

    ''' <summary>
    ''' Builds the whole definition text into dest, replacing whatever it held. A name line and
    ''' blank line come first, then one section block per run of rows with the same section. Any
    ''' exception sets dest to an empty string, so callers see no partial text.
    ''' </summary>
    Public Sub Make(ByVal formatName As String, ByRef rows() As RptFmtRow, ByRef dest As String)

        Dim index As Integer
        Dim row As RptFmtRow
        Dim attributes As String
        Dim prevSectionName As String = String.Empty
        Dim firstTime As Boolean = True
        Dim labelIndex As Integer = 0


        Try

            dest = rptConstant.FormatNameStart & formatName & rptConstant.FormatNameEnd & vbCrLf & vbCrLf

            For index = 0 To UBound(rows)

                row = rows(index)

                ' Rows without a section are given the fixed section name here, so they group
                ' together under one block in the output.
                If String.IsNullOrEmpty(row.Section) Then
                    row.Section = rptConstant.OrgSectionName
                End If

                ' A new section block opens on the first row and whenever the section differs from
                ' the previous row's section. Rows are not sorted, so a section that appears in
                ' two separate runs produces two blocks with the same name.
                If firstTime OrElse StringLib.CompareText(row.Section, prevSectionName) <> 0 Then
                    If firstTime = False Then
                        dest = dest & rptConstant.SectionEnd & vbCrLf
                    End If
                    firstTime = False
                    dest &= rptConstant.SectionNameStart & row.Section & rptConstant.SectionNameEnd & vbCrLf
                    prevSectionName = row.Section
                End If

                ' labelIndex counts only unnamed rows, so the third unnamed row becomes lblOrg3
                ' however many named rows come between.
                If String.IsNullOrEmpty(row.Name) Then
                    labelIndex += 1
                    row.Name = ORG_LABEL_NAME_PREFIX & labelIndex.ToString
                End If
                dest &= FIELD_INDEX & rptConstant.FieldNameStart & row.Name & rptConstant.FieldNameEnd & vbCrLf

                attributes = String.Empty
                MakeAttributes(row, attributes)
                dest = dest & attributes

                dest = dest & FIELD_INDEX & rptConstant.FieldEnd & vbCrLf
            Next
            ' Closes the last open section block after the loop ends.
            dest = dest & rptConstant.SectionEnd & vbCrLf
        Catch ex As Exception
            dest = String.Empty
        End Try
    End Sub
    ''' <summary>
    ''' Writes one indented line per attribute. Title, text and font name appear only when
    ''' non-empty, while font size, width and height appear only when positive, matching the checks
    ''' FormConfig makes before applying them. Visible, left and top are always written.
    ''' </summary>
    Private Sub MakeAttributes(ByRef row As RptFmtRow, ByRef attr As String)

        Dim i As Integer

        attr = String.Empty

        If String.IsNullOrEmpty(row.Title) = False Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.TitleStart & row.Title & rptConstant.TitleEnd & vbCrLf
        End If

        If String.IsNullOrEmpty(row.Text) = False Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.TextStart & row.Text & rptConstant.TextEnd & vbCrLf
        End If

        attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.VisibleStart
        ' Visibility is always written, as "1" or "0", so a re-read row never falls back to a
        ' default visibility.
        If row.Visible = True Then
            attr &= "1"
        Else
            attr &= "0"
        End If
        attr &= rptConstant.VisibleEnd & vbCrLf

        If String.IsNullOrEmpty(row.FontName) = False Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.FontNameStart & row.FontName & rptConstant.FontNameEnd & vbCrLf
        End If

        If 0 < row.FontSize Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.FontSizeStart & row.FontSize.ToString & rptConstant.FontSizeEnd & vbCrLf
        End If

        If 0 < row.Width Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.WidthStart & row.Width.ToString & rptConstant.WidthEnd & vbCrLf
        End If

        If 0 < row.Height Then
            attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.HeightStart & row.Height.ToString & rptConstant.HeightEnd & vbCrLf
        End If

        attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.LeftStart & row.Left.ToString & rptConstant.LeftEnd & vbCrLf
        ' Str puts a leading space before non-negative numbers, and Trim removes it so the tag
        ' reads "<top>12</top>" rather than "<top> 12</top>".
        attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.TopStart & Trim(Str(row.Top)) & rptConstant.TopEnd & vbCrLf

        ' Each extra pair is written as an opening tag with the property name, then the value,
        ' then the matching closing tag, all on one line.
        If 0 <= row.OtherUBound Then
            For i = 0 To row.OtherUBound
                attr &= FIELD_ATTRIBUTES_INDENT & rptConstant.AttributeStart & row.GetOther(0, i) & rptConstant.AttributeEnd
                attr &= row.GetOther(1, i)
                attr &= rptConstant.AttributeStart & rptConstant.EndTagIndicate & row.GetOther(0, i) & rptConstant.AttributeEnd & vbCrLf
            Next
        End If

    End Sub

End Class
