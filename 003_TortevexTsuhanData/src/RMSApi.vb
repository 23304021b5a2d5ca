Imports System.Data.SqlClient
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data.Database

''' <summary>
''' Loads one shop's settings row from the RMSAPI table and exposes it through read-only properties.
''' The constructor stores the Database and calls GetData immediately. Each property therefore holds
''' the loaded value, or its default when no row matches the id: empty strings, zero, and Nothing
''' for OrderSearchSattus.
''' </summary>
Public Class RMSApi

	Public Const ID_VALUE As Byte = 1

	Private _db As Database = Nothing

#Region "プロパティ"

	Private _shopid As String = String.Empty
	Public ReadOnly Property ShopId() As String
		Get
			Return _shopid
		End Get
	End Property

	Private _servicesecret As String = String.Empty
	Public ReadOnly Property ServiceSecret() As String
		Get
			Return _servicesecret
		End Get
	End Property

	Private _licensekey As String = String.Empty
	Public ReadOnly Property LicenseKey() As String
		Get
			Return _licensekey
		End Get
	End Property

	Private _ordersearchdays As Byte = 0
	Public ReadOnly Property OrderSearchDays() As Byte
		Get
			Return _ordersearchdays
		End Get
	End Property

	Private _ordersearchsattus() As String = Nothing
	Public ReadOnly Property OrderSearchSattus() As String()
		Get
			Return _ordersearchsattus
		End Get
	End Property

#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database, ByVal id As String)
		Me._db = db
		GetData(id)
	End Sub

	''' <summary>
	''' データ取得
	''' </summary>
	Private Sub GetData(ByVal id As String)

		' The id passes through _db.Escape before it is placed inside the quotes. The XML
		' literal's text is trimmed and its tabs become spaces to form the query string.
		Dim sql As String = <SQL>
			SELECT
				*
			FROM [RMSAPI]
			WHERE [SHOP_ID] = '<%= _db.Escape(id) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")

		Using dt As DataTable = _db.Read(sql)
			' Only the first matching row is read; with no rows, every field keeps its declared
			' default.
			If 0 < dt.Rows.Count Then
				Dim dr As DataRow = dt.Rows(0)
				_shopid = StringLib.NullToEmpty(dr("SHOP_ID").ToString())
				_servicesecret = StringLib.NullToEmpty(dr("SERVICESECRET").ToString())
				_licensekey = StringLib.NullToEmpty(dr("LICENSEKEY").ToString())
				_ordersearchdays = StringLib.EmptyToZeroB(dr("ORDERSEARCHDAYS").ToString())

				' An empty column gives an empty array rather than Nothing. Otherwise the text is
				' split on commas without trimming, so "a,b" yields two elements and "a, b" yields
				' "a" and " b".
				Dim s As String = StringLib.NullToEmpty(dr("ORDERSEARCHSATTUS").ToString())
				If String.IsNullOrEmpty(s) Then
					_ordersearchsattus = New String() {}
				Else
					_ordersearchsattus = s.Split(",")
				End If

			End If
		End Using
	End Sub

End Class
