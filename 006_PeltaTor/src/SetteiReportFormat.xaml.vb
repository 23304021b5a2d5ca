' Lists report format definition files, shows one file's rows in an editable grid, and writes the
' edited rows back to that file. Loading the window calls SetReport, which fills cboReport with a
' ReportInfo for each file found. Choosing a report calls DisplayList, which parses the file into
' the shared data view model and pads the grid with blank rows. btnInitialize loads the same-named
' file from the initial-settings directory into the grid but writes nothing. btnEntry turns the
' non-blank grid rows back into RptFmtRow objects, has RptFmtMaker build the definition text,
' keeps a .bak copy of the current file and then overwrites it in Shift-JIS.
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common

Partial Public Class SetteiReportFormat
    Inherits System.Windows.Window

    ' Private Class ReportInfo
    Private Class ReportInfo
        ''' <summary>
        ''' Holds the full path returned by the directory search; btnInitialize and btnEntry keep
        ''' only its file-name part.
        ''' </summary>
        Public Property FileName As String = String.Empty
        Public Property Name As String = String.Empty

        Public Sub New(ByVal fileName As String, ByVal reportName As String)
            Me.FileName = fileName
            Me.Name = reportName
        End Sub
    End Class

    ' Private 定数
    Private Const OTHER_NAME_VALUE_SEPARATOR As String = vbTab
    ''' <summary>
    ''' The Other column stores one name, tab, value, line-feed entry per pair. btnEntry splits on
    ''' these same two separators, so the two sides must stay in step.
    ''' </summary>
    Private Const OTHER_ROW_SEPARATOR As String = vbLf
    ''' <summary>
    ''' DisplayList pads Fields with empty rows up to this count. A file with more rows is shown in
    ''' full with no padding.
    ''' </summary>
    Private Const DETAIL_MAX_COUNT As Integer = 250

    ' Private フィールド
    Private data As New ViewModelSetteiReportFormatField
    ''' <summary>
    ''' Item source of cboReport, rebuilt on each SetReport call.
    ''' </summary>
    Private reports As New List(Of ReportInfo)

    ' Private Methods

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub SetteiReportFormat_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub

    Private Sub InitialScreen()
        SetReport()
    End Sub

    ''' <summary>
    ''' Detaches the combo before clearing the list. ItemsSource is set only after every file has
    ''' been read, so if any file fails to read, the combo is left with no items and the error is
    ''' shown.
    ''' </summary>
    Private Sub SetReport()
        Try
            Dim parser As New RptFmtParser
            Dim constat As New RptFmtConstat

            '一覧の内容を全クリア
            Me.cboReport.ItemsSource = Nothing
            Me.reports.Clear()

            ' Matches every file ending in the configured extension, in that directory only; the
            ' sort fixes the combo order.
            Dim entries() As String = System.IO.Directory.GetFiles(constat.ReportFormatDirName, "*" & constat.ReportFormatExtent, System.IO.SearchOption.TopDirectoryOnly)
            Array.Sort(entries)

            For Each entry As String In entries
                ' One parser is reused: setting fileName before reading formatName gives each
                ' entry its own name.
                parser.fileName = entry
                Me.reports.Add(New ReportInfo(entry, parser.formatName))
            Next

            Me.cboReport.ItemsSource = Me.reports
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Parse fills rows and returns the count. When the count is zero or less, rows is not walked
    ''' and the grid gets only padding rows. The same data instance is reused and cleared on each
    ''' load.
    ''' </summary>
    Private Sub DisplayList(ByVal fileName As String)
        Dim parser As New RptFmtParser
        Dim constat As New RptFmtConstat
        Dim rows() As RptFmtRow = Nothing
        parser.fileName = fileName
        Dim cnt As Integer = parser.Parse(rows)
        Dim others As New System.Text.StringBuilder

        Me.data.Fields.Clear()
        If 0 < cnt Then
            For Each row In rows
                Dim field As New SetteiReportFormatField
                ' Biko joins Section and Title, for example "Head" and "Date" give "HeadDate";
                ' btnEntry strips the section prefix back off.
                field.Biko = (row.Section & row.Title)
                field.Name = row.Name
                field.Title = row.Text
                field.IsDisplay = row.Visible
                field.FontFamily = row.FontName
                field.FontSize = row.FontSize
                field.Width = row.Width
                field.Height = row.Height
                field.Left = row.Left
                field.Top = row.Top
                ' Resets the builder so each row's Other holds only its own pairs.
                others.Length = 0
                ' Element 0 is written before the tab and element 1 after it. For example, pairs
                ' (a,1) and (b,2) give "a<tab>1<lf>b<tab>2<lf>".
                For j As Integer = 0 To row.OtherUBound
                    others.AppendFormat("{0}{1}", row.GetOther(0, j), OTHER_NAME_VALUE_SEPARATOR)
                    others.AppendFormat("{0}{1}", row.GetOther(1, j), OTHER_ROW_SEPARATOR)
                Next
                field.Other = others.ToString
                field.Section = row.Section
                ' Only rows whose section equals OrgSectionName have Biko and Title editable. The
                ' compare is case-sensitive.
                If String.Compare(row.Section, constat.OrgSectionName) = 0 Then
                    field.IsBikoEnabled = True
                    field.IsTitleEnabled = True
                Else
                    field.IsBikoEnabled = False
                    field.IsTitleEnabled = False
                End If
                Me.data.Fields.Add(field)
            Next
        End If
        If Me.data.Fields.Count < DETAIL_MAX_COUNT Then
            ' For example, 12 loaded rows make i run from 13 to 250, adding 238 blank rows.
            For i As Integer = Me.data.Fields.Count + 1 To DETAIL_MAX_COUNT
                Me.data.Fields.Add(New SetteiReportFormatField)
            Next
        End If
        Me.grdList.DataContext = Me.data
        If 0 < Me.data.Fields.Count Then
            ' Brings a newly loaded list back to its first row.
            Me.grdList.ScrollIntoView(Me.grdList.Items.GetItemAt(0))
        End If

    End Sub

    ''' <summary>
    ''' Replaces the grid contents with the initial definition of the selected report. Nothing
    ''' reaches disk until btnEntry is clicked.
    ''' </summary>
    Private Sub btnInitialize_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click

        If Me.cboReport.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' No is the default button; any answer but Yes cancels.
        If MessageBoxEx.Show(Me, "[" & Me.cboReport.Text & "]の初期設定を読み込みますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes Then
            Exit Sub
        End If

        Dim defOldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            Dim target As ReportInfo = CType(Me.cboReport.SelectedItem, ReportInfo)
            Dim constat As New RptFmtConstat
            Dim initialBase As String = constat.ReportFormatInitialDirName & "\"
            ' Keeps only the file name of the stored path; for example "...\A.fmt" is read as
            ' initialBase & "A.fmt".
            Me.DisplayList(initialBase & New System.IO.FileInfo(target.FileName).Name)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = defOldCursor
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds an RptFmtRow array from the grid, makes the definition text and replaces the
    ''' selected file. Any exception shows a message and stops the remaining steps.
    ''' </summary>
    Private Sub btnEntry_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEntry.Click
        Dim maker As RptFmtMaker = Nothing
        Dim rptStructures() As RptFmtRow = Nothing
        Dim rptStructure As RptFmtRow = Nothing
        Dim constat As New RptFmtConstat
        ' Starts at -1 so the first kept row lands at index 0 after the increment.
        Dim length As Integer = -1
        Dim newDefinition As String = String.Empty
        Dim other As String = String.Empty
        Dim otherRows() As String = Nothing
        Dim otherNameValue() As String = Nothing
        Dim targetFullFile As String = String.Empty
        Dim oldFullFile As String = String.Empty

        If Me.cboReport.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim defOldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            For Each field As SetteiReportFormatField In Me.data.Fields
                ' Rows with empty Biko and empty Title, such as the padding rows, are left out of
                ' the saved file.
                If String.IsNullOrEmpty(field.Biko) AndAlso _
                    String.IsNullOrEmpty(field.Title) Then
                    Continue For
                End If
                length += 1
                ' Grows the array by one element for each kept row.
                ReDim Preserve rptStructures(length)
                rptStructures(length) = New RptFmtRow
                rptStructure = rptStructures(length)
                rptStructure.Section = field.Section
                ' Removes the section prefix that DisplayList added. If the user edited Biko so it
                ' no longer starts with the section, the whole Biko becomes the Title.
                If Not field.Biko.StartsWith(rptStructure.Section) Then
                    rptStructure.Title = field.Biko
                Else
                    rptStructure.Title = field.Biko.Substring(field.Section.Length)
                End If
                rptStructure.Name = field.Name
                rptStructure.Text = field.Title
                rptStructure.Visible = field.IsDisplay
                ' An empty font leaves FontName at whatever RptFmtRow holds by default.
                If Not String.IsNullOrEmpty(field.FontFamily) Then
                    rptStructure.FontName = field.FontFamily
                End If
                ' Empty numeric cells are written as 0. Width, Height, Left and Top are already
                ' null when outside 0 to 999.9, so those values also become 0.
                rptStructure.FontSize = If(field.FontSize Is Nothing, 0, field.FontSize.Value)
                rptStructure.Width = If(field.Width Is Nothing, 0, field.Width.Value)
                rptStructure.Height = If(field.Height Is Nothing, 0, field.Height.Value)
                rptStructure.Left = If(field.Left Is Nothing, 0, field.Left.Value)
                rptStructure.Top = If(field.Top Is Nothing, 0, field.Top.Value)
                other = field.Other
                If Not String.IsNullOrEmpty(other) Then
                    ' The trailing line feed yields an empty last element, which the empty check
                    ' skips.
                    otherRows = Split(other, OTHER_ROW_SEPARATOR)
                    For i As Integer = 0 To UBound(otherRows)
                        If Not String.IsNullOrEmpty(otherRows(i)) Then
                            otherNameValue = Split(otherRows(i), OTHER_NAME_VALUE_SEPARATOR)
                            rptStructure.SetOther(otherNameValue(0), otherNameValue(1))
                        End If
                    Next
                End If
            Next
            maker = New RptFmtMaker
            ' The combo's current text is passed as the definition name, and the generated text
            ' comes back in newDefinition.
            maker.Make(Me.cboReport.Text, rptStructures, newDefinition)

            '' 旧ファイルをバックアップする
            Dim target As ReportInfo = CType(Me.cboReport.SelectedItem, ReportInfo)
            Dim targetFileName As String = New System.IO.FileInfo(target.FileName).Name
            ' The path is rebuilt from ReportFormatDirName plus the file name rather than from the
            ' stored full path.
            targetFullFile = constat.ReportFormatDirName & "\" & targetFileName
            oldFullFile = constat.ReportFormatDirName & "\" & targetFileName & ".bak"
            ' Overwrites any earlier .bak copy. If the copy fails, the exception skips the write
            ' below.
            System.IO.File.Copy(targetFullFile, oldFullFile, True)

            '' ファイル作成
            Dim sjisInfo As New ShiftJis
            ' False replaces the file instead of appending, and the text is encoded with the
            ' ShiftJis helper's encoding.
            Using writer As New System.IO.StreamWriter(targetFullFile, False, sjisInfo.Encoding)
                writer.Write(newDefinition)
                writer.Flush()
                writer.Close()
            End Using

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = defOldCursor
        End Try

    End Sub

    ''' <summary>
    ''' Enter is marked handled so the grid's own Enter handling is skipped; CommonClass then moves
    ''' focus to the next column.
    ''' </summary>
    Private Sub grdList_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles grdList.PreviewKeyDown
        Dim visualElement As System.Windows.UIElement = CType(e.OriginalSource, System.Windows.UIElement)
        If e.Key = Key.Enter AndAlso visualElement IsNot Nothing Then
            e.Handled = True
            CommonClass.MoveToNextColumnForDataGrid(Me.grdList)
        End If

    End Sub

    ' 現在の画面の解像度に合わせてスケールを変更する。
    Private Sub SetteiReportFormat_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized

        CommonClass.WindowScale(Me)

    End Sub

    Private Sub cboReport_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboReport.SelectionChanged

        ' Ignores events that only remove a selection, such as the one raised when SetReport
        ' clears ItemsSource.
        If e.AddedItems Is Nothing OrElse e.AddedItems.Count = 0 Then
            Exit Sub
        End If

        Dim defOldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try

            Dim target As ReportInfo = CType(e.AddedItems.Item(0), ReportInfo)
            Me.DisplayList(target.FileName)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = defOldCursor
        End Try

    End Sub

End Class
