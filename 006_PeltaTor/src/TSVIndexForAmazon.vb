''' <summary>
''' Maps the column names of a tab-separated order report header to their zero-based positions, so
''' that data rows split on the same separator can be read by name. Parse splits the header line on
''' tab characters and compares each name, ignoring case, with a fixed list of hyphenated names such
''' as order-id or ship-postal-code. It stores each position in the matching field. Every field
''' starts at -1 through Clear, which New and Parse both call, so a column the header lacks reads as
''' -1 and a reused instance keeps nothing from an earlier header. IsValid reports whether the sku
''' column sits at position 1 or later.
''' </summary>
Class TSVIndexForAmazon

    ''' <summary>
    ''' Only its single character is used: Parse converts it with CChar and splits the header on it.
    ''' </summary>
    Public Const FIELD_SEPARATOR As String = vbTab

    ''' <summary>
    ''' Each field holds the zero-based column of the header name spelled like the property but with
    ''' hyphens instead of underscores, e.g. m_order_id for order-id; -1 means the header did not
    ''' contain it.
    ''' </summary>
    Private m_order_id As Integer
    ''' <summary>
    ''' Read-only from outside; only Parse and Clear change the value.
    ''' </summary>
    Public ReadOnly Property order_id() As Integer
        Get
            Return m_order_id
        End Get
    End Property

    ''' <summary>
    ''' For the header order-id&lt;TAB&gt;order-item-id, this becomes 1.
    ''' </summary>
    Private m_order_item_id As Integer
    Public ReadOnly Property order_item_id() As Integer
        Get
            Return m_order_item_id
        End Get
    End Property

    ''' <summary>
    ''' purchase-date and payments-date are separate columns, and each index is set only by its
    ''' exact name, so a name like purchase-date-utc matches neither.
    ''' </summary>
    Private m_purchase_date As Integer
    Public ReadOnly Property purchase_date() As Integer
        Get
            Return m_purchase_date
        End Get
    End Property

    Private m_payments_date As Integer
    Public ReadOnly Property payments_date() As Integer
        Get
            Return m_payments_date
        End Get
    End Property

    ''' <summary>
    ''' The three buyer fields are independent of the recipient and bill fields below; a header with
    ''' only buyer columns leaves those at -1.
    ''' </summary>
    Private m_buyer_email As Integer
    Public ReadOnly Property buyer_email() As Integer
        Get
            Return m_buyer_email
        End Get
    End Property

    Private m_buyer_name As Integer
    Public ReadOnly Property buyer_name() As Integer
        Get
            Return m_buyer_name
        End Get
    End Property

    Private m_buyer_phone_number As Integer
    Public ReadOnly Property buyer_phone_number() As Integer
        Get
            Return m_buyer_phone_number
        End Get
    End Property

    ''' <summary>
    ''' sku drives IsValid. For the header order-id&lt;TAB&gt;sku this is 1 and the instance is
    ''' valid, while for sku&lt;TAB&gt;order-id it is 0 and IsValid returns False.
    ''' </summary>
    Private m_sku As Integer
    Public ReadOnly Property sku() As Integer
        Get
            Return m_sku
        End Get
    End Property

    Private m_product_name As Integer
    Public ReadOnly Property product_name() As Integer
        Get
            Return m_product_name
        End Get
    End Property

    ''' <summary>
    ''' Like every index here, this says where the value sits in a row, not the quantity itself.
    ''' </summary>
    Private m_quantity_purchased As Integer
    Public ReadOnly Property quantity_purchased() As Integer
        Get
            Return m_quantity_purchased
        End Get
    End Property

    ''' <summary>
    ''' The currency field and the price and tax fields that follow hold positions, not amounts.
    ''' </summary>
    Private m_currency As Integer
    Public ReadOnly Property currency() As Integer
        Get
            Return m_currency
        End Get
    End Property

    ''' <summary>
    ''' item-price, item-tax, shipping-price, shipping-tax, gift-wrap-price and gift-wrap-tax each
    ''' map to their own column; a header carrying only item-price leaves the other five at -1.
    ''' </summary>
    Private m_item_price As Integer
    Public ReadOnly Property item_price() As Integer
        Get
            Return m_item_price
        End Get
    End Property

    Private m_item_tax As Integer
    Public ReadOnly Property item_tax() As Integer
        Get
            Return m_item_tax
        End Get
    End Property

    Private m_shipping_price As Integer
    Public ReadOnly Property shipping_price() As Integer
        Get
            Return m_shipping_price
        End Get
    End Property

    Private m_shipping_tax As Integer
    Public ReadOnly Property shipping_tax() As Integer
        Get
            Return m_shipping_tax
        End Get
    End Property

    Private m_gift_wrap_price As Integer
    Public ReadOnly Property gift_wrap_price() As Integer
        Get
            Return m_gift_wrap_price
        End Get
    End Property

    Private m_gift_wrap_tax As Integer
    Public ReadOnly Property gift_wrap_tax() As Integer
        Get
            Return m_gift_wrap_tax
        End Get
    End Property

    Private m_ship_service_level As Integer
    Public ReadOnly Property ship_service_level() As Integer
        Get
            Return m_ship_service_level
        End Get
    End Property

    ''' <summary>
    ''' recipient-name and the ship-* fields describe the delivery address; each of the three
    ''' address lines needs its own header name, ship-address-1, ship-address-2 or ship-address-3.
    ''' </summary>
    Private m_recipient_name As Integer
    Public ReadOnly Property recipient_name() As Integer
        Get
            Return m_recipient_name
        End Get
    End Property

    Private m_ship_address_1 As Integer
    Public ReadOnly Property ship_address_1() As Integer
        Get
            Return m_ship_address_1
        End Get
    End Property

    Private m_ship_address_2 As Integer
    Public ReadOnly Property ship_address_2() As Integer
        Get
            Return m_ship_address_2
        End Get
    End Property

    Private m_ship_address_3 As Integer
    Public ReadOnly Property ship_address_3() As Integer
        Get
            Return m_ship_address_3
        End Get
    End Property

    Private m_ship_city As Integer
    Public ReadOnly Property ship_city() As Integer
        Get
            Return m_ship_city
        End Get
    End Property

    ''' <summary>
    ''' These names are compared like every other, ignoring case, so SHIP-STATE also matches.
    ''' </summary>
    Private m_ship_state As Integer
    Public ReadOnly Property ship_state() As Integer
        Get
            Return m_ship_state
        End Get
    End Property

    Private m_ship_postal_code As Integer
    Public ReadOnly Property ship_postal_code() As Integer
        Get
            Return m_ship_postal_code
        End Get
    End Property

    Private m_ship_country As Integer
    Public ReadOnly Property ship_country() As Integer
        Get
            Return m_ship_country
        End Get
    End Property

    ''' <summary>
    ''' ship-phone-number is separate from buyer-phone-number; a header with only one of them sets
    ''' only that index.
    ''' </summary>
    Private m_ship_phone_number As Integer
    Public ReadOnly Property ship_phone_number() As Integer
        Get
            Return m_ship_phone_number
        End Get
    End Property

    ''' <summary>
    ''' bill-address-1 to bill-address-3, bill-city, bill-state, bill-postal-code and bill-country
    ''' mirror the ship-* set for the billing address; the list has no bill phone column.
    ''' </summary>
    Private m_bill_address_1 As Integer
    Public ReadOnly Property bill_address_1() As Integer
        Get
            Return m_bill_address_1
        End Get
    End Property

    Private m_bill_address_2 As Integer
    Public ReadOnly Property bill_address_2() As Integer
        Get
            Return m_bill_address_2
        End Get
    End Property

    Private m_bill_address_3 As Integer
    Public ReadOnly Property bill_address_3() As Integer
        Get
            Return m_bill_address_3
        End Get
    End Property

    Private m_bill_city As Integer
    Public ReadOnly Property bill_city() As Integer
        Get
            Return m_bill_city
        End Get
    End Property

    Private m_bill_state As Integer
    Public ReadOnly Property bill_state() As Integer
        Get
            Return m_bill_state
        End Get
    End Property

    Private m_bill_postal_code As Integer
    Public ReadOnly Property bill_postal_code() As Integer
        Get
            Return m_bill_postal_code
        End Get
    End Property

    Private m_bill_country As Integer
    Public ReadOnly Property bill_country() As Integer
        Get
            Return m_bill_country
        End Get
    End Property

    ''' <summary>
    ''' gift-wrap-type and gift-message-text are separate names from gift-wrap-price and
    ''' gift-wrap-tax above.
    ''' </summary>
    Private m_gift_wrap_type As Integer
    Public ReadOnly Property gift_wrap_type() As Integer
        Get
            Return m_gift_wrap_type
        End Get
    End Property

    Private m_gift_message_text As Integer
    Public ReadOnly Property gift_message_text() As Integer
        Get
            Return m_gift_message_text
        End Get
    End Property

    ''' <summary>
    ''' Promotion discount and promotion id come in item and ship pairs, four names in all.
    ''' </summary>
    Private m_item_promotion_discount As Integer
    Public ReadOnly Property item_promotion_discount() As Integer
        Get
            Return m_item_promotion_discount
        End Get
    End Property

    Private m_item_promotion_id As Integer
    Public ReadOnly Property item_promotion_id() As Integer
        Get
            Return m_item_promotion_id
        End Get
    End Property

    Private m_ship_promotion_discount As Integer
    Public ReadOnly Property ship_promotion_discount() As Integer
        Get
            Return m_ship_promotion_discount
        End Get
    End Property

    Private m_ship_promotion_id As Integer
    Public ReadOnly Property ship_promotion_id() As Integer
        Get
            Return m_ship_promotion_id
        End Get
    End Property

    ''' <summary>
    ''' The delivery-* names cover a start date, an end date, a time zone and instructions.
    ''' </summary>
    Private m_delivery_start_date As Integer
    Public ReadOnly Property delivery_start_date() As Integer
        Get
            Return m_delivery_start_date
        End Get
    End Property

    Private m_delivery_end_date As Integer
    Public ReadOnly Property delivery_end_date() As Integer
        Get
            Return m_delivery_end_date
        End Get
    End Property

    Private m_delivery_time_zone As Integer
    Public ReadOnly Property delivery_time_zone() As Integer
        Get
            Return m_delivery_time_zone
        End Get
    End Property

    Private m_delivery_instructions As Integer
    Public ReadOnly Property delivery_instructions() As Integer
        Get
            Return m_delivery_instructions
        End Get
    End Property

    ''' <summary>
    ''' payment-method, cod-collectible-amount, already-paid and payment-method-fee are the last
    ''' names Parse knows; any other column in the header is ignored.
    ''' </summary>
    Private m_payment_method As Integer
    Public ReadOnly Property payment_method() As Integer
        Get
            Return m_payment_method
        End Get
    End Property

    Private m_cod_collectible_amount As Integer
    Public ReadOnly Property cod_collectible_amount() As Integer
        Get
            Return m_cod_collectible_amount
        End Get
    End Property

    Private m_already_paid As Integer
    Public ReadOnly Property already_paid() As Integer
        Get
            Return m_already_paid
        End Get
    End Property

    Private m_payment_method_fee As Integer
    Public ReadOnly Property payment_method_fee() As Integer
        Get
            Return m_payment_method_fee
        End Get
    End Property

    ''' <summary>
    ''' True only when m_sku is greater than zero, so both a missing sku column (-1) and an sku in
    ''' the first column (0) give False.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            If 0 < m_sku Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Clear puts every index at -1 before any Parse, so a fresh instance already reads as having
    ''' no columns.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Each header name is tested against the list in order, and the first case-insensitive match
    ''' receives the current position. A name that appears twice ends up at its later position,
    ''' since the loop overwrites it. Unknown names, empty names from doubled tabs, and names with
    ''' surrounding spaces match nothing. Example:
    ''' order-id&lt;TAB&gt;sku&lt;TAB&gt;quantity-purchased gives 0, 1 and 2 for those three and -1
    ''' for the rest.
    ''' </summary>
    Public Sub Parse(ByVal header As String)
        ' Reset first so indices from a previous call do not survive when this header lacks a
        ' column; a Nothing header then returns with all indices at -1.
        Clear()
        If header Is Nothing Then Return
        ' A header with n tabs yields n+1 items, so positions run from 0 to n.
        Dim items() As String = header.Split({CChar(FIELD_SEPARATOR)})
        Dim item As String = String.Empty
        For i As Integer = 0 To items.GetUpperBound(0)
            item = items(i)
            ' String.Compare with ignoreCase True uses the current culture's rules with case
            ' ignored.
            If String.Compare(item, "order-id", True) = 0 Then
                m_order_id = i
            ElseIf String.Compare(item, "order-item-id", True) = 0 Then
                m_order_item_id = i
            ElseIf String.Compare(item, "purchase-date", True) = 0 Then
                m_purchase_date = i
            ElseIf String.Compare(item, "payments-date", True) = 0 Then
                m_payments_date = i
            ElseIf String.Compare(item, "buyer-email", True) = 0 Then
                m_buyer_email = i
            ElseIf String.Compare(item, "buyer-name", True) = 0 Then
                m_buyer_name = i
            ElseIf String.Compare(item, "buyer-phone-number", True) = 0 Then
                m_buyer_phone_number = i
            ElseIf String.Compare(item, "sku", True) = 0 Then
                m_sku = i
            ElseIf String.Compare(item, "product-name", True) = 0 Then
                m_product_name = i
            ElseIf String.Compare(item, "quantity-purchased", True) = 0 Then
                m_quantity_purchased = i
            ElseIf String.Compare(item, "currency", True) = 0 Then
                m_currency = i
            ElseIf String.Compare(item, "item-price", True) = 0 Then
                m_item_price = i
            ElseIf String.Compare(item, "item-tax", True) = 0 Then
                m_item_tax = i
            ElseIf String.Compare(item, "shipping-price", True) = 0 Then
                m_shipping_price = i
            ElseIf String.Compare(item, "shipping-tax", True) = 0 Then
                m_shipping_tax = i
            ElseIf String.Compare(item, "gift-wrap-price", True) = 0 Then
                m_gift_wrap_price = i
            ElseIf String.Compare(item, "gift-wrap-tax", True) = 0 Then
                m_gift_wrap_tax = i
            ElseIf String.Compare(item, "ship-service-level", True) = 0 Then
                m_ship_service_level = i
            ElseIf String.Compare(item, "recipient-name", True) = 0 Then
                m_recipient_name = i
            ElseIf String.Compare(item, "ship-address-1", True) = 0 Then
                m_ship_address_1 = i
            ElseIf String.Compare(item, "ship-address-2", True) = 0 Then
                m_ship_address_2 = i
            ElseIf String.Compare(item, "ship-address-3", True) = 0 Then
                m_ship_address_3 = i
            ElseIf String.Compare(item, "ship-city", True) = 0 Then
                m_ship_city = i
            ElseIf String.Compare(item, "ship-state", True) = 0 Then
                m_ship_state = i
            ElseIf String.Compare(item, "ship-postal-code", True) = 0 Then
                m_ship_postal_code = i
            ElseIf String.Compare(item, "ship-country", True) = 0 Then
                m_ship_country = i
            ElseIf String.Compare(item, "ship-phone-number", True) = 0 Then
                m_ship_phone_number = i
            ElseIf String.Compare(item, "bill-address-1", True) = 0 Then
                m_bill_address_1 = i
            ElseIf String.Compare(item, "bill-address-2", True) = 0 Then
                m_bill_address_2 = i
            ElseIf String.Compare(item, "bill-address-3", True) = 0 Then
                m_bill_address_3 = i
            ElseIf String.Compare(item, "bill-city", True) = 0 Then
                m_bill_city = i
            ElseIf String.Compare(item, "bill-state", True) = 0 Then
                m_bill_state = i
            ElseIf String.Compare(item, "bill-postal-code", True) = 0 Then
                m_bill_postal_code = i
            ElseIf String.Compare(item, "bill-country", True) = 0 Then
                m_bill_country = i
            ElseIf String.Compare(item, "gift-wrap-type", True) = 0 Then
                m_gift_wrap_type = i
            ElseIf String.Compare(item, "gift-message-text", True) = 0 Then
                m_gift_message_text = i
            ElseIf String.Compare(item, "item-promotion-discount", True) = 0 Then
                m_item_promotion_discount = i
            ElseIf String.Compare(item, "item-promotion-id", True) = 0 Then
                m_item_promotion_id = i
            ElseIf String.Compare(item, "ship-promotion-discount", True) = 0 Then
                m_ship_promotion_discount = i
            ElseIf String.Compare(item, "ship-promotion-id", True) = 0 Then
                m_ship_promotion_id = i
            ElseIf String.Compare(item, "delivery-start-date", True) = 0 Then
                m_delivery_start_date = i
            ElseIf String.Compare(item, "delivery-end-date", True) = 0 Then
                m_delivery_end_date = i
            ElseIf String.Compare(item, "delivery-time-zone", True) = 0 Then
                m_delivery_time_zone = i
            ElseIf String.Compare(item, "delivery-instructions", True) = 0 Then
                m_delivery_instructions = i
            ElseIf String.Compare(item, "payment-method", True) = 0 Then
                m_payment_method = i
            ElseIf String.Compare(item, "cod-collectible-amount", True) = 0 Then
                m_cod_collectible_amount = i
            ElseIf String.Compare(item, "already-paid", True) = 0 Then
                m_already_paid = i
            ElseIf String.Compare(item, "payment-method-fee", True) = 0 Then
                m_payment_method_fee = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' -1 marks an absent column; it lies below every real position, which IsValid relies on for
    ''' sku.
    ''' </summary>
    Private Sub Clear()
        m_order_id = -1
        m_order_item_id = -1
        m_purchase_date = -1
        m_payments_date = -1
        m_buyer_email = -1
        m_buyer_name = -1
        m_buyer_phone_number = -1
        m_sku = -1
        m_product_name = -1
        m_quantity_purchased = -1
        m_currency = -1
        m_item_price = -1
        m_item_tax = -1
        m_shipping_price = -1
        m_shipping_tax = -1
        m_gift_wrap_price = -1
        m_gift_wrap_tax = -1
        m_ship_service_level = -1
        m_recipient_name = -1
        m_ship_address_1 = -1
        m_ship_address_2 = -1
        m_ship_address_3 = -1
        m_ship_city = -1
        m_ship_state = -1
        m_ship_postal_code = -1
        m_ship_country = -1
        m_ship_phone_number = -1
        m_bill_address_1 = -1
        m_bill_address_2 = -1
        m_bill_address_3 = -1
        m_bill_city = -1
        m_bill_state = -1
        m_bill_postal_code = -1
        m_bill_country = -1
        m_gift_wrap_type = -1
        m_gift_message_text = -1
        m_item_promotion_discount = -1
        m_item_promotion_id = -1
        m_ship_promotion_discount = -1
        m_ship_promotion_id = -1
        m_delivery_start_date = -1
        m_delivery_end_date = -1
        m_delivery_time_zone = -1
        m_delivery_instructions = -1
        m_payment_method = -1
        m_cod_collectible_amount = -1
        m_already_paid = -1
        m_payment_method_fee = -1
    End Sub

End Class
