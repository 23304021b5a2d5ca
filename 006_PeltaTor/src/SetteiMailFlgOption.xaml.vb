' A settings window that stores two per-shop option names in the OPTION table. When the window
' loads, it fills the shop combo from the SHOP table and selects the first shop. Each selection
' change then reads that shop's OPTION row into the two text boxes. The set button checks whether
' an OPTION row exists for the selected shop, then inserts or updates it and closes the window.
' All SQL runs through the Database instance passed to the constructor.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common


Public Class SetteiMailFlgOption

#Region "フィールド"
    ''' <summary>
    ''' Assigned in the constructor and used by every query in the window, so it must be set before
    ''' Loaded fires.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
#End Region

#Region "コンストラクタ"
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        InitializeComponent()

        _db = db

    End Sub
#End Region

#Region "画面初期化"
    Private Sub SetteiMailFlgOption_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub

    Private Sub InitialScreen()
        SetShopId()

        txtYobi1Name.Clear()
        txtYobi2Name.Clear()

        ' Setting SelectedIndex raises SelectionChanged, which loads the first shop's names. With
        ' no shops, the boxes stay empty.
        If 0 < cboShopId.Items.Count Then
            cboShopId.SelectedIndex = 0
        End If
    End Sub
#End Region

#Region "閉じる"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Close()
    End Sub
#End Region

#Region "設定　処理"
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSet.Click

        ' With no shop selected there is no key for the OPTION row, so nothing is written.
        If cboShopId.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim oldCursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Try
            Me.Cursor = Cursors.Wait

            Dim ins As Boolean = True
            Dim sql As String = String.Empty

            ' This is an existence probe that picks the statement. For example, if shop 'A01'
            ' already has a row, ins becomes False and an UPDATE is built. With zero rows, an
            ' INSERT is built.
            Using dt As DataTable = _db.Read(("SELECT" & vbLf & _
                                              vbTab & "1" & vbLf & _
                                              "FROM [OPTION]" & vbLf & _
                                              "WHERE [SHOP_ID] = '" & _db.Escape(Me.GetComboBoxText(Me.cboShopId)) & "'").Trim)
                If 0 < dt.Rows.Count Then
                    ins = False
                End If
            End Using

            If ins Then
                sql = ("INSERT INTO [OPTION](" & vbLf & _
                       vbTab & "[SHOP_ID]" & vbLf & _
                       vbTab & ",[MAILFLGOP1_NAME]" & vbLf & _
                       vbTab & ",[MAILFLGOP2_NAME]" & vbLf & _
                       ")VALUES(" & vbLf & _
                       vbTab & "'" & _db.Escape(Me.GetComboBoxText(Me.cboShopId)) & "'" & vbLf & _
                       vbTab & ",'" & _db.Escape(Me.txtYobi1Name.Text) & "'" & vbLf & _
                       vbTab & ",'" & _db.Escape(Me.txtYobi2Name.Text) & "'" & vbLf & _
                       ")").Trim
            Else
                sql = ("UPDATE [OPTION] SET" & vbLf & _
                       vbTab & "[MAILFLGOP1_NAME] = '" & _db.Escape(Me.txtYobi1Name.Text) & "'" & vbLf & _
                       vbTab & ",[MAILFLGOP2_NAME] = '" & _db.Escape(Me.txtYobi2Name.Text) & "'" & vbLf & _
                       "WHERE [SHOP_ID] = '" & _db.Escape(Me.GetComboBoxText(Me.cboShopId)) & "'").Trim
            End If

            ' The single statement built above is the only write this window makes.
            _db.Execute(sql)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' On failure the window stays open with the entered names, so the user can retry. The
            ' Finally block still restores the cursor.
            Return

        Finally
            Me.Cursor = oldCursor
        End Try

        ' Reached only when Execute did not throw.
        Close()

    End Sub
#End Region

#Region "ショップ選択"
    Private Sub SetShopId()
        cboShopId.Items.Clear()

        Dim ds As New List(Of ShopData)

        Using dt As DataTable = _db.Read(("SELECT" & vbLf & _
                                          vbTab & vbTab & vbTab & vbTab & "[SHOP_ID]" & vbLf & _
                                          vbTab & vbTab & vbTab & vbTab & ",[SHOP_RYAKU]" & vbLf & _
                                          vbTab & vbTab & vbTab & "FROM [SHOP]" & vbLf & _
                                          vbTab & vbTab & vbTab & "ORDER BY" & vbLf & _
                                          vbTab & vbTab & vbTab & vbTab & "[SHOP_ID]").Trim.Replace(vbTab, Space(1)))

            For Each dr As DataRow In dt.Rows

                ' Null column values are turned into empty strings, so every combo item has
                ' non-null fields.
                ds.Add( _
                    New ShopData( _
                        StringLib.NullToEmpty(dr("SHOP_ID").ToString) _
                        , StringLib.NullToEmpty(dr("SHOP_RYAKU").ToString) _
                    ) _
                )

            Next

        End Using

        cboShopId.ItemsSource = ds

    End Sub

    Private Sub cboShopId_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShopId.SelectionChanged

        ' The boxes are cleared first, so a shop without an OPTION row shows empty names instead
        ' of the previous shop's values.
        txtYobi1Name.Clear()
        txtYobi2Name.Clear()

        Using dt As DataTable = _db.Read(("SELECT" & vbLf & _
                                          vbTab & "[MAILFLGOP1_NAME]" & vbLf & _
                                          vbTab & ",[MAILFLGOP2_NAME]" & vbLf & _
                                          "FROM [OPTION]" & vbLf & _
                                          "WHERE [SHOP_ID] = '" & _db.Escape(Me.GetComboBoxText(Me.cboShopId)) & "'").Trim)

            ' Only the first row is read. Any later rows for the same SHOP_ID are ignored.
            If 0 < dt.Rows.Count Then

                Dim dr As DataRow
                dr = dt.Rows(0)

                txtYobi1Name.Text = StringLib.NullToEmpty(dr("MAILFLGOP1_NAME").ToString)
                txtYobi2Name.Text = StringLib.NullToEmpty(dr("MAILFLGOP2_NAME").ToString)

            End If

        End Using

    End Sub
#End Region

#Region "コンボボックス値取得"
    Private Function GetComboBoxText(ByRef cbo As System.Windows.Controls.ComboBox) As String
        Dim result As String = String.Empty
        ' This returns the selected item's value when an item is selected. Otherwise it returns
        ' the typed combo text, and an empty string when both are null.
        If cbo.SelectedItem IsNot Nothing Then
            ' SelectedValue is the item's ID because the XAML sets SelectedValuePath, not the
            ' Name (SHOP_RYAKU) that is displayed.
            result = StringLib.NullToEmpty(DirectCast(cbo.SelectedValue, String))
        Else
            result = StringLib.NullToEmpty(cbo.Text)
        End If

        Return result
    End Function
#End Region

#Region "画面サイズセット"
    Private Sub SetteiMailFlgOption_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' This runs on SourceInitialized, which WPF raises before Loaded, so scaling is applied
        ' before the screen is populated.
        CommonClass.WindowScale(Me)
    End Sub
#End Region

End Class
