' A settings window lets the user pick a report from the enabled rows of the REPORT table, see its
' stored print settings, and write the edited values back with a single UPDATE. On load the report
' list and the installed printers are filled, the screen is reset, and the report number given
' through ReportNo is selected. That selection raises the report handler, which reads the report's
' settings through the data layer and passes them to Display to copy onto the controls. Choosing a
' printer rebuilds the paper source and paper size lists from that printer's attributes, so
' Display must select the printer before it looks up the source and size. The save button checks
' the selections and builds the UPDATE from the current state of the controls.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common

Partial Public Class SettingPrint

#Region "変数定義"

    ''' <summary>
    ''' Database connection handed in by the constructor; the report list, each report's settings
    ''' and the final UPDATE all go through it.
    ''' </summary>
    Dim _db As Tortevex.Tsuhan.Data.Database = Nothing

    ''' <summary>
    ''' Report number to select when the window loads; it stays 0 unless the caller sets ReportNo
    ''' before the window is shown.
    ''' </summary>
    Dim _reportNo As Integer = 0
    Public WriteOnly Property ReportNo As Integer
        Set(value As Integer)
            _reportNo = value
        End Set
    End Property

    'コンボボックスに表示するレポートリスト
    Private reports As New List(Of ReportInfo)

    '給紙方法
    Dim _paperBin As New List(Of PaperBinSize)

    '用紙サイズ
    Dim _paperSize As New List(Of PaperBinSize)

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="db"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        InitializeComponent()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        'Fix 2015.06.24 start
        _db = db
        'Fix 2015.06.24 end

    End Sub

#End Region

#Region "イベント処理 ロード時"

    ''' <summary>
    ''' ロード時 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SettingPrint_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'レポートコンボボックスを設定する
        SetReportCombo()

        'プリンタコンボボックスを設定する
        SetPrinterCombo()

        '画面を初期状態にする
        InitialScreen()

        'レポートコンボボックス選択値を設定する
        cboList.SelectedValue = _reportNo.ToString()

    End Sub

#End Region

#Region "画面を初期状態にする"

    ''' <summary>
    ''' 画面を初期状態にする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' This runs after both combos are filled and before the Loaded handler assigns the report
        ' selection, so the screen stays in this blank state when no report ends up selected.
        cboList.SelectedIndex = -1
        cboDeviceName.SelectedIndex = -1
        cboPaperBin.SelectedIndex = -1
        cboPaperSize.SelectedIndex = -1

        ' The normal paper type is the default until a report's Paper_type says otherwise.
        optPaperTypeNormal.IsChecked = True

        ' Margins start at "0" so the save path has a number to convert; the current-value labels
        ' are filled only once a report is displayed.
        txtLeftMargin.Text = "0"
        lblLeftMargin.Content = String.Empty
        txtTopMargin.Text = "0"
        lblTopMargin.Content = String.Empty

        ' An empty field label also controls saving: the matching FLD_TXT column is left out of
        ' the UPDATE while its label is empty.
        lblFld_lbl1.Content = String.Empty
        lblFld_lbl2.Content = String.Empty
        lblFld_lbl3.Content = String.Empty
        lblFld_lbl4.Content = String.Empty
        lblFld_lbl5.Content = String.Empty

        txtFld_txt1.Text = String.Empty
        txtFld_txt2.Text = String.Empty
        txtFld_txt3.Text = String.Empty
        txtFld_txt4.Text = String.Empty
        txtFld_txt5.Text = String.Empty

    End Sub

#End Region

#Region "イベント処理 閉じるボタンクリック"

    ''' <summary>
    ''' 閉じるボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click

        'フォームを閉じる
        Me.Close()

    End Sub

#End Region

#Region "レポートコンボボックスを設定する"

    ''' <summary>
    ''' レポートコンボボックスを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetReportCombo()

        ' The ItemsSource is detached and the shared list emptied before the reload; a plain List
        ' raises no change notice, so the combo only shows the new rows when it is rebound at the
        ' end.
        cboList.ItemsSource = Nothing
        reports.Clear()

        'SQL文作成
        Dim sbSql As XElement =
       <SQL>
			SELECT
				[REPORT_NO]
				,[REPORT_NAME]
			FROM [REPORT]
			WHERE [ENABLED] = 1
			ORDER BY
				[ORD]
		 </SQL>

        ' The XML literal keeps the query's indentation, so the text is trimmed and its tabs
        ' turned into spaces before it is sent.
        Dim sql As String = sbSql.Value.Trim.Replace(vbTab, " ")
        Using dt As DataTable = _db.Read(sql)
            For Each dr As DataRow In dt.Rows

                ' Both columns are read as text; the report number stays a string and is converted
                ' to the report enumeration only when a report is chosen.
                reports.Add(New ReportInfo(StringLib.NullToEmpty(dr("REPORT_NO").ToString()), StringLib.NullToEmpty(dr("REPORT_NAME").ToString())))

            Next
        End Using

        cboList.ItemsSource = reports

    End Sub

#End Region

#Region "プリンタコンボボックスを設定する"

    ''' <summary>
    ''' プリンタコンボボックスを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPrinterCombo()

        ' Printer names are added as plain strings, which the printer selection handler casts back
        ' with CType(..., String).
        cboDeviceName.Items.Clear()

        Dim sPrtName As String
        ' InstalledPrinters lists the printers installed on the machine the window runs on, so the
        ' list differs between machines.
        For Each sPrtName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboDeviceName.Items.Add(sPrtName)
        Next

    End Sub

#End Region

#Region "イベント処理 レポートコンボボックス"

    ''' <summary>
    ''' レポートコンボボックス
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">レポートコンボボックスが選択されたイベント</param>
    ''' <remarks></remarks>
    Private Sub cboList_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboList.SelectionChanged

        ' Deselecting also raises this event with nothing added; only a newly chosen report is
        ' loaded.
        If e.AddedItems Is Nothing Then Return
        If e.AddedItems.Count = 0 Then Return

        ' The cursor is saved so the Finally block can restore it even when loading the report
        ' throws.
        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            'レポート
            Dim info As ReportInfo = CType(e.AddedItems(0), ReportInfo)

            'データベースプロパティ取得
            Dim dbRep As New Tortevex.Tsuhan.Data.Report(_db, CType(CShort(StringLib.EmptyToZeroI(info.NO)), Tortevex.Tsuhan.Data.Report.ReportNo))

            'データベースの値を画面へ反映する
            Me.Display(dbRep)

        Catch ex As Exception

            'エラー内容の表示
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)

        Finally

            'カーソルを元に戻す
            Me.Cursor = cur

        End Try

    End Sub

#End Region

#Region "データベースの値を画面へ反映する"

    ''' <summary>
    ''' データベースの値を画面へ反映する
    ''' </summary>
    ''' <param name="dbRep">レポート</param>
    ''' <remarks></remarks>
    Private Sub Display(ByRef dbRep As Tortevex.Tsuhan.Data.Report)

        'プリンタ名
        For i As Integer = 0 To cboDeviceName.Items.Count - 1
            ' Printer names are matched case-insensitively. Setting SelectedIndex raises
            ' cboDeviceName_SelectionChanged at once, which refills the source and size lists for
            ' that printer, and the lookups below depend on that. When nothing matches, or the
            ' same index is already selected, the current printer and its lists stay as they were.
            If String.Compare(dbRep.Device_name, CStr(cboDeviceName.Items(i)), True) = 0 _
            Then
                cboDeviceName.SelectedIndex = i
                Exit For
            End If
        Next

        '給紙方法
        If Not String.IsNullOrEmpty(dbRep.Paper_bin_name) Then
            ' The stored source name is tried first and compared case-insensitively with each
            ' entry's Name; the numeric code is used only when the stored name is empty.
            For i As Integer = 0 To cboPaperBin.Items.Count - 1
                If String.Compare(dbRep.Paper_bin_name, CType(cboPaperBin.Items(i), PaperBinSize).Name, True) = 0 _
                Then
                    cboPaperBin.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            ' Fallback by code: Paper_bin is turned into text and compared with each entry's NO,
            ' so a stored 15 selects the entry whose NO is "15". With no match, the selection left
            ' by the printer handler is kept.
            For i As Integer = 0 To cboPaperBin.Items.Count - 1
                If String.Compare(CStr(dbRep.Paper_bin), CType(cboPaperBin.Items(i), PaperBinSize).NO, True) = 0 _
                Then
                    cboPaperBin.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        '用紙サイズ
        If Not String.IsNullOrEmpty(dbRep.Paper_size_name) Then
            ' This is the same lookup as for the paper source: the name first, and the numeric
            ' code only when the stored name is empty.
            For i As Integer = 0 To cboPaperSize.Items.Count - 1
                If String.Compare(dbRep.Paper_size_name, CType(cboPaperSize.Items(i), PaperBinSize).Name, True) = 0 _
                Then
                    cboPaperSize.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
            For i As Integer = 0 To cboPaperSize.Items.Count - 1
                ' Example: a Paper_size of 9 becomes "9" and selects the entry with that NO;
                ' otherwise the size chosen by the printer handler remains.
                If String.Compare(CStr(dbRep.Paper_size), CType(cboPaperSize.Items(i), PaperBinSize).NO, True) = 0 _
                Then
                    cboPaperSize.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        '指定された紙サイズを使用
        If dbRep.Paper_type = 1 Then
            ' A Paper_type of 1 selects the custom size option and any other value selects the
            ' normal one, matching the 1 or 0 that the save writes.
            optPaperTypeCustom.IsChecked = True
        Else
            optPaperTypeNormal.IsChecked = True
        End If

        ' Margins are stored in tenths of a millimetre and shown divided by 10; for example, a
        ' stored 125 appears as "12.5" and the label reads 現在値 12.5mm.
        txtLeftMargin.Text = (dbRep.Margin_left / 10).ToString()
        ' The label keeps the value read from the database, so the user can compare it with the
        ' edited text in the box.
        lblLeftMargin.Content = "現在値 " + txtLeftMargin.Text + "mm"

        txtTopMargin.Text = (dbRep.Margin_top / 10).ToString()
        lblTopMargin.Content = "現在値 " + txtTopMargin.Text + "mm"

        'プリンタの設定を固定する場合は変更不可
        If dbRep.Use_paper_type = 0 Then
            ' When Use_paper_type is 0, only the option that matches the stored Paper_type stays
            ' enabled, so the paper type is locked; any other Use_paper_type value leaves both
            ' options open.
            If dbRep.Paper_type = 1 Then
                optPaperTypeNormal.IsEnabled = False
                optPaperTypeCustom.IsEnabled = True
            Else
                optPaperTypeCustom.IsEnabled = False
                optPaperTypeNormal.IsEnabled = True
            End If
        Else
            optPaperTypeNormal.IsEnabled = True
            optPaperTypeCustom.IsEnabled = True
        End If

        ' An empty label disables the matching text box, but its text is still loaded; because the
        ' save skips fields with empty labels, those columns keep their stored value.
        lblFld_lbl1.Content = dbRep.Fld_lbl1
        If String.IsNullOrEmpty(dbRep.Fld_lbl1) Then
            txtFld_txt1.IsEnabled = False
        Else
            txtFld_txt1.IsEnabled = True
        End If
        txtFld_txt1.Text = dbRep.Fld_txt1

        lblFld_lbl2.Content = dbRep.Fld_lbl2
        If String.IsNullOrEmpty(dbRep.Fld_lbl2) Then
            txtFld_txt2.IsEnabled = False
        Else
            txtFld_txt2.IsEnabled = True
        End If
        txtFld_txt2.Text = dbRep.Fld_txt2

        lblFld_lbl3.Content = dbRep.Fld_lbl3
        If String.IsNullOrEmpty(dbRep.Fld_lbl3) Then
            txtFld_txt3.IsEnabled = False
        Else
            txtFld_txt3.IsEnabled = True
        End If
        txtFld_txt3.Text = dbRep.Fld_txt3

        lblFld_lbl4.Content = dbRep.Fld_lbl4
        If String.IsNullOrEmpty(dbRep.Fld_lbl4) Then
            txtFld_txt4.IsEnabled = False
        Else
            txtFld_txt4.IsEnabled = True
        End If
        txtFld_txt4.Text = dbRep.Fld_txt4

        lblFld_lbl5.Content = dbRep.Fld_lbl5
        If String.IsNullOrEmpty(dbRep.Fld_lbl5) = True Then
            txtFld_txt5.IsEnabled = False
        Else
            txtFld_txt5.IsEnabled = True
        End If
        txtFld_txt5.Text = dbRep.Fld_txt5

        ' An empty tooltip is reset to Nothing, so a tooltip from the previously shown report does
        ' not carry over.
        If Not String.IsNullOrEmpty(dbRep.Fld_tooltip1) Then
            lblFld_lbl1.ToolTip = dbRep.Fld_tooltip1
        Else
            lblFld_lbl1.ToolTip = Nothing
        End If

        If Not String.IsNullOrEmpty(dbRep.Fld_tooltip2) Then
            lblFld_lbl2.ToolTip = dbRep.Fld_tooltip2
        Else
            lblFld_lbl2.ToolTip = Nothing
        End If

        If Not String.IsNullOrEmpty(dbRep.Fld_tooltip3) Then
            lblFld_lbl3.ToolTip = dbRep.Fld_tooltip3
        Else
            lblFld_lbl3.ToolTip = Nothing
        End If

        If Not String.IsNullOrEmpty(dbRep.Fld_tooltip4) Then
            lblFld_lbl4.ToolTip = dbRep.Fld_tooltip4
        Else
            lblFld_lbl4.ToolTip = Nothing
        End If

        If Not String.IsNullOrEmpty(dbRep.Fld_tooltip5) Then
            lblFld_lbl5.ToolTip = dbRep.Fld_tooltip5
        Else
            lblFld_lbl5.ToolTip = Nothing
        End If

        ' Each text box reuses the tooltip just set on its label, so both show the same hint.
        txtFld_txt1.ToolTip = lblFld_lbl1.ToolTip
        txtFld_txt2.ToolTip = lblFld_lbl2.ToolTip
        txtFld_txt3.ToolTip = lblFld_lbl3.ToolTip
        txtFld_txt4.ToolTip = lblFld_lbl4.ToolTip
        txtFld_txt5.ToolTip = lblFld_lbl5.ToolTip

    End Sub

#End Region

#Region "イベント処理 プリンタ名コンボボックス"

    ''' <summary>
    ''' プリンタ名コンボボックス
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">プリンタ名コンボボックスが選択されたイベント</param>
    ''' <remarks></remarks>
    Private Sub cboDeviceName_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboDeviceName.SelectionChanged

        If e.AddedItems Is Nothing Then Return
        If e.AddedItems.Count = 0 Then Return

        ' Items were added as printer name strings in SetPrinterCombo.
        Dim PrinterName = CType(e.AddedItems(0), String)

        Dim prnAttr As PrinterAttr

        '変更前の給紙方法を記憶
        Dim bin As Integer = -1
        ' The current source and size codes are captured before the lists are rebuilt, so the same
        ' code can be selected again for the new printer; -1 means nothing was selected.
        If cboPaperBin.SelectedIndex > -1 Then
            bin = StringLib.EmptyToZeroI(CStr(cboPaperBin.SelectedValue))
        End If

        '変更前の用紙サイズを記憶
        Dim size As Integer = -1
        If cboPaperSize.SelectedIndex > -1 Then
            size = StringLib.EmptyToZeroI(CStr(cboPaperSize.SelectedValue))
        End If

        '給紙方法コンボボックスをクリア
        cboPaperBin.ItemsSource = Nothing
        ' ItemsSource must be Nothing before Items.Clear, because WPF does not allow changes to
        ' Items while a source is bound.
        cboPaperSize.ItemsSource = Nothing

        cboPaperBin.Items.Clear()
        cboPaperSize.Items.Clear()

        ' A null or empty name leaves both lists empty; the save then skips the source and size
        ' checks and writes 0 with empty names.
        If String.IsNullOrEmpty(PrinterName) Then Return

        prnAttr = New PrinterAttr(PrinterName)

        '給紙方法コンボに設定
        _paperBin.Clear()
        _paperSize.Clear()

        ' PrinterAttr's code and name collections are read in parallel, so entry i of the codes
        ' pairs with entry i of the names.
        For i As Integer = 0 To prnAttr.PaperBinNo.Count - 1
            _paperBin.Add(New PaperBinSize(prnAttr.PaperBinNo(i).ToString(), prnAttr.PaperBinName(i).ToString()))
        Next i

        ' Rebinding the refilled list makes the combo show the new entries.
        cboPaperBin.ItemsSource = _paperBin

        'もとの給紙方法を選択
        If Not bin = -1 Then
            For i As Integer = 0 To cboPaperBin.Items.Count - 1
                ' Codes are compared as integers through EmptyToZeroI, so an entry whose NO is
                ' empty counts as 0.
                If bin = StringLib.EmptyToZeroI(CType(cboPaperBin.Items(i), PaperBinSize).NO) Then
                    cboPaperBin.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If

        '一覧に変更前の給紙方法がない場合
        If cboPaperBin.Items.Count > 0 AndAlso cboPaperBin.SelectedIndex = -1 Then
            ' Example: code 7 was selected and the new printer has no code 7, so the first source
            ' is chosen instead; an empty list keeps the index at -1.
            cboPaperBin.SelectedIndex = 0
        End If

        '用紙サイズコンボに設定
        For i As Integer = 0 To prnAttr.PaperSizeNo.Count - 1
            _paperSize.Add(New PaperBinSize(prnAttr.PaperSizeNo(i).ToString(), prnAttr.PaperSizeName(i).ToString()))
        Next i

        cboPaperSize.ItemsSource = _paperSize

        'もとの用紙サイズを選択
        If Not size = -1 Then
            For i As Integer = 0 To cboPaperSize.Items.Count - 1
                ' The previous size is matched by integer code, the same way as the source above.
                If size = StringLib.EmptyToZeroI(CType(cboPaperSize.Items(i), PaperBinSize).NO) Then
                    cboPaperSize.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If

        '一覧に変更前の用紙サイズがない場合
        If cboPaperSize.Items.Count > 0 AndAlso cboPaperSize.SelectedIndex = -1 Then
            ' This is the same fallback as for the paper source: the first size is chosen when the
            ' previous one is missing.
            cboPaperSize.SelectedIndex = 0
        End If

    End Sub

#End Region

#Region "余白テキストボックスにフォーカス消失時"

    ''' <summary>
    ''' 余白左テキストボックスにフォーカス消失時
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">余白左テキストボックスにフォーカス消失イベント</param>
    ''' <remarks></remarks>
    Private Sub txtLeftMargin_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtLeftMargin.LostFocus

        ' A box left empty is reset to "0" when it loses focus.
        If String.IsNullOrEmpty(txtLeftMargin.Text) Then txtLeftMargin.Text = "0"

    End Sub

    ''' <summary>
    ''' 余白上テキストボックスにフォーカス消失時
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">余白上テキストボックスにフォーカス消失イベント</param>
    ''' <remarks></remarks>
    Private Sub txtTopMargin_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtTopMargin.LostFocus

        If String.IsNullOrEmpty(txtTopMargin.Text) Then txtTopMargin.Text = "0"

    End Sub

#End Region

#Region "イベント処理 フィールドテキストボックス"

    Private Sub txtFld_txt_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtFld_txt1.LostFocus,
                                                                                                     txtFld_txt2.LostFocus,
                                                                                                     txtFld_txt3.LostFocus,
                                                                                                     txtFld_txt4.LostFocus,
                                                                                                     txtFld_txt5.LostFocus
        ' All five field boxes share this handler; leading and trailing spaces are removed
        ' whenever focus leaves one of them.
        CType(sender, TextBox).Text = CType(sender, TextBox).Text.Trim()

    End Sub

#End Region

#Region "設定するボタンクリック時"

    ''' <summary>
    ''' 設定するボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSet_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSet.Click

        ' With no report selected there is no row to update, so the click does nothing and shows
        ' no message.
        If cboList.SelectedIndex = -1 Then Return

        If cboDeviceName.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "プリンタ名を選択して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(cboDeviceName)
            Return
        End If

        ' A source and a size are required only when the printer offers any; an empty list passes
        ' the check and is saved as 0 with an empty name.
        If cboPaperBin.Items.Count > 0 AndAlso cboPaperBin.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "給紙方法を選択して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(cboPaperBin)
            Return
        End If

        If cboPaperSize.Items.Count > 0 AndAlso cboPaperSize.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "用紙サイズを選択して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(cboPaperSize)
            Return
        End If

        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try

            ' The UPDATE is assembled column by column from the current controls; free text goes
            ' through _db.Escape before it is placed inside quotes.
            Dim sb As New Text.StringBuilder
            sb.Append("UPDATE [REPORT] SET")

            ' IsChecked is a nullable Boolean, so it is compared with True; an unset state writes
            ' 0.
            sb.AppendFormat(" PAPER_TYPE = {0}", If(optPaperTypeCustom.IsChecked = True, "1", "0"))

            sb.AppendFormat(",DEVICE_NAME = '{0}'", _db.Escape(cboDeviceName.Text))

            ' The selected source value is written as text, or 0 when no source is selected.
            sb.AppendFormat(",PAPER_BIN = {0}", If(cboPaperBin.SelectedIndex = -1, "0", CStr(cboPaperBin.SelectedValue)))

            sb.AppendFormat(",PAPER_BIN_NAME = '{0}'", _db.Escape(If(cboPaperBin.SelectedIndex = -1, String.Empty, CType(cboPaperBin.SelectedItem, PaperBinSize).Name)))

            sb.AppendFormat(",PAPER_SIZE = {0}", If(cboPaperSize.SelectedIndex = -1, "0", CStr(cboPaperSize.SelectedValue)))

            sb.AppendFormat(",PAPER_SIZE_NAME = '{0}'", _db.Escape(If(cboPaperSize.SelectedIndex = -1, String.Empty, CType(cboPaperSize.SelectedItem, PaperBinSize).Name)))

            ' Converts the box text with EmptyToZeroD and multiplies by 10 to get the stored unit.
            ' For example, "12" is saved as 120.
            sb.AppendFormat(",MARGIN_LEFT = {0}", CInt(StringLib.EmptyToZeroD(txtLeftMargin.Text) * 10).ToString())

            ' This uses the same conversion as the left margin; CInt rounds the result, so "12.34"
            ' is saved as 123.
            sb.AppendFormat(",MARGIN_TOP = {0}", CInt(StringLib.EmptyToZeroD(txtTopMargin.Text) * 10).ToString())

            ' A field is written only when its label has text, that is, when the displayed report
            ' defines it; otherwise the column is left as it is.
            If Not String.IsNullOrEmpty(CStr(lblFld_lbl1.Content)) Then
                sb.AppendFormat(",FLD_TXT1 = '{0}'", _db.Escape(txtFld_txt1.Text))
            End If

            If Not String.IsNullOrEmpty(CStr(lblFld_lbl2.Content)) Then
                sb.AppendFormat(",FLD_TXT2 = '{0}'", _db.Escape(txtFld_txt2.Text))
            End If

            If Not String.IsNullOrEmpty(CStr(lblFld_lbl3.Content)) Then
                sb.AppendFormat(",FLD_TXT3 = '{0}'", _db.Escape(txtFld_txt3.Text))
            End If

            If Not String.IsNullOrEmpty(CStr(lblFld_lbl4.Content)) Then
                sb.AppendFormat(",FLD_TXT4 = '{0}'", _db.Escape(txtFld_txt4.Text))
            End If

            If Not String.IsNullOrEmpty(CStr(lblFld_lbl5.Content)) Then
                sb.AppendFormat(",FLD_TXT5 = '{0}'", _db.Escape(txtFld_txt5.Text))
            End If

            ' The row is chosen by the selected value of the report combo, written as text.
            sb.AppendFormat(" WHERE REPORT_NO = {0}", CStr(cboList.SelectedValue))

            '設定を保存する
            _db.Execute(sb.ToString())

        Catch ex As Exception

            'エラー内容の表示
            MessageBoxEx.Show(Me, ex.Message, Title)

        Finally

            'カーソルを元に戻す
            Me.Cursor = cur

        End Try

    End Sub

#End Region

#Region "SourceInitialized"
    ''' <summary>
    ''' SourceInitialized is raised once the window's native handle exists, which is before Loaded;
    ''' the scaling call receives the window itself.
    ''' </summary>
    Private Sub SettingPrint_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        Call CommonClass.WindowScale(Me)
    End Sub

#End Region

#Region "ネストクラス"

    ''' <summary>
    ''' コンボボックスに表示するレポートリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private Class ReportInfo

        ''' <summary>
        ''' The report number is kept as text; the selection handler turns it into the report
        ''' enumeration through EmptyToZeroI and CShort, so an empty value becomes 0.
        ''' </summary>
        Public Property NO As String = String.Empty

        Public Property Name As String = String.Empty

        Public Sub New(ByVal reportNo As String, ByVal reportName As String)

            Me.NO = reportNo
            Me.Name = reportName

        End Sub

    End Class

    ''' <summary>
    ''' One entry in either the paper source list or the paper size list; NO holds the printer's
    ''' numeric code as text and Name holds its display name, which both Display and the save use.
    ''' </summary>
    Private Class PaperBinSize

        Public Property NO As String = String.Empty

        Public Property Name As String = String.Empty

        Public Sub New(ByVal _no As String, ByVal _name As String)

            Me.NO = _no
            Me.Name = _name

        End Sub

    End Class

#End Region

End Class
