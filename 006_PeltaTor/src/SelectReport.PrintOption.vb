Partial Public Class SelectReport

    ''' <summary>
    ''' 印字オプション: what SelectReport hands on to SelectPrint, PreviewForm and the reports. The
    ''' defaults are the dialog's own (pages 1 to 9999, label start position 1).
    ''' </summary>
    Public Class PrintOption

        ''' <summary>Which customers the order form (rptMousikomi) prints.</summary>
        Public Enum MousikomiPrintKind
            ''' <summary>
            ''' All is the value a new PrintOption starts with, and the copy constructor carries
            ''' over whichever kind the source holds.
            ''' </summary>
            All
            ExistZ
            NotExistZ
        End Enum

        ''' <summary>商品リストの条件 (rptItemList)</summary>
        Public Class ItemListOption
            ''' <summary>0: 出荷日 (ITEM_SYUDATE), 1: 受注日</summary>
            Public Property DateField As Integer = 0
            ''' <summary>
            ''' Both dates start as Nothing, and this class sets no bound and checks no order
            ''' between FromDate and ToDate.
            ''' </summary>
            Public Property FromDate As Date? = Nothing
            Public Property ToDate As Date? = Nothing
            ''' <summary>0: 商品ID, 1: 金額順, 2: 数量順</summary>
            Public Property OrderBy As Integer = 0
            ''' <summary>
            ''' ShopId starts empty, as in UriageListOption.
            ''' </summary>
            Public Property ShopId As String = String.Empty

            ''' <summary>
            ''' MemberwiseClone is enough for a full copy because every property here is an Integer,
            ''' a nullable Date or a String, so the clone shares nothing mutable with the source.
            ''' </summary>
            Friend Function Copy() As ItemListOption
                Return DirectCast(MemberwiseClone(), ItemListOption)
            End Function
        End Class

        ''' <summary>売上集計表の条件 (rptUriage)</summary>
        Public Class UriageListOption
            Public Property FromDate As Date? = Nothing
            Public Property ToDate As Date? = Nothing
            Public Property FromId As Integer? = Nothing
            Public Property ToId As Integer? = Nothing
            Public Property IsNoDaibiki As Boolean = False
            Public Property Payment As String = String.Empty
            Public Property ShopId As String = String.Empty

            ''' <summary>
            ''' As with ItemListOption, the clone holds only value types, nullable value types and
            ''' strings, so editing it never touches the source.
            ''' </summary>
            Friend Function Copy() As UriageListOption
                Return DirectCast(MemberwiseClone(), UriageListOption)
            End Function
        End Class

        ''' <summary>The query SelectPrint lists its rows from.</summary>
        Public Property SQL As String = String.Empty
        ''' <summary>
        ''' The Boolean switches all start False, so a default PrintOption turns none of them on.
        ''' </summary>
        Public Property IsDistinct As Boolean = False
        Public Property IsCheckTransfer As Boolean = False
        Public Property IsNoOutputDeliverDate As Boolean = False
        Public Property IsFax As Boolean = False
        ''' <summary>
        ''' Starts at 1, the dialog's first label position.
        ''' </summary>
        Public Property LabelStartPosition As Integer = 1
        Public Property AddressKbn As Integer = 0
        ''' <summary>
        ''' The page range defaults to 1 to 9999, and nothing here checks that PrintPageFrom is at
        ''' most PrintPageTo.
        ''' </summary>
        Public Property PrintPageFrom As Integer = 1
        Public Property PrintPageTo As Integer = 9999
        Public Property PrintPagePreview As Boolean = False
        Public Property MousikomiPrint As MousikomiPrintKind = MousikomiPrintKind.All
        ''' <summary>
        ''' These are fields, not properties, and each PrintOption gets its own instances, which the
        ''' copy constructor copies rather than shares.
        ''' </summary>
        Public _itemlist As New ItemListOption
        Public _uriageList As New UriageListOption

        ''' <summary>
        ''' Keeps every initializer default.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>A copy of opt; Nothing gives the defaults.</summary>
        Public Sub New(opt As PrintOption)
            ' Field initializers have already run before this body, so returning early leaves a
            ' fully defaulted option rather than an empty one.
            If opt Is Nothing Then Return
            SQL = opt.SQL
            IsDistinct = opt.IsDistinct
            IsCheckTransfer = opt.IsCheckTransfer
            IsNoOutputDeliverDate = opt.IsNoOutputDeliverDate
            IsFax = opt.IsFax
            LabelStartPosition = opt.LabelStartPosition
            AddressKbn = opt.AddressKbn
            PrintPageFrom = opt.PrintPageFrom
            PrintPageTo = opt.PrintPageTo
            PrintPagePreview = opt.PrintPagePreview
            MousikomiPrint = opt.MousikomiPrint
            ' Copy keeps the two options apart: if the new option sets _itemlist.OrderBy to 0
            ' while opt had 2, opt still has 2.
            _itemlist = opt._itemlist.Copy()
            _uriageList = opt._uriageList.Copy()
        End Sub

    End Class

End Class
