''' <summary>
''' Maps the header row of an order-export CSV to zero-based column indexes, one per known field. A
''' value of -1 means no header cell matched that field name. Indexes stay -1 until Parse succeeds.
''' </summary>
Class CSVIndexForWowma
  ''' <summary>
  ''' Each field holds a column index. The -1 initial value is the same as the one Clear sets.
  ''' </summary>
  Private _controlType As Integer = -1
  ''' <summary>
  ''' Parse matches this field against the header cell "orderId". Every field here pairs with a
  ''' header name equal to its own name without the leading underscore, compared ignoring case. A
  ''' cell reading "pgOrderId" therefore sets _pgOrderId and never this field.
  ''' </summary>
  Private _orderId As Integer = -1
  ''' <summary>
  ''' Kept apart from _orderId. A header that holds both orderId and orderDetailId stores two
  ''' different positions, and because the whole cell is compared, neither name can match the
  ''' other's cell.
  ''' </summary>
  Private _orderDetailId As Integer = -1
  Private _orderDate As Integer = -1
  Private _sellMethodSegment As Integer = -1
  Private _releaseDate As Integer = -1
  Private _siteAndDevice As Integer = -1
  Private _itemManagementId As Integer = -1
  Private _itemCode As Integer = -1
  ''' <summary>
  ''' The header name for this field is the all-lowercase lotnumber. Matching ignores case, so a
  ''' header cell written as "LotNumber" still lands here.
  ''' </summary>
  Private _lotnumber As Integer = -1
  Private _itemName As Integer = -1
  Private _itemOption As Integer = -1
  ''' <summary>
  ''' _itemOption, _itemOptionCommission and _itemOptionPrice each need an exact whole-cell match. A
  ''' header with only itemOptionPrice leaves the other two at -1 rather than sharing its index.
  ''' </summary>
  Private _itemOptionCommission As Integer = -1
  Private _itemOptionPrice As Integer = -1
  Private _giftWrappingType As Integer = -1
  Private _giftWrappingPrice As Integer = -1
  Private _giftMessage As Integer = -1
  Private _noshiType As Integer = -1
  ''' <summary>
  ''' The three presenter-name columns are independent. A header that has noshiPresenterName1 and
  ''' noshiPresenterName3 but not 2 gives this field and _noshiPresenterName3 real positions, while
  ''' _noshiPresenterName2 stays -1.
  ''' </summary>
  Private _noshiPresenterName1 As Integer = -1
  Private _noshiPresenterName2 As Integer = -1
  Private _noshiPresenterName3 As Integer = -1
  Private _shippingDayDispText As Integer = -1
  Private _shippingTimelimitDate As Integer = -1
  ''' <summary>
  ''' This field is distinct from _rawMailAddress. A cell reading "rawMailAddress" fails the
  ''' whole-cell comparison against "mailAddress", so each of the two fields only ever gets its own
  ''' column.
  ''' </summary>
  Private _mailAddress As Integer = -1
  Private _ordererName As Integer = -1
  Private _ordererKana As Integer = -1
  Private _ordererZipCode As Integer = -1
  Private _ordererAddress As Integer = -1
  ''' <summary>
  ''' ordererPhoneNumber1 and ordererPhoneNumber2 are separate header names. A file that carries
  ''' only the first number column still reports -1 for the second.
  ''' </summary>
  Private _ordererPhoneNumber1 As Integer = -1
  Private _ordererPhoneNumber2 As Integer = -1
  Private _nickname As Integer = -1
  Private _senderName As Integer = -1
  Private _senderKana As Integer = -1
  Private _senderZipCode As Integer = -1
  ''' <summary>
  ''' The sender fields mirror the orderer fields one for one, but each is matched by its own header
  ''' name. Finding ordererAddress never fills _senderAddress.
  ''' </summary>
  Private _senderAddress As Integer = -1
  Private _senderPhoneNumber1 As Integer = -1
  Private _senderPhoneNumber2 As Integer = -1
  Private _senderShopCd As Integer = -1
  Private _orderOption As Integer = -1
  Private _settlementName As Integer = -1
  Private _userComment As Integer = -1
  Private _memo As Integer = -1
  ''' <summary>
  ''' Status columns and their date columns, such as contactStatus and contactDate, are separate
  ''' headers. A file can carry a status column with no date column, and each field reports on its
  ''' own.
  ''' </summary>
  Private _orderStatus As Integer = -1
  Private _contactStatus As Integer = -1
  Private _contactDate As Integer = -1
  Private _authorizationStatus As Integer = -1
  Private _authorizationDate As Integer = -1
  ''' <summary>
  ''' This field holds a position, not an amount or a status code. The value at this position in a
  ''' data row is read by callers, not by this class.
  ''' </summary>
  Private _paymentStatus As Integer = -1
  Private _paymentDate As Integer = -1
  Private _shipStatus As Integer = -1
  Private _shipDate As Integer = -1
  Private _printStatus As Integer = -1
  Private _printDate As Integer = -1
  Private _cancelStatus As Integer = -1
  Private _cancelReason As Integer = -1
  Private _cancelComment As Integer = -1
  Private _cancelDate As Integer = -1
  ''' <summary>
  ''' Every price-like field is still an Integer column position. If itemPrice is the 60th header
  ''' cell, this field holds 59, however large the prices in that column are.
  ''' </summary>
  Private _itemPrice As Integer = -1
  Private _beforeDiscount As Integer = -1
  Private _discount As Integer = -1
  Private _unit As Integer = -1
  Private _totalItemPrice As Integer = -1
  Private _totalItemChargePrice As Integer = -1
  Private _taxType As Integer = -1
  Private _postagePrice As Integer = -1
  ''' <summary>
  ''' chargePrice and totalItemChargePrice share words, but each compares against the full cell, so
  ''' the two can't collide.
  ''' </summary>
  Private _chargePrice As Integer = -1
  Private _totalItemOptionPrice As Integer = -1
  Private _totalGiftWrappingPrice As Integer = -1
  Private _totalPrice As Integer = -1
  Private _couponTotalPrice As Integer = -1
  ''' <summary>
  ''' usePoint, usePointCancel, useAuPoint, useAuPointPrice and useAuPointCancel are five separate
  ''' columns. A shorter name never matches a cell that holds one of the longer names.
  ''' </summary>
  Private _usePoint As Integer = -1
  Private _usePointCancel As Integer = -1
  Private _useAuPointPrice As Integer = -1
  Private _useAuPoint As Integer = -1
  Private _useAuPointCancel As Integer = -1
  ''' <summary>
  ''' IsValid reads only this field. If it stays at -1, the whole index set counts as unusable even
  ''' when every other column was found.
  ''' </summary>
  Private _requestPrice As Integer = -1
  Private _totalGiftPoint As Integer = -1
  Private _pointFixedDate As Integer = -1
  Private _pointFixedStatus As Integer = -1
  Private _settleStatus As Integer = -1
  Private _pgResult As Integer = -1
  Private _pgResponseCode As Integer = -1
  Private _pgResponseDetail As Integer = -1
  ''' <summary>
  ''' pgOrderId is a different header from orderId, so this position and OrderId can both be set
  ''' from the same header row.
  ''' </summary>
  Private _pgOrderId As Integer = -1
  Private _pgRequestPrice As Integer = -1
  Private _authoriTimelimitDate As Integer = -1
  Private _couponType As Integer = -1
  Private _couponKey As Integer = -1
  Private _cardJadgement As Integer = -1
  ''' <summary>
  ''' deliveryName, deliveryMethodId and deliveryId are three distinct whole-cell matches.
  ''' deliveryId does not catch deliveryMethodId even though both names end in Id.
  ''' </summary>
  Private _deliveryName As Integer = -1
  Private _deliveryMethodId As Integer = -1
  Private _deliveryId As Integer = -1
  Private _deliveryRequestDay As Integer = -1
  Private _deliveryRequestTime As Integer = -1
  ''' <summary>
  ''' shippingDate and shipDate are separate headers and fill separate fields. A header with only
  ''' shipDate leaves this field at -1.
  ''' </summary>
  Private _shippingDate As Integer = -1
  Private _shippingCarrier As Integer = -1
  Private _shippingNumber As Integer = -1
  Private _yamatoLnkMgtNo As Integer = -1
  Private _rawMailAddress As Integer = -1
  Private _affId As Integer = -1
  ''' <summary>
  ''' This is the last field in declaration order. Clear resets the fields in the same order, which
  ''' makes it easy to check that each field has its reset line.
  ''' </summary>
  Private _secureSegment As Integer = -1

  ''' <summary>
  ''' Each property returns a zero-based column index, or -1 when that header was not found. It
  ''' never returns a cell value.
  ''' </summary>
  Public ReadOnly Property ControlType As Integer
    Get
      ' Before any Parse call this returns -1, because the field starts at -1 and the constructor
      ' runs Clear.
      Return _controlType
    End Get
  End Property

  ''' <summary>
  ''' The property has no setter, so the index changes only through Parse and Clear in this class.
  ''' If OrderId is 3, the order ID sits in the fourth cell, index 3, of each data row.
  ''' </summary>
  Public ReadOnly Property OrderId As Integer
    Get
      Return _orderId
    End Get
  End Property

  ''' <summary>
  ''' OrderDetailId and OrderId are returned independently, and one being -1 says nothing about the
  ''' other.
  ''' </summary>
  Public ReadOnly Property OrderDetailId As Integer
    Get
      Return _orderDetailId
    End Get
  End Property

  Public ReadOnly Property OrderDate As Integer
    Get
      Return _orderDate
    End Get
  End Property

  Public ReadOnly Property SellMethodSegment As Integer
    Get
      Return _sellMethodSegment
    End Get
  End Property

  Public ReadOnly Property ReleaseDate As Integer
    Get
      Return _releaseDate
    End Get
  End Property

  Public ReadOnly Property SiteAndDevice As Integer
    Get
      Return _siteAndDevice
    End Get
  End Property

  Public ReadOnly Property ItemManagementId As Integer
    Get
      Return _itemManagementId
    End Get
  End Property

  Public ReadOnly Property ItemCode As Integer
    Get
      Return _itemCode
    End Get
  End Property

  ''' <summary>
  ''' Property names play no part in matching. Parse compares each header cell against separate
  ''' string literals, so renaming a property leaves matching alone, while editing a literal changes
  ''' which column is found.
  ''' </summary>
  Public ReadOnly Property Lotnumber As Integer
    Get
      Return _lotnumber
    End Get
  End Property

  Public ReadOnly Property ItemName As Integer
    Get
      Return _itemName
    End Get
  End Property

  Public ReadOnly Property ItemOption As Integer
    Get
      Return _itemOption
    End Get
  End Property

  Public ReadOnly Property ItemOptionCommission As Integer
    Get
      Return _itemOptionCommission
    End Get
  End Property

  Public ReadOnly Property ItemOptionPrice As Integer
    Get
      Return _itemOptionPrice
    End Get
  End Property

  Public ReadOnly Property GiftWrappingType As Integer
    Get
      Return _giftWrappingType
    End Get
  End Property

  Public ReadOnly Property GiftWrappingPrice As Integer
    Get
      Return _giftWrappingPrice
    End Get
  End Property

  Public ReadOnly Property GiftMessage As Integer
    Get
      Return _giftMessage
    End Get
  End Property

  Public ReadOnly Property NoshiType As Integer
    Get
      Return _noshiType
    End Get
  End Property

  Public ReadOnly Property NoshiPresenterName1 As Integer
    Get
      Return _noshiPresenterName1
    End Get
  End Property

  Public ReadOnly Property NoshiPresenterName2 As Integer
    Get
      Return _noshiPresenterName2
    End Get
  End Property

  Public ReadOnly Property NoshiPresenterName3 As Integer
    Get
      Return _noshiPresenterName3
    End Get
  End Property

  Public ReadOnly Property ShippingDayDispText As Integer
    Get
      Return _shippingDayDispText
    End Get
  End Property

  Public ReadOnly Property ShippingTimelimitDate As Integer
    Get
      Return _shippingTimelimitDate
    End Get
  End Property

  Public ReadOnly Property MailAddress As Integer
    Get
      Return _mailAddress
    End Get
  End Property

  Public ReadOnly Property OrdererName As Integer
    Get
      Return _ordererName
    End Get
  End Property

  Public ReadOnly Property OrdererKana As Integer
    Get
      Return _ordererKana
    End Get
  End Property

  Public ReadOnly Property OrdererZipCode As Integer
    Get
      Return _ordererZipCode
    End Get
  End Property

  Public ReadOnly Property OrdererAddress As Integer
    Get
      Return _ordererAddress
    End Get
  End Property

  Public ReadOnly Property OrdererPhoneNumber1 As Integer
    Get
      Return _ordererPhoneNumber1
    End Get
  End Property

  Public ReadOnly Property OrdererPhoneNumber2 As Integer
    Get
      Return _ordererPhoneNumber2
    End Get
  End Property

  Public ReadOnly Property Nickname As Integer
    Get
      Return _nickname
    End Get
  End Property

  Public ReadOnly Property SenderName As Integer
    Get
      Return _senderName
    End Get
  End Property

  Public ReadOnly Property SenderKana As Integer
    Get
      Return _senderKana
    End Get
  End Property

  Public ReadOnly Property SenderZipCode As Integer
    Get
      Return _senderZipCode
    End Get
  End Property

  Public ReadOnly Property SenderAddress As Integer
    Get
      Return _senderAddress
    End Get
  End Property

  Public ReadOnly Property SenderPhoneNumber1 As Integer
    Get
      Return _senderPhoneNumber1
    End Get
  End Property

  Public ReadOnly Property SenderPhoneNumber2 As Integer
    Get
      Return _senderPhoneNumber2
    End Get
  End Property

  Public ReadOnly Property SenderShopCd As Integer
    Get
      Return _senderShopCd
    End Get
  End Property

  Public ReadOnly Property OrderOption As Integer
    Get
      Return _orderOption
    End Get
  End Property

  Public ReadOnly Property SettlementName As Integer
    Get
      Return _settlementName
    End Get
  End Property

  Public ReadOnly Property UserComment As Integer
    Get
      Return _userComment
    End Get
  End Property

  Public ReadOnly Property Memo As Integer
    Get
      Return _memo
    End Get
  End Property

  Public ReadOnly Property OrderStatus As Integer
    Get
      Return _orderStatus
    End Get
  End Property

  Public ReadOnly Property ContactStatus As Integer
    Get
      Return _contactStatus
    End Get
  End Property

  Public ReadOnly Property ContactDate As Integer
    Get
      Return _contactDate
    End Get
  End Property

  Public ReadOnly Property AuthorizationStatus As Integer
    Get
      Return _authorizationStatus
    End Get
  End Property

  Public ReadOnly Property AuthorizationDate As Integer
    Get
      Return _authorizationDate
    End Get
  End Property

  Public ReadOnly Property PaymentStatus As Integer
    Get
      Return _paymentStatus
    End Get
  End Property

  Public ReadOnly Property PaymentDate As Integer
    Get
      Return _paymentDate
    End Get
  End Property

  Public ReadOnly Property ShipStatus As Integer
    Get
      Return _shipStatus
    End Get
  End Property

  Public ReadOnly Property ShipDate As Integer
    Get
      Return _shipDate
    End Get
  End Property

  Public ReadOnly Property PrintStatus As Integer
    Get
      Return _printStatus
    End Get
  End Property

  Public ReadOnly Property PrintDate As Integer
    Get
      Return _printDate
    End Get
  End Property

  Public ReadOnly Property CancelStatus As Integer
    Get
      Return _cancelStatus
    End Get
  End Property

  Public ReadOnly Property CancelReason As Integer
    Get
      Return _cancelReason
    End Get
  End Property

  Public ReadOnly Property CancelComment As Integer
    Get
      Return _cancelComment
    End Get
  End Property

  Public ReadOnly Property CancelDate As Integer
    Get
      Return _cancelDate
    End Get
  End Property

  Public ReadOnly Property ItemPrice As Integer
    Get
      Return _itemPrice
    End Get
  End Property

  Public ReadOnly Property BeforeDiscount As Integer
    Get
      Return _beforeDiscount
    End Get
  End Property

  Public ReadOnly Property Discount As Integer
    Get
      Return _discount
    End Get
  End Property

  Public ReadOnly Property Unit As Integer
    Get
      Return _unit
    End Get
  End Property

  Public ReadOnly Property TotalItemPrice As Integer
    Get
      ' TotalItemPrice gives the position of the totalItemPrice header, not of itemPrice. With
      ' itemPrice at 57 and totalItemPrice at 61, ItemPrice returns 57 and this property returns
      ' 61.
      Return _totalItemPrice
    End Get
  End Property

  Public ReadOnly Property TotalItemChargePrice As Integer
    Get
      Return _totalItemChargePrice
    End Get
  End Property

  Public ReadOnly Property TaxType As Integer
    Get
      Return _taxType
    End Get
  End Property

  Public ReadOnly Property PostagePrice As Integer
    Get
      Return _postagePrice
    End Get
  End Property

  Public ReadOnly Property ChargePrice As Integer
    Get
      Return _chargePrice
    End Get
  End Property

  Public ReadOnly Property TotalItemOptionPrice As Integer
    Get
      Return _totalItemOptionPrice
    End Get
  End Property

  Public ReadOnly Property TotalGiftWrappingPrice As Integer
    Get
      Return _totalGiftWrappingPrice
    End Get
  End Property

  Public ReadOnly Property TotalPrice As Integer
    Get
      Return _totalPrice
    End Get
  End Property

  Public ReadOnly Property CouponTotalPrice As Integer
    Get
      Return _couponTotalPrice
    End Get
  End Property

  Public ReadOnly Property UsePoint As Integer
    Get
      Return _usePoint
    End Get
  End Property

  Public ReadOnly Property UsePointCancel As Integer
    Get
      Return _usePointCancel
    End Get
  End Property

  Public ReadOnly Property UseAuPointPrice As Integer
    Get
      Return _useAuPointPrice
    End Get
  End Property

  Public ReadOnly Property UseAuPoint As Integer
    Get
      Return _useAuPoint
    End Get
  End Property

  Public ReadOnly Property UseAuPointCancel As Integer
    Get
      Return _useAuPointCancel
    End Get
  End Property

  Public ReadOnly Property RequestPrice As Integer
    Get
      ' This returns the same field that IsValid tests, so IsValid is True exactly when
      ' RequestPrice is 0 or more.
      Return _requestPrice
    End Get
  End Property

  Public ReadOnly Property TotalGiftPoint As Integer
    Get
      Return _totalGiftPoint
    End Get
  End Property

  Public ReadOnly Property PointFixedDate As Integer
    Get
      Return _pointFixedDate
    End Get
  End Property

  Public ReadOnly Property PointFixedStatus As Integer
    Get
      Return _pointFixedStatus
    End Get
  End Property

  Public ReadOnly Property SettleStatus As Integer
    Get
      Return _settleStatus
    End Get
  End Property

  Public ReadOnly Property PgResult As Integer
    Get
      Return _pgResult
    End Get
  End Property

  Public ReadOnly Property PgResponseCode As Integer
    Get
      Return _pgResponseCode
    End Get
  End Property

  Public ReadOnly Property PgResponseDetail As Integer
    Get
      Return _pgResponseDetail
    End Get
  End Property

  Public ReadOnly Property PgOrderId As Integer
    Get
      Return _pgOrderId
    End Get
  End Property

  Public ReadOnly Property PgRequestPrice As Integer
    Get
      Return _pgRequestPrice
    End Get
  End Property

  Public ReadOnly Property AuthoriTimelimitDate As Integer
    Get
      Return _authoriTimelimitDate
    End Get
  End Property

  Public ReadOnly Property CouponType As Integer
    Get
      Return _couponType
    End Get
  End Property

  Public ReadOnly Property CouponKey As Integer
    Get
      Return _couponKey
    End Get
  End Property

  Public ReadOnly Property CardJadgement As Integer
    Get
      Return _cardJadgement
    End Get
  End Property

  Public ReadOnly Property DeliveryName As Integer
    Get
      Return _deliveryName
    End Get
  End Property

  Public ReadOnly Property DeliveryMethodId As Integer
    Get
      Return _deliveryMethodId
    End Get
  End Property

  Public ReadOnly Property DeliveryId As Integer
    Get
      Return _deliveryId
    End Get
  End Property

  Public ReadOnly Property DeliveryRequestDay As Integer
    Get
      Return _deliveryRequestDay
    End Get
  End Property

  Public ReadOnly Property DeliveryRequestTime As Integer
    Get
      Return _deliveryRequestTime
    End Get
  End Property

  Public ReadOnly Property ShippingDate As Integer
    Get
      Return _shippingDate
    End Get
  End Property

  Public ReadOnly Property ShippingCarrier As Integer
    Get
      Return _shippingCarrier
    End Get
  End Property

  Public ReadOnly Property ShippingNumber As Integer
    Get
      Return _shippingNumber
    End Get
  End Property

  Public ReadOnly Property YamatoLnkMgtNo As Integer
    Get
      Return _yamatoLnkMgtNo
    End Get
  End Property

  Public ReadOnly Property RawMailAddress As Integer
    Get
      Return _rawMailAddress
    End Get
  End Property

  Public ReadOnly Property AffId As Integer
    Get
      Return _affId
    End Get
  End Property

  Public ReadOnly Property SecureSegment As Integer
    Get
      Return _secureSegment
    End Get
  End Property

  ''' <summary>
  ''' True only when the requestPrice header was found, at any index including 0. Every other column
  ''' may be missing and the file still counts as usable, so callers must check each index they use
  ''' against -1 before reading a data row with it. Before Parse runs, or after a header without
  ''' requestPrice, this is False.
  ''' </summary>
  Public ReadOnly Property IsValid As Boolean
    Get
      ' The test is strict. _requestPrice = 0, meaning requestPrice is the first header cell,
      ' gives True, and only -1 gives False. Parse and Clear never store any other negative value.
      If (-1 < _requestPrice) Then
        Return True
      Else
        ' This branch is also reached right after construction and after Parse of an empty file,
        ' because both leave _requestPrice at -1.
        Return False
      End If
    End Get
  End Property

  ''' <summary>
  ''' The fields already start at -1, so Clear here only repeats that state. It keeps the
  ''' constructor and Parse starting from the same reset.
  ''' </summary>
  Public Sub New()
    ' The constructor takes no file path. A new instance reports every index as -1 and IsValid as
    ' False until Parse is called on it.
    Me.Clear()
  End Sub

  ''' <summary>
  ''' Reads only the first line of the file as the header. Data rows are not read here; callers read
  ''' them separately and index into each row with the properties. Calling Parse again replaces
  ''' every index, because Clear runs first.
  ''' </summary>
  Public Sub Parse(csvFile As String)
    ' Resets every index before the file is opened. If a second file lacks a column that the first
    ' one had, that column must read -1 rather than the old position. It also means an exception
    ' from opening or reading leaves no indexes from an earlier file behind.
    Me.Clear()
    ' Code page 932 is the Shift-JIS encoding the export uses. The Using block closes the file on
    ' every exit path, including when an exception is thrown.
    Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(csvFile, System.Text.Encoding.GetEncoding(932))
      ' デリミタ
      parser.TextFieldType = FileIO.FieldType.Delimited
      ' Only a comma separates fields, and no other delimiter is recognised.
      parser.Delimiters = New String() {","}
      ' フィールドをダブルクォートで囲み可
      parser.HasFieldsEnclosedInQuotes = True
      ' デリミタ前後の半角スペースはトリムしない
      parser.TrimWhiteSpace = False

      ' Only this one line is consumed. Each element is one header cell, and its position in the
      ' array becomes the stored index. For example, a header "orderId,itemCode,requestPrice"
      ' gives OrderId = 0, ItemCode = 1 and RequestPrice = 2.
      Dim items() As String = parser.ReadFields()
      ' ReadFields returns Nothing when the parser is already at the end of its data, as with an
      ' empty file. Returning here leaves every index at -1 from the Clear above, and the Using
      ' block still disposes the parser.
      If items Is Nothing Then Return
      ' item is declared once outside the loop and overwritten for each cell. Its Nothing initial
      ' value is never read, because the loop assigns item before using it.
      Dim item As String = Nothing
      ' Loops over every header cell. Because a cell's position is its index, the order of the
      ' ElseIf branches below does not matter.
      For i As Integer = 0 To items.GetUpperBound(0)
        ' When quotes are stripped below, only this local variable is reassigned. The items array
        ' keeps each cell's text as the parser returned it.
        item = items(i)
        ' Strips one pair of surrounding double quotes that may remain on a cell after the parser
        ' has handled the quoting. For example, a 9-character cell "orderId" in quotes becomes
        ' Substring(1, 7), which is orderId. Only one pair is removed, and only when the quotes
        ' are at both the start and the end.
        If item.StartsWith("""") AndAlso item.EndsWith("""") Then item = item.Substring(1, item.Length - 2)
        ' Each name is compared against the whole cell, ignoring case, so "ORDERID" and "orderid"
        ' both set OrderId. Names that only share a prefix, such as usePoint and usePointCancel,
        ' never match each other. A cell that matches no name is skipped without error. If a
        ' header contains the same name twice, the later column overwrites the earlier index. With
        ' TrimWhiteSpace off, a cell with a leading or trailing space, such as " orderId", matches
        ' nothing.
        If String.Compare(item, "controlType", True) = 0 Then
          ' Each branch stores the loop counter, so the stored value is the zero-based cell
          ' position; controlType as the first header cell gives 0 here. Once a branch matches,
          ' the rest of the ElseIf chain is skipped for that cell.
          Me._controlType = i
        ElseIf String.Compare(item, "orderId", True) = 0 Then
          ' String.Compare with True as its third argument compares without regard to case, using
          ' the current culture's rules. It returns 0 only when the two strings are equal under
          ' those rules.
          Me._orderId = i
        ElseIf String.Compare(item, "orderDetailId", True) = 0 Then
          Me._orderDetailId = i
        ElseIf String.Compare(item, "orderDate", True) = 0 Then
          Me._orderDate = i
        ElseIf String.Compare(item, "sellMethodSegment", True) = 0 Then
          Me._sellMethodSegment = i
        ElseIf String.Compare(item, "releaseDate", True) = 0 Then
          Me._releaseDate = i
        ElseIf String.Compare(item, "siteAndDevice", True) = 0 Then
          Me._siteAndDevice = i
        ElseIf String.Compare(item, "itemManagementId", True) = 0 Then
          Me._itemManagementId = i
        ElseIf String.Compare(item, "itemCode", True) = 0 Then
          Me._itemCode = i
        ElseIf String.Compare(item, "lotnumber", True) = 0 Then
          ' The literal here is all lowercase, but case is ignored, so a cell reading "LOTNUMBER"
          ' or "lotNumber" matches the same way.
          Me._lotnumber = i
        ElseIf String.Compare(item, "itemName", True) = 0 Then
          Me._itemName = i
        ElseIf String.Compare(item, "itemOption", True) = 0 Then
          Me._itemOption = i
        ElseIf String.Compare(item, "itemOptionCommission", True) = 0 Then
          Me._itemOptionCommission = i
        ElseIf String.Compare(item, "itemOptionPrice", True) = 0 Then
          Me._itemOptionPrice = i
        ElseIf String.Compare(item, "giftWrappingType", True) = 0 Then
          Me._giftWrappingType = i
        ElseIf String.Compare(item, "giftWrappingPrice", True) = 0 Then
          Me._giftWrappingPrice = i
        ElseIf String.Compare(item, "giftMessage", True) = 0 Then
          Me._giftMessage = i
        ElseIf String.Compare(item, "noshiType", True) = 0 Then
          Me._noshiType = i
        ElseIf String.Compare(item, "noshiPresenterName1", True) = 0 Then
          Me._noshiPresenterName1 = i
        ElseIf String.Compare(item, "noshiPresenterName2", True) = 0 Then
          Me._noshiPresenterName2 = i
        ElseIf String.Compare(item, "noshiPresenterName3", True) = 0 Then
          Me._noshiPresenterName3 = i
        ElseIf String.Compare(item, "shippingDayDispText", True) = 0 Then
          Me._shippingDayDispText = i
        ElseIf String.Compare(item, "shippingTimelimitDate", True) = 0 Then
          Me._shippingTimelimitDate = i
        ElseIf String.Compare(item, "mailAddress", True) = 0 Then
          Me._mailAddress = i
        ElseIf String.Compare(item, "ordererName", True) = 0 Then
          Me._ordererName = i
        ElseIf String.Compare(item, "ordererKana", True) = 0 Then
          Me._ordererKana = i
        ElseIf String.Compare(item, "ordererZipCode", True) = 0 Then
          Me._ordererZipCode = i
        ElseIf String.Compare(item, "ordererAddress", True) = 0 Then
          Me._ordererAddress = i
        ElseIf String.Compare(item, "ordererPhoneNumber1", True) = 0 Then
          Me._ordererPhoneNumber1 = i
        ElseIf String.Compare(item, "ordererPhoneNumber2", True) = 0 Then
          Me._ordererPhoneNumber2 = i
        ElseIf String.Compare(item, "nickname", True) = 0 Then
          Me._nickname = i
        ElseIf String.Compare(item, "senderName", True) = 0 Then
          Me._senderName = i
        ElseIf String.Compare(item, "senderKana", True) = 0 Then
          Me._senderKana = i
        ElseIf String.Compare(item, "senderZipCode", True) = 0 Then
          Me._senderZipCode = i
        ElseIf String.Compare(item, "senderAddress", True) = 0 Then
          Me._senderAddress = i
        ElseIf String.Compare(item, "senderPhoneNumber1", True) = 0 Then
          Me._senderPhoneNumber1 = i
        ElseIf String.Compare(item, "senderPhoneNumber2", True) = 0 Then
          Me._senderPhoneNumber2 = i
        ElseIf String.Compare(item, "senderShopCd", True) = 0 Then
          Me._senderShopCd = i
        ElseIf String.Compare(item, "orderOption", True) = 0 Then
          Me._orderOption = i
        ElseIf String.Compare(item, "settlementName", True) = 0 Then
          Me._settlementName = i
        ElseIf String.Compare(item, "userComment", True) = 0 Then
          Me._userComment = i
        ElseIf String.Compare(item, "memo", True) = 0 Then
          ' memo is a short name but is still compared against the full cell. Cells such as
          ' "memo2" or "userMemo" are left unmatched.
          Me._memo = i
        ElseIf String.Compare(item, "orderStatus", True) = 0 Then
          Me._orderStatus = i
        ElseIf String.Compare(item, "contactStatus", True) = 0 Then
          Me._contactStatus = i
        ElseIf String.Compare(item, "contactDate", True) = 0 Then
          Me._contactDate = i
        ElseIf String.Compare(item, "authorizationStatus", True) = 0 Then
          Me._authorizationStatus = i
        ElseIf String.Compare(item, "authorizationDate", True) = 0 Then
          Me._authorizationDate = i
        ElseIf String.Compare(item, "paymentStatus", True) = 0 Then
          Me._paymentStatus = i
        ElseIf String.Compare(item, "paymentDate", True) = 0 Then
          Me._paymentDate = i
        ElseIf String.Compare(item, "shipStatus", True) = 0 Then
          Me._shipStatus = i
        ElseIf String.Compare(item, "shipDate", True) = 0 Then
          Me._shipDate = i
        ElseIf String.Compare(item, "printStatus", True) = 0 Then
          Me._printStatus = i
        ElseIf String.Compare(item, "printDate", True) = 0 Then
          Me._printDate = i
        ElseIf String.Compare(item, "cancelStatus", True) = 0 Then
          Me._cancelStatus = i
        ElseIf String.Compare(item, "cancelReason", True) = 0 Then
          Me._cancelReason = i
        ElseIf String.Compare(item, "cancelComment", True) = 0 Then
          Me._cancelComment = i
        ElseIf String.Compare(item, "cancelDate", True) = 0 Then
          Me._cancelDate = i
        ElseIf String.Compare(item, "itemPrice", True) = 0 Then
          Me._itemPrice = i
        ElseIf String.Compare(item, "beforeDiscount", True) = 0 Then
          Me._beforeDiscount = i
        ElseIf String.Compare(item, "discount", True) = 0 Then
          ' discount and beforeDiscount are separate literals. With beforeDiscount at index 61 and
          ' discount at 62, the two fields get 61 and 62, and neither cell matches the other's
          ' branch.
          Me._discount = i
        ElseIf String.Compare(item, "unit", True) = 0 Then
          Me._unit = i
        ElseIf String.Compare(item, "totalItemPrice", True) = 0 Then
          Me._totalItemPrice = i
        ElseIf String.Compare(item, "totalItemChargePrice", True) = 0 Then
          Me._totalItemChargePrice = i
        ElseIf String.Compare(item, "taxType", True) = 0 Then
          Me._taxType = i
        ElseIf String.Compare(item, "postagePrice", True) = 0 Then
          Me._postagePrice = i
        ElseIf String.Compare(item, "chargePrice", True) = 0 Then
          Me._chargePrice = i
        ElseIf String.Compare(item, "totalItemOptionPrice", True) = 0 Then
          Me._totalItemOptionPrice = i
        ElseIf String.Compare(item, "totalGiftWrappingPrice", True) = 0 Then
          Me._totalGiftWrappingPrice = i
        ElseIf String.Compare(item, "totalPrice", True) = 0 Then
          Me._totalPrice = i
        ElseIf String.Compare(item, "couponTotalPrice", True) = 0 Then
          Me._couponTotalPrice = i
        ElseIf String.Compare(item, "usePoint", True) = 0 Then
          ' This branch is tested before the usePointCancel branch. As a full-cell comparison it
          ' never catches "usePointCancel", so that cell falls through to the next branch.
          Me._usePoint = i
        ElseIf String.Compare(item, "usePointCancel", True) = 0 Then
          Me._usePointCancel = i
        ElseIf String.Compare(item, "useAuPointPrice", True) = 0 Then
          Me._useAuPointPrice = i
        ElseIf String.Compare(item, "useAuPoint", True) = 0 Then
          ' useAuPoint is tested after useAuPointPrice and before useAuPointCancel. Whole-cell
          ' equality, not branch order, keeps the three names apart.
          Me._useAuPoint = i
        ElseIf String.Compare(item, "useAuPointCancel", True) = 0 Then
          Me._useAuPointCancel = i
        ElseIf String.Compare(item, "requestPrice", True) = 0 Then
          ' This is the only index that IsValid checks. Renaming or removing this branch makes
          ' every file count as unusable.
          Me._requestPrice = i
        ElseIf String.Compare(item, "totalGiftPoint", True) = 0 Then
          Me._totalGiftPoint = i
        ElseIf String.Compare(item, "pointFixedDate", True) = 0 Then
          Me._pointFixedDate = i
        ElseIf String.Compare(item, "pointFixedStatus", True) = 0 Then
          Me._pointFixedStatus = i
        ElseIf String.Compare(item, "settleStatus", True) = 0 Then
          Me._settleStatus = i
        ElseIf String.Compare(item, "pgResult", True) = 0 Then
          Me._pgResult = i
        ElseIf String.Compare(item, "pgResponseCode", True) = 0 Then
          Me._pgResponseCode = i
        ElseIf String.Compare(item, "pgResponseDetail", True) = 0 Then
          Me._pgResponseDetail = i
        ElseIf String.Compare(item, "pgOrderId", True) = 0 Then
          ' A "pgOrderId" cell reaches this branch after failing the orderId test near the top of
          ' the chain. That earlier check compared the whole cell, so _orderId is not touched.
          Me._pgOrderId = i
        ElseIf String.Compare(item, "pgRequestPrice", True) = 0 Then
          Me._pgRequestPrice = i
        ElseIf String.Compare(item, "authoriTimelimitDate", True) = 0 Then
          Me._authoriTimelimitDate = i
        ElseIf String.Compare(item, "couponType", True) = 0 Then
          Me._couponType = i
        ElseIf String.Compare(item, "couponKey", True) = 0 Then
          Me._couponKey = i
        ElseIf String.Compare(item, "cardJadgement", True) = 0 Then
          Me._cardJadgement = i
        ElseIf String.Compare(item, "deliveryName", True) = 0 Then
          Me._deliveryName = i
        ElseIf String.Compare(item, "deliveryMethodId", True) = 0 Then
          Me._deliveryMethodId = i
        ElseIf String.Compare(item, "deliveryId", True) = 0 Then
          Me._deliveryId = i
        ElseIf String.Compare(item, "deliveryRequestDay", True) = 0 Then
          Me._deliveryRequestDay = i
        ElseIf String.Compare(item, "deliveryRequestTime", True) = 0 Then
          Me._deliveryRequestTime = i
        ElseIf String.Compare(item, "shippingDate", True) = 0 Then
          Me._shippingDate = i
        ElseIf String.Compare(item, "shippingCarrier", True) = 0 Then
          Me._shippingCarrier = i
        ElseIf String.Compare(item, "shippingNumber", True) = 0 Then
          Me._shippingNumber = i
        ElseIf String.Compare(item, "yamatoLnkMgtNo", True) = 0 Then
          Me._yamatoLnkMgtNo = i
        ElseIf String.Compare(item, "rawMailAddress", True) = 0 Then
          Me._rawMailAddress = i
        ElseIf String.Compare(item, "affId", True) = 0 Then
          Me._affId = i
        ElseIf String.Compare(item, "secureSegment", True) = 0 Then
          ' secureSegment is the last known name. A cell that matches none of the literals, such
          ' as an empty cell between two commas, falls out of the chain and leaves every field
          ' unchanged.
          Me._secureSegment = i
        End If
      Next i
    End Using
  End Sub

  ''' <summary>
  ''' Sets every index back to -1, the value meaning the column is missing. Any new field needs a
  ''' line here, a branch in Parse, a field and a property. If the line here is left out, a second
  ''' Parse could report that field at the position it had in an earlier file.
  ''' </summary>
  Private Sub Clear()
    ' Each assignment here undoes exactly one branch in Parse. The order follows the field
    ' declarations, not anything in the header.
    Me._controlType = -1
    Me._orderId = -1
    Me._orderDetailId = -1
    Me._orderDate = -1
    Me._sellMethodSegment = -1
    Me._releaseDate = -1
    Me._siteAndDevice = -1
    Me._itemManagementId = -1
    Me._itemCode = -1
    Me._lotnumber = -1
    Me._itemName = -1
    Me._itemOption = -1
    Me._itemOptionCommission = -1
    Me._itemOptionPrice = -1
    Me._giftWrappingType = -1
    Me._giftWrappingPrice = -1
    Me._giftMessage = -1
    Me._noshiType = -1
    Me._noshiPresenterName1 = -1
    Me._noshiPresenterName2 = -1
    Me._noshiPresenterName3 = -1
    Me._shippingDayDispText = -1
    Me._shippingTimelimitDate = -1
    Me._mailAddress = -1
    Me._ordererName = -1
    Me._ordererKana = -1
    Me._ordererZipCode = -1
    Me._ordererAddress = -1
    Me._ordererPhoneNumber1 = -1
    Me._ordererPhoneNumber2 = -1
    Me._nickname = -1
    Me._senderName = -1
    Me._senderKana = -1
    Me._senderZipCode = -1
    Me._senderAddress = -1
    Me._senderPhoneNumber1 = -1
    Me._senderPhoneNumber2 = -1
    Me._senderShopCd = -1
    ' Every reset writes the same -1 that the field initialisers use. A different value here would
    ' make the constructor and Parse start from a state that disagrees with the declarations.
    Me._orderOption = -1
    Me._settlementName = -1
    Me._userComment = -1
    Me._memo = -1
    Me._orderStatus = -1
    Me._contactStatus = -1
    Me._contactDate = -1
    Me._authorizationStatus = -1
    Me._authorizationDate = -1
    Me._paymentStatus = -1
    Me._paymentDate = -1
    Me._shipStatus = -1
    Me._shipDate = -1
    Me._printStatus = -1
    Me._printDate = -1
    Me._cancelStatus = -1
    Me._cancelReason = -1
    Me._cancelComment = -1
    Me._cancelDate = -1
    Me._itemPrice = -1
    Me._beforeDiscount = -1
    Me._discount = -1
    Me._unit = -1
    Me._totalItemPrice = -1
    Me._totalItemChargePrice = -1
    Me._taxType = -1
    Me._postagePrice = -1
    Me._chargePrice = -1
    Me._totalItemOptionPrice = -1
    Me._totalGiftWrappingPrice = -1
    Me._totalPrice = -1
    Me._couponTotalPrice = -1
    Me._usePoint = -1
    Me._usePointCancel = -1
    Me._useAuPointPrice = -1
    Me._useAuPoint = -1
    Me._useAuPointCancel = -1
    ' This reset is what makes IsValid False again. An instance reused for a file without
    ' requestPrice then reports unusable rather than keeping the earlier position.
    Me._requestPrice = -1
    Me._totalGiftPoint = -1
    Me._pointFixedDate = -1
    Me._pointFixedStatus = -1
    Me._settleStatus = -1
    Me._pgResult = -1
    Me._pgResponseCode = -1
    Me._pgResponseDetail = -1
    Me._pgOrderId = -1
    Me._pgRequestPrice = -1
    Me._authoriTimelimitDate = -1
    Me._couponType = -1
    Me._couponKey = -1
    Me._cardJadgement = -1
    Me._deliveryName = -1
    Me._deliveryMethodId = -1
    Me._deliveryId = -1
    Me._deliveryRequestDay = -1
    Me._deliveryRequestTime = -1
    Me._shippingDate = -1
    Me._shippingCarrier = -1
    Me._shippingNumber = -1
    Me._yamatoLnkMgtNo = -1
    Me._rawMailAddress = -1
    Me._affId = -1
    ' After this last line every property returns -1, since every field that Parse sets has been
    ' reset above.
    Me._secureSegment = -1
  End Sub

End Class
