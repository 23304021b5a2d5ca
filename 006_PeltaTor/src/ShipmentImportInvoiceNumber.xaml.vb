' Lets the user pick a shipping CSV file in one of four layouts chosen by radio buttons, shows
' each record matched to its order in a checkable grid, and writes the checked rows' TRANSFERNO
' values into CHUMON_Z. On load, the last file path and layout are read from settings, and the
' radio buttons are collected and wired to a handler that shows or hides the Type and Qty grid
' columns. DisplayList parses the file through GetCSVParser, resolves each record's KanriNo field
' through GetOrderInfo against CHUMON, and binds a table built by MakeDisplayDataTable.
' btnImport_Click then updates the checked rows inside a transaction, asks before overwriting
' numbers already stored, and saves the path and layout only after an import succeeds.
Imports Tortevex.Tsuhan.Common
Imports System.Text
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ShipmentImportInvoiceNumber
#Region "Fields(Private)"
    ''' <summary>
    ''' Database handle passed in by the caller; GetOrderInfo reads CHUMON through it and
    ''' btnImport_Click runs its transaction on it.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    ''' <summary>
    ''' Layout radio buttons sharing optTypeB2V6's group, filled once on load; GetCheckedType and
    ''' InitialWindow search only this list.
    ''' </summary>
    Private typeList As New List(Of RadioButton)
    ''' <summary>
    ''' File path from the previous successful import, read from settings on load; OpenFileName uses
    ''' it to preset the dialog's folder and file name.
    ''' </summary>
    Private prevCsvPath As String = String.Empty
    ''' <summary>
    ''' Layout label from the previous import; InitialWindow compares it with each radio button's
    ''' Content to restore the selection.
    ''' </summary>
    Private prevCsvType As String = String.Empty
    ''' <summary>
    ''' Set only after DisplayList has parsed a file without error; btnImport_Click writes it back
    ''' to settings as the next run's prevCsvPath.
    ''' </summary>
    Private selectCsvPath As String = String.Empty
#End Region

#Region "Enumrations"
    ''' <summary>
    ''' Column names of the display DataTable. ISCHECKED must equal the literal that CheckAll writes
    ''' to.
    ''' </summary>
    Private Class ListColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const ID As String = "ID"
        Public Const TRANSFERNO As String = "送り状番号"
        Public Const COMPANY As String = "会社名"
        Public Const SIMEI As String = "氏名"
        Public Const SOUFSIMEI As String = "届け先氏名"
        Public Const ITEMNAME1 As String = "商品名１"
        Public Const TYPE As String = "種別"
        Public Const QTY As String = "個数"
        Public Const SOUFNO As String = "送付NO"
    End Class
    ''' <summary>
    ''' Positions of the grid's columns. optTypeChecked indexes grdList.Columns with Type (7) and
    ''' Qty (8), so the grid's column order must match this numbering.
    ''' </summary>
    Private Enum ListColumnKind
        IsChecked = 0
        Id = 1
        TransferNo = 2
        Company = 3
        Simei = 4
        SoufSimei = 5
        ItemName1 = 6
        Type = 7
        Qty = 8
        SoufNo = 9
    End Enum
    ''' <summary>
    ''' Field positions within a B2V6 record. The highest index, 27, is why DisplayList rejects
    ''' records with fewer than 28 fields.
    ''' </summary>
    Private Enum B2V6ColumnKind
        KanriNo = 0
        Type = 1
        DenNo = 3
        SoufName = 15
        ItemName1 = 27
    End Enum
    ''' <summary>
    ''' Field positions within an EHIDEN2 record. Type is index 34, hence the 35-field minimum.
    ''' DisplayList shows this field in the Qty column, not the Type column.
    ''' </summary>
    Private Enum EHIDEN2ColumnKind
        DenNo = 0
        SoufName = 9
        KanriNo = 12
        ItemName1 = 29
        Type = 34
    End Enum
    ''' <summary>
    ''' Field positions within an EHIDEN3 record. Type at index 66 sets the 67-field minimum, and as
    ''' with EHIDEN2 its value fills the Qty column.
    ''' </summary>
    Private Enum EHIDEN3ColumnKind
        DenNo = 0
        SoufName = 14
        KanriNo = 19
        ItemName1 = 39
        Type = 66
    End Enum
    ''' <summary>
    ''' Field positions within a YUPACKR record. ItemName1 at 104 sets the 105-field minimum.
    ''' </summary>
    Private Enum YUPACKRColumndKind
        KanriNo = 0
        DenNo = 1
        Type = 9
        SoufName = 18
        ItemName1 = 104
    End Enum
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Keeps only the reference. The window never opens or closes the database itself.
    ''' </summary>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        InitializeComponent()
        _db = db
    End Sub
#End Region

#Region "Methods(Private)"
    ''' <summary>
    ''' Order matters: settings must be read before InitialWindow looks for the previous layout, and
    ''' typeList must be filled before handlers are attached and before InitialWindow searches it.
    ''' </summary>
    Private Sub ImportInvoiceNumber_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        GetPrevInfo()
        GetTypeRadioButtonList()
        RegisterEventTypeList()
        InitialWindow()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the window to its starting state, used both on load and by the Clear button.
    ''' </summary>
    Private Sub InitialWindow()
        ' B2V6 is the default. It stays checked unless a button whose Content matches the saved
        ' layout label is found below.
        optTypeB2V6.IsChecked = True
        Keyboard.Focus(optTypeB2V6)
        If Not String.IsNullOrEmpty(prevCsvType) Then
            For Each rb As RadioButton In typeList
                If Tortevex.Tsuhan.Common.StringLib.CompareText(rb.Content, prevCsvType) = 0 Then
                    rb.IsChecked = True
                    Keyboard.Focus(rb)
                    Exit For
                End If
            Next
        End If
        ' Called directly because setting IsChecked on a button that is already checked raises no
        ' Checked event. Without this call, the column visibility could stay wrong after Clear.
        optTypeChecked(GetCheckedType, New RoutedEventArgs)
        If Me.grdList.DataContext IsNot Nothing Then
            ' Disposes the bound table before dropping it, so the grid is left empty until another
            ' file is opened.
            CType(Me.grdList.DataContext, DataTable).Dispose()
        End If
        Me.grdList.DataContext = Nothing
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClear.Click
        InitialWindow()
    End Sub

    ''' <summary>
    ''' Sets every row, including unmatched rows whose ID is DBNull, to the header checkbox state.
    ''' With no file loaded, there are no rows and nothing happens.
    ''' </summary>
    Private Sub CheckAll(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If Me.grdList.DataContext Is Nothing Then Exit Sub
        Dim chk As CheckBox = CType(sender, CheckBox)
        For Each r As DataRow In CType(Me.grdList.DataContext, DataTable).Rows
            If chk.IsChecked = True Then
                r.Item("ISCHECKED") = True
            Else
                r.Item("ISCHECKED") = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the empty table that DisplayList fills. Columns are added in the same order as
    ''' ListColumnKind (0 to 9). ID and SOUFNO are Integer, so unmatched rows must store DBNull in
    ''' ID, not an empty string.
    ''' </summary>
    Private Function MakeDisplayDataTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add(ListColumnName.ISCHECKED, GetType(Boolean))
        dt.Columns.Add(ListColumnName.ID, GetType(Integer))
        dt.Columns.Add(ListColumnName.TRANSFERNO, GetType(String))
        dt.Columns.Add(ListColumnName.COMPANY, GetType(String))
        dt.Columns.Add(ListColumnName.SIMEI, GetType(String))
        dt.Columns.Add(ListColumnName.SOUFSIMEI, GetType(String))
        dt.Columns.Add(ListColumnName.ITEMNAME1, GetType(String))
        dt.Columns.Add(ListColumnName.TYPE, GetType(String))
        dt.Columns.Add(ListColumnName.QTY, GetType(String))
        dt.Columns.Add(ListColumnName.SOUFNO, GetType(Integer))
        Return dt
    End Function

    ''' <summary>
    ''' A cancelled dialog returns an empty string, and then nothing is loaded. The file is also
    ''' skipped silently if it vanished after selection.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOpen.Click
        Dim fileName As String = OpenFileName()
        If Not String.IsNullOrEmpty(fileName) Then
            If Not File.Exists(fileName) Then Exit Sub
            DisplayList(fileName)
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is not confirmed.
    ''' </summary>
    Private Function OpenFileName() As String
        Dim ret As String = String.Empty
        Dim ofd As New Microsoft.Win32.OpenFileDialog
        ofd.AddExtension = True
        ofd.CheckPathExists = True
        ofd.CheckFileExists = True
        ofd.Filter = "CSVファイル (*.csv) |*.csv|全てのファイル (*.*) |*.*"
        ofd.FilterIndex = 0
        ' With no saved path, the dialog opens in the user's Documents folder. Otherwise it opens
        ' in the saved file's folder with that file name preselected.
        If String.IsNullOrEmpty(prevCsvPath) Then
            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ofd.FileName = String.Empty
        Else
            Dim fi As New FileInfo(prevCsvPath)
            ofd.InitialDirectory = fi.DirectoryName
            ofd.FileName = fi.Name
        End If
        ofd.Multiselect = False
        ofd.ReadOnlyChecked = False
        ofd.RestoreDirectory = True
        ofd.ShowReadOnly = False
        ofd.Title = "ファイルを開く"
        If True = ofd.ShowDialog(Me) Then
            ret = ofd.FileName
        End If
        Return ret
    End Function

    Private Sub GetPrevInfo()
        prevCsvPath = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "SHIPMENTCSVPATH")
        prevCsvType = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "SHIPMENTCSVMODE")
    End Sub

    ''' <summary>
    ''' Only direct logical children of ufgType are examined, and only RadioButtons in optTypeB2V6's
    ''' GroupName are kept.
    ''' </summary>
    Private Sub GetTypeRadioButtonList()
        Dim rb As RadioButton = Nothing
        For Each c As Control In LogicalTreeHelper.GetChildren(ufgType)
            If TypeOf c Is RadioButton Then
                rb = CType(c, RadioButton)
                If String.Compare(rb.GroupName, optTypeB2V6.GroupName) = 0 Then
                    typeList.Add(rb)
                End If
            End If
        Next
    End Sub

    Private Sub RegisterEventTypeList()
        For Each rb As RadioButton In typeList
            AddHandler rb.Checked, AddressOf optTypeChecked
        Next
    End Sub

    ''' <summary>
    ''' Shared Checked handler. It ignores its arguments and reads the current selection instead, so
    ''' InitialWindow can call it directly. B2V6 and YupackR show the Type column; EHiden2 and
    ''' EHiden3 show the Qty column. Any other button hides both.
    ''' </summary>
    Private Sub optTypeChecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim rb As RadioButton = GetCheckedType()
        If rb Is Nothing Then Exit Sub
        Dim showType As Boolean = False
        Dim showQty As Boolean = False
        If String.Compare(rb.Name, optTypeB2V6.Name) = 0 Then
            showType = True
        ElseIf String.Compare(rb.Name, optTypeEHiden2.Name) = 0 Then
            showQty = True
        ElseIf String.Compare(rb.Name, optTypeEHiden3.Name) = 0 Then
            showQty = True
        ElseIf String.Compare(rb.Name, optTypeYupackR.Name) = 0 Then
            showType = True
        End If
        If showType Then
            Me.grdList.Columns(ListColumnKind.Type).Visibility = System.Windows.Visibility.Visible
        Else
            Me.grdList.Columns(ListColumnKind.Type).Visibility = System.Windows.Visibility.Collapsed
        End If
        If showQty Then
            Me.grdList.Columns(ListColumnKind.Qty).Visibility = System.Windows.Visibility.Visible
        Else
            Me.grdList.Columns(ListColumnKind.Qty).Visibility = System.Windows.Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Returns the first checked button in typeList, or Nothing if none is checked. Callers exit
    ''' early on Nothing.
    ''' </summary>
    Private Function GetCheckedType() As RadioButton
        Dim ret As RadioButton = Nothing
        For Each rb As RadioButton In typeList
            If rb.IsChecked = True Then
                ret = rb
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Parses the file in the selected layout into a new table and binds it. Any exception,
    ''' including a record with too few fields, aborts the whole file and is shown in a message box.
    ''' The new table is bound only at the end, so a partial table is never shown.
    ''' </summary>
    Private Sub DisplayList(ByVal fileName As String)
        Dim rb As RadioButton = GetCheckedType()
        If rb Is Nothing Then Exit Sub

        ' The previous table is disposed before parsing starts, whether or not the new file then
        ' loads.
        If Me.grdList.DataContext IsNot Nothing Then
            CType(Me.grdList.DataContext, DataTable).Dispose()
        End If

        ' Finally restores the saved cursor, so the wait cursor never outlives this method, even
        ' on error.
        Dim prevCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Dim record() As String
            Dim dt As DataTable
            Dim dr As DataRow
            Dim orderId As Integer = 0
            Dim orderCompany As String = String.Empty
            Dim soufNo As Integer = 0
            Dim orderName As String = String.Empty
            ' Header flag for the three layouts that skip their first record. B2V6 has no header
            ' and never reads it.
            Dim header As Boolean = False

            dt = MakeDisplayDataTable()
            dr = Nothing
            Dim sb As New StringBuilder
            If String.Compare(rb.Name, optTypeB2V6.Name) = 0 Then
                Using csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser = GetCSVParser(fileName)
                    While csvParser.EndOfData = False
                        record = csvParser.ReadFields
                        ' Checked per record, not once per file. A short record anywhere throws,
                        ' even after earlier rows have been read.
                        If record.Count < 28 Then
                            Throw New ApplicationException("Ｂ２(Ｖer６)用のＣＳＶファイルではありません。")
                        End If
                        ' GetOrderInfo resets all four ByRef values first, so nothing from the
                        ' previous record carries over.
                        GetOrderInfo(record(B2V6ColumnKind.KanriNo), orderId, soufNo, orderCompany, orderName)
                        dr = dt.NewRow
                        ' A row starts checked only when both the order ID and the SOUF number
                        ' resolved to nonzero values. Otherwise it is unchecked with ID set to
                        ' DBNull, and its company and name come back empty.
                        If orderId <> 0 AndAlso soufNo <> 0 Then
                            dr.Item(ListColumnName.ISCHECKED) = True
                            dr.Item(ListColumnName.ID) = orderId
                        Else
                            dr.Item(ListColumnName.ISCHECKED) = False
                            dr.Item(ListColumnName.ID) = DBNull.Value
                        End If
                        dr.Item(ListColumnName.TRANSFERNO) = record(B2V6ColumnKind.DenNo)
                        dr.Item(ListColumnName.COMPANY) = orderCompany
                        dr.Item(ListColumnName.SIMEI) = orderName
                        dr.Item(ListColumnName.SOUFSIMEI) = record(B2V6ColumnKind.SoufName)
                        dr.Item(ListColumnName.ITEMNAME1) = record(B2V6ColumnKind.ItemName1)
                        sb.Length = 0
                        ' Type codes 2 to 7 each get their own label. Any other value, including 1
                        ' and whatever EmptyToZeroI returns for an empty field, falls to the Case
                        ' Else label.
                        Select Case StringLib.EmptyToZeroI(record(B2V6ColumnKind.Type))
                            Case 2
                                sb.Append("コレクト")
                            Case 3
                                sb.Append("DM便")
                            Case 4
                                sb.Append("タイム")
                            Case 5
                                sb.Append("着払")
                            Case 6
                                sb.Append("メール便速達サービス")
                            Case 7
                                sb.Append("ネコポス")
                            Case Else
                                sb.Append("発払")
                        End Select
                        dr.Item(ListColumnName.TYPE) = sb.ToString()
                        dr.Item(ListColumnName.QTY) = String.Empty
                        dr.Item(ListColumnName.SOUFNO) = soufNo
                        dt.Rows.Add(dr)
                    End While
                    csvParser.Close()
                End Using
            ElseIf String.Compare(rb.Name, optTypeEHiden2.Name) = 0 Then
                Using csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser = GetCSVParser(fileName)
                    While csvParser.EndOfData = False
                        record = csvParser.ReadFields
                        ' The first record of the file is taken as a header and skipped without
                        ' validation.
                        If header = False Then
                            header = True
                        Else
                            If record.Count < 35 Then
                                Throw New ApplicationException("ｅ飛伝Ⅱ用のＣＳＶファイルではありません。")
                            End If

                            GetOrderInfo(record(EHIDEN2ColumnKind.KanriNo), orderId, soufNo, orderCompany, orderName)
                            dr = dt.NewRow
                            If orderId <> 0 AndAlso soufNo <> 0 Then
                                dr.Item(ListColumnName.ISCHECKED) = True
                                dr.Item(ListColumnName.ID) = orderId
                            Else
                                dr.Item(ListColumnName.ISCHECKED) = False
                                dr.Item(ListColumnName.ID) = DBNull.Value
                            End If
                            dr.Item(ListColumnName.TRANSFERNO) = record(EHIDEN2ColumnKind.DenNo)
                            dr.Item(ListColumnName.COMPANY) = orderCompany
                            dr.Item(ListColumnName.SIMEI) = orderName
                            dr.Item(ListColumnName.SOUFSIMEI) = record(EHIDEN2ColumnKind.SoufName)
                            dr.Item(ListColumnName.ITEMNAME1) = record(EHIDEN2ColumnKind.ItemName1)
                            dr.Item(ListColumnName.TYPE) = String.Empty
                            ' The field at EHIDEN2ColumnKind.Type is stored as the Qty value,
                            ' while the TYPE column stays empty. This matches optTypeChecked
                            ' showing only Qty for this layout.
                            dr.Item(ListColumnName.QTY) = record(EHIDEN2ColumnKind.Type)
                            dr.Item(ListColumnName.SOUFNO) = soufNo
                            dt.Rows.Add(dr)
                        End If
                    End While
                    csvParser.Close()
                End Using
            ElseIf String.Compare(rb.Name, optTypeEHiden3.Name) = 0 Then
                Using csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser = GetCSVParser(fileName)
                    While csvParser.EndOfData = False
                        record = csvParser.ReadFields
                        ' Same header skip as EHIDEN2. header cannot already be True here, because
                        ' only one layout branch runs per call.
                        If header = False Then
                            header = True
                        Else
                            If record.Count < 67 Then
                                Throw New ApplicationException("ｅ飛伝Ⅲ用のＣＳＶファイルではありません。")
                            End If
                            GetOrderInfo(record(EHIDEN3ColumnKind.KanriNo), orderId, soufNo, orderCompany, orderName)
                            dr = dt.NewRow
                            If orderId <> 0 AndAlso soufNo <> 0 Then
                                dr.Item(ListColumnName.ISCHECKED) = True
                                dr.Item(ListColumnName.ID) = orderId
                            Else
                                dr.Item(ListColumnName.ISCHECKED) = False
                                dr.Item(ListColumnName.ID) = DBNull.Value
                            End If
                            dr.Item(ListColumnName.TRANSFERNO) = record(EHIDEN3ColumnKind.DenNo)
                            dr.Item(ListColumnName.COMPANY) = orderCompany
                            dr.Item(ListColumnName.SIMEI) = orderName
                            dr.Item(ListColumnName.SOUFSIMEI) = record(EHIDEN3ColumnKind.SoufName)
                            dr.Item(ListColumnName.ITEMNAME1) = record(EHIDEN3ColumnKind.ItemName1)
                            dr.Item(ListColumnName.TYPE) = String.Empty
                            ' As in EHIDEN2, the field named Type feeds the Qty column.
                            dr.Item(ListColumnName.QTY) = record(EHIDEN3ColumnKind.Type)
                            dr.Item(ListColumnName.SOUFNO) = soufNo
                            dt.Rows.Add(dr)
                        End If
                    End While
                    csvParser.Close()
                End Using
            ElseIf String.Compare(rb.Name, optTypeYupackR.Name) = 0 Then
                Using csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser = GetCSVParser(fileName)
                    While csvParser.EndOfData = False
                        record = csvParser.ReadFields
                        ' The first record is skipped as a header before any field-count check.
                        If header = False Then
                            header = True
                        Else
                            If record.Count < 105 Then
                                Throw New ApplicationException("ゆうパックプリントＲ用のＣＳＶファイルではありません。")
                            End If
                            GetOrderInfo(record(YUPACKRColumndKind.KanriNo), orderId, soufNo, orderCompany, orderName)
                            dr = dt.NewRow
                            If orderId <> 0 AndAlso soufNo <> 0 Then
                                dr.Item(ListColumnName.ISCHECKED) = True
                                dr.Item(ListColumnName.ID) = orderId
                            Else
                                dr.Item(ListColumnName.ISCHECKED) = False
                                dr.Item(ListColumnName.ID) = DBNull.Value
                            End If
                            dr.Item(ListColumnName.TRANSFERNO) = record(YUPACKRColumndKind.DenNo)
                            dr.Item(ListColumnName.COMPANY) = orderCompany
                            dr.Item(ListColumnName.SIMEI) = orderName
                            dr.Item(ListColumnName.SOUFSIMEI) = record(YUPACKRColumndKind.SoufName)
                            dr.Item(ListColumnName.ITEMNAME1) = record(YUPACKRColumndKind.ItemName1)
                            ' Only the exact text "2" gets a label. Any other value, including "
                            ' 2" with spaces, leaves TYPE empty.
                            If String.Compare(record(YUPACKRColumndKind.Type), "2") = 0 Then
                                dr.Item(ListColumnName.TYPE) = "代引き"
                            Else
                                dr.Item(ListColumnName.TYPE) = String.Empty
                            End If
                            dr.Item(ListColumnName.QTY) = String.Empty
                            dr.Item(ListColumnName.SOUFNO) = soufNo
                            dt.Rows.Add(dr)
                        End If
                    End While
                    csvParser.Close()
                End Using
            End If
            ' Bound only after the whole file parsed. selectCsvPath is set right after, so a
            ' failed load keeps the earlier path for the next import.
            Me.grdList.DataContext = dt
            selectCsvPath = fileName
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = prevCursor
        End Try
    End Sub

    ''' <summary>
    ''' Code page 932, comma delimiter, quoted fields allowed, and whitespace kept as it is inside
    ''' fields. The caller owns the parser and disposes it with Using.
    ''' </summary>
    Private Function GetCSVParser(ByVal fileName As String) As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim csvParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding(932))
        csvParser.TextFieldType = FileIO.FieldType.Delimited
        csvParser.Delimiters = New String() {","}
        csvParser.HasFieldsEnclosedInQuotes = True
        csvParser.TrimWhiteSpace = False
        Return csvParser
    End Function

    ''' <summary>
    ''' Splits value at "-" into an order ID and SOUF number and looks up the order's company and
    ''' name in CHUMON. For example, "1234-2" gives ID 1234 and number 2. "1234" (no dash) and
    ''' "1-2-3" (three parts) both leave everything at zero or empty.
    ''' </summary>
    Private Sub GetOrderInfo(ByVal value As String, ByRef orderId As Integer, ByRef soufNo As Integer, ByRef orderCompany As String, ByRef orderName As String)
        orderId = 0
        soufNo = 0
        orderCompany = String.Empty
        orderName = String.Empty
        If value.IndexOf("-") = -1 Then Exit Sub
        Dim val() As String = value.Split("-"c)
        If val.Count <> 2 Then Exit Sub
        orderId = StringLib.EmptyToZeroI(val(0))
        soufNo = StringLib.EmptyToZeroI(val(1))
        ' If either part converts to 0 (for example "0-5"), both are cleared, so callers can test
        ' either one.
        If orderId = 0 OrElse soufNo = 0 Then
            orderId = 0
            soufNo = 0
            Exit Sub
        End If
        Dim sb As New StringBuilder
        sb.Append("SELECT")
        sb.Append(" [会社名]")
        sb.Append(",[氏名]")
        sb.Append(" FROM [CHUMON]")
        sb.AppendFormat(" WHERE [ID] = {0}", orderId)
        ' When no CHUMON row has this ID, both numbers are zeroed as well, so the caller leaves
        ' that row unchecked.
        Using dt As DataTable = _db.Read(sb.ToString)
            If dt.Rows.Count = 0 Then
                orderId = 0
                soufNo = 0
                Exit Sub
            End If
            Dim dr As DataRow = dt.Rows(0)
            orderCompany = StringLib.NullToEmpty(dr.Item("会社名").ToString)
            orderName = StringLib.NullToEmpty(dr.Item("氏名").ToString)
        End Using
    End Sub

    ''' <summary>
    ''' Writes each checked row's TRANSFERNO into CHUMON_Z, matched on ID and SOUF_NO, inside one
    ''' transaction. Without a loaded table it does nothing.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnImport.Click
        If Me.grdList.DataContext Is Nothing Then Exit Sub
        Dim prevCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            _db.Transaction = True
            Dim sb As New StringBuilder
            Dim cnt As Integer = 0
            Dim isCheck As Boolean = False
            Dim sbMessage As New StringBuilder
            Dim confirm As Confirm4Pattern = Nothing
            Dim allYes As Boolean = False
            For Each dr As DataRow In CType(Me.grdList.DataContext, DataTable).Rows
                ' Unchecked rows are skipped entirely: no lookup, no update, no count.
                If DirectCast(dr.Item(ListColumnName.ISCHECKED), Boolean) = True Then
                    ' Reset for every checked row, so a No answer on one row never carries over to
                    ' the next.
                    isCheck = True
                    ' Once AllYes has been chosen, later rows skip the existing-number lookup and
                    ' are overwritten without asking.
                    If allYes = False Then
                        sb.Length = 0
                        sb.Append("SELECT")
                        sb.Append(" [SOUF_TRANSFERNO]")
                        sb.Append(" FROM [CHUMON_Z]")
                        ' For a row whose ID is DBNull, ToString yields an empty string before
                        ' conversion.
                        sb.AppendFormat(" WHERE [ID] = {0}", StringLib.EmptyToZeroI(dr.Item(ListColumnName.ID).ToString))
                        sb.AppendFormat(" AND [SOUF_NO] = {0}", StringLib.EmptyToZeroI(dr.Item(ListColumnName.SOUFNO).ToString))
                        Using dt As DataTable = _db.Read(sb.ToString)
                            ' Asks only when a CHUMON_Z row exists and its SOUF_TRANSFERNO is
                            ' non-empty. A missing row or an empty value goes straight to the
                            ' update.
                            If 0 < dt.Rows.Count AndAlso Not String.IsNullOrEmpty(dt.Rows(0).Item("SOUF_TRANSFERNO").ToString) Then
                                sbMessage.Length = 0
                                sbMessage.AppendFormat("ID：{0}", dr.Item(ListColumnName.ID).ToString)
                                sbMessage.AppendFormat(" {0}", dr.Item(ListColumnName.SIMEI).ToString)
                                sbMessage.AppendLine()
                                sbMessage.AppendLine("は、既に送り状番号が入力されています。")
                                sbMessage.AppendLine()
                                sbMessage.Append("上書きしますか？")
                                confirm = New Confirm4Pattern
                                confirm.Message = sbMessage.ToString
                                confirm.Owner = Me
                                confirm.ShowDialog()
                                Select Case confirm.Result
                                    Case Confirm4Pattern.ResultKind.AllYes
                                        ' Sets allYes and leaves isCheck True, so the current row
                                        ' is overwritten too.
                                        allYes = True
                                    Case Confirm4Pattern.ResultKind.Cancel
                                        ' Undoes the rows written so far and leaves at once, so the
                                        ' later steps in this method do not run: the settings are not
                                        ' saved, the count is not shown, and the order detail window
                                        ' is not refreshed.
                                        _db.RollBack()
                                        ' Exit Sub inside the Try still runs the Finally block, so
                                        ' the cursor is restored even on Cancel.
                                        Exit Sub
                                    Case Confirm4Pattern.ResultKind.No
                                        ' Skips only the update of this row. The loop goes on with
                                        ' the next row.
                                        isCheck = False
                                    Case Confirm4Pattern.ResultKind.Yes
                                        '処理なし
                                End Select
                                confirm = Nothing
                            End If
                        End Using
                    End If
                    If isCheck Then
                        sb.Length = 0
                        sb.Append("UPDATE [CHUMON_Z] SET")
                        sb.AppendFormat(" SOUF_TRANSFERNO = '{0}'", _db.Escape(StringLib.NullToEmpty(dr.Item(ListColumnName.TRANSFERNO).ToString)))
                        sb.AppendFormat(" WHERE [ID] = {0}", StringLib.EmptyToZeroI(dr.Item(ListColumnName.ID).ToString))
                        sb.AppendFormat(" AND [SOUF_NO] = {0}", StringLib.EmptyToZeroI(dr.Item(ListColumnName.SOUFNO).ToString))
                        _db.Execute(sb.ToString)
                        ' cnt counts UPDATE statements issued, not rows the database reports as
                        ' changed.
                        cnt += 1
                    End If
                End If
            Next
            ' Leaves transaction mode only after every row has been written. An exception before
            ' this point goes to the Catch block, which rolls back.
            _db.Transaction = False
            ' Settings are saved only on this success path, so GetPrevInfo restores the path and
            ' layout of the last successful import.
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, selectCsvPath, "SHIPMENTCSVPATH")
            ' Stores the checked button's Content. InitialWindow later matches this text against
            ' each button's Content, so changing a button's label breaks the restore of the saved
            ' layout.
            If optTypeB2V6.IsChecked = True Then
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, optTypeB2V6.Content, "SHIPMENTCSVMODE")
            ElseIf optTypeEHiden2.IsChecked = True Then
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, optTypeEHiden2.Content, "SHIPMENTCSVMODE")
            ElseIf optTypeEHiden3.IsChecked = True Then
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, optTypeEHiden3.Content, "SHIPMENTCSVMODE")
            ElseIf optTypeYupackR.IsChecked = True Then
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, optTypeYupackR.Content, "SHIPMENTCSVMODE")
            End If

            ' Reports cnt, which does not include rows skipped with No or rows left unchecked.
            MessageBoxEx.Show(Me, String.Format("{0}件の送り状番号を取り込みました。", cnt), Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)

        Catch ex As Exception
            ' Undoes every update made in this run before the error is shown.
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = prevCursor
        End Try
        ' Runs after both success and error. Only the Cancel path exits before reaching it.
        Dim ow As PeltaTor.OrderDetail = CommonClass.GetOrderDetailWindow()
        If ow IsNot Nothing Then
            ow.UpdateDeliveryNo()
            ow = Nothing
        End If
    End Sub

    ''' <summary>
    ''' SourceInitialized fires when the window's native handle is created, before Loaded, so the
    ''' scaling is applied before the controls are set up.
    ''' </summary>
    Private Sub ShipmentImportInvoiceNumber_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

#End Region
End Class
