Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

''' <summary>
''' Item card opened from ItemList: shows one ITEM row of a shop and saves it. Without an ItemId it
''' adds a new item to the shop.
''' </summary>
Public Class ItemDetail

    ''' <summary>
    ''' The connection handed in by the constructor; Loaded reads the item through it and
    ''' btnUpdate_Click writes the row through it.
    ''' </summary>
    Private _db As Database = Nothing
    Private _loginInfo As LoginInfo = Nothing
    Private _shopId As String = String.Empty
    ''' <summary>
    ''' Besides its documented meaning, this value chooses between the INSERT and the UPDATE
    ''' statement in btnUpdate_Click, and decides whether txtItemId can be edited.
    ''' </summary>
    Private _itemId As String = String.Empty

    Public WriteOnly Property ShopId() As String
        Set(ByVal value As String)
            _shopId = value
        End Set
    End Property

    ''' <summary>
    ''' Empty means a new item. Set before the window is shown.
    ''' </summary>
    Public WriteOnly Property ItemId() As String
        Set(ByVal value As String)
            _itemId = value
        End Set
    End Property

    ''' <summary>
    ''' The window keeps the caller's Database and LoginInfo objects as given; nothing here opens or
    ''' closes the connection.
    ''' </summary>
    Public Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        _loginInfo = logInfo

    End Sub

    ''' <summary>
    ''' Fills every control from one Item built with the shop and item ID, then locks the key and
    ''' the save button as the case requires.
    ''' </summary>
    Private Sub ItemDetail_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' A new item shows the Item class defaults.
        Dim data As New Item(_db, _shopId, _itemId)

        lblShopId.Content = _shopId
        txtItemId.Text = data.ItemId
        txtItemName.Text = data.ItemName
        txtItemKana.Text = data.ItemKana
        ' Genka is shown with thousands separators and two decimals, so 1234.5 shows as
        ' "1,234.50"; Price is shown with no decimals, so 1980 shows as "1,980".
        txtGenka.Text = String.Format("{0:#,##0.00}", data.Genka)
        txtPrice.Text = String.Format("{0:#,##0}", data.Price)
        ' SelectedValue is set to text, such as 1 becoming "1", so it only selects an entry whose
        ' value is that same text.
        cboTaxDiv.SelectedValue = CInt(data.TaxDiv).ToString()
        cboCarriDiv.SelectedValue = CInt(data.CarriDiv).ToString()
        txtTani.Text = data.Tani
        txtSortKey.Text = data.SortKey
        cboReducedKbn.SelectedValue = data.ReducedKbn.ToString()

        ' The item ID is the key of a stored item, so it can only be typed for a new one.
        txtItemId.IsReadOnly = Not String.IsNullOrEmpty(_itemId)

        ' Only NO_ACCESS and ReadOnly turn off saving; any other permission leaves btnUpdate
        ' enabled, and Quit always works.
        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                btnUpdate.IsEnabled = False
        End Select

    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the ID, runs the INSERT or UPDATE, refreshes the owning list and closes; the window
    ''' stays open whenever the check or the statement fails.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click

        ' An ID of only spaces is refused here; any other ID is saved with its outer spaces
        ' trimmed.
        If String.IsNullOrWhiteSpace(txtItemId.Text) Then
            MessageBoxEx.Show(Me, "商品IDを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(txtItemId)
            Return
        End If

        Dim sql As String
        ' The choice follows _itemId, not the text box; for a stored item the box is read-only, so
        ' @ITEM_ID is the loaded ID.
        If String.IsNullOrEmpty(_itemId) Then
            sql = "INSERT INTO [ITEM]([SHOP_ID],[ITEM_ID],[ITEM_NAME],[ITEM_KANA],[GENKA],[PRICE],[TAX_DIV],[CARRI_DIV],[TANI],[SORT_KEY],[REDUCEDKBN])" &
                  " VALUES(@SHOP_ID,@ITEM_ID,@ITEM_NAME,@ITEM_KANA,@GENKA,@PRICE,@TAX_DIV,@CARRI_DIV,@TANI,@SORT_KEY,@REDUCEDKBN)"
        Else
            ' SHOP_ID and ITEM_ID form the WHERE key and are never changed by the UPDATE; every
            ' other column is overwritten from the controls.
            sql = "UPDATE [ITEM] SET [ITEM_NAME] = @ITEM_NAME,[ITEM_KANA] = @ITEM_KANA,[GENKA] = @GENKA,[PRICE] = @PRICE" &
                  ",[TAX_DIV] = @TAX_DIV,[CARRI_DIV] = @CARRI_DIV,[TANI] = @TANI,[SORT_KEY] = @SORT_KEY,[REDUCEDKBN] = @REDUCEDKBN" &
                  " WHERE [SHOP_ID] = @SHOP_ID AND [ITEM_ID] = @ITEM_ID"
        End If

        Dim cur As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait
            ' Names, kana, unit and sort key are bound untrimmed, and only the item ID is trimmed;
            ' the Money and Int columns go through StringLib's EmptyToZero helpers first.
            _db.Execute(sql, {New Database.Parameter("@SHOP_ID", Database.ParameterTypeKind.NVarchar, _shopId),
                              New Database.Parameter("@ITEM_ID", Database.ParameterTypeKind.NVarchar, txtItemId.Text.Trim()),
                              New Database.Parameter("@ITEM_NAME", Database.ParameterTypeKind.NVarchar, txtItemName.Text),
                              New Database.Parameter("@ITEM_KANA", Database.ParameterTypeKind.NVarchar, txtItemKana.Text),
                              New Database.Parameter("@GENKA", Database.ParameterTypeKind.Money, StringLib.EmptyToZeroD(txtGenka.Text)),
                              New Database.Parameter("@PRICE", Database.ParameterTypeKind.Money, StringLib.EmptyToZeroD(txtPrice.Text)),
                              New Database.Parameter("@TAX_DIV", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(CStr(cboTaxDiv.SelectedValue))),
                              New Database.Parameter("@CARRI_DIV", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(CStr(cboCarriDiv.SelectedValue))),
                              New Database.Parameter("@TANI", Database.ParameterTypeKind.NVarchar, txtTani.Text),
                              New Database.Parameter("@SORT_KEY", Database.ParameterTypeKind.NVarchar, txtSortKey.Text),
                              New Database.Parameter("@REDUCEDKBN", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(CStr(cboReducedKbn.SelectedValue)))})
        Catch ex As Exception
            ' The typed values stay in the window so they can be corrected and saved again, and
            ' the list is not refreshed.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        Finally
            ' Runs on the Return in Catch too, so the wait cursor never stays after a failed save.
            Me.Cursor = cur
        End Try

        ' The list that opened this card shows the saved item.
        Dim list As ItemList = TryCast(Me.Owner, ItemList)
        ' With no owner, or an owner that is not an ItemList, the save still closes the card but
        ' nothing is refreshed.
        If list IsNot Nothing Then
            list.AutoSearch(Me)
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Hands the window to CommonClass.WindowScale once its native window exists, before it is
    ''' first shown.
    ''' </summary>
    Private Sub ItemDetail_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub

End Class
