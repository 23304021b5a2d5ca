' Edits shop records and their payment methods. A combo of shop IDs drives Display, which fills
' the text boxes and two in-memory DataTables from the SHOP, PAYMENT and TANTO tables. The update
' button writes everything back inside one database transaction. The payment grid and the TANTO
' grid each pair with an editor area: the grid's Tag holds the index of the row last loaded into
' the editor, and every selection change writes the editor back into that row before loading the
' new one. ClearScreen rebuilds both tables and resets both Tags, so code that adds rows must run
' after it. SQL text is built by appending strings to an XElement and reading its Value.
Option Explicit On
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class SetteiShop

#Region " Private Class "

    ''' <summary>
    ''' Column names of the in-memory payment table bound to grdPayment. METHOD, PAYAD, ALIAS and
    ''' ORD match PAYMENT columns of the same name. The database columns OK and NYUKIN are each
    ''' split into a _TEXT column for display and a _VALUE column that holds the raw value written
    ''' back on save.
    ''' </summary>
    Private Class PaymentDataColumn
        Public Const METHOD As String = "METHOD"
        Public Const OK_TEXT As String = "OK_TEXT"
        Public Const PAYAD As String = "PAYAD"
        Public Const NYUKIN_TEXT As String = "NYUKIN_TEXT"
        Public Const [ALIAS] As String = "ALIAS"
        Public Const ORD As String = "ORD"
        Public Const OK_VALUE As String = "OK_VALUE"
        Public Const NYUKIN_VALUE As String = "NYUKIN_VALUE"
    End Class


    ''' <summary>
    ''' Column names of the in-memory TANTO table; they equal the TANTO database column names, so
    ''' Display and UpdateTanto read and write them without mapping.
    ''' </summary>
    Private Class TantoDataColumn
        Public Const CD As String = "担当者コード"
        Public Const MEI As String = "担当者名"
    End Class

#End Region
  
#Region " Private Memeber "
    ''' <summary>
    ''' Database handed in by the constructor and used for every read, write and transaction in this
    ''' window.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Working copy of the selected shop's PAYMENT rows. It is replaced by ClearScreen and written
    ''' back by UpdatePayment.
    ''' </summary>
    Private _paymentData As DataTable = Nothing
    ''' <summary>
    ''' Working copy of the TANTO rows. It is replaced by ClearScreen and written back by
    ''' UpdateTanto.
    ''' </summary>
    Private _tantoData As DataTable = Nothing
    ''' <summary>
    ''' Backing list of cboShop, in the same order as the combo, so cboShop.SelectedIndex can index
    ''' it directly when a shop is deleted.
    ''' </summary>
    Private shops As New List(Of ShopData)
    ''' <summary>
    ''' Joins the shop ID and shop name in the combo's display text; a newly created shop shows its
    ''' ID followed by this separator with no name.
    ''' </summary>
    Private Const SHOP_ID_NAME_SEPARATOR As String = " / "
    ''' <summary>
    ''' Items for cboPaymentOK. GetPaymentOKText also looks up display text here, so the values "0"
    ''' and "1" must stay in step with what PAYMENT.OK holds.
    ''' </summary>
    Private paymentOKData As ComboData() = {New ComboData("0", "取扱不可"),
                                            New ComboData("1", "取扱可")}
#End Region

#Region " Public Method "
    ''' <summary>
    ''' Keeps the database reference for later use; nothing is read until the Loaded event.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        MyBase.New()
        InitializeComponent()
        _db = db
    End Sub
#End Region

#Region " Form Event "

    ''' <summary>
    ''' Order matters here. The payment OK combo must have its items before ClearScreen resets
    ''' selections, and the shop combo is filled before choosing between creating a first shop and
    ''' selecting the first existing one.
    ''' </summary>
    Private Sub SetteiShop_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Me.cboPaymentOK.ItemsSource = Me.paymentOKData
        Me.ClearScreen()
        Me.btnDelete.Visibility = Visibility.Collapsed
        Me.SetShopCombo()
        ' With no shops at all, the new-shop prompt starts at once and the delete button stays
        ' collapsed.
        If (Me.cboShop.Items.Count = 0) Then
            btnAddNew_Click(sender, Nothing)
        Else
            ' Selecting index 0 raises cboShop_SelectionChanged, which loads that shop through
            ' Display.
            Me.cboShop.SelectedIndex = 0
            Me.btnDelete.Visibility = Visibility.Visible
        End If

        '担当者いったん隠す・・・・・
        Me.lblTantoTitle.Visibility = Windows.Visibility.Hidden
        ' While grdTanto is hidden, UpdateTanto returns without touching the TANTO table.
        Me.grdTanto.Visibility = Windows.Visibility.Hidden
        Me.grdTantoDetail.Visibility = Windows.Visibility.Hidden
        Me.btnTantoAdd.Visibility = Windows.Visibility.Hidden
        Me.btnTantoDelete.Visibility = Windows.Visibility.Hidden

    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets every shop field to its default, then discards and rebuilds both DataTables and
    ''' rebinds the grids to them. Each grid Tag is set to -1 so the next selection change does not
    ''' write the editor into a row of the old table.
    ''' </summary>
    Private Sub ClearScreen()

        Me.txtName.Clear()
        Me.txtRyaku.Clear()
        Me.txtInvoiceName.Clear()
        Me.txtInvoiceNo.Clear()
        Me.txtYubin.Clear()
        Me.txtJusyo1.Clear()
        Me.txtJusyo2.Clear()
        Me.txtTel.Clear()
        Me.txtFax.Clear()
        Me.txtTantoDiv.Clear()
        Me.txtTanto.Clear()
        Me.txtUrl.Clear()
        Me.txtEmailInfo.Clear()
        Me.txtEmailOrder.Clear()
        ' Default selections for a blank shop. These are the values a new shop is saved with
        ' unless the user changes them.
        Me.cboShippingTaxKbn.SelectedValue = "1"
        Me.cboHandlingTaxKbn.SelectedValue = "1"
        Me.cboTaxDiv.SelectedValue = "2"
        Me.cboCarriDiv.SelectedValue = "1"
        Me.cboTaxCalKbn.SelectedValue = "0"
        Me.txtDeliveryTime.Clear()
        Me.cboReducedKbn.SelectedValue = "0"

        Me.chkAtena.IsChecked = False

        ' The old table is disposed and a fresh, empty one with the same columns is created, so no
        ' rows from the previous shop survive.
        If (Me._paymentData IsNot Nothing) Then
            Me._paymentData.Dispose()
            Me._paymentData = Nothing
        End If
        Me.MakePaymentData()
        ' Tag is reset before the DataContext changes, because rebinding can raise
        ' SelectionChanged and UpdateGrdPayment reads Tag as the index of the row to write back.
        Me.grdPayment.Tag = -1
        Me.grdPayment.DataContext = Me._paymentData
        Me.ClearPayment()

        If (Me._tantoData IsNot Nothing) Then
            Me._tantoData.Dispose()
            Me._tantoData = Nothing
        End If
        Me.MakeTantoData()
        Me.grdTanto.DataContext = Me._tantoData
        Me.grdTanto.Tag = -1
        Me.ClearTanto()

    End Sub

    ''' <summary>
    ''' Runs for every control in the window before it loses focus, since Preview events tunnel down
    ''' from the window. It trims the text of text boxes and editable combos. For the postal code
    ''' box only, it also refuses to let focus leave while the value is invalid.
    ''' </summary>
    Private Sub SetteiShop_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles Me.PreviewLostKeyboardFocus
        Dim ctrl = CType(e.OldFocus, Control)
        If (TypeOf ctrl Is TextBox) Then
            CType(ctrl, TextBox).Text = CType(ctrl, TextBox).Text.Trim()
        ElseIf (TypeOf ctrl Is ComboBox) Then
            If (CType(ctrl, ComboBox).IsEditable) Then
                CType(ctrl, ComboBox).Text = CType(ctrl, ComboBox).Text.Trim()
            End If
        End If
        ' Assumes the control that lost focus is a TextBox when its name matches txtYubin; the
        ' cast on the next line depends on that.
        If (String.Compare(ctrl.Name, Me.txtYubin.Name) = 0) Then
            If (Not IsValidYubin(CType(ctrl, TextBox).Text)) Then
                CType(ctrl, TextBox).SelectAll()
                ' Marking the preview event handled cancels the focus change, so the caret stays
                ' in the selected postal code text until it is fixed or emptied.
                e.Handled = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty value counts as valid; PreUpdate separately requires the field. Otherwise hyphens
    ''' are removed and exactly 7 characters must remain. For example, "123-4567" becomes "1234567"
    ''' (7) and passes, while "12-345" becomes "12345" (5) and fails. Only the length is checked,
    ''' not whether the characters are digits, and a message is shown on failure.
    ''' </summary>
    Private Function IsValidYubin(ByVal value As String) As Boolean
        If (String.IsNullOrEmpty(value)) Then Return True
        If (value.Replace("-", String.Empty).Length <> 7) Then
            MessageBoxEx.Show(Me, "郵便番号が誤ってます。", Me.Title)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Strips line breaks and tabs from every shop text box before validation and saving.
    ''' txtDeliveryTime is not included.
    ''' </summary>
    Private Sub RemoveNeedlessChar()
        Me.txtName.Text = RemoveNeedlessChar(Me.txtName.Text)
        Me.txtRyaku.Text = RemoveNeedlessChar(Me.txtRyaku.Text)
        Me.txtInvoiceName.Text = RemoveNeedlessChar(Me.txtInvoiceName.Text)
        Me.txtInvoiceNo.Text = RemoveNeedlessChar(Me.txtInvoiceNo.Text)
        Me.txtYubin.Text = RemoveNeedlessChar(Me.txtYubin.Text)
        Me.txtJusyo1.Text = RemoveNeedlessChar(Me.txtJusyo1.Text)
        Me.txtJusyo2.Text = RemoveNeedlessChar(Me.txtJusyo2.Text)
        Me.txtTel.Text = RemoveNeedlessChar(Me.txtTel.Text)
        Me.txtFax.Text = RemoveNeedlessChar(Me.txtFax.Text)
        Me.txtTantoDiv.Text = RemoveNeedlessChar(Me.txtTantoDiv.Text)
        Me.txtTanto.Text = RemoveNeedlessChar(Me.txtTanto.Text)
        Me.txtUrl.Text = RemoveNeedlessChar(Me.txtUrl.Text)
        Me.txtEmailInfo.Text = RemoveNeedlessChar(Me.txtEmailInfo.Text)
        Me.txtEmailOrder.Text = RemoveNeedlessChar(Me.txtEmailOrder.Text)
    End Sub

    ''' <summary>
    ''' Removes CR, LF and tab characters anywhere in the string, not only at its ends. For example,
    ''' "A" + vbCrLf + "B" becomes "AB".
    ''' </summary>
    Private Function RemoveNeedlessChar(ByVal value As String) As String
        Dim sb As New StringBuilder(value)
        sb.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Replace(vbTab, String.Empty)
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Validates first, which also moves pending editor input into the grids' tables. The shop row,
    ''' its payment rows and the TANTO rows are then saved in one transaction, and any exception
    ''' rolls all of them back and shows the message.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click

        If (Not PreUpdate()) Then Exit Sub
        Dim cur As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait
            Me._db.Transaction = True
            ' UpdateShop runs first so that the SHOP row exists, inserting it when missing, before
            ' the dependent rows are rewritten.
            Me.UpdateShop()
            Me.UpdatePayment()
            Me.UpdateTanto()
            Me._db.Transaction = False
        Catch ex As Exception
            Me._db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cur
        End Try
    End Sub

    ''' <summary>
    ''' Checks required fields in screen order and stops at the first failure, focusing that
    ''' control. On success it calls both Add handlers so that text still sitting in the payment and
    ''' TANTO editors is merged into the tables; an empty method or code makes those handlers do
    ''' nothing.
    ''' </summary>
    Private Function PreUpdate() As Boolean
        Me.RemoveNeedlessChar()

        If (Me.cboShop.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "ショップを作成してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Return False
        End If
        If (String.IsNullOrEmpty(Me.txtName.Text)) Then
            MessageBoxEx.Show(Me, "ショップ名を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtName)
            Return False
        End If
        If (String.IsNullOrEmpty(Me.txtRyaku.Text)) Then
            MessageBoxEx.Show(Me, "ショップ略称を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtRyaku)
            Return False
        End If
        If (String.IsNullOrEmpty(Me.txtYubin.Text)) Then
            MessageBoxEx.Show(Me, "郵便番号を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtYubin)
            Return False
        End If
        If (String.IsNullOrEmpty(Me.txtJusyo1.Text)) Then
            MessageBoxEx.Show(Me, "住所を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtJusyo1)
            Return False
        End If
        If (Me.cboShippingTaxKbn.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "送料税込み・税抜きを選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboShippingTaxKbn)
            Return False
        End If
        If (Me.cboHandlingTaxKbn.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "手数料税込み・税抜きを選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboHandlingTaxKbn)
            Return False
        End If
        If (Me.cboTaxDiv.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "消費税込み・抜きを選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboTaxDiv)
            Return False
        End If
        If (Me.cboCarriDiv.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "送料込み・抜きを選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboCarriDiv)
            Return False
        End If
        If (Me.cboTaxCalKbn.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "消費税端数処理を選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboTaxCalKbn)
            Return False
        End If
        If (Me.cboReducedKbn.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "軽減区分を選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.cboReducedKbn)
            Return False
        End If
        btnPaymentAdd_Click(Me.btnPaymentAdd, Nothing)
        btnTantoAdd_Click(Me.btnTantoAdd, Nothing)
        Return True
    End Function


    ''' <summary>
    ''' Loads one shop onto the screen. ClearScreen always runs first, so an empty ID, or a shop
    ''' whose Shop_id comes back empty, leaves a blank form. Payment rows are read for this shop
    ''' ordered by ORD. TANTO rows are read from the whole table ordered by code, with no shop
    ''' filter. Errors are shown in a message box, and the cursor is restored in every case.
    ''' </summary>
    Private Sub Display(ByVal shopid As String)
        Dim xeSQL As XNamespace = ""

        Dim cur As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            Me.ClearScreen()
            ' Exit Sub inside Try still runs Finally, so the wait cursor is restored on these
            ' early returns.
            If (String.IsNullOrEmpty(shopid)) Then Exit Sub

            Dim s As String = String.Empty
            Dim shopInfo As New Shop(Me._db, shopid)
            If (String.IsNullOrEmpty(shopInfo.Shop_id)) Then Exit Sub

            Me.txtName.Text = shopInfo.Shop_name
            Me.txtRyaku.Text = shopInfo.Shop_ryaku
            Me.txtInvoiceName.Text = shopInfo.InvoiceName
            Me.txtInvoiceNo.Text = shopInfo.InvoiceNo
            Me.txtYubin.Text = shopInfo.Yubin_no
            Me.txtJusyo1.Text = shopInfo.Jusyo1
            Me.txtJusyo2.Text = shopInfo.Jusyo2
            Me.txtTel.Text = shopInfo.Tel
            Me.txtFax.Text = shopInfo.Fax
            Me.txtTantoDiv.Text = shopInfo.Tanto_div
            Me.txtTanto.Text = shopInfo.Tanto
            Me.txtEmailInfo.Text = shopInfo.E_mail_info
            Me.txtEmailOrder.Text = shopInfo.E_mail_order
            Me.txtUrl.Text = shopInfo.Url

            Me.cboTaxDiv.SelectedValue = shopInfo.Tax_div.ToString()
            Me.cboCarriDiv.SelectedValue = shopInfo.Carri_div.ToString()
            Me.cboShippingTaxKbn.SelectedValue = shopInfo.Shipping_taxkbn.ToString()
            Me.cboHandlingTaxKbn.SelectedValue = shopInfo.Handling_taxkbn.ToString()

            Me.txtDeliveryTime.Text = shopInfo.Delivery_time
            Me.cboTaxCalKbn.SelectedValue = shopInfo.Tax_calkbn.ToString()

            Me.cboReducedKbn.SelectedValue = shopInfo.ReducedKbn.ToString()

            ' Any nonzero Atena value checks the box; UpdateShop writes it back as 1 or 0.
            If (shopInfo.Atena = 0) Then
                Me.chkAtena.IsChecked = False
            Else
                Me.chkAtena.IsChecked = True
            End If

            Dim xe As XElement
            ' The XElement's Value joins all added text in order; Trim removes the leading line
            ' break and trailing blanks, and tabs become spaces, giving one SQL string.
            xe = New XElement(xeSQL + "SQL")
            xe.Add(vbLf + "				SELECT")
            xe.Add(vbLf + "					*")
            xe.Add(vbLf + "				FROM [PAYMENT]")
            xe.Add(vbLf + "				WHERE [SHOP_ID] = '")
            xe.Add(Me._db.Escape(shopid))
            xe.Add("'")
            xe.Add(vbLf + "				ORDER BY")
            xe.Add(vbLf + "					[ORD]")
            xe.Add(vbLf + "			 ")
            s = xe.Value.Trim.Replace(vbTab, " ")
            Using dt As DataTable = Me._db.Read(s)
                Dim dr As DataRow = Nothing
                For Each row As DataRow In dt.Rows
                    dr = Me._paymentData.NewRow
                    dr(PaymentDataColumn.METHOD) = _
                        StringLib.NullToEmpty(row(PaymentDataColumn.METHOD).ToString)
                    ' OK and NYUKIN are each stored twice: once converted to display text for the
                    ' grid, and once as the raw value that SetUpdatePaymentRow and UpdatePayment
                    ' use.
                    dr(PaymentDataColumn.OK_TEXT) = GetPaymentOKText( _
                        StringLib.NullToEmpty(row("OK").ToString))
                    dr(PaymentDataColumn.PAYAD) = _
                        StringLib.NullToEmpty(row(PaymentDataColumn.PAYAD).ToString)
                    dr(PaymentDataColumn.NYUKIN_TEXT) = GetPaymentNyukinText( _
                        StringLib.NullToEmpty(row("NYUKIN").ToString))
                    dr(PaymentDataColumn.ALIAS) = _
                        StringLib.NullToEmpty(row(PaymentDataColumn.ALIAS).ToString)
                    dr(PaymentDataColumn.ORD) = _
                        StringLib.NullToEmpty(row(PaymentDataColumn.ORD).ToString)
                    dr(PaymentDataColumn.OK_VALUE) = _
                        StringLib.NullToEmpty(row("OK").ToString)
                    dr(PaymentDataColumn.NYUKIN_VALUE) = _
                        StringLib.NullToEmpty(row("NYUKIN").ToString)
                    Me._paymentData.Rows.Add(dr)
                Next
            End Using

            xe = New XElement(xeSQL + "SQL")
            xe.Add(vbLf + "				SELECT")
            xe.Add(vbLf + "					*")
            xe.Add(vbLf + "				FROM [TANTO]")
            xe.Add(vbLf + "				ORDER BY")
            xe.Add(vbLf + "					[担当者コード]")
            xe.Add(vbLf + "			 ")
            s = xe.Value.Trim.Replace(vbTab, " ")

            Using dt As DataTable = Me._db.Read(s)
                Dim dr As DataRow = Nothing
                For Each row As DataRow In dt.Rows
                    dr = Me._tantoData.NewRow
                    dr(TantoDataColumn.CD) = _
                        StringLib.NullToEmpty(row(TantoDataColumn.CD).ToString)
                    dr(TantoDataColumn.MEI) = _
                        StringLib.NullToEmpty(row(TantoDataColumn.MEI).ToString)
                    Me._tantoData.Rows.Add(dr)
                Next
            End Using
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cur
        End Try

    End Sub

    ''' <summary>
    ''' Saves the shop fields. If no SHOP row exists for the selected ID, a row with only SHOP_ID is
    ''' inserted first, so that a single UPDATE can then set every column for both new and existing
    ''' shops.
    ''' </summary>
    Private Sub UpdateShop()
        Dim xeSQL As XNamespace = ""

        ' The selected combo value is the shop ID used in every WHERE clause of this method.
        Dim shopid As String = CStr(Me.cboShop.SelectedValue)

        Dim xe As XElement
        xe = New XElement(xeSQL + "SQL")
        xe.Add(vbLf + "			SELECT")
        xe.Add(vbLf + "				[SHOP_ID]")
        xe.Add(vbLf + "			FROM [SHOP]")
        xe.Add(vbLf + "			WHERE [SHOP_ID] = '")
        xe.Add(Me._db.Escape(shopid))
        xe.Add("'")
        xe.Add(vbLf + "		 ")
        Dim s As String = xe.Value.Trim.Replace(vbTab, " ")
        Using dt As DataTable = Me._db.Read(s)
            If (dt.Rows.Count = 0) Then
                xe = New XElement(xeSQL + "SQL")
                xe.Add(vbLf + "					INSERT INTO [SHOP](")
                xe.Add(vbLf + "						[SHOP_ID]")
                xe.Add(vbLf + "					)VALUES(")
                xe.Add(vbLf + "						'")
                xe.Add(Me._db.Escape(shopid))
                xe.Add("'")
                xe.Add(vbLf + "					)")
                xe.Add(vbLf + "				 ")
                s = xe.Value.Trim.Replace(vbTab, " ")
                Me._db.Execute(s)
            End If
        End Using

        xe = New XElement(xeSQL + "SQL")
        xe.Add(vbLf + "			UPDATE [SHOP] SET")
        xe.Add(vbLf + "				[SHOP_NAME] = '")
        xe.Add(Me._db.Escape(Me.txtName.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[SHOP_RYAKU] = '")
        xe.Add(Me._db.Escape(Me.txtRyaku.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[YUBIN_NO] = '")
        xe.Add(Me._db.Escape(Me.txtYubin.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[JUSYO1] = '")
        xe.Add(Me._db.Escape(Me.txtJusyo1.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[JUSYO2] = '")
        xe.Add(Me._db.Escape(Me.txtJusyo2.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[TEL] = '")
        xe.Add(Me._db.Escape(Me.txtTel.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[FAX] = '")
        xe.Add(Me._db.Escape(Me.txtFax.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[TANTO_DIV] = '")
        xe.Add(Me._db.Escape(Me.txtTantoDiv.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[TANTO] = '")
        xe.Add(Me._db.Escape(Me.txtTanto.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[E_MAIL_INFO] = '")
        xe.Add(Me._db.Escape(Me.txtEmailInfo.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[E_MAIL_ORDER] = '")
        xe.Add(Me._db.Escape(Me.txtEmailOrder.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[URL] = '")
        xe.Add(Me._db.Escape(Me.txtUrl.Text))
        xe.Add("'")
        ' Combo values are added without quotes, so these columns receive the selected values as
        ' numeric literals.
        xe.Add(vbLf + "				,[TAX_DIV] = ")
        xe.Add(CStr(Me.cboTaxDiv.SelectedValue))
        xe.Add(vbLf + "				,[CARRI_DIV] = ")
        xe.Add(CStr(Me.cboCarriDiv.SelectedValue))
        xe.Add(vbLf + "				,[SHIPPING_TAXKBN] = ")
        xe.Add(CStr(Me.cboShippingTaxKbn.SelectedValue))
        xe.Add(vbLf + "				,[HANDLING_TAXKBN] = ")
        xe.Add(CStr(Me.cboHandlingTaxKbn.SelectedValue))
        xe.Add(vbLf + "				,[DELIVERY_TIME] = '")
        xe.Add(Me._db.Escape(Me.txtDeliveryTime.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[TAX_CALKBN] = ")
        xe.Add(CStr(Me.cboTaxCalKbn.SelectedValue))
        xe.Add(vbLf + "				,[ATENA] = ")
        ' The checkbox is stored as 1 when checked and 0 when unchecked or indeterminate.
        xe.Add(If(Me.chkAtena.IsChecked = True, 1, 0))
        xe.Add(vbLf + "				,[REDUCEDKBN] = ")
        xe.Add(CStr(Me.cboReducedKbn.SelectedValue))
        xe.Add(vbLf + "				,[INVOICE_NAME] = '")
        xe.Add(Me._db.Escape(Me.txtInvoiceName.Text))
        xe.Add("'")
        xe.Add(vbLf + "				,[INVOICE_NO] = '")
        xe.Add(Me._db.Escape(Me.txtInvoiceNo.Text))
        xe.Add("'")
        xe.Add(vbLf + "			WHERE [SHOP_ID] = '")
        xe.Add(Me._db.Escape(shopid))
        xe.Add("'")
        xe.Add(vbLf + "		 ")
        s = xe.Value.Trim.Replace(vbTab, " ")
        Me._db.Execute(s)
    End Sub

    ''' <summary>
    ''' Replaces the shop's payment methods wholesale. All PAYMENT rows for the shop are deleted,
    ''' then each row of _paymentData is inserted in table order. Rows removed in the grid therefore
    ''' disappear from the database. OK, NYUKIN and ORD pass through EmptyToZeroI and go in as
    ''' unquoted numbers.
    ''' </summary>
    Private Sub UpdatePayment()
        Dim xeSQL As XNamespace = ""

        Dim shopid As String = CStr(Me.cboShop.SelectedValue)
        Dim s As String = String.Empty
        Dim xe As XElement
        xe = New XElement(xeSQL + "SQL")
        xe.Add(vbLf + "			DELETE FROM [PAYMENT] WHERE [SHOP_ID] = '")
        xe.Add(Me._db.Escape(shopid))
        xe.Add("'")
        xe.Add(vbLf + "		 ")
        s = xe.Value.Trim.Replace(vbTab, " ")
        Me._db.Execute(s)

        Dim dr As DataRow
        For Each dr In Me._paymentData.Rows
            xe = New XElement(xeSQL + "SQL")
            xe.Add(vbLf + "				INSERT INTO [PAYMENT](")
            xe.Add(vbLf + "					[SHOP_ID]")
            xe.Add(vbLf + "					,[METHOD]")
            xe.Add(vbLf + "					,[ALIAS]")
            xe.Add(vbLf + "					,[OK]")
            xe.Add(vbLf + "					,[PAYAD]")
            xe.Add(vbLf + "					,[NYUKIN]")
            xe.Add(vbLf + "					,[ORD]")
            xe.Add(vbLf + "				)VALUES(")
            xe.Add(vbLf + "					'")
            xe.Add(Me._db.Escape(shopid))
            xe.Add("'")
            xe.Add(vbLf + "					,'")
            xe.Add(Me._db.Escape(StringLib.NullToEmpty(dr(PaymentDataColumn.METHOD).ToString))) 'METHOD
            xe.Add("'")
            xe.Add(vbLf + "					,'")
            xe.Add(Me._db.Escape(StringLib.NullToEmpty(dr(PaymentDataColumn.ALIAS).ToString))) '[ALIAS]
            xe.Add("'")
            xe.Add(vbLf + "					,")
            xe.Add(StringLib.EmptyToZeroI(dr(PaymentDataColumn.OK_VALUE).ToString)) '[OK]
            xe.Add(vbLf + "					,'")
            xe.Add(Me._db.Escape(StringLib.NullToEmpty(dr(PaymentDataColumn.PAYAD).ToString))) '[PAYAD]
            xe.Add("'")
            xe.Add(vbLf + "					,")
            xe.Add(StringLib.EmptyToZeroI(dr(PaymentDataColumn.NYUKIN_VALUE).ToString)) '[NYUKIN]
            xe.Add(vbLf + "					,")
            xe.Add(StringLib.EmptyToZeroI(dr(PaymentDataColumn.ORD).ToString)) '[ORD]
            xe.Add(vbLf + "				)")
            xe.Add(vbLf + "			 ")
            s = xe.Value.Trim.Replace(vbTab, " ")
            Me._db.Execute(s)
        Next

    End Sub

    ''' <summary>
    ''' Returns at once unless grdTanto is visible, so while the Loaded handler keeps it hidden this
    ''' saves nothing. When it does run, it deletes every TANTO row, with no shop condition, and
    ''' inserts one row per _tantoData row, stamped with GETDATE().
    ''' </summary>
    Private Sub UpdateTanto()
        Dim xeSQL As XNamespace = ""

        If (Me.grdTanto.Visibility <> Windows.Visibility.Visible) Then
            Exit Sub
        End If

        Dim shopid As String = CStr(Me.cboShop.SelectedValue)
        Dim s As String = String.Empty
        Dim xe As XElement
        xe = New XElement(xeSQL + "SQL")
        xe.Add(vbLf + "			DELETE FROM [TANTO]")
        xe.Add(vbLf + "		 ")
        s = xe.Value.Trim.Replace(vbTab, " ")
        Me._db.Execute(s)

        Dim dr As DataRow
        For Each dr In Me._tantoData.Rows
            xe = New XElement(xeSQL + "SQL")
            xe.Add(vbLf + "				INSERT INTO [TANTO](")
            xe.Add(vbLf + "					[担当者コード]")
            xe.Add(vbLf + "					,[担当者名]")
            xe.Add(vbLf + "					,[更新日]")
            xe.Add(vbLf + "				)VALUES(")
            xe.Add(vbLf + "					")
            ' The code is inserted without quotes after EmptyToZeroI, so it is stored as a number.
            xe.Add(StringLib.EmptyToZeroI(dr(TantoDataColumn.CD).ToString))
            xe.Add(vbLf + "					,'")
            xe.Add(Me._db.Escape(StringLib.NullToEmpty(dr(TantoDataColumn.MEI).ToString))) '[担当者名]
            xe.Add("'")
            xe.Add(vbLf + "					,GETDATE()")
            xe.Add(vbLf + "				)")
            xe.Add(vbLf + "			 ")
            s = xe.Value.Trim.Replace(vbTab, " ")
            Me._db.Execute(s)
        Next


    End Sub

    ''' <summary>
    ''' Needs a selected shop and an explicit Yes, with No as the default button. After the shop is
    ''' deleted through Shop.Delete, the same index is removed from the combo's backing list, the
    ''' form is cleared, and the first remaining shop is selected when any remain.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
        If (Me.cboShop.SelectedIndex = -1) Then
            MessageBoxEx.Show(Me, "削除するショップを選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim ret As MessageBoxResult = MessageBoxEx.Show(Me, Me.cboShop.Text + " を削除しますか？", _
                                                        Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No)
        If (ret <> MessageBoxResult.Yes) Then Exit Sub


        Dim cur As Cursor = Me.Cursor
        ' inTransaction is True only between opening the transaction and Transaction = False. A
        ' failure while refreshing the combo afterwards therefore does not call RollBack.
        Dim inTransaction As Boolean = False
        Try
            Me.Cursor = Cursors.Wait
            Me._db.Transaction = True
            inTransaction = True
            Shop.Delete(Me._db, CStr(Me.cboShop.SelectedValue))
            Me._db.Transaction = False
            inTransaction = False
            ' shops is the combo's ItemsSource, so the combo's selected index is also the list
            ' index; Items.Refresh makes the combo show the removal.
            Me.shops.RemoveAt(Me.cboShop.SelectedIndex)
            Me.cboShop.Items.Refresh()
            Me.ClearScreen()
            If (0 < Me.shops.Count) Then
                Me.cboShop.SelectedValue = Me.shops(0).ID
            End If
        Catch ex As Exception
            If (inTransaction) Then Me._db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cur
        End Try
    End Sub

    ''' <summary>
    ''' Every column is a String, including ORD and the raw OK and NYUKIN values; conversion to
    ''' numbers happens only when SQL is built.
    ''' </summary>
    Private Sub MakePaymentData()
        Me._paymentData = New DataTable()
        Me._paymentData.Columns.Add(PaymentDataColumn.METHOD, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.OK_TEXT, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.PAYAD, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.NYUKIN_TEXT, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.ALIAS, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.ORD, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.OK_VALUE, GetType(String))
        Me._paymentData.Columns.Add(PaymentDataColumn.NYUKIN_VALUE, GetType(String))
    End Sub


    Private Sub MakeTantoData()
        Me._tantoData = New DataTable()
        Me._tantoData.Columns.Add(TantoDataColumn.CD, GetType(String))
        Me._tantoData.Columns.Add(TantoDataColumn.MEI, GetType(String))
    End Sub

    ''' <summary>
    ''' Prompts for a new shop ID; cancelling leaves the form cleared and the combo unchanged. The
    ''' new ID is added to the list with an empty name and selected. Selecting it triggers Display,
    ''' which runs ClearScreen again, so SetInitPayment must come after the selection or its rows
    ''' would be discarded. Nothing is written to the database until the update button is used.
    ''' </summary>
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddNew.Click
        Me.ClearScreen()
        Dim shopid As String = CreateNewShop()
        If (String.IsNullOrEmpty(shopid)) Then Exit Sub

        Me.shops.Add(New ShopData(shopid, _
                    shopid + SHOP_ID_NAME_SEPARATOR))
        Me.cboShop.Items.Refresh()
        Me.cboShop.SelectedValue = shopid

        Me.SetInitPayment()

        Keyboard.Focus(Me.txtName)

    End Sub


    ''' <summary>
    ''' Repeats the input prompt until it gets an ID of at most 20 characters that is not already in
    ''' shops, and returns Empty when the prompt returns nothing. Each retry pre-fills the previous
    ''' entry; for example, a 21-character entry shows a message and then reappears for editing.
    ''' Continue Do inside the For Each leaves the scan and restarts the prompt loop.
    ''' </summary>
    Private Function CreateNewShop() As String

        Dim s As String = String.Empty

        Do
            s = InputBox("作成するサイト名を入力して下さい。(20文字)", "新規作成", s)
            If (String.IsNullOrEmpty(s)) Then Return String.Empty
            If (20 < s.Length) Then
                MessageBoxEx.Show(Me, "20文字までで入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                Continue Do
            End If
            Dim item As ShopData
            For Each item In shops
                ' String.Compare here is case-sensitive, so IDs differing only in case are
                ' accepted as different.
                If (String.Compare(item.ID, s) = 0) Then
                    MessageBoxEx.Show(Me, "既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                    Continue Do
                End If
            Next
            Exit Do
        Loop

        Return s

    End Function

    ''' <summary>
    ''' Reads every SHOP row ordered by ID and appends one entry per row to shops, showing "ID /
    ''' name". The source is detached first and reattached at the end, so the combo picks up the
    ''' filled list. shops is not cleared here.
    ''' </summary>
    Private Sub SetShopCombo()
        Dim xeSQL As XNamespace = ""

        Me.cboShop.ItemsSource = Nothing

        Dim xe As New XElement(xeSQL + "SQL")
        xe.Add(vbLf + "			SELECT")
        xe.Add(vbLf + "				[SHOP_ID]")
        xe.Add(vbLf + "				,[SHOP_NAME]")
        xe.Add(vbLf + "			FROM [SHOP]")
        xe.Add(vbLf + "			ORDER BY")
        xe.Add(vbLf + "				[SHOP_ID]")
        xe.Add(vbLf + "		 ")
        Dim s As String = xe.Value.Trim.Replace(vbTab, " ")
        Using dt As DataTable = Me._db.Read(s)
            For Each row As DataRow In dt.Rows
                Me.shops.Add(New ShopData(StringLib.NullToEmpty(row("SHOP_ID").ToString), _
                                    StringLib.NullToEmpty(row("SHOP_ID").ToString) + SHOP_ID_NAME_SEPARATOR + _
                                    StringLib.NullToEmpty(row("SHOP_NAME").ToString)))
            Next
        End Using

        Me.cboShop.ItemsSource = Me.shops
    End Sub

    Private Sub cboShop_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShop.SelectionChanged
        ' Only a newly selected item triggers a load; when the selection is cleared AddedItems is
        ' empty and the screen is left as it is.
        If (e.AddedItems Is Nothing) Then Exit Sub
        If (e.AddedItems.Count = 0) Then Exit Sub
        Dim item As ShopData = CType(e.AddedItems(0), ShopData)
        Me.Display(item.ID)
    End Sub

    ''' <summary>
    ''' Seeds a new shop with four payment rows numbered 1 to 4 in ORD. The first has NYUKIN 0, the
    ''' others 1, and all four have OK 0. Display text is taken from the same lookups that are used
    ''' when loading from the database.
    ''' </summary>
    Private Sub SetInitPayment()
        Dim dr As DataRow = Me._paymentData.NewRow
        dr(PaymentDataColumn.METHOD) = "代引き"
        dr(PaymentDataColumn.OK_TEXT) = Me.GetPaymentOKText("0")
        dr(PaymentDataColumn.PAYAD) = "その他"
        dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("0")
        dr(PaymentDataColumn.ALIAS) = "代金引換"
        dr(PaymentDataColumn.ORD) = "1"
        dr(PaymentDataColumn.OK_VALUE) = "0"
        dr(PaymentDataColumn.NYUKIN_VALUE) = "0"
        Me._paymentData.Rows.Add(dr)

        dr = Me._paymentData.NewRow
        dr(PaymentDataColumn.METHOD) = "郵便振替"
        dr(PaymentDataColumn.OK_TEXT) = Me.GetPaymentOKText("0")
        dr(PaymentDataColumn.PAYAD) = "後払い"
        dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("1")
        dr(PaymentDataColumn.ALIAS) = String.Empty
        dr(PaymentDataColumn.ORD) = "2"
        dr(PaymentDataColumn.OK_VALUE) = "0"
        dr(PaymentDataColumn.NYUKIN_VALUE) = "1"
        Me._paymentData.Rows.Add(dr)

        dr = Me._paymentData.NewRow
        dr(PaymentDataColumn.METHOD) = "銀行振込"
        dr(PaymentDataColumn.OK_TEXT) = Me.GetPaymentOKText("0")
        dr(PaymentDataColumn.PAYAD) = "後払い"
        dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("1")
        dr(PaymentDataColumn.ALIAS) = String.Empty
        dr(PaymentDataColumn.ORD) = "3"
        dr(PaymentDataColumn.OK_VALUE) = "0"
        dr(PaymentDataColumn.NYUKIN_VALUE) = "1"
        Me._paymentData.Rows.Add(dr)

        dr = Me._paymentData.NewRow
        dr(PaymentDataColumn.METHOD) = "コンビニ決済"
        dr(PaymentDataColumn.OK_TEXT) = Me.GetPaymentOKText("0")
        dr(PaymentDataColumn.PAYAD) = "後払い"
        dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("1")
        dr(PaymentDataColumn.ALIAS) = String.Empty
        dr(PaymentDataColumn.ORD) = "4"
        dr(PaymentDataColumn.OK_VALUE) = "0"
        dr(PaymentDataColumn.NYUKIN_VALUE) = "1"
        Me._paymentData.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' First writes the editor back into the previously selected row, whose index is in Tag, then
    ''' loads the newly selected row into the editor, or clears it when nothing is selected. Finally
    ''' it stores the new index in Tag for the next change.
    ''' </summary>
    Private Sub grdPayment_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles grdPayment.SelectionChanged
        Me.UpdateGrdPayment()
        If (-1 < Me.grdPayment.SelectedIndex) Then
            Dim dr As DataRow = Me._paymentData.Rows(Me.grdPayment.SelectedIndex)
            Me.txtPaymentMethod.Text = StringLib.NullToEmpty(dr(PaymentDataColumn.METHOD).ToString)
            Me.cboPaymentOK.SelectedValue = StringLib.NullToEmpty(dr(PaymentDataColumn.OK_VALUE).ToString)
            Me.cboPaymentAd.Text = StringLib.NullToEmpty(dr(PaymentDataColumn.PAYAD).ToString)
            ' A NYUKIN value that EmptyToZeroI turns into 0 selects the No option; any other value
            ' selects Yes.
            If (StringLib.EmptyToZeroI(dr(PaymentDataColumn.NYUKIN_VALUE).ToString) = 0) Then
                Me.optNyukinNo.IsChecked = True
            Else
                Me.optNyukinYes.IsChecked = True
            End If
            Me.txtPaymentAlias.Text = StringLib.NullToEmpty(dr(PaymentDataColumn.ALIAS).ToString)
            Me.txtPaymentOrder.Text = StringLib.NullToEmpty(dr(PaymentDataColumn.ORD).ToString)
        Else
            Me.ClearPayment()
        End If
        Me.grdPayment.Tag = Me.grdPayment.SelectedIndex
    End Sub

    ''' <summary>
    ''' Resets the payment editor; the Yes option is the default state for a blank entry.
    ''' </summary>
    Private Sub ClearPayment()
        Me.txtPaymentMethod.Clear()
        Me.cboPaymentOK.SelectedIndex = -1
        Me.cboPaymentAd.SelectedIndex = -1
        Me.optNyukinYes.IsChecked = True
        Me.txtPaymentAlias.Clear()
        Me.txtPaymentOrder.Clear()
    End Sub

    ''' <summary>
    ''' The row is written back only when a row was previously loaded (Tag above -1) and the method
    ''' box is not empty. Clearing the method text therefore discards edits instead of blanking the
    ''' row.
    ''' </summary>
    Private Sub UpdateGrdPayment()
        Dim idx As Integer = CType(Me.grdPayment.Tag, Integer)
        If (-1 < idx) Then
            If (Not String.IsNullOrEmpty(Me.txtPaymentMethod.Text)) Then
                Me.SetUpdatePaymentRow(Me._paymentData.Rows(idx))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the payment editor into a row, setting display text and raw value together so they
    ''' cannot disagree. An empty order box becomes the table's row count plus one: with 4 rows, ORD
    ''' becomes "5", for a new row and for an existing one alike.
    ''' </summary>
    Private Sub SetUpdatePaymentRow(ByRef dr As DataRow)
        dr(PaymentDataColumn.METHOD) = Me.txtPaymentMethod.Text
        dr(PaymentDataColumn.OK_TEXT) = Me.cboPaymentOK.Text
        dr(PaymentDataColumn.PAYAD) = Me.cboPaymentAd.Text
        If (Me.optNyukinNo.IsChecked = True) Then
            dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("0")
        Else
            dr(PaymentDataColumn.NYUKIN_TEXT) = Me.GetPaymentNyukinText("1")
        End If
        dr(PaymentDataColumn.ALIAS) = Me.txtPaymentAlias.Text
        dr(PaymentDataColumn.ORD) = If(String.IsNullOrEmpty(Me.txtPaymentOrder.Text), _
                                        (Me._paymentData.Rows.Count + 1).ToString(), Me.txtPaymentOrder.Text)

        ' The raw OK value comes from the combo's selected value, while OK_TEXT above uses its
        ' displayed text.
        dr(PaymentDataColumn.OK_VALUE) = CStr(Me.cboPaymentOK.SelectedValue)
        If (Me.optNyukinNo.IsChecked = True) Then
            dr(PaymentDataColumn.NYUKIN_VALUE) = "0"
        Else
            dr(PaymentDataColumn.NYUKIN_VALUE) = "1"
        End If
    End Sub

    ''' <summary>
    ''' Linear lookup of paymentOKData by value; an unknown value gives an empty string. For
    ''' example, "1" gives the Text of the second item.
    ''' </summary>
    Private Function GetPaymentOKText(ByVal Value As String) As String
        Dim ret As String = String.Empty
        Dim item As ComboData
        For Each item In paymentOKData
            If (String.Compare(item.Value, Value) = 0) Then
                ret = item.Text
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Any value that EmptyToZeroI turns into 0 gives "否"; every other value gives "要".
    ''' </summary>
    Private Function GetPaymentNyukinText(ByVal Value As String) As String
        Dim ret As String = "要"
        If (StringLib.EmptyToZeroI(Value) = 0) Then ret = "否"
        Return ret
    End Function

    ''' <summary>
    ''' Deletes the selected payment row after a Yes answer.
    ''' </summary>
    Private Sub btnPaymentDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnPaymentDelete.Click
        If (Me.grdPayment.SelectedIndex < 0) Then Exit Sub
        Dim ret As MessageBoxResult = MessageBoxEx.Show(Me, "支払方法の" + (Me.grdPayment.SelectedIndex + 1).ToString() + "行目を削除しますか？", _
                                                        Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No)
        If (ret <> MessageBoxResult.Yes) Then Exit Sub
        ' Tag is cleared before the row is removed, so the SelectionChanged raised by the removal
        ' does not write the editor into the removed or shifted row.
        Me.grdPayment.Tag = -1
        Me._paymentData.Rows.RemoveAt(Me.grdPayment.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Acts as add-or-update, keyed on the exact method text. A matching row is overwritten in
    ''' place and the editor keeps its contents. An unmatched method is appended as a new row and
    ''' the editor is cleared. An empty method does nothing, which PreUpdate relies on.
    ''' </summary>
    Private Sub btnPaymentAdd_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnPaymentAdd.Click
        If (String.IsNullOrEmpty(Me.txtPaymentMethod.Text)) Then
            Exit Sub
        End If
        Dim idx As Integer = -1
        Dim cnt As Integer = -1
        For Each dr As DataRow In Me._paymentData.Rows
            cnt += 1
            If (String.Compare(Me.txtPaymentMethod.Text, dr(PaymentDataColumn.METHOD).ToString) = 0) Then
                idx = cnt : Exit For
            End If
        Next

        Dim row As DataRow = Nothing
        If (idx = -1) Then
            row = Me._paymentData.NewRow
        Else
            row = Me._paymentData.Rows(idx)
        End If
        Me.SetUpdatePaymentRow(row)
        If (idx = -1) Then
            Me._paymentData.Rows.Add(row)
            Me.ClearPayment()
        End If
    End Sub

    ''' <summary>
    ''' Same write-back-then-load cycle as the payment grid, using grdTanto.Tag as the index of the
    ''' row last shown in the TANTO editor.
    ''' </summary>
    Private Sub grdTanto_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles grdTanto.SelectionChanged
        Me.UpdateGrdTanto()
        If (-1 < Me.grdTanto.SelectedIndex) Then
            Dim dr As DataRow = Me._tantoData.Rows(Me.grdTanto.SelectedIndex)
            Me.txtTantoCd.Text = StringLib.NullToEmpty(dr(TantoDataColumn.CD).ToString)
            Me.txtTantoMei.Text = StringLib.NullToEmpty(dr(TantoDataColumn.MEI).ToString)
        Else
            Me.ClearTanto()
        End If
        Me.grdTanto.Tag = Me.grdTanto.SelectedIndex
    End Sub

    Private Sub ClearTanto()
        Me.txtTantoCd.Clear()
        Me.txtTantoMei.Clear()
    End Sub

    ''' <summary>
    ''' Writes the TANTO editor back into the row whose index is in Tag, but only when that index is
    ''' set and the code box is not empty.
    ''' </summary>
    Private Sub UpdateGrdTanto()
        Dim idx As Integer = CType(Me.grdTanto.Tag, Integer)
        If (-1 < idx) Then
            If (Not String.IsNullOrEmpty(Me.txtTantoCd.Text)) Then
                Me.SetUpdateTantoRow(Me._tantoData.Rows(idx))
            End If
        End If
    End Sub

    Private Sub SetUpdateTantoRow(ByRef dr As DataRow)
        dr(TantoDataColumn.CD) = Me.txtTantoCd.Text
        dr(TantoDataColumn.MEI) = Me.txtTantoMei.Text
    End Sub

    ''' <summary>
    ''' Add-or-update keyed on the exact code text. A matching row is overwritten in place; an
    ''' unmatched code is appended and the editor cleared. An empty code does nothing.
    ''' </summary>
    Private Sub btnTantoAdd_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnTantoAdd.Click
        If (String.IsNullOrEmpty(Me.txtTantoCd.Text)) Then
            Exit Sub
        End If
        Dim idx As Integer = -1
        Dim cnt As Integer = -1
        For Each dr As DataRow In Me._tantoData.Rows
            cnt += 1
            If (String.Compare(Me.txtTantoCd.Text, dr(TantoDataColumn.CD).ToString) = 0) Then
                idx = cnt : Exit For
            End If
        Next

        Dim row As DataRow = Nothing
        If (idx = -1) Then
            row = Me._tantoData.NewRow
        Else
            row = Me._tantoData.Rows(idx)
        End If
        Me.SetUpdateTantoRow(row)
        If (idx = -1) Then
            Me._tantoData.Rows.Add(row)
            Me.ClearTanto()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected TANTO row after a Yes answer; the database changes only when
    ''' UpdateTanto runs on save.
    ''' </summary>
    Private Sub btnTantoDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnTantoDelete.Click
        If (Me.grdTanto.SelectedIndex < 0) Then Exit Sub
        Dim ret As MessageBoxResult = MessageBoxEx.Show(Me, "担当者の" + (Me.grdTanto.SelectedIndex + 1).ToString() + "行目を削除しますか？", _
                                                        Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No)
        If (ret <> MessageBoxResult.Yes) Then Exit Sub
        Me._tantoData.Rows.RemoveAt(Me.grdTanto.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The window-level handler runs first because Preview events tunnel, so the info address has
    ''' already been trimmed when it is copied.
    ''' </summary>
    Private Sub txtEmailInfo_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtEmailInfo.PreviewLostKeyboardFocus
        ''注文用メールアドレス　入力ない場合
        If (String.IsNullOrEmpty(Me.txtEmailOrder.Text)) Then
            ''インフォメーション用メールアドレス　こぴー
            Me.txtEmailOrder.Text = Me.txtEmailInfo.Text
        End If
    End Sub


    ''' <summary>
    ''' SourceInitialized fires once the native window handle exists, before Loaded, so scaling is
    ''' applied before the form is first shown.
    ''' </summary>
    Private Sub SetteiShop_SourceInitialized(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

#End Region

End Class
