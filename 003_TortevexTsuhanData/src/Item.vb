' Loads one product row from the ITEM table, matched on shop ID and item ID, into an object whose
' properties can only be read. The constructor stores the Database and calls GetData at once.
' GetData fills the private fields from the first matching row, and nothing changes them
' afterwards. GetTaxKbn is shared and needs no instance: it looks up only the tax division and
' hands it back through a ByRef argument. Kbn, declared alongside, holds a placeholder constant
' and an ID enum.
Imports Tortevex.Tsuhan.Common

''' <summary>
''' 商品情報を格納するクラス
''' </summary>
Public Class Item

	''' <summary>
	''' GetData casts the TAX_DIV column to this type. Excluded and _01_Exclude share the value 1
	''' with Exclude, so a comparison against any of the three names gives the same answer.
	''' </summary>
	Public Enum TaxDivKind
		''' <summary>税 - 外税=1</summary>
		Exclude = 1
		''' <summary>税 - 内税=2</summary>
		Include = 2
		''' <summary>Exclude under the names the order window uses.</summary>
		Excluded = Exclude
		_01_Exclude = Exclude
	End Enum

	''' <summary>
	''' GetData casts the CARRI_DIV column to this type. When no row is found, the field keeps its
	''' initializer, Exclude (1).
	''' </summary>
	Public Enum CarriDivKind
		''' <summary>運賃 - 別途=1</summary>
		Exclude = 1
		''' <summary>運賃 - 込み=2</summary>
		Include = 2
	End Enum

	''' <summary>
	''' Kept only so that GetData can run its query.
	''' </summary>
	Private _db As Database = Nothing

	''' <summary>店ID</summary>
	Private _shop_id As String = String.Empty
	''' <summary>商品ID</summary>
	Private _item_id As String = String.Empty
	''' <summary>商品名</summary>
	Private _item_name As String = String.Empty
	''' <summary>商品なまえ</summary>
	Private _item_kana As String = String.Empty
	''' <summary>原価</summary>
	Private _genka As Decimal = 0
	''' <summary>売単価</summary>
	Private _price As Decimal = 0
	''' <summary>課税区分</summary>
	Private _tax_div As TaxDivKind = Item.TaxDivKind.Include
	''' <summary>送料区分(1=別途,2=込み)</summary>
	Private _carri_div As CarriDivKind = Item.CarriDivKind.Exclude
	''' <summary>単位</summary>
	Private _tani As String = String.Empty
	''' <summary>表示順</summary>
	Private _sort_key As String = String.Empty
	''' <summary>軽減税率</summary>
	Private _reducedkbn As Int16 = 0

#Region "プロパティ"
	''' <summary>店ID</summary>
	Public ReadOnly Property ShopId() As String
		Get
			Return Me._shop_id
		End Get
	End Property

	''' <summary>商品ID</summary>
	Public ReadOnly Property ItemId() As String
		Get
			' Stays empty when no row matched, because GetData then assigns nothing.
			Return Me._item_id
		End Get
	End Property

	''' <summary>商品名</summary>
	Public ReadOnly Property ItemName() As String
		Get
			Return Me._item_name
		End Get
	End Property

	''' <summary>商品なまえ</summary>
	Public ReadOnly Property ItemKana() As String
		Get
			Return Me._item_kana
		End Get
	End Property

	''' <summary>原価</summary>
	Public ReadOnly Property Genka() As Decimal
		Get
			Return Me._genka
		End Get
	End Property

	''' <summary>売単価</summary>
	Public ReadOnly Property Price() As Decimal
		Get
			Return Me._price
		End Get
	End Property

	''' <summary>課税区分</summary>
	Public ReadOnly Property TaxDiv() As TaxDivKind
		Get
			Return Me._tax_div
		End Get
	End Property

	''' <summary>送料区分(1=別途,2=込み)</summary>
	Public ReadOnly Property CarriDiv() As CarriDivKind
		Get
			Return Me._carri_div
		End Get
	End Property

	''' <summary>単位</summary>
	Public ReadOnly Property Tani() As String
		Get
			Return Me._tani
		End Get
	End Property

	''' <summary>表示順</summary>
	Public ReadOnly Property SortKey() As String
		Get
			Return Me._sort_key
		End Get
	End Property

	''' <summary>軽減税率</summary>
	Public ReadOnly Property ReducedKbn() As Int16
		Get
			Return Me._reducedkbn
		End Get
	End Property
#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database, shopId As String, itemId As String)
		' Must come before GetData, which queries through Me._db. With the two lines swapped, the
		' query would run on Nothing.
		Me._db = db
		Me.GetData(shopId, itemId)
	End Sub

	''' <summary>
	''' 商品の課税区分をテーブルから取得する
	''' </summary>
	Public Shared Function GetTaxKbn(ByRef db As Database, shopId As String, itemId As String, ByRef taxKbn As Integer) As Boolean

		Dim ret As Boolean = False
		' Both IDs pass through db.Escape and sit inside quotes. Trimming the XML literal's Value
		' and turning tabs into spaces leaves a plain SQL string.
		Dim sql As String = <SQL>
			SELECT
				[TAX_DIV]
			FROM [ITEM]
			WHERE [SHOP_ID] = '<%= db.Escape(shopId) %>'
			 AND [ITEM_ID] = '<%= db.Escape(itemId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Dim dt As DataTable = db.Read(sql)
		Try
			' Only the first row counts. With no row the function returns False and leaves taxKbn
			' as the caller passed it, so the result must be checked before taxKbn is used.
			If (0 < dt.Rows.Count) Then
				ret = True
				taxKbn = StringLib.EmptyToZeroI(dt.Rows(0)(0).ToString())
			End If
		Finally
			If (Not IsNothing(dt)) Then
				dt.Dispose()
			End If
		End Try
		Return ret
	End Function

	''' <summary>
	''' データを取得する
	''' </summary>
	''' <param name="shopId">店ID</param>
	''' <param name="itemId">商品ID</param>
	Private Sub GetData(shopId As String, itemId As String)

		' Same key as GetTaxKbn, but it selects every column, which the lines below read by name.
		Dim sql As String = <SQL>
			SELECT
				*
			FROM [ITEM]
			WHERE [SHOP_ID] = '<%= Me._db.Escape(shopId) %>'
			 AND [ITEM_ID] = '<%= Me._db.Escape(itemId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Dim dt As DataTable = Me._db.Read(sql)
		Try
			' With no matching row nothing is assigned, so the object keeps its defaults, such as
			' TaxDiv Include and CarriDiv Exclude.
			If (0 < dt.Rows.Count) Then
				' ----- 存在する -----
				Dim row As DataRow = dt.Rows(0)
				Me._shop_id = StringLib.NullToEmpty(row("SHOP_ID").ToString())
				Me._item_id = StringLib.NullToEmpty(row("ITEM_ID").ToString())
				Me._item_name = StringLib.NullToEmpty(row("ITEM_NAME").ToString())
				Me._item_kana = StringLib.NullToEmpty(row("ITEM_KANA").ToString())
				Me._genka = StringLib.EmptyToZeroD(row("GENKA").ToString())
				Me._price = StringLib.EmptyToZeroD(row("PRICE").ToString())
				Try
					' CType onto an enum does not check that the integer names a member, so a
					' TAX_DIV other than 1 or 2 is stored as it is. The empty Catch keeps the
					' previous value only when the conversion itself throws.
					Me._tax_div = CType(StringLib.EmptyToZeroI(row("TAX_DIV").ToString()), TaxDivKind)
				Catch
				End Try
				Try
					' Same handling as TaxDiv: any number is accepted, and only an exception keeps
					' the default Exclude.
					Me._carri_div = CType(StringLib.EmptyToZeroI(row("CARRI_DIV").ToString()), CarriDivKind)
				Catch
				End Try
				Me._tani = StringLib.NullToEmpty(row("TANI").ToString())
				Me._sort_key = StringLib.NullToEmpty(row("SORT_KEY").ToString())
				Me._reducedkbn = StringLib.EmptyToZeroS(row("REDUCEDKBN").ToString())
			End If
		Finally
			' Disposes the table whether a row was read or an assignment threw.
			If (Not IsNothing(dt)) Then
				dt.Dispose()
			End If
		End Try
	End Sub

End Class


#Region "--- 区分 ---"
''' <summary>
''' Holds no instance state; it only groups a constant and an enum.
''' </summary>
Public Class Kbn
	''' <summary>NULL文字の代替データ</summary>
	Public Const SHOPID_EMPTY As String = " "
	Public Enum IdKind
		''' <summary>受注区分設定区分</summary>
		OrderSource = 1
	End Enum
End Class
#End Region
