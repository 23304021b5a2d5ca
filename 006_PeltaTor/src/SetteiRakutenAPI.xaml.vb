' A settings window that edits one shop's order-API record: the shop ID, service secret, license
' key, how many days back to search orders, and which order status codes to search. On Loaded,
' InitialScreen fills the shop combo box from the SHOP table, builds the status checklist and
' selects the first shop. Selecting a shop raises SelectionChanged, which runs DisplayData to load
' the shop's RMSAPI row into the fields, or defaults if there is none. The statusList collection
' is shared: DisplayData sets its IsSelected flags and UpdateData reads them back. The Set button
' validates the shop, writes with INSERT or UPDATE, and closes the window only if the write
' succeeds.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Public Class SetteiRakutenAPI

       ''' <summary>
       ''' Database handle given to the constructor; every query in this window goes through it, so
       ''' it must be set before Loaded fires.
       ''' </summary>
       Private _db As Database = Nothing
       ''' <summary>
       ''' One entry per order status, bound to lstStatus; the IsSelected flags hold the checkbox
       ''' state that is both displayed and saved.
       ''' </summary>
       Private statusList As New System.Collections.ObjectModel.ObservableCollection(Of StatusData)()

#Region "コンストラクタ"

	''' <summary>
	''' Only keeps the database reference; nothing is read until the window loads.
	''' </summary>
	Public Sub New(ByRef db As Database)

		' この呼び出しは、デザイナーで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_db = db


	End Sub

	'ロード処理
	Private Sub SetteiRakutenAPI_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded

           InitialScreen()


	End Sub

       Private Sub InitialScreen()

           SetShopId()

           ' ステータスコードの設定
           Me.statusList.Add(New StatusData() With {.Code = 100, .Name = "注文確認待ち"})
           Me.statusList.Add(New StatusData() With {.Code = 200, .Name = "楽天処理中"})
           Me.statusList.Add(New StatusData() With {.Code = 300, .Name = "発送待ち"})
           Me.statusList.Add(New StatusData() With {.Code = 400, .Name = "変更確定待ち"})
           Me.statusList.Add(New StatusData() With {.Code = 500, .Name = "発送済"})
           Me.statusList.Add(New StatusData() With {.Code = 600, .Name = "支払手続き中"})
           Me.statusList.Add(New StatusData() With {.Code = 700, .Name = "支払手続き済"})
           Me.statusList.Add(New StatusData() With {.Code = 800, .Name = "キャンセル確定待ち"})
           Me.statusList.Add(New StatusData() With {.Code = 900, .Name = "キャンセル確定"})
           ' The statuses must be in the list before a shop is selected below, because that
           ' selection runs DisplayData over this list.
           Me.lstStatus.ItemsSource = Me.statusList

           ' Setting the index raises SelectionChanged and so loads the first shop's settings;
           ' with no shops nothing is selected and the fields stay empty.
           If 0 < Me.cboShopId.Items.Count Then
               Me.cboShopId.SelectedIndex = 0
           End If

	End Sub

#End Region

#Region "イベント"

	''閉じるボタン
	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnClose.Click

		Me.Close()

	End Sub

	''設定ボタン
	Private Sub btnSet_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnSet.Click

           ' Without a shop there is no key to save under, so warn, focus the combo and write
           ' nothing.
           If String.IsNullOrEmpty(CType(cboShopId.SelectedValue, String)) Then
               MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
               Keyboard.Focus(cboShopId)
               Exit Sub
           End If

           ' The previous cursor is kept so the Finally block can restore it on both success and
           ' failure.
           Dim cur As Cursor = Me.Cursor
           Me.Cursor = Cursors.Wait

           Try
               UpdateData()
           Catch ex As Exception
               MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
               ' On error the window stays open with the entered values so the user can retry.
               Exit Sub
           Finally
               Me.Cursor = cur
           End Try


           Me.Close()
       End Sub

#End Region

       Private Sub SetShopId()

           ' The query text is held in an XElement with an empty namespace; its Value is trimmed
           ' and tabs become spaces, leaving the newline-separated SQL.
           Dim xn As XNamespace = ""
           Dim xs As XName = xn.GetName("SQL")

           ' The existing items are cleared before ItemsSource is assigned.
           cboShopId.Items.Clear()

           Dim items As New List(Of ShopData)

           Dim xe As New XElement(xs, ControlChars.Lf + _
                                      "			SELECT" + ControlChars.Lf + _
                                      "				[SHOP_ID]" + ControlChars.Lf + _
                                      "				,[SHOP_RYAKU]" + ControlChars.Lf + _
                                      "			FROM [SHOP]" + ControlChars.Lf + _
                                      "			ORDER BY" + ControlChars.Lf + _
                                      "				[SHOP_ID]" + ControlChars.Lf + _
                                      "		 ")
           Dim sql As String = xe.Value.Trim().Replace(ControlChars.Tab, " ")
           Using dt As DataTable = _db.Read(sql)
               For Each dr As DataRow In dt.Rows
                   ' Each row becomes a ShopData built from the ID and its short name.
                   items.Add(New ShopData(StringLib.NullToEmpty(dr("SHOP_ID").ToString()), StringLib.NullToEmpty(dr("SHOP_RYAKU").ToString())))
               Next
           End Using

           cboShopId.ItemsSource = items

       End Sub
       ''' <summary>
       ''' Each shop change reloads the fields and moves focus to the secret box for editing.
       ''' </summary>
       Private Sub cboShopId_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles cboShopId.SelectionChanged
           DisplayData()
           Keyboard.Focus(Me.txtServiceSecret)
       End Sub

       Private Sub DisplayData()

           Dim shopId As String = CType(Me.cboShopId.SelectedValue, String)

           Dim isInsert As Boolean = False

           ' All flags are cleared first so checks left from the previously shown shop do not
           ' carry over.
           For Each item As StatusData In statusList
               item.IsSelected = False
           Next

           If String.IsNullOrEmpty(shopId) Then
               isInsert = True
           Else
               Dim api As New RMSApi(_db, shopId)
               ' An empty ShopId on the loaded RMSApi means no saved row exists for this shop, so
               ' defaults are shown instead.
               If String.IsNullOrEmpty(api.ShopId) Then
                   isInsert = True
               Else
                   txtServiceSecret.Text = api.ServiceSecret
                   txtLicenseKey.Text = api.LicenseKey
                   txtOrderSearchDays.Text = api.OrderSearchDays.ToString()
                   ' Each stored status string is converted with EmptyToZeroI and matched against
                   ' the list codes; values matching no code check nothing.
                   For Each iStr As String In api.OrderSearchSattus
                       For Each item As StatusData In statusList
                           If item.Code = iStr.EmptyToZeroI() Then
                               item.IsSelected = True
                               Exit For
                           End If
                       Next
                   Next
               End If
           End If

           ' A loaded record is complete here; only the new-record path falls through to the
           ' defaults.
           If Not isInsert Then Exit Sub


           txtServiceSecret.Text = String.Empty
           txtLicenseKey.Text = String.Empty
           ' Defaults for a new record are a 3-day search with codes 100, 200 and 300 checked.
           txtOrderSearchDays.Text = "3"

           For Each item As StatusData In statusList
               Select Case item.Code
                   Case 100, 200, 300
                       item.IsSelected = True
                   Case Else
                       Continue For
               End Select
           Next


	End Sub

	'データを更新する
       Private Sub UpdateData()

           Dim shopId As String = CType(Me.cboShopId.SelectedValue, String)
           Dim isInsert As Boolean = False

           ' Insert versus update is chosen by the same empty-ShopId test that DisplayData uses.
           Dim api As New RMSApi(_db, shopId)
           If String.IsNullOrEmpty(api.ShopId) Then
               isInsert = True
           End If

           Dim sb As New System.Text.StringBuilder()

           ' Checked codes are joined in list order; with 100, 200 and 300 checked this builds
           ' "100,200,300," and the trailing comma is dropped below, giving "100,200,300"; with
           ' none checked the result is empty.
           For Each item As StatusData In Me.statusList
               If item.IsSelected Then
                   sb.AppendFormat("{0},", item.Code)
               End If
           Next
           If 0 < sb.Length Then
               sb.Length -= 1
           End If

           Dim sb2 As New System.Text.StringBuilder()
           If isInsert Then

               sb2.Append("INSERT INTO RMSAPI(")

               sb2.Append("[SHOP_ID]")
               sb2.Append(",[SERVICESECRET]")
               sb2.Append(",[LICENSEKEY]")
               sb2.Append(",[ORDERSEARCHDAYS]")
               sb2.Append(",[ORDERSEARCHSATTUS]")

               sb2.Append(")VALUES(")


               ' Text values are passed through _db.Escape and wrapped in quotes.
               sb2.AppendFormat("'{0}'", _db.Escape(shopId))
               sb2.AppendFormat(",'{0}'", _db.Escape(txtServiceSecret.Text))
               sb2.AppendFormat(",'{0}'", _db.Escape(txtLicenseKey.Text))
               ' The days value goes in unquoted, after EmptyToZeroI converts the text to an
               ' integer.
               sb2.AppendFormat(",{0}", txtOrderSearchDays.Text.EmptyToZeroI())
               sb2.AppendFormat(",'{0}'", sb.ToString())

               sb2.Append(")")

           Else

               sb2.Append("UPDATE RMSAPI SET")

               sb2.AppendFormat(" [SERVICESECRET] = '{0}'", _db.Escape(txtServiceSecret.Text))
               sb2.AppendFormat(",[LICENSEKEY] = '{0}'", _db.Escape(txtLicenseKey.Text))
               sb2.AppendFormat(",[ORDERSEARCHDAYS] = {0}", txtOrderSearchDays.Text.EmptyToZeroI())
               sb2.AppendFormat(",[ORDERSEARCHSATTUS] = '{0}'", _db.Escape(sb.ToString()))

               ' The update is keyed on SHOP_ID, so it changes only the selected shop's row.
               sb2.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(shopId))

           End If

           ' Failures here are not caught locally; they reach btnSet_Click, which shows the
           ' message and keeps the window open.
           _db.Execute(sb2.ToString())

	End Sub

       Private Sub SetteiRakutenAPI_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
           ' Scaling is applied on SourceInitialized, after the window's native handle exists and
           ' before it is shown.
           Call CommonClass.WindowScale(Me)
       End Sub


   End Class
   ''' <summary>
   ''' One row of the status checklist; each setter raises PropertyChanged, so a checkbox bound to
   ''' IsSelected follows changes made in code by DisplayData.
   ''' </summary>
   Friend Class StatusData
       Implements System.ComponentModel.INotifyPropertyChanged

       Private _code As Integer = 0
       Private _name As String = String.Empty
       Private _isselected As Boolean = False

       Public Property Code() As Integer
           Get
               Return Me._code
           End Get
           Set(value As Integer)
               Me._code = value
               RaisePropertyChanged("Code")
           End Set
       End Property

       Public Property Name() As String
           Get
               Return Me._name
           End Get
           Set(value As String)
               Me._name = value
               RaisePropertyChanged("Name")
           End Set
       End Property

       Public Property IsSelected() As Boolean
           Get
               Return Me._isselected
           End Get
           Set(value As Boolean)
               Me._isselected = value
               RaisePropertyChanged("IsSelected")
           End Set
       End Property

       Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
       ''' <summary>
       ''' Raises the change event with the given property name for bindings to refresh.
       ''' </summary>
       Protected Sub RaisePropertyChanged(propertyName As String)
           RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
       End Sub

   End Class
