' Holds the data behind a shipment detail list. Each ShipmentPlanListDetail is one row, and
' ShipmentPlanListViewModel carries the rows in an ObservableCollection that a ListView can bind
' to. Every property setter stores the value and then raises PropertyChanged with the property's
' name, so bound controls refresh one field at a time. Adding or removing rows is reported by the
' collection itself. The ship date override is the one setter with side effects: assigning it also
' marks the row changed and flags it for mail.
Imports System.Collections.ObjectModel
Imports System.Xml.XPath
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Control.Common
Imports Tortevex.Tsuhan.XmlQuery
Imports ExcelCreator
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Excel.Section

''' <summary>
''' 出荷明細リスト一行情報
''' </summary>
''' <remarks></remarks>
Friend Class ShipmentPlanListDetail
    Implements ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' プロパティチェンジイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Row checkbox state, written only through IsChecked so that each change is announced to
    ''' bindings.
    ''' </summary>
    Private _isChecked As Boolean = False               '選択状態

    ''' <summary>
    ''' 選択状態
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsChecked As Boolean     '選択状態
        Get
            Return _isChecked
        End Get
        Set(value As Boolean)
            _isChecked = value
            ' No equality check is made, so assigning the same value again still raises
            ' PropertyChanged; this holds for every setter in both classes.
            RaisePropertyChanged("IsChecked")
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 until a caller assigns it, so 0 means the row has not been given an ID.
    ''' </summary>
    Private _id As Integer = 0                          '内部ＩＤ

    ''' <summary>
    ''' 内部ＩＤ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ID As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
            RaisePropertyChanged("ID")
        End Set
    End Property

    ''' <summary>
    ''' String fields start as String.Empty rather than Nothing, so a row that was never filled
    ''' binds as blank text instead of null.
    ''' </summary>
    Private _company As String = String.Empty           '会社名/氏名/団体名

    ''' <summary>
    ''' 会社名/氏名/団体名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Company As String
        Get
            Return _company
        End Get
        Set(value As String)
            _company = value
            RaisePropertyChanged("Company")
        End Set
    End Property

    Private _simei As String = String.Empty             '氏名

    ''' <summary>
    ''' 氏名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Simei As String
        Get
            Return _simei
        End Get
        Set(value As String)
            _simei = value
            RaisePropertyChanged("Simei")
        End Set
    End Property

    Private _tel As String = String.Empty               '電話番号

    ''' <summary>
    ''' 電話番号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Tel As String
        Get
            Return _tel
        End Get
        Set(value As String)
            _tel = value
            RaisePropertyChanged("Tel")
        End Set
    End Property

    ''' <summary>
    ''' Dates and times other than the ship date are kept as plain strings, so nothing here parses
    ''' or validates them; they are shown exactly as assigned.
    ''' </summary>
    Private _orderDate As String = String.Empty         '初回注文日時

    ''' <summary>
    ''' 初回注文日時
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OrderDate As String
        Get
            Return _orderDate
        End Get
        Set(value As String)
            _orderDate = value
            RaisePropertyChanged("OrderDate")
        End Set
    End Property

    Private _hdeliDate As String = String.Empty         'お届日（頭出荷のみ）

    ''' <summary>
    ''' お届日（頭出荷のみ）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HDeliDate As String
        Get
            Return _hdeliDate
        End Get
        Set(value As String)
            _hdeliDate = value
            RaisePropertyChanged("HDeliDate")
        End Set
    End Property

    Private _hdeliTime As String = String.Empty         '時間帯（頭出荷のみ）

    ''' <summary>
    ''' 時間帯（頭出荷のみ）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HDeliTime As String
        Get
            Return _hdeliTime
        End Get
        Set(value As String)
            _hdeliTime = value
            RaisePropertyChanged("HDeliTime")
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0, so an unset amount reads as 0 rather than as
    ''' missing.
    ''' </summary>
    Private _seiGaku As Decimal = Nothing               '商品金額

    ''' <summary>
    ''' 商品金額
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SeiGaku As Decimal
        Get
            Return _seiGaku
        End Get
        Set(value As Decimal)
            _seiGaku = value
            RaisePropertyChanged("SeiGaku")
        End Set
    End Property

    ''' <summary>
    ''' Nothing means no override date, and HasValue tells an unset ship date apart from a set one.
    ''' </summary>
    Private _syuDate As Nullable(Of Date) = Nothing   '出荷日（上書き）

    ''' <summary>
    ''' 出荷日（上書き）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SyuDate As Nullable(Of Date)
        Get
            Return _syuDate
        End Get
        Set(value As Nullable(Of Date))
            _syuDate = value
            ' Any assignment marks the row changed and requests a mail, including Nothing or the
            ' current value. The flags are written straight to their fields, so listeners receive
            ' only the SyuDate notification, not IsDirty or IsMailSet.
            _isDirty = True
            _isMailSet = True
            RaisePropertyChanged("SyuDate")
        End Set
    End Property

    Private _deliDate As String = String.Empty          'お届日（上書き）

    ''' <summary>
    ''' お届日（上書き）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeliDate As String
        Get
            Return _deliDate
        End Get
        Set(value As String)
            _deliDate = value
            RaisePropertyChanged("DeliDate")
        End Set
    End Property

    Private _deliTime As String = String.Empty          '時間帯（上書き）

    ''' <summary>
    ''' 時間帯（上書き）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeliTime As String
        Get
            Return _deliTime
        End Get
        Set(value As String)
            _deliTime = value
            RaisePropertyChanged("DeliTime")
        End Set
    End Property

    Private _payment As String = String.Empty           '支払い方法

    ''' <summary>
    ''' 支払い方法
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Payment As String
        Get
            Return _payment
        End Get
        Set(value As String)
            _payment = value
            RaisePropertyChanged("Payment")
        End Set
    End Property

    Private _transfer As String = String.Empty          '運送業者

    ''' <summary>
    ''' 運送業者
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Transfer As String
        Get
            Return _transfer
        End Get
        Set(value As String)
            _transfer = value
            RaisePropertyChanged("Transfer")
        End Set
    End Property

    Private _transferNo As String = String.Empty        '伝票番号

    ''' <summary>
    ''' 伝票番号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransferNo As String
        Get
            Return _transferNo
        End Get
        Set(value As String)
            _transferNo = value
            RaisePropertyChanged("TransferNo")
        End Set
    End Property

    Private _transferUrl As String = String.Empty       '追跡URL

    ''' <summary>
    ''' 追跡URL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransferURL As String
        Get
            Return _transferUrl
        End Get
        Set(value As String)
            _transferUrl = value
            ' The name passed must match the property exactly, here TransferURL with capital URL,
            ' or bindings on that property will not refresh.
            RaisePropertyChanged("TransferURL")
        End Set
    End Property

    ''' <summary>
    ''' Mail request flag, set to True by the SyuDate setter as well as through IsMailSet itself.
    ''' </summary>
    Private _isMailSet As Boolean = False

    ''' <summary>
    ''' メール送付指示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsMailSet As Boolean
        Get
            Return _isMailSet
        End Get
        Set(value As Boolean)
            _isMailSet = value
            RaisePropertyChanged("IsMailSet")
        End Set
    End Property

    ''' <summary>
    ''' Changed-row flag, set by the SyuDate setter. In the code shown, only an assignment to
    ''' IsDirty can clear it.
    ''' </summary>
    Private _isDirty As Boolean = False                 '変更ステータス

    ''' <summary>
    ''' 変更ステータス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDirty As Boolean
        Get
            Return _isDirty
        End Get
        Set(value As Boolean)
            _isDirty = value
            RaisePropertyChanged("IsDirty")
        End Set
    End Property

    Private _shopId As String = String.Empty            'ショップＩＤ

    ''' <summary>
    ''' ショップＩＤ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShopID As String
        Get
            Return _shopId
        End Get
        Set(value As String)
            _shopId = value
            RaisePropertyChanged("ShopID")
        End Set
    End Property

    Private _soufuNo As String = String.Empty           '送付先

    ''' <summary>
    ''' 送付先
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SoufuNo As String
        Get
            Return _soufuNo
        End Get
        Set(value As String)
            _soufuNo = value
            RaisePropertyChanged("SoufuNo")
        End Set
    End Property

    ''' <summary>
    ''' プロパティセット時の値変更
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <remarks></remarks>
    Protected Sub RaisePropertyChanged(propertyName As String)
        ' In VB, RaiseEvent with no handlers attached does nothing, so no null check is needed.
        ' Passing Me as sender lets one handler serve every row.
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

''' <summary>
''' 出荷明細リスト用データモデル（ListView用）
''' </summary>
''' <remarks></remarks>
Friend Class ShipmentPlanListViewModel
    Implements ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' プロパティチェンジイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Starts as Nothing, but the constructor replaces it, so Details is not Nothing unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Private _details As ObservableCollection(Of ShipmentPlanListDetail) = Nothing

    ''' <summary>
    ''' 出荷明細リスト内容
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Details As ObservableCollection(Of ShipmentPlanListDetail)
        Get
            Return _details
        End Get
        Set(value As ObservableCollection(Of ShipmentPlanListDetail))
            _details = value
            ' Replacing the whole collection raises Details so the list rebinds to the new
            ' instance; additions and removals inside it are announced by ObservableCollection
            ' instead.
            RaisePropertyChanged("Details")
        End Set
    End Property

    ''' <summary>
    ''' プロパティセット時の値変更
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <remarks></remarks>
    Protected Sub RaisePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Goes through the property, so the event fires, but nothing can be subscribed during
        ' construction; the effect is an empty, non-null list.
        Details = New ObservableCollection(Of ShipmentPlanListDetail)
    End Sub
End Class
