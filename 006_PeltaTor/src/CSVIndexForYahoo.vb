' Finds, for two comma-separated order exports (an order-level file and a line-item file), the
' zero-based column position of each known field by reading only the title row, so other code can
' pick values out of data rows by position. ParseHeader and ParseDetail each open their file as
' Shift-JIS (code page 932) text and read its first record. They compare every title, ignoring
' case, against one or two accepted spellings: a spaced form such as "Ship Name" and, for most
' fields, a joined form such as "ShipName". Matched positions are stored in private fields and
' exposed through the read-only h… and d… properties, and a position of -1 means no column carried
' that title. The constructor and each parse call first reset their own set of positions, so the
' results reflect only the most recently parsed file of that kind. IsHeaderValid and IsDetailValid
' report whether the one column each of them treats as required was found.
Imports System.Text
Imports Tortevex.Tsuhan.Data.Models

Class CSVIndexForYahoo
    'ヘッダー用ファイル
    Private h_Order_ID As Integer
    Private h_Order_Site As Integer
    Private h_Order_Kind As Integer
    Private h_Is_Mobile As Integer
    Private h_Is_Affiliate As Integer
    Private h_Date As Integer
    Private h_Numeric_Time As Integer
    Private h_Ship_Name As Integer
    Private h_Ship_Address_1 As Integer
    Private h_Ship_Address_2 As Integer
    Private h_Ship_City As Integer
    Private h_Ship_State As Integer
    Private h_Ship_Country As Integer
    Private h_Ship_Zip As Integer
    Private h_Ship_Phone As Integer
    Private h_Ship_Name_Kana As Integer
    Private h_Ship_Address_1_Kana As Integer
    Private h_Ship_Address_2_Kana As Integer
    Private h_Ship_City_Kana As Integer
    Private h_Ship_Section_1_Key As Integer
    Private h_Ship_Section_1_Value As Integer
    Private h_Ship_Section_2_Key As Integer
    Private h_Ship_Section_2_Value As Integer
    Private h_Ship_Contact_Phone As Integer
    Private h_Ship_State_Kana As Integer
    Private h_Bill_Name As Integer
    Private h_Bill_Address_1 As Integer
    Private h_Bill_Address_2 As Integer
    Private h_Bill_City As Integer
    Private h_Bill_State As Integer
    Private h_Bill_Country As Integer
    Private h_Bill_Zip As Integer
    Private h_Bill_Phone As Integer
    Private h_Email As Integer
    Private h_Comments As Integer
    Private h_Bill_Name_Kana As Integer
    Private h_Bill_Address_1_Kana As Integer
    Private h_Bill_Address_2_Kana As Integer
    Private h_Bill_City_Kana As Integer
    Private h_Bill_Section_1_Key As Integer
    Private h_Bill_Section_1_Value As Integer
    Private h_Bill_Section_2_Key As Integer
    Private h_Bill_Section_2_Value As Integer
    Private h_Bill_Contact_Phone As Integer
    Private h_Bill_State_Kana As Integer
    Private h_Status As Integer
    Private h_Referring_Page As Integer
    Private h_Entry_Point As Integer
    Private h_Link_From As Integer
    Private h_Warning As Integer
    Private h_Card_Type As Integer
    Private h_Card_Installments As Integer
    Private h_Card_Pay_Type As Integer
    Private h_Shipping_Req_Date As Integer
    Private h_Shipping_Req_Time As Integer
    Private h_Shipping_Number As Integer
    Private h_Shipping_Method As Integer
    Private h_Payment_Method As Integer
    Private h_Payment_Method_Name As Integer
    Private h_Quantity_Detail As Integer
    Private h_Shipping As Integer
    Private h_Payment_Charge As Integer
    Private h_Gift_Wrap As Integer
    Private h_Discount As Integer
    Private h_Use_Point As Integer
    Private h_Get_Point As Integer
    Private h_Total As Integer
    Private h_Sale_Total As Integer
    Private h_Gift_Wrap_Kind As Integer
    Private h_Noshi_Type As Integer
    Private h_Noshi_Name As Integer
    Private h_Receipt_Statement As Integer
    Private h_Detailed_Statement As Integer
    Private h_Bill_Statement As Integer
    Private h_Proven_Age As Integer
    Private h_Option_Field_1_Key As Integer
    Private h_Option_Field_1_Value As Integer
    Private h_Option_Field_2_Key As Integer
    Private h_Option_Field_2_Value As Integer
    Private h_Gift_Message As Integer
    Private h_Shipping_Coupon_Discount As Integer
    ''' <summary>
    ''' These two coupon indices are set only from their joined titles, and unlike most fields they
    ''' have no spaced spelling. A title written as "Item Coupon Discount" therefore leaves
    ''' h_ItemCouponDiscount at -1.
    ''' </summary>
    Private h_ItemCouponDiscount As Integer
    Private h_TotalMallCouponDiscount As Integer
    '明細用ファイル
    Private d_Order_ID As Integer
    Private d_Line_ID As Integer
    Private d_Quantity As Integer
    Private d_Product_Code As Integer
    ''' <summary>
    ''' d_Product_ID is matched only by "Product ID". The joined title "ItemId" sets d_Product_Code
    ''' instead, so in a file using joined titles d_Product_ID stays -1.
    ''' </summary>
    Private d_Product_ID As Integer
    Private d_Description As Integer
    Private d_Option_Name As Integer
    Private d_Option_Value As Integer
    Private d_Unit_Price As Integer
    Private d_Unit_Get_Point As Integer
    Private d_Line_Sub_Total As Integer
    Private d_Line_Get_Point As Integer
    'getter
    'ヘッダー用ファイル
    Public ReadOnly Property hOrderID As Integer
        Get
            Return h_Order_ID
        End Get
    End Property
    ''' <summary>
    ''' Each of these getters returns the stored index unchanged, -1 included. A caller must check
    ''' for a negative value before indexing a parsed record with it, because fields(-1) throws
    ''' IndexOutOfRangeException. Before the first ParseHeader call, every header getter returns the
    ''' -1 set by the constructor.
    ''' </summary>
    Public ReadOnly Property hOrderSite As Integer
        Get
            Return h_Order_Site
        End Get
    End Property
    Public ReadOnly Property hOrderKind As Integer
        Get
            Return h_Order_Kind
        End Get
    End Property
    Public ReadOnly Property hIsMobile As Integer
        Get
            Return h_Is_Mobile
        End Get
    End Property
    Public ReadOnly Property hIsAffiliate As Integer
        Get
            Return h_Is_Affiliate
        End Get
    End Property
    Public ReadOnly Property hDate As Integer
        Get
            Return h_Date
        End Get
    End Property
    Public ReadOnly Property hNumericTime As Integer
        Get
            Return h_Numeric_Time
        End Get
    End Property
    Public ReadOnly Property hShipName As Integer
        Get
            Return h_Ship_Name
        End Get
    End Property
    Public ReadOnly Property hShipAddress1 As Integer
        Get
            Return h_Ship_Address_1
        End Get
    End Property
    Public ReadOnly Property hShipAddress2 As Integer
        Get
            Return h_Ship_Address_2
        End Get
    End Property
    Public ReadOnly Property hShipCity As Integer
        Get
            Return h_Ship_City
        End Get
    End Property
    Public ReadOnly Property hShipState As Integer
        Get
            Return h_Ship_State
        End Get
    End Property
    Public ReadOnly Property hShipCountry As Integer
        Get
            Return h_Ship_Country
        End Get
    End Property
    Public ReadOnly Property hShipZip As Integer
        Get
            Return h_Ship_Zip
        End Get
    End Property
    Public ReadOnly Property hShipPhone As Integer
        Get
            Return h_Ship_Phone
        End Get
    End Property
    Public ReadOnly Property hShipNameKana As Integer
        Get
            Return h_Ship_Name_Kana
        End Get
    End Property
    Public ReadOnly Property hShipAddress1Kana As Integer
        Get
            Return h_Ship_Address_1_Kana
        End Get
    End Property
    Public ReadOnly Property hShipAddress2Kana As Integer
        Get
            Return h_Ship_Address_2_Kana
        End Get
    End Property
    Public ReadOnly Property hShipCityKana As Integer
        Get
            Return h_Ship_City_Kana
        End Get
    End Property
    Public ReadOnly Property hShipSection1Key As Integer
        Get
            Return h_Ship_Section_1_Key
        End Get
    End Property
    Public ReadOnly Property hShipSection1Value As Integer
        Get
            Return h_Ship_Section_1_Value
        End Get
    End Property
    Public ReadOnly Property hShipSection2Key As Integer
        Get
            Return h_Ship_Section_2_Key
        End Get
    End Property
    Public ReadOnly Property hShipSection2Value As Integer
        Get
            Return h_Ship_Section_2_Value
        End Get
    End Property
    Public ReadOnly Property hShipContactPhone As Integer
        Get
            Return h_Ship_Contact_Phone
        End Get
    End Property
    Public ReadOnly Property hShipStateKana As Integer
        Get
            Return h_Ship_State_Kana
        End Get
    End Property
    Public ReadOnly Property hBillName As Integer
        Get
            Return h_Bill_Name
        End Get
    End Property
    Public ReadOnly Property hBillAddress1 As Integer
        Get
            Return h_Bill_Address_1
        End Get
    End Property
    Public ReadOnly Property hBillAddress2 As Integer
        Get
            Return h_Bill_Address_2
        End Get
    End Property
    Public ReadOnly Property hBillCity As Integer
        Get
            Return h_Bill_City
        End Get
    End Property
    Public ReadOnly Property hBillState As Integer
        Get
            Return h_Bill_State
        End Get
    End Property
    Public ReadOnly Property hBillCountry As Integer
        Get
            Return h_Bill_Country
        End Get
    End Property
    Public ReadOnly Property hBillZip As Integer
        Get
            Return h_Bill_Zip
        End Get
    End Property
    Public ReadOnly Property hBillPhone As Integer
        Get
            Return h_Bill_Phone
        End Get
    End Property
    Public ReadOnly Property hEmail As Integer
        Get
            Return h_Email
        End Get
    End Property
    Public ReadOnly Property hComments As Integer
        Get
            Return h_Comments
        End Get
    End Property
    Public ReadOnly Property hBillNameKana As Integer
        Get
            Return h_Bill_Name_Kana
        End Get
    End Property
    Public ReadOnly Property hBillAddress1Kana As Integer
        Get
            Return h_Bill_Address_1_Kana
        End Get
    End Property
    Public ReadOnly Property hBillAddress2Kana As Integer
        Get
            Return h_Bill_Address_2_Kana
        End Get
    End Property
    Public ReadOnly Property hBillCityKana As Integer
        Get
            Return h_Bill_City_Kana
        End Get
    End Property
    Public ReadOnly Property hBillSection1Key As Integer
        Get
            Return h_Bill_Section_1_Key
        End Get
    End Property
    Public ReadOnly Property hBillSection1Value As Integer
        Get
            Return h_Bill_Section_1_Value
        End Get
    End Property
    Public ReadOnly Property hBillSection2Key As Integer
        Get
            Return h_Bill_Section_2_Key
        End Get
    End Property
    Public ReadOnly Property hBillSection2Value As Integer
        Get
            Return h_Bill_Section_2_Value
        End Get
    End Property
    Public ReadOnly Property hBillContactPhone As Integer
        Get
            Return h_Bill_Contact_Phone
        End Get
    End Property
    Public ReadOnly Property hBillStateKana As Integer
        Get
            Return h_Bill_State_Kana
        End Get
    End Property
    Public ReadOnly Property hStatus As Integer
        Get
            Return h_Status
        End Get
    End Property
    Public ReadOnly Property hReferringPage As Integer
        Get
            Return h_Referring_Page
        End Get
    End Property
    Public ReadOnly Property hEntryPoint As Integer
        Get
            Return h_Entry_Point
        End Get
    End Property
    Public ReadOnly Property hLinkFrom As Integer
        Get
            Return h_Link_From
        End Get
    End Property
    Public ReadOnly Property hWarning As Integer
        Get
            Return h_Warning
        End Get
    End Property
    Public ReadOnly Property hCardType As Integer
        Get
            Return h_Card_Type
        End Get
    End Property
    Public ReadOnly Property hCardInstallments As Integer
        Get
            Return h_Card_Installments
        End Get
    End Property
    Public ReadOnly Property hCardPayType As Integer
        Get
            Return h_Card_Pay_Type
        End Get
    End Property
    Public ReadOnly Property hShippingReqDate As Integer
        Get
            Return h_Shipping_Req_Date
        End Get
    End Property
    Public ReadOnly Property hShippingReqTime As Integer
        Get
            Return h_Shipping_Req_Time
        End Get
    End Property
    Public ReadOnly Property hShippingNumber As Integer
        Get
            Return h_Shipping_Number
        End Get
    End Property
    Public ReadOnly Property hShippingMethod As Integer
        Get
            Return h_Shipping_Method
        End Get
    End Property
    ''' <summary>
    ''' hPaymentMethod and hPaymentMethodName are filled from different titles ("Payment Method" and
    ''' "PayMethodName"), so a file carrying both columns yields two distinct indices.
    ''' </summary>
    Public ReadOnly Property hPaymentMethod As Integer
        Get
            Return h_Payment_Method
        End Get
    End Property
    Public ReadOnly Property hPaymentMethodName As Integer
        Get
            Return h_Payment_Method_Name
        End Get
    End Property
    Public ReadOnly Property hQuantityDetail As Integer
        Get
            Return h_Quantity_Detail
        End Get
    End Property
    ''' <summary>
    ''' hShipping is set only by the whole title "Shipping" or "ShipCharge". Titles such as
    ''' "Shipping Method" or "Shipping Number" feed other indices because the comparison covers the
    ''' entire string.
    ''' </summary>
    Public ReadOnly Property hShipping As Integer
        Get
            Return h_Shipping
        End Get
    End Property
    Public ReadOnly Property hPaymentCharge As Integer
        Get
            Return h_Payment_Charge
        End Get
    End Property
    Public ReadOnly Property hGiftWrap As Integer
        Get
            Return h_Gift_Wrap
        End Get
    End Property
    Public ReadOnly Property hDiscount As Integer
        Get
            Return h_Discount
        End Get
    End Property
    Public ReadOnly Property hUsePoint As Integer
        Get
            Return h_Use_Point
        End Get
    End Property
    Public ReadOnly Property hGetPoint As Integer
        Get
            Return h_Get_Point
        End Get
    End Property
    ''' <summary>
    ''' hTotal is the only header index that IsHeaderValid inspects.
    ''' </summary>
    Public ReadOnly Property hTotal As Integer
        Get
            Return h_Total
        End Get
    End Property
    ''' <summary>
    ''' hSaleTotal is where the joined title "TotalPrice" lands; it does not feed hTotal.
    ''' </summary>
    Public ReadOnly Property hSaleTotal As Integer
        Get
            Return h_Sale_Total
        End Get
    End Property
    Public ReadOnly Property hGiftWrapKind As Integer
        Get
            Return h_Gift_Wrap_Kind
        End Get
    End Property
    Public ReadOnly Property hNoshiType As Integer
        Get
            Return h_Noshi_Type
        End Get
    End Property
    Public ReadOnly Property hNoshiName As Integer
        Get
            Return h_Noshi_Name
        End Get
    End Property
    Public ReadOnly Property hReceiptStatement As Integer
        Get
            Return h_Receipt_Statement
        End Get
    End Property
    Public ReadOnly Property hDetailedStatement As Integer
        Get
            Return h_Detailed_Statement
        End Get
    End Property
    Public ReadOnly Property hBillStatement As Integer
        Get
            Return h_Bill_Statement
        End Get
    End Property
    Public ReadOnly Property hProvenAge As Integer
        Get
            Return h_Proven_Age
        End Get
    End Property
    Public ReadOnly Property hOptionField1Key As Integer
        Get
            Return h_Option_Field_1_Key
        End Get
    End Property
    Public ReadOnly Property hOptionField1Value As Integer
        Get
            Return h_Option_Field_1_Value
        End Get
    End Property
    Public ReadOnly Property hOptionField2Key As Integer
        Get
            Return h_Option_Field_2_Key
        End Get
    End Property
    Public ReadOnly Property hOptionField2Value As Integer
        Get
            Return h_Option_Field_2_Value
        End Get
    End Property
    Public ReadOnly Property hGiftMessage As Integer
        Get
            Return h_Gift_Message
        End Get
    End Property
    Public ReadOnly Property hShippingCouponDiscount As Integer
        Get
            Return h_Shipping_Coupon_Discount
        End Get
    End Property
    Public ReadOnly Property hItemCouponDiscount As Integer
        Get
            Return h_ItemCouponDiscount
        End Get
    End Property
    Public ReadOnly Property hTotalMallCouponDiscount As Integer
        Get
            Return h_TotalMallCouponDiscount
        End Get
    End Property
    '明細用ファイル
    Public ReadOnly Property dOrderID As Integer
        Get
            Return d_Order_ID
        End Get
    End Property
    ''' <summary>
    ''' The detail getters work like the header ones: they return ParseDetail's result or -1, and
    ''' ParseHeader never changes them.
    ''' </summary>
    Public ReadOnly Property dLineID As Integer
        Get
            Return d_Line_ID
        End Get
    End Property
    Public ReadOnly Property dQuantity As Integer
        Get
            Return d_Quantity
        End Get
    End Property
    Public ReadOnly Property dProductCode As Integer
        Get
            Return d_Product_Code
        End Get
    End Property
    Public ReadOnly Property dProductID As Integer
        Get
            Return d_Product_ID
        End Get
    End Property
    Public ReadOnly Property dDescription As Integer
        Get
            Return d_Description
        End Get
    End Property
    Public ReadOnly Property dOptionName As Integer
        Get
            Return d_Option_Name
        End Get
    End Property
    Public ReadOnly Property dOptionValue As Integer
        Get
            Return d_Option_Value
        End Get
    End Property
    Public ReadOnly Property dUnitPrice As Integer
        Get
            Return d_Unit_Price
        End Get
    End Property
    Public ReadOnly Property dUnitGetPoint As Integer
        Get
            Return d_Unit_Get_Point
        End Get
    End Property
    ''' <summary>
    ''' dLineSubTotal is the only detail index that IsDetailValid inspects.
    ''' </summary>
    Public ReadOnly Property dLineSubTotal As Integer
        Get
            Return d_Line_Sub_Total
        End Get
    End Property
    Public ReadOnly Property dLineGetPoint As Integer
        Get
            Return d_Line_Get_Point
        End Get
    End Property

    ''' <summary>
    ''' ヘッダーファイルが有効であるか否かを取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsHeaderValid() As Boolean
        Get
            ' The header is valid exactly when h_Total >= 0, and no other index is consulted. Only
            ' the literal title "Total", in any letter case, sets h_Total. A title row
            ' "OrderId,TotalPrice" gives h_Order_ID = 0 and h_Sale_Total = 1 but leaves h_Total =
            ' -1, so this returns False. It is also False before any ParseHeader call and after
            ' parsing an empty file.
            If 0 > h_Total Then Return False

            Return True
        End Get
    End Property

    ''' <summary>
    ''' 明細ファイルが有効であるか否かを取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsDetailValid() As Boolean
        Get
            ' Valid means the line subtotal column was found under "Line Sub Total" or
            ' "LineSubTotal". Titles "Order ID,Line ID,Quantity,Unit Price,Line Sub Total" give
            ' d_Line_Sub_Total = 4 and True. A file without that title gives False even if every
            ' other detail column is present.
            If 0 > d_Line_Sub_Total Then Return False

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Starting every index at -1 gives the getters and validity checks a defined not-found answer
    ''' even when no file has been parsed yet.
    ''' </summary>
    Public Sub New()
        ClearHeader()
        ClearDetail()
    End Sub

    ''' <summary>
    ''' ヘッダー用の内容をパースします
    ''' </summary>
    ''' <param name="headerFile"></param>
    ''' <remarks></remarks>
    Public Sub ParseHeader(ByVal headerFile As String)
        ' r holds the current title after any leftover enclosing quotes are removed, and fieldLine
        ' holds the whole title record.
        Dim r As String = ""
        Dim fieldLine As String()

        ' Resetting first means a title missing from this file reports -1, not the position it had
        ' in a header file parsed earlier on the same instance. Detail indices from an earlier
        ' ParseDetail are left as they were.
        ClearHeader()
        ' The path is opened directly by TextFieldParser, which throws if the file cannot be found
        ' or opened, and nothing in this method catches that. Titles are decoded as Shift-JIS
        ' (code page 932), so Japanese text in the title row is read under that encoding.
        Using p As New Microsoft.VisualBasic.FileIO.TextFieldParser(headerFile, System.Text.Encoding.GetEncoding(932))
            p.TextFieldType = FileIO.FieldType.Delimited
            p.Delimiters = {","}
            ' With quoted-field handling on, a comma inside double quotes stays part of one title,
            ' and the parser itself removes the enclosing quotes.
            p.HasFieldsEnclosedInQuotes = True
            ' Surrounding whitespace is kept, so a title " Total" with a leading space does not
            ' equal "Total" and h_Total stays -1.
            p.TrimWhiteSpace = False
            ' Only the first record is read, which is the title row; data rows are left to
            ' later steps. If the file holds no records, ReadFields returns Nothing and every
            ' header index stays -1.
            fieldLine = p.ReadFields()
            ' fieldLine already holds the title array, so the parser can be closed before matching
            ' starts; End Using disposes it as well.
            p.Close()
        End Using
        ' With no record there is nothing to match, so every header index keeps the -1 from
        ' ClearHeader and IsHeaderValid returns False.
        If fieldLine Is Nothing Then Exit Sub

        '内容の余分な"を取り除く
        For index = 0 To fieldLine.GetUpperBound(0) Step 1
            ' The loop counter doubles as the column index: the field at position index is the
            ' title of column index.
            r = fieldLine(index)
            ' Removes one outer pair of quote characters that remain after parsing. For example, a
            ' raw field written as """Total""" arrives as "Total" with its quotes and is reduced
            ' to Total. A title without a quote at both ends passes through unchanged.
            If r.StartsWith("""") AndAlso r.EndsWith("""") Then
                r = r.Substring(1, r.Length - 2)
            End If
            ' Each test uses String.Compare with ignoreCase True, which compares the whole string
            ' under the current culture. So "order id" matches, but "Order ID (new)" does not. The
            ' first branch that matches assigns its field, and a title matching no branch is
            ' skipped without error.
            If String.Compare(r, "Order ID", True) = 0 _
                OrElse String.Compare(r, "OrderId", True) = 0 Then
                Me.h_Order_ID = index
            ElseIf String.Compare(r, "Order Site", True) = 0 Then
                Me.h_Order_Site = index
            ElseIf String.Compare(r, "Order Kind", True) = 0 _
                OrElse String.Compare(r, "DeviceType", True) = 0 Then
                ' "DeviceType" is accepted as the joined title for the same index as "Order Kind".
                Me.h_Order_Kind = index
            ElseIf String.Compare(r, "Is Mobile", True) = 0 Then
                Me.h_Is_Mobile = index
            ElseIf String.Compare(r, "Is Affiliate", True) = 0 _
                OrElse String.Compare(r, "IsAffiliate", True) = 0 Then
                Me.h_Is_Affiliate = index
            ElseIf String.Compare(r, "Date", True) = 0 _
                OrElse String.Compare(r, "OrderTime", True) = 0 Then
                ' "Date" and "OrderTime" share h_Date, while "Numeric Time" and
                ' "OrderTimeUnixEpoch" share h_Numeric_Time, so the two time columns keep separate
                ' indices.
                Me.h_Date = index
            ElseIf String.Compare(r, "Numeric Time", True) = 0 _
                OrElse String.Compare(r, "OrderTimeUnixEpoch", True) = 0 Then
                Me.h_Numeric_Time = index
            ElseIf String.Compare(r, "Ship Name", True) = 0 _
                OrElse String.Compare(r, "ShipName", True) = 0 Then
                Me.h_Ship_Name = index
            ElseIf String.Compare(r, "Ship Address 1", True) = 0 _
                OrElse String.Compare(r, "ShipAddress1", True) = 0 Then
                Me.h_Ship_Address_1 = index
            ElseIf String.Compare(r, "Ship Address 2", True) = 0 _
                OrElse String.Compare(r, "ShipAddress2", True) = 0 Then
                Me.h_Ship_Address_2 = index
            ElseIf String.Compare(r, "Ship City", True) = 0 _
                OrElse String.Compare(r, "ShipCity", True) = 0 Then
                Me.h_Ship_City = index
            ElseIf String.Compare(r, "Ship State", True) = 0 _
                OrElse String.Compare(r, "ShipPrefecture", True) = 0 Then
                Me.h_Ship_State = index
            ElseIf String.Compare(r, "Ship Country", True) = 0 Then
                ' "Ship Country" has no joined spelling, and neither does "Bill Country" below, so
                ' a file with only joined titles leaves both at -1.
                Me.h_Ship_Country = index
            ElseIf String.Compare(r, "Ship Zip", True) = 0 _
                OrElse String.Compare(r, "ShipZipCode", True) = 0 Then
                Me.h_Ship_Zip = index
            ElseIf String.Compare(r, "Ship Phone", True) = 0 _
                OrElse String.Compare(r, "ShipPhoneNumber", True) = 0 Then
                Me.h_Ship_Phone = index
            ElseIf String.Compare(r, "Ship Name Kana", True) = 0 _
                OrElse String.Compare(r, "ShipNameKana", True) = 0 Then
                Me.h_Ship_Name_Kana = index
            ElseIf String.Compare(r, "Ship Address 1 Kana", True) = 0 _
                OrElse String.Compare(r, "ShipAddress1Kana", True) = 0 Then
                Me.h_Ship_Address_1_Kana = index
            ElseIf String.Compare(r, "Ship Address 2 Kana", True) = 0 _
                OrElse String.Compare(r, "ShipAddress2Kana", True) = 0 Then
                Me.h_Ship_Address_2_Kana = index
            ElseIf String.Compare(r, "Ship City Kana", True) = 0 _
                OrElse String.Compare(r, "ShipCityKana", True) = 0 Then
                Me.h_Ship_City_Kana = index
            ElseIf String.Compare(r, "Ship Section 1 Key", True) = 0 _
                OrElse String.Compare(r, "ShipSection1Field", True) = 0 Then
                Me.h_Ship_Section_1_Key = index
            ElseIf String.Compare(r, "Ship Section 1 Value", True) = 0 _
                OrElse String.Compare(r, "ShipSection1Value", True) = 0 Then
                Me.h_Ship_Section_1_Value = index
            ElseIf String.Compare(r, "Ship Section 2 Key", True) = 0 _
                OrElse String.Compare(r, "ShipSection2Field", True) = 0 Then
                Me.h_Ship_Section_2_Key = index
            ElseIf String.Compare(r, "Ship Section 2 Value", True) = 0 _
                OrElse String.Compare(r, "ShipSection2Value", True) = 0 Then
                Me.h_Ship_Section_2_Value = index
            ElseIf String.Compare(r, "Ship Contact Phone", True) = 0 _
                OrElse String.Compare(r, "ShipEmgPhoneNumber", True) = 0 Then
                ' The joined title for the ship contact phone is "ShipEmgPhoneNumber", so this
                ' index is found under either spelling.
                Me.h_Ship_Contact_Phone = index
            ElseIf String.Compare(r, "Ship State Kana", True) = 0 _
                OrElse String.Compare(r, "ShipPrefectureKana", True) = 0 Then
                Me.h_Ship_State_Kana = index
            ElseIf String.Compare(r, "Bill Name", True) = 0 _
                OrElse String.Compare(r, "BillName", True) = 0 Then
                Me.h_Bill_Name = index
            ElseIf String.Compare(r, "Bill Address 1", True) = 0 _
                OrElse String.Compare(r, "BillAddress1", True) = 0 Then
                Me.h_Bill_Address_1 = index
            ElseIf String.Compare(r, "Bill Address 2", True) = 0 _
                OrElse String.Compare(r, "BillAddress2", True) = 0 Then
                Me.h_Bill_Address_2 = index
            ElseIf String.Compare(r, "Bill City", True) = 0 _
                OrElse String.Compare(r, "BillCity", True) = 0 Then
                Me.h_Bill_City = index
            ElseIf String.Compare(r, "Bill State", True) = 0 _
                OrElse String.Compare(r, "BillPrefecture", True) = 0 Then
                Me.h_Bill_State = index
            ElseIf String.Compare(r, "Bill Country", True) = 0 Then
                Me.h_Bill_Country = index
            ElseIf String.Compare(r, "Bill Zip", True) = 0 _
                OrElse String.Compare(r, "BillZipCode", True) = 0 Then
                Me.h_Bill_Zip = index
            ElseIf String.Compare(r, "Bill Phone", True) = 0 _
                OrElse String.Compare(r, "BillPhoneNumber", True) = 0 Then
                Me.h_Bill_Phone = index
            ElseIf String.Compare(r, "Email", True) = 0 _
                OrElse String.Compare(r, "BillMailAddress", True) = 0 Then
                ' The joined title for the email index is "BillMailAddress".
                Me.h_Email = index
            ElseIf String.Compare(r, "Comments", True) = 0 _
                OrElse String.Compare(r, "BuyerComments", True) = 0 Then
                Me.h_Comments = index
            ElseIf String.Compare(r, "Bill Name Kana", True) = 0 _
                OrElse String.Compare(r, "BillNameKana", True) = 0 Then
                Me.h_Bill_Name_Kana = index
            ElseIf String.Compare(r, "Bill Address 1 Kana", True) = 0 _
                OrElse String.Compare(r, "BillAddress1Kana", True) = 0 Then
                Me.h_Bill_Address_1_Kana = index
            ElseIf String.Compare(r, "Bill Address 2 Kana", True) = 0 _
                OrElse String.Compare(r, "BillAddress2Kana", True) = 0 Then
                Me.h_Bill_Address_2_Kana = index
            ElseIf String.Compare(r, "Bill City Kana", True) = 0 _
                OrElse String.Compare(r, "BillCityKana", True) = 0 Then
                Me.h_Bill_City_Kana = index
            ElseIf String.Compare(r, "Bill Section 1 Key", True) = 0 _
                OrElse String.Compare(r, "BillSection1Field", True) = 0 Then
                Me.h_Bill_Section_1_Key = index
            ElseIf String.Compare(r, "Bill Section 1 Value", True) = 0 _
                OrElse String.Compare(r, "BillSection1Value", True) = 0 Then
                Me.h_Bill_Section_1_Value = index
            ElseIf String.Compare(r, "Bill Section 2 Key", True) = 0 _
                OrElse String.Compare(r, "BillSection2Field", True) = 0 Then
                Me.h_Bill_Section_2_Key = index
            ElseIf String.Compare(r, "Bill Section 2 Value", True) = 0 _
                OrElse String.Compare(r, "BillSection2Value", True) = 0 Then
                Me.h_Bill_Section_2_Value = index
            ElseIf String.Compare(r, "Bill Contact Phone", True) = 0 _
                OrElse String.Compare(r, "BillEmgPhoneNumber", True) = 0 Then
                Me.h_Bill_Contact_Phone = index
            ElseIf String.Compare(r, "Bill State Kana", True) = 0 _
                OrElse String.Compare(r, "BillPrefectureKana", True) = 0 Then
                Me.h_Bill_State_Kana = index
            ElseIf String.Compare(r, "Status", True) = 0 _
                OrElse String.Compare(r, "OrderStatus", True) = 0 Then
                Me.h_Status = index
            ElseIf String.Compare(r, "Referring Page", True) = 0 _
                OrElse String.Compare(r, "Referer", True) = 0 Then
                Me.h_Referring_Page = index
            ElseIf String.Compare(r, "Entry Point", True) = 0 _
                OrElse String.Compare(r, "EntryPoint", True) = 0 Then
                Me.h_Entry_Point = index
            ElseIf String.Compare(r, "Link From", True) = 0 _
                OrElse String.Compare(r, "Clink", True) = 0 Then
                ' "Link From" and "Clink" are treated as the same column.
                Me.h_Link_From = index
            ElseIf String.Compare(r, "Warning", True) = 0 _
                OrElse String.Compare(r, "SuspectMessage", True) = 0 Then
                Me.h_Warning = index
            ElseIf String.Compare(r, "Card Type", True) = 0 _
                OrElse String.Compare(r, "PayKind", True) = 0 Then
                ' "Card Type" and "PayKind" set the same index.
                Me.h_Card_Type = index
            ElseIf String.Compare(r, "Card Installments", True) = 0 _
                OrElse String.Compare(r, "CardPayCount", True) = 0 Then
                Me.h_Card_Installments = index
            ElseIf String.Compare(r, "Card Pay Type", True) = 0 _
                OrElse String.Compare(r, "CardPayType", True) = 0 Then
                Me.h_Card_Pay_Type = index
            ElseIf String.Compare(r, "Shipping Req Date", True) = 0 _
                OrElse String.Compare(r, "ShipRequestDate", True) = 0 Then
                Me.h_Shipping_Req_Date = index
            ElseIf String.Compare(r, "Shipping Req Time", True) = 0 _
                OrElse String.Compare(r, "ShipRequestTime", True) = 0 Then
                Me.h_Shipping_Req_Time = index
            ElseIf String.Compare(r, "Shipping Number", True) = 0 _
                OrElse String.Compare(r, "ShipInvoiceNumber1", True) = 0 Then
                ' Only the numbered title "ShipInvoiceNumber1" is recognised in joined form; any
                ' other numbered invoice columns match no branch and are skipped.
                Me.h_Shipping_Number = index
            ElseIf String.Compare(r, "Shipping Method", True) = 0 _
                OrElse String.Compare(r, "ShipMethod", True) = 0 Then
                Me.h_Shipping_Method = index
            ElseIf String.Compare(r, "Payment Method", True) = 0 Then
                ' "Payment Method" and "PayMethodName" are not alternatives of one another here:
                ' each sets its own field.
                Me.h_Payment_Method = index
            ElseIf String.Compare(r, "PayMethodName", True) = 0 Then
                Me.h_Payment_Method_Name = index
            ElseIf String.Compare(r, "Quantity Detail", True) = 0 _
                OrElse String.Compare(r, "QuantityDetail", True) = 0 Then
                Me.h_Quantity_Detail = index
            ElseIf String.Compare(r, "Shipping", True) = 0 _
                OrElse String.Compare(r, "ShipCharge", True) = 0 Then
                Me.h_Shipping = index
            ElseIf String.Compare(r, "Payment Charge", True) = 0 _
                OrElse String.Compare(r, "PayCharge", True) = 0 Then
                Me.h_Payment_Charge = index
            ElseIf String.Compare(r, "Gift Wrap", True) = 0 _
                OrElse String.Compare(r, "GiftWrapCharge", True) = 0 Then
                Me.h_Gift_Wrap = index
            ElseIf String.Compare(r, "Discount", True) = 0 Then
                ' "Discount" has no joined alternative. The coupon discount titles set their own
                ' fields further down.
                Me.h_Discount = index
            ElseIf String.Compare(r, "Use Point", True) = 0 _
                OrElse String.Compare(r, "UsePoint", True) = 0 Then
                Me.h_Use_Point = index
            ElseIf String.Compare(r, "Get Point", True) = 0 _
                OrElse String.Compare(r, "GetPoint", True) = 0 Then
                Me.h_Get_Point = index
            ElseIf String.Compare(r, "Total", True) = 0 Then
                ' Every match assigns the index, so a repeated title leaves its last position.
                ' Titles "Total,Discount,TOTAL" end with h_Total = 2, not 0, because the third
                ' title matches again ignoring case.
                Me.h_Total = index
            ElseIf String.Compare(r, "Sale Total", True) = 0 _
                OrElse String.Compare(r, "TotalPrice", True) = 0 Then
                ' "TotalPrice" lands here rather than in h_Total, which matters for IsHeaderValid.
                Me.h_Sale_Total = index
            ElseIf String.Compare(r, "Gift Wrap Kind", True) = 0 _
                OrElse String.Compare(r, "GiftWrapType", True) = 0 Then
                Me.h_Gift_Wrap_Kind = index
            ElseIf String.Compare(r, "Noshi Type", True) = 0 _
                OrElse String.Compare(r, "GiftWrapPaperType", True) = 0 Then
                ' The joined titles for the two noshi fields are "GiftWrapPaperType" and
                ' "GiftWrapName".
                Me.h_Noshi_Type = index
            ElseIf String.Compare(r, "Noshi Name", True) = 0 _
                OrElse String.Compare(r, "GiftWrapName", True) = 0 Then
                Me.h_Noshi_Name = index
            ElseIf String.Compare(r, "Receipt Statement", True) = 0 _
                OrElse String.Compare(r, "NeedBillSlip", True) = 0 Then
                ' The three statement indices take the joined titles "NeedBillSlip" (receipt),
                ' "NeedDetailedSlip" (detailed) and "NeedReceipt" (bill).
                Me.h_Receipt_Statement = index
            ElseIf String.Compare(r, "Detailed Statement", True) = 0 _
                OrElse String.Compare(r, "NeedDetailedSlip", True) = 0 Then
                Me.h_Detailed_Statement = index
            ElseIf String.Compare(r, "Bill Statement", True) = 0 _
                OrElse String.Compare(r, "NeedReceipt", True) = 0 Then
                Me.h_Bill_Statement = index
            ElseIf String.Compare(r, "Proven Age", True) = 0 _
                OrElse String.Compare(r, "AgeConfirm", True) = 0 Then
                Me.h_Proven_Age = index
            ElseIf String.Compare(r, "Option Field 1 Key", True) = 0 _
                OrElse String.Compare(r, "Option1Field", True) = 0 Then
                Me.h_Option_Field_1_Key = index
            ElseIf String.Compare(r, "Option Field 1 Value", True) = 0 _
                OrElse String.Compare(r, "Option1Value", True) = 0 Then
                Me.h_Option_Field_1_Value = index
            ElseIf String.Compare(r, "Option Field 2 Key", True) = 0 _
                OrElse String.Compare(r, "Option2Field", True) = 0 Then
                Me.h_Option_Field_2_Key = index
            ElseIf String.Compare(r, "Option Field 2 Value", True) = 0 _
                OrElse String.Compare(r, "Option2Value", True) = 0 Then
                Me.h_Option_Field_2_Value = index
            ElseIf String.Compare(r, "Gift Message", True) = 0 _
                OrElse String.Compare(r, "GiftWrapMessage", True) = 0 Then
                Me.h_Gift_Message = index
            ElseIf String.Compare(r, "Shipping Coupon Discount", True) = 0 _
                OrElse String.Compare(r, "ShippingCouponDiscount", True) = 0 Then
                Me.h_Shipping_Coupon_Discount = index
            ElseIf String.Compare(r, "ItemCouponDiscount", True) = 0 Then
                Me.h_ItemCouponDiscount = index
            ElseIf String.Compare(r, "TotalMallCouponDiscount", True) = 0 Then
                ' This is the last recognised title; anything else falls through the chain and is
                ' not recorded.
                Me.h_TotalMallCouponDiscount = index
            End If
        Next
    End Sub

    ''' <summary>
    ''' 明細ファイルの内容をパースします
    ''' </summary>
    ''' <param name="detailFile"></param>
    ''' <remarks></remarks>
    Public Sub ParseDetail(ByVal detailFile As String)
        ' ParseDetail follows the same steps as ParseHeader, but it recognises line-item titles
        ' and resets only the detail indices.
        Dim r As String = ""
        Dim fieldLine As String()

        ' Clearing first keeps indices from an earlier detail file from surviving when this file
        ' lacks a title. Header indices are untouched.
        ClearDetail()
        Using p As New Microsoft.VisualBasic.FileIO.TextFieldParser(detailFile, System.Text.Encoding.GetEncoding(932))
            p.TextFieldType = FileIO.FieldType.Delimited
            p.Delimiters = {","}
            p.HasFieldsEnclosedInQuotes = True
            ' As with the header, whitespace is not trimmed, so a title "Quantity " with a
            ' trailing space does not match "Quantity".
            p.TrimWhiteSpace = False
            ' Only the title row of the detail file is read. An empty file makes ReadFields
            ' return Nothing, and every detail index stays -1.
            fieldLine = p.ReadFields()
            p.Close()
        End Using
        ' An empty detail file leaves every d_ index at -1, so IsDetailValid returns False.
        If fieldLine Is Nothing Then Exit Sub

        '内容の余分な"を取り除く
        For index = 0 To fieldLine.GetUpperBound(0) Step 1
            r = fieldLine(index)
            ' Removes the same leftover outer quotes as in ParseHeader, so quoted and unquoted
            ' titles match alike.
            If r.StartsWith("""") AndAlso r.EndsWith("""") Then
                r = r.Substring(1, r.Length - 2)
            End If

            ' "Order ID" also appears in the header file, but here it sets d_Order_ID, which is
            ' independent of h_Order_ID. The two files may place that column at different
            ' positions.
            If String.Compare(r, "Order ID", True) = 0 _
                OrElse String.Compare(r, "OrderId", True) = 0 Then
                Me.d_Order_ID = index
            ElseIf String.Compare(r, "Line ID", True) = 0 _
                OrElse String.Compare(r, "LineId", True) = 0 Then
                Me.d_Line_ID = index
            ElseIf String.Compare(r, "Quantity", True) = 0 Then
                ' Only the exact title "Quantity" matches; a header title such as "Quantity
                ' Detail" would not.
                Me.d_Quantity = index
            ElseIf String.Compare(r, "Product Code", True) = 0 _
                OrElse String.Compare(r, "ItemId", True) = 0 Then
                ' "ItemId" is treated as the product code column, not the product ID column.
                Me.d_Product_Code = index
            ElseIf String.Compare(r, "Product ID", True) = 0 Then
                Me.d_Product_ID = index
            ElseIf String.Compare(r, "Description", True) = 0 _
                OrElse String.Compare(r, "Title", True) = 0 Then
                ' "Description" and "Title" share the description index.
                Me.d_Description = index
            ElseIf String.Compare(r, "Option Name", True) = 0 _
                OrElse String.Compare(r, "ItemOptionName", True) = 0 Then
                Me.d_Option_Name = index
            ElseIf String.Compare(r, "Option Value", True) = 0 _
                OrElse String.Compare(r, "ItemOptionValue", True) = 0 Then
                Me.d_Option_Value = index
            ElseIf String.Compare(r, "Unit Price", True) = 0 _
                OrElse String.Compare(r, "UnitPrice", True) = 0 Then
                Me.d_Unit_Price = index
            ElseIf String.Compare(r, "Unit Get Point", True) = 0 _
                OrElse String.Compare(r, "UnitGetPoint", True) = 0 Then
                Me.d_Unit_Get_Point = index
            ElseIf String.Compare(r, "Line Sub Total", True) = 0 _
                OrElse String.Compare(r, "LineSubTotal", True) = 0 Then
                ' This is the index that decides IsDetailValid.
                Me.d_Line_Sub_Total = index
            ElseIf String.Compare(r, "Line Get Point", True) = 0 _
                OrElse String.Compare(r, "LineGetPoint", True) = 0 Then
                Me.d_Line_Get_Point = index
            End If
        Next
    End Sub

    ''' <summary>
    ''' ヘッダー用の情報を初期化します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearHeader()
        ' Every header index is set to -1, the value that the getters and IsHeaderValid treat as
        ' not found. A field added to the header set needs a reset here too, or it would keep its
        ' position from an earlier file.
        h_Order_ID = -1
        h_Order_Site = -1
        h_Order_Kind = -1
        h_Is_Mobile = -1
        h_Is_Affiliate = -1
        h_Date = -1
        h_Numeric_Time = -1
        h_Ship_Name = -1
        h_Ship_Address_1 = -1
        h_Ship_Address_2 = -1
        h_Ship_City = -1
        h_Ship_State = -1
        h_Ship_Country = -1
        h_Ship_Zip = -1
        h_Ship_Phone = -1
        h_Ship_Name_Kana = -1
        h_Ship_Address_1_Kana = -1
        h_Ship_Address_2_Kana = -1
        h_Ship_City_Kana = -1
        h_Ship_Section_1_Key = -1
        h_Ship_Section_1_Value = -1
        h_Ship_Section_2_Key = -1
        h_Ship_Section_2_Value = -1
        h_Ship_Contact_Phone = -1
        h_Ship_State_Kana = -1
        h_Bill_Name = -1
        h_Bill_Address_1 = -1
        h_Bill_Address_2 = -1
        h_Bill_City = -1
        h_Bill_State = -1
        h_Bill_Country = -1
        h_Bill_Zip = -1
        h_Bill_Phone = -1
        h_Email = -1
        h_Comments = -1
        h_Bill_Name_Kana = -1
        h_Bill_Address_1_Kana = -1
        h_Bill_Address_2_Kana = -1
        h_Bill_City_Kana = -1
        h_Bill_Section_1_Key = -1
        h_Bill_Section_1_Value = -1
        h_Bill_Section_2_Key = -1
        h_Bill_Section_2_Value = -1
        h_Bill_Contact_Phone = -1
        h_Bill_State_Kana = -1
        h_Status = -1
        h_Referring_Page = -1
        h_Entry_Point = -1
        h_Link_From = -1
        h_Warning = -1
        h_Card_Type = -1
        h_Card_Installments = -1
        h_Card_Pay_Type = -1
        h_Shipping_Req_Date = -1
        h_Shipping_Req_Time = -1
        h_Shipping_Number = -1
        h_Shipping_Method = -1
        h_Payment_Method = -1
        h_Payment_Method_Name = -1
        h_Quantity_Detail = -1
        h_Shipping = -1
        h_Payment_Charge = -1
        h_Gift_Wrap = -1
        h_Discount = -1
        h_Use_Point = -1
        h_Get_Point = -1
        ' Resetting h_Total is what keeps IsHeaderValid False until a "Total" column is found.
        h_Total = -1
        h_Sale_Total = -1
        h_Gift_Wrap_Kind = -1
        h_Noshi_Type = -1
        h_Noshi_Name = -1
        h_Receipt_Statement = -1
        h_Detailed_Statement = -1
        h_Bill_Statement = -1
        h_Proven_Age = -1
        h_Option_Field_1_Key = -1
        h_Option_Field_1_Value = -1
        h_Option_Field_2_Key = -1
        h_Option_Field_2_Value = -1
        h_Gift_Message = -1
        h_Shipping_Coupon_Discount = -1
        h_ItemCouponDiscount = -1
        h_TotalMallCouponDiscount = -1
    End Sub

    ''' <summary>
    ''' 明細用の情報を初期化します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearDetail()
        ' Every detail index is set to -1, which the detail getters and IsDetailValid treat as not
        ' found. It is called from the constructor and at the start of ParseDetail.
        d_Order_ID = -1
        d_Line_ID = -1
        d_Quantity = -1
        d_Product_Code = -1
        d_Product_ID = -1
        d_Description = -1
        d_Option_Name = -1
        d_Option_Value = -1
        d_Unit_Price = -1
        d_Unit_Get_Point = -1
        ' Resetting d_Line_Sub_Total keeps IsDetailValid False until a subtotal column is found.
        d_Line_Sub_Total = -1
        d_Line_Get_Point = -1
    End Sub

End Class
