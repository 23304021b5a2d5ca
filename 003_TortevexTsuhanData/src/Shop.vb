' Loads one SHOP row, chosen by shop ID, when the object is constructed, and copies its columns
' into private fields that are exposed as properties. All of these are read-only except Tax_rate.
' The Database passed to the constructor is kept in _db, and GetData uses it to build and run the
' query. The shared Delete method needs no instance: it takes its own Database and clears the
' shop's rows from CUSENTRY, ITEM, OPTION and PAYMENT, deleting the SHOP row last.
Imports System.Linq
Imports Tortevex.Tsuhan.Common
Public Class Shop
#Region "メンバー変数"
    ''' <summary>
    ''' Must be assigned before GetData runs, because GetData uses it both to escape the ID and to
    ''' read the table. The constructor sets it first for this reason.
    ''' </summary>
    Dim _db As Database = Nothing
    Dim _shop_id As String = String.Empty
    Dim _shop_name As String = String.Empty
    Dim _shop_ryaku As String = String.Empty
    Dim _yubin_no As String = String.Empty
    Dim _jusyo1 As String = String.Empty
    Dim _jusyo2 As String = String.Empty
    Dim _tel As String = String.Empty
    Dim _fax As String = String.Empty
    Dim _tanto_div As String = String.Empty
    Dim _tanto As String = String.Empty
    Dim _e_mail_info As String = String.Empty
    Dim _e_mail_order As String = String.Empty
    Dim _url As String = String.Empty
    ''' <summary>
    ''' The Int16 code fields all keep 0 when no row matches, so a missing shop reads the same as
    ''' one whose codes are all zero.
    ''' </summary>
    Dim _tax_div As Int16 = 0
    Dim _carri_div As Int16 = 0
    Dim _shipping_taxkbn As Int16 = 0
    Dim _handling_taxkbn As Int16 = 0
    Dim _delivery_time As String = String.Empty
    Dim _tax_calkbn As Int16 = 0
    Dim _tax_includes_declared As Int16 = 0
    ''' <summary>
    ''' For a Decimal, Nothing is 0D, so an unloaded shop reports a tax rate of 0.
    ''' </summary>
    Dim _tax_rate As Decimal = Nothing
    Dim _reducedkbn As Int16 = 0
    Dim _atena As Int16 = 0
    Dim _invoice_name As String = String.Empty
    Dim _invoice_no As String = String.Empty
#End Region
#Region "プロパティー"
    ''' <summary>ショップＩＤ</summary>
    Public ReadOnly Property Shop_id As String
        Get
            Return _shop_id
        End Get
    End Property
    ''' <summary>店名</summary>
    Public ReadOnly Property Shop_name As String
        Get
            Return _shop_name
        End Get
    End Property
    ''' <summary>ショップ略名</summary>
    Public ReadOnly Property Shop_ryaku As String
        Get
            Return _shop_ryaku
        End Get
    End Property
    ''' <summary>郵便番号</summary>
    Public ReadOnly Property Yubin_no As String
        Get
            Return _yubin_no
        End Get
    End Property
    ''' <summary>住所１</summary>
    Public ReadOnly Property Jusyo1 As String
        Get
            Return _jusyo1
        End Get
    End Property
    ''' <summary>住所２</summary>
    Public ReadOnly Property Jusyo2 As String
        Get
            Return _jusyo2
        End Get
    End Property
    ''' <summary>電話番号</summary>
    Public ReadOnly Property Tel As String
        Get
            Return _tel
        End Get
    End Property
    ''' <summary>ＦＡＸ番号</summary>
    Public ReadOnly Property Fax As String
        Get
            Return _fax
        End Get
    End Property
    ''' <summary>担当者部課名</summary>
    Public ReadOnly Property Tanto_div As String
        Get
            Return _tanto_div
        End Get
    End Property
    ''' <summary>担当者名</summary>
    Public ReadOnly Property Tanto As String
        Get
            Return _tanto
        End Get
    End Property
    ''' <summary>問い合わせ用メールアドレス</summary>
    Public ReadOnly Property E_mail_info As String
        Get
            Return _e_mail_info
        End Get
    End Property
    ''' <summary>受注用メールアドレス</summary>
    Public ReadOnly Property E_mail_order As String
        Get
            Return _e_mail_order
        End Get
    End Property
    ''' <summary>ホームページ</summary>
    Public ReadOnly Property Url As String
        Get
            Return _url
        End Get
    End Property
    ''' <summary>消費税率区分（0:ランク  1:固定）</summary>
    Public ReadOnly Property Tax_div As Int16
        Get
            Return _tax_div
        End Get
    End Property
    ''' <summary>運賃負担（0:ショップ 1:客）</summary>
    Public ReadOnly Property Carri_div As Int16
        Get
            Return _carri_div
        End Get
    End Property
    ''' <summary>送料税区分（0:総額 1:非課税 2:課税）</summary>
    Public ReadOnly Property Shipping_taxkbn As Int16
        Get
            Return _shipping_taxkbn
        End Get
    End Property
    ''' <summary>手数料税区分</summary>
    Public ReadOnly Property Handling_taxkbn As Int16
        Get
            Return _handling_taxkbn
        End Get
    End Property
    ''' <summary>納期リードタイム</summary>
    Public ReadOnly Property Delivery_time As String
        Get
            Return _delivery_time
        End Get
    End Property
    ''' <summary>消費税区分（0:外税 1:内税）</summary>
    Public ReadOnly Property Tax_calkbn As Int16
        Get
            Return _tax_calkbn
        End Get
    End Property
    ''' <summary>消費税(顧客向け表示区分)1:内税自動表示　2:内税非表示</summary>
    Public ReadOnly Property Tax_includes_declared As Int16
        Get
            Return _tax_includes_declared
        End Get
    End Property
    ''' <summary>消費税率</summary>
    Public Property Tax_rate As Decimal
        Get
            Return _tax_rate
        End Get
        Set(value As Decimal)
            _tax_rate = value
        End Set
    End Property
    ''' <summary>軽減税対象区分　0:区切りなし 1:軽減税対象分のtax_rateを指定</summary>
    Public ReadOnly Property ReducedKbn As Int16
        Get
            Return _reducedkbn
        End Get
    End Property
    ''' <summary>御中区分　0:御中を表示　1:御中を非表示</summary>
    '''<remarks>
    ''' 2023.4.13
    '''</remarks>
    Public ReadOnly Property Atena As Int16
        Get
            Return _atena
        End Get
    End Property
#Region "インボイス　請求書番号,名義人"
    ''' <summary>請求書名義人</summary>
    ''' <remarks>
    ''' 2023.7.28 インボイス
    ''' </remarks>
    Public ReadOnly Property InvoiceName As String
        Get
            Return _invoice_name
        End Get
    End Property
    ''' <summary>請求書番号</summary>
    ''' <remarks>
    ''' 2023.7.28 インボイス
    ''' </remarks>
    Public ReadOnly Property InvoiceNo As String
        Get
            Return _invoice_no
        End Get
    End Property
#End Region
#End Region
#Region "コンストラクター"
    ''' <summary>
    ''' コンストラクター
    ''' </summary>
    ''' <param name="db">データベースオブジェクト</param>
    ''' <param name="shopId">ショップＩＤ</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database, ByVal shopId As String)
        ' Only the reference is stored here, even though the parameter is ByRef. The assignment
        ' must come before GetData, which reads _db.
        _db = db
        ' Loading in the constructor means a Shop is fully populated as soon as New returns. If no
        ' row matches, no exception is raised; every property keeps its default, so Shop_id
        ' returns an empty string.
        GetData(shopId)
    End Sub
#End Region
#Region "取得"
    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <param name="shopId">取得対象ショップＩＤ</param>
    ''' <remarks></remarks>
    Private Sub GetData(ByVal shopId As String)
        Dim sql As String
        ' The XML literal embeds the escaped ID in the query text. .Value extracts the text, and
        ' Trim removes the surrounding line breaks. Unlike the Delete queries, tabs are not
        ' replaced here, but they only fall inside SQL whitespace.
        sql = <SQL>
SELECT
	*
FROM SHOP
WHERE SHOP_ID = '<%= _db.Escape(shopId) %>'
		 </SQL>.Value.Trim()
        ' If Read throws, dt is never assigned and the Try block below is not entered, so there is
        ' nothing to dispose.
        Dim dt As DataTable = _db.Read(sql)
        Try
            ' Only the first row is used. If several rows share the ID, the rest are ignored, and
            ' if none match, every field stays at its initial value.
            If 0 < dt.Rows.Count Then
                Dim dr As DataRow = dt.Rows(0)
                ' ToString on a DBNull column value yields an empty string, so the text passed to
                ' StringLib is never Nothing, even for NULL columns.
                _shop_id = StringLib.NullToEmpty(dr("SHOP_ID").ToString)
                _shop_name = StringLib.NullToEmpty(dr("SHOP_NAME").ToString)
                _shop_ryaku = StringLib.NullToEmpty(dr("SHOP_RYAKU").ToString)
                _yubin_no = StringLib.NullToEmpty(dr("YUBIN_NO").ToString)
                _jusyo1 = StringLib.NullToEmpty(dr("JUSYO1").ToString)
                _jusyo2 = StringLib.NullToEmpty(dr("JUSYO2").ToString)
                _tel = StringLib.NullToEmpty(dr("TEL").ToString)
                _fax = StringLib.NullToEmpty(dr("FAX").ToString)
                _tanto_div = StringLib.NullToEmpty(dr("TANTO_DIV").ToString)
                _tanto = StringLib.NullToEmpty(dr("TANTO").ToString)
                _e_mail_info = StringLib.NullToEmpty(dr("E_MAIL_INFO").ToString)
                _e_mail_order = StringLib.NullToEmpty(dr("E_MAIL_ORDER").ToString)
                _url = StringLib.NullToEmpty(dr("URL").ToString)
                ' The numeric codes are read as text and converted by StringLib. Their meanings
                ' are given in the property summaries; for example, Tax_div uses 0 for ランク and 1
                ' for 固定.
                _tax_div = StringLib.EmptyToZeroS(dr("TAX_DIV").ToString)
                _carri_div = StringLib.EmptyToZeroS(dr("CARRI_DIV").ToString)
                _shipping_taxkbn = StringLib.EmptyToZeroS(dr("SHIPPING_TAXKBN").ToString)
                _handling_taxkbn = StringLib.EmptyToZeroS(dr("HANDLING_TAXKBN").ToString)
                ' Stored Windows line breaks are normalised to LF. For example, "3日\r\n土日除く"
                ' becomes "3日\n土日除く", so callers see one line-break style whichever way the value
                ' was saved.
                _delivery_time = StringLib.NullToEmpty(dr("DELIVERY_TIME").ToString).Replace(vbCrLf, vbLf)
                _tax_calkbn = StringLib.EmptyToZeroS(dr("TAX_CALKBN").ToString)
                _tax_includes_declared = StringLib.EmptyToZeroS(dr("TAX_INCLUDES_DECLARED").ToString)
                ' The tax rate is converted separately because it is the only Decimal field, which
                ' keeps any fractional part of the stored value.
                _tax_rate = StringLib.EmptyToZeroD(dr("TAX_RATE").ToString)
                _reducedkbn = StringLib.EmptyToZeroS(dr("REDUCEDKBN").ToString)
                _atena = StringLib.EmptyToZeroS(dr("ATENA").ToString) '2023.4.13
                'インボイス　請求書名義人、番号
                _invoice_name = StringLib.NullToEmpty(dr("INVOICE_NAME").ToString)
                _invoice_no = StringLib.NullToEmpty(dr("INVOICE_NO").ToString)
            End If
        Finally
            ' The Finally block disposes the table even if one of the column reads above throws,
            ' such as when a named column is absent from SHOP.
            If Not dt Is Nothing Then
                dt.Dispose()
            End If
        End Try
    End Sub
#End Region
#Region "ショップ削除"
    ''' <summary>
    ''' The shop's rows are removed through five separate Execute calls in a fixed order. Because
    ''' each call runs only after the previous one returns, an exception stops the sequence, and the
    ''' later tables are left untouched.
    ''' </summary>
    Public Shared Sub Delete(ByRef db As Database, ByVal shopId As String)
        Dim sql As String
        sql = <SQL>
			DELETE FROM [CUSENTRY] WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        db.Execute(sql)
        sql = <SQL>
			DELETE FROM [ITEM] WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        db.Execute(sql)
        sql = <SQL>
			DELETE FROM [OPTION] WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        db.Execute(sql)
        sql = <SQL>
			DELETE FROM [PAYMENT] WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        db.Execute(sql)
        sql = <SQL>
			DELETE FROM [SHOP] WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        ' SHOP is deleted last, after the four tables that also carry SHOP_ID. If any earlier
        ' statement throws, the SHOP row is still present.
        db.Execute(sql)
    End Sub
#End Region
End Class
