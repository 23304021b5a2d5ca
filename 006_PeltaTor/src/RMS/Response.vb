' Plain data classes, nested inside Response, that hold the payloads of an order search and an
' order fetch; apart from one validity check, none of them has behaviour. A search answer holds
' status messages, a list of order number strings and paging counts, while a fetch answer holds
' per-order messages and a list of OrderModel objects. Each OrderModel nests orderer, settlement,
' delivery, point and two wrapping blocks, plus lists of packages, coupons, change reasons and tax
' summaries. Each package in turn nests a sender, items, shipments and a store block. Nearly every
' scalar, including prices, counts, dates and flags, is typed as String, so callers must parse
' values themselves, and nested objects and lists stay Nothing until assigned.
Namespace RMS
''' <summary>
''' Response only supplies a scope, so outside code names these types as Response.OrderModel,
''' Response.MessageModel and so on.
''' </summary>
Class Response
    ''' <summary>
    ''' A status entry in which only messageType affects behaviour, through IsValid; messageCode and
    ''' message are carried along untouched and, having no initializer, start as Nothing.
    ''' </summary>
    Class MessageModel
        Public Property messageType() As String
        Public Property messageCode() As String
        Public Property message() As String

        ''' <summary>
        ''' Treats an entry as a failure only when messageType equals "ERROR", so "ERROR", "error"
        ''' and "Error" give False, while "WARN", an empty string or Nothing give True, because a
        ''' null string never compares equal to a non-null one.
        ''' </summary>
        Public Function IsValid() As Boolean
            ' The third argument True makes the comparison ignore case; String.Compare returns 0
            ' only for an equal match.
            If String.Compare(Me.messageType, "ERROR", True) = 0 Then
                Return False
            End If

            Return True
        End Function

    End Class
    ''' <summary>
    ''' Wraps a single ResultsClass rather than a list, so one error payload carries exactly one
    ''' errorCode and message.
    ''' </summary>
    Class ErrorResults
        Public Property Results() As ResultsClass
    End Class
    Class ResultsClass
        Public Property errorCode() As String
        Public Property message() As String
    End Class

    ''' <summary>
    ''' Adds orderNo to the base message so that per-order messages in a fetch answer can be matched
    ''' to the order they concern; IsValid is inherited unchanged.
    ''' </summary>
    Class MessageModelGetOrder
        Inherits MessageModel
        Public Property orderNo() As String
    End Class

    '検索レスポンス
    Class SearchOrderResponse
        ''' <summary>
        ''' Both lists default to Nothing, so a caller must check for Nothing before iterating if
        ''' the payload omitted them.
        ''' </summary>
        Public Property MessageModelList() As List(Of MessageModel)
        Public Property orderNumberList() As List(Of String)
        Public Property PaginationResponseModel() As PaginationResponseModelClass

    End Class
    ''' <summary>
    ''' Unlike the other models these counts are Integer, so unset values read as 0 rather than an
    ''' empty string.
    ''' </summary>
    Class PaginationResponseModelClass
        Public Property totalRecordsAmount() As Integer
        Public Property totalPages() As Integer
        Public Property requestPage() As Integer

    End Class
    Class GetOrderResponse
        ''' <summary>
        ''' Messages use the subtype with orderNo, unlike SearchOrderResponse, which holds plain
        ''' MessageModel entries.
        ''' </summary>
        Public Property MessageModelList() As List(Of MessageModelGetOrder)
        Public Property OrderModelList() As List(Of OrderModel)
    End Class
    '注文フォームレスポンス
    Class OrderModel
        ''' <summary>
        ''' Each string property starts as String.Empty, so a field the payload omits reads as an
        ''' empty string rather than Nothing; amounts such as totalPrice must still be converted
        ''' before any arithmetic.
        ''' </summary>
        Public Property orderNumber() As String = String.Empty
        Public Property orderProgress() As String = String.Empty
        Public Property subStatusId() As String = String.Empty
        Public Property subStatusName() As String = String.Empty
        Public Property orderDatetime() As String = String.Empty
        Public Property shopOrderCfmDatetime() As String = String.Empty
        Public Property orderFixDatetime() As String = String.Empty
        Public Property shippingInstDatetime() As String = String.Empty
        Public Property shippingCmplRptDatetime() As String = String.Empty
        Public Property cancelDueDate() As String = String.Empty
        Public Property deliveryDate() As String = String.Empty
        Public Property shippingTerm() As String = String.Empty
        Public Property remarks() As String = String.Empty
        Public Property giftCheckFlag() As String = String.Empty
        Public Property severalSenderFlag() As String = String.Empty
        Public Property equalSenderFlag() As String = String.Empty
        Public Property isolatedIslandFlag() As String = String.Empty
        Public Property rakutenMemberFlag() As String = String.Empty
        Public Property carrierCode() As String = String.Empty
        Public Property emailCarrierCode() As String = String.Empty
        Public Property orderType() As String = String.Empty
        Public Property reserveNumber() As String = String.Empty   '予約商品対応
        Public Property reserveDeliveryCount() As String = String.Empty   '予約商品対応
        Public Property cautionDisplayType() As String = String.Empty
        Public Property rakutenConfirmFlag() As String = String.Empty
        Public Property goodsPrice() As String = String.Empty
        Public Property goodsTax() As String = String.Empty
        Public Property postagePrice() As String = String.Empty
        Public Property deliveryPrice() As String = String.Empty
        Public Property paymentCharge() As String = String.Empty
        Public Property paymentChargeTaxRate() As String = String.Empty
        Public Property totalPrice() As String = String.Empty
        Public Property requestPrice() As String = String.Empty
        Public Property couponAllTotalPrice() As String = String.Empty
        Public Property couponShopPrice() As String = String.Empty
        Public Property couponOtherPrice() As String = String.Empty
        Public Property additionalFeeOccurAmountToUser() As String = String.Empty
        Public Property additionalFeeOccurAmountToShop() As String = String.Empty
        Public Property asurakuFlag() As String = String.Empty
        Public Property drugFlag() As String = String.Empty
        Public Property dealFlag() As String = String.Empty
        Public Property membershipType() As String = String.Empty
        Public Property memo() As String = String.Empty
        ''' <summary>
        ''' The name is bracketed because Operator is a reserved keyword in Visual Basic; the
        ''' property name itself is operator.
        ''' </summary>
        Public Property [operator]() As String = String.Empty
        Public Property mailPlugSentence() As String = String.Empty
        Public Property modifyFlag() As String = String.Empty
        Public Property isTaxRecalc() As String = String.Empty
        ''' <summary>
        ''' The nested model objects below have no initializer, so they are Nothing until assigned,
        ''' unlike the string fields above.
        ''' </summary>
        Public Property OrdererModel() As OrdererModelClass
        Public Property SettlementModel() As SettlementModelClass
        Public Property DeliveryModel() As DeliveryModelClass
        Public Property PointModel() As PointModelClass
        ''' <summary>
        ''' Two independent wrapping slots share WrappingModeClass; either may be Nothing on its
        ''' own.
        ''' </summary>
        Public Property WrappingModel1() As WrappingModeClass
        Public Property WrappingModel2() As WrappingModeClass
        ''' <summary>
        ''' These four lists likewise start as Nothing, not empty, until filled.
        ''' </summary>
        Public Property PackageModelList() As List(Of PackageModel)
        Public Property CouponModelList() As List(Of CouponModel)
        Public Property ChangeReasonModelList() As List(Of ChangeReasonModel)
        Public Property TaxSummaryModelList() As List(Of TaxSummaryModel)

    End Class


    '後から追加
    Class OrdererModelClass
        ''' <summary>
        ''' The postal code is held in two parts and the phone number in three, so a full value has
        ''' to be joined by the caller.
        ''' </summary>
        Public Property zipCode1() As String = String.Empty
        Public Property zipCode2() As String = String.Empty
        Public Property prefecture() As String = String.Empty
        Public Property city() As String = String.Empty
        Public Property subAddress() As String = String.Empty
        Public Property familyName() As String = String.Empty
        Public Property firstName() As String = String.Empty
        Public Property familyNameKana() As String = String.Empty
        Public Property firstNameKana() As String = String.Empty
        Public Property phoneNumber1() As String = String.Empty
        Public Property phoneNumber2() As String = String.Empty
        Public Property phoneNumber3() As String = String.Empty
        Public Property emailAddress() As String = String.Empty
        Public Property sex() As String = String.Empty
        Public Property birthYear() As String = String.Empty
        Public Property birthMonth() As String = String.Empty
        Public Property birthDay() As String = String.Empty
    End Class
    '後から追加
    Class SettlementModelClass
        Public Property settlementMethod() As String = String.Empty
        Public Property rpaySettlementFlag() As String = String.Empty
        Public Property cardName() As String = String.Empty
        Public Property cardNumber() As String = String.Empty
        Public Property cardOwner() As String = String.Empty
        Public Property cardYm() As String = String.Empty
        Public Property cardPayType() As String = String.Empty
        ''' <summary>
        ''' This one field has no initializer, so it reads as Nothing rather than an empty string
        ''' when unset, unlike its siblings.
        ''' </summary>
        Public Property cardInstallmentDesc() As String
    End Class
    '後から追加
    Class DeliveryModelClass
        Public Property deliveryName() As String = String.Empty
        Public Property deliveryClass() As String = String.Empty
    End Class
    '後から追加
    Class PointModelClass
        Public Property usedPoint() As String = String.Empty
    End Class
    '後から追加
    Class PackageModel
        Public Property basketId() As String = String.Empty
        ''' <summary>
        ''' Each package carries its own postage and delivery amounts with their own tax rates,
        ''' separate from the order-level postagePrice and deliveryPrice on OrderModel.
        ''' </summary>
        Public Property postagePrice() As String = String.Empty
        Public Property postageTaxRate() As String = String.Empty
        Public Property deliveryPrice() As String = String.Empty
        Public Property deliveryTaxRate() As String = String.Empty
        Public Property goodsTax() As String = String.Empty
        Public Property goodsPrice() As String = String.Empty
        Public Property totalPrice() As String = String.Empty
        Public Property noshi() As String = String.Empty
        ''' <summary>
        ''' SenderModel, the two lists and DeliveryCvsModel default to Nothing; the string fields
        ''' between them default to String.Empty.
        ''' </summary>
        Public Property SenderModel() As SenderModelClass
        Public Property ItemModelList() As List(Of ItemModel)
        Public Property ShippingModelList() As List(Of ShippingModel)
        Public Property packageDeleteFlag() As String = String.Empty
        Public Property DeliveryCvsModel() As DeliveryCVSModelClass
        Public Property defaultDeliveryCompanyCode() As String = String.Empty
    End Class
    '後から追加
    Class SenderModelClass
        ''' <summary>
        ''' Mirrors the name, address and phone layout of OrdererModelClass without email, sex and
        ''' birth fields, and adds isolatedIslandFlag at the sender level.
        ''' </summary>
        Public Property zipCode1() As String = String.Empty
        Public Property zipCode2() As String = String.Empty
        Public Property prefecture() As String = String.Empty
        Public Property city() As String = String.Empty
        Public Property subAddress() As String = String.Empty
        Public Property familyName() As String = String.Empty
        Public Property firstName() As String = String.Empty
        Public Property familyNameKana() As String = String.Empty
        Public Property firstNameKana() As String = String.Empty
        Public Property phoneNumber1() As String = String.Empty
        Public Property phoneNumber2() As String = String.Empty
        Public Property phoneNumber3() As String = String.Empty
        Public Property isolatedIslandFlag() As String = String.Empty
    End Class
    '後から追加
    Class ItemModel
        ''' <summary>
        ''' price and priceTaxIncl are held side by side as strings together with includeTaxFlag and
        ''' taxRate; no code here derives one from the other.
        ''' </summary>
        Public Property itemDetailId() As String = String.Empty
        Public Property itemName() As String = String.Empty
        Public Property itemId() As String = String.Empty
        Public Property itemNumber() As String = String.Empty
        Public Property manageNumber() As String = String.Empty
        Public Property price() As String = String.Empty
        Public Property units() As String = String.Empty
        Public Property includePostageFlag() As String = String.Empty
        Public Property includeTaxFlag() As String = String.Empty
        Public Property includeCashOnDeliveryPostageFlag() As String = String.Empty
        Public Property selectedChoice() As String = String.Empty
        Public Property pointRate() As String = String.Empty
        Public Property pointType() As String = String.Empty
        Public Property inventoryType() As String = String.Empty
        Public Property delvdateInfo() As String = String.Empty
        Public Property restoreInventoryFlag() As String = String.Empty
        Public Property dealFlag() As String = String.Empty
        Public Property drugFlag() As String = String.Empty
        Public Property deleteItemFlag() As String = String.Empty
        Public Property taxRate() As String = String.Empty
        Public Property priceTaxIncl() As String = String.Empty
        Public Property isSingleItemShipping() As String = String.Empty
    End Class
    '後から追加
    Class ShippingModel
        ''' <summary>
        ''' One entry per shipment of a package, with the carrier given both as a code in
        ''' deliveryCompany and as a display name.
        ''' </summary>
        Public Property shippingDetailId() As String = String.Empty
        Public Property shippingNumber() As String = String.Empty
        Public Property deliveryCompany() As String = String.Empty
        Public Property deliveryCompanyName() As String = String.Empty
        Public Property shippingDate() As String = String.Empty
    End Class
    '後から追加
    Class DeliveryCVSModelClass
        ''' <summary>
        ''' Store details for a package, all as strings, including openTime and closeTime, which are
        ''' kept as text rather than time values.
        ''' </summary>
        Public Property cvsCode() As String = String.Empty
        Public Property storeGenreCode() As String = String.Empty
        Public Property storeCode() As String = String.Empty
        Public Property storeName() As String = String.Empty
        Public Property storeZip() As String = String.Empty
        Public Property storePrefecture() As String = String.Empty
        Public Property storeAddress() As String = String.Empty
        Public Property areaCode() As String = String.Empty
        Public Property depo() As String = String.Empty
        Public Property openTime() As String = String.Empty
        Public Property closeTime() As String = String.Empty
        Public Property cvsRemarks() As String = String.Empty
    End Class
    '後から追加
    Class CouponModel
        ''' <summary>
        ''' itemId has the same name as ItemModel.itemId; couponPrice, couponUnit and
        ''' couponTotalPrice are stored separately, and nothing here computes the total.
        ''' </summary>
        Public Property couponCode() As String = String.Empty
        Public Property itemId() As String = String.Empty
        Public Property couponName() As String = String.Empty
        Public Property couponSummary() As String = String.Empty
        Public Property couponCapital() As String = String.Empty
        Public Property couponCapitalCode() As String = String.Empty
        Public Property expiryDate() As String = String.Empty
        Public Property couponPrice() As String = String.Empty
        Public Property couponUnit() As String = String.Empty
        Public Property couponTotalPrice() As String = String.Empty
    End Class
    Class ChangeReasonModel
        ''' <summary>
        ''' Each change record keeps its apply, fix and completion timestamps as strings, so
        ''' ordering or comparing them requires parsing first.
        ''' </summary>
        Public Property changeId() As String = String.Empty
        Public Property changeType() As String = String.Empty
        Public Property changeTypeDetail() As String = String.Empty
        Public Property changeReason() As String = String.Empty
        Public Property changeReasonDetail() As String = String.Empty
        Public Property changeApplyDatetime() As String = String.Empty
        Public Property changeFixDatetime() As String = String.Empty
        Public Property changeCmplDatetime() As String = String.Empty
    End Class
    '後から追加
    Class TaxSummaryModel
        ''' <summary>
        ''' All figures in a tax summary entry, including taxRate itself, are strings defaulting to
        ''' String.Empty.
        ''' </summary>
        Public Property taxRate() As String = String.Empty
        Public Property reqPrice() As String = String.Empty
        Public Property reqPriceTax() As String = String.Empty
        Public Property totalPrice() As String = String.Empty
        Public Property paymentCharge() As String = String.Empty
        Public Property couponPrice() As String = String.Empty
        Public Property point() As String = String.Empty
    End Class

    Class WrappingModeClass
        ''' <summary>
        ''' Serves both wrapping slots on OrderModel; price and taxPrice are stored as strings
        ''' alongside includeTaxFlag, and no tax is computed here.
        ''' </summary>
        Public Property title() As String = String.Empty
        Public Property name() As String = String.Empty
        Public Property price() As String = String.Empty
        Public Property includeTaxFlag() As String = String.Empty
        Public Property deleteWrappingFlag() As String = String.Empty
        Public Property taxRate() As String = String.Empty
        Public Property taxPrice() As String = String.Empty
    End Class
End Class
End Namespace
