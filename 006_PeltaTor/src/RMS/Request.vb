' Holds the parameter types that JsonConvert serializes into order API request bodies; property
' names are written as they stand, so their spelling and case become the JSON field names.
' Initializers give new instances non-null lists and default values, which then appear in the
' JSON.
Namespace RMS
Class Request
''' <summary>
''' 注文の情報を検索する引数
''' </summary>
Public Class SearchOrderParameter
    ''' <summary>注文の状態</summary>
    Public Property orderProgressList As List(Of Integer)
    ''' <summary>日時指定パラメータ</summary>
    Public Property dateType As Integer
    ''' <summary>期間(開始日時)</summary>
    Public Property startDatetime As String
    ''' <summary>期間(終了日時)</summary>
    Public Property endDatetime As String

    Public Class PaginationRequestModelClass
        ''' <summary>1ページに表示する件数</summary>
        Public Property requestRecordsAmount As Integer = 1000
        ''' <summary>ページ番号</summary>
        Public Property requestPage As Integer = 1
        ''' <summary>ソート条件リスト</summary>
        Public Property SortModelList() As List(Of SortModel) = New List(Of SortModel)()
    End Class
    ''' <summary>
    ''' A new SearchOrderParameter already carries pagination of 1000 records per page, page 1, with
    ''' an empty sort list.
    ''' </summary>
    Public Property PaginationRequestModel As PaginationRequestModelClass = New PaginationRequestModelClass
End Class

Public Class SortModel
    ''' <summary>カラム(デフォルト：1)</summary>
    Public Property sortColumn As Integer
    ''' <summary>並び順(デフォルト：0)</summary>
    Public Property sortDirection As Integer
End Class

''' <summary>
''' 注文の詳細取得の引数
''' </summary>
Public Class GetOrderParameter
    ''' <summary>注文番号リスト</summary>
    Public Property orderNumberList As List(Of String)
    ''' <summary>
    ''' GetOrder.Execute sets this to 3.
    ''' </summary>
    Public Property version As Integer

End Class

''' <summary>
''' 出荷情報
''' </summary>
Public Class ShippingModelListClass

    ''' <summary>
    ''' Defaults of 0 and empty strings make unset fields serialize as those values instead of null.
    ''' </summary>
    Public Property shippingDetailId As Integer = 0
    Public Property shippingNumber As String = String.Empty

    Public Property deliveryCompany As String = String.Empty
    Public Property deliveryCompanyName As String = String.Empty
    Public Property shippingDate As String = String.Empty

End Class

''' <summary>
''' 出荷完了報告の更新引数
''' </summary>
Public Class UpdateOrderShippingParameter

    Public Property orderNumber As String = String.Empty
    Public Property BasketidModelList As List(Of BasketidModelClass) = New List(Of BasketidModelClass)

End Class

''' <summary>
''' 発送人情報
''' </summary>
Public Class BasketidModelClass

    Public Property basketId As Integer = 0
    ''' <summary>
    ''' Shipping entries nest under a basket, and baskets nest under the order number in
    ''' UpdateOrderShippingParameter.
    ''' </summary>
    Public Property ShippingModelList() As List(Of ShippingModelListClass) = New List(Of ShippingModelListClass)

End Class
End Class
End Namespace
