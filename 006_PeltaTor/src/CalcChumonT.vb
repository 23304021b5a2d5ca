Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Data.SqlClient


''' <summary>
''' For one order, works out the amount including tax and the tax for each of three rate bands
''' (index 0 normal, 1 reduced, 2 old normal rate), then stores them as one CHUMON_T row; set ID,
''' call Calc, and the read-only properties then hold the last results.
''' </summary>
Public Class CalcChumonT

    '===============================================================================
    ' 変数
    '===============================================================================
    Private _db As Database = Nothing

    ''' <summary>
    ''' Order key embedded straight into every SQL statement this class builds.
    ''' </summary>
    Private _id As Integer = 0

    ''' <summary>
    ''' Rates are kept as fractions as returned by ZeiInfo, e.g. 0.1 for ten percent; the Zeirate
    ''' properties and the CHUMON_T insert multiply by 100 to give percentages.
    ''' </summary>
    Private _zeirate1 As Decimal = 0
    Private _zeirate2 As Decimal = 0
    Private _zeirate3 As Decimal = 0

    ''' <summary>
    ''' Total per band including tax: tax-inclusive amounts plus tax-exclusive amounts plus the tax
    ''' added on the latter.
    ''' </summary>
    Private _komikin1 As Long = 0
    Private _komikin2 As Long = 0
    Private _komikin3 As Long = 0

    ''' <summary>
    ''' Tax per band: the tax contained in the tax-inclusive amounts plus the tax added on the
    ''' tax-exclusive ones.
    ''' </summary>
    Private _zeikin1 As Long = 0
    Private _zeikin2 As Long = 0
    Private _zeikin3 As Long = 0

    ''' <summary>
    ''' Built in the constructor on the same Database; CalcAmounts sets its KijunDate and calls
    ''' GetData before any rate is read.
    ''' </summary>
    Private _zeiInfo As ZeiInfo = Nothing

    '===============================================================================
    ' プロパティ
    '===============================================================================
    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            ' Must be set before Calc, because the SELECT in CalcAmounts and the DELETE and INSERT
            ' in UpdateChumonT all use this value.
            _id = value
        End Set
    End Property

    Public ReadOnly Property Zeirate1() As Decimal
        Get
            ' A stored 0.08 reads as 8.
            Return _zeirate1 * 100
        End Get
    End Property

    Public ReadOnly Property Zeirate2() As Decimal
        Get
            Return _zeirate2 * 100
        End Get
    End Property

    Public ReadOnly Property Zeirate3() As Decimal
        Get
            Return _zeirate3 * 100
        End Get
    End Property

    Public ReadOnly Property Komikin1() As Long
        Get
            Return _komikin1
        End Get
    End Property

    Public ReadOnly Property Komikin2() As Long
        Get
            Return _komikin2
        End Get
    End Property

    Public ReadOnly Property Komikin3() As Long
        Get
            Return _komikin3
        End Get
    End Property

    Public ReadOnly Property Zeikin1() As Long
        Get
            Return _zeikin1
        End Get
    End Property

    Public ReadOnly Property Zeikin2() As Long
        Get
            Return _zeikin2
        End Get
    End Property

    Public ReadOnly Property Zeikin3() As Long
        Get
            Return _zeikin3
        End Get
    End Property

    '===============================================================================
    ' コンストラクタ
    '===============================================================================
    Public Sub New(ByRef db As Database)
        ' All totals start at zero, so reading the properties before Calc gives zeros.
        _db = db
        _zeirate1 = 0
        _zeirate2 = 0
        _zeirate3 = 0

        _komikin1 = 0
        _komikin2 = 0
        _komikin3 = 0

        _zeikin1 = 0
        _zeikin2 = 0
        _zeikin3 = 0

        _zeiInfo = New ZeiInfo(db)
    End Sub

    '===============================================================================
    ' メソッド
    '===============================================================================
    Public Sub Calc()
        ' Order matters: UpdateChumonT writes the fields that CalcAmounts fills, so running it
        ' alone would store zeros or the previous results.
        CalcAmounts()
        UpdateChumonT()
    End Sub

    '
    ' 各金額計算
    '
    Private Sub CalcAmounts()

        Dim useDateT As DateTime?
        Dim dt As DataTable
        Dim oRow As DataRow

        Dim shippingCharge As Long      ' 送料 
        Dim handlingCharge As Long      ' 手数料 
        Dim pointCharge8 As Long        ' ポイント利用料（８％） 
        Dim pointCharge10 As Long       ' ポイント利用料（１０％） 
        Dim couponCharge8 As Long       ' クーポン利用料（８％） 
        Dim couponCharge10 As Long      ' クーポン利用料（１０％） 

        ' 商品金額
        Dim reducedKbn As Integer = 0
        Dim calKbn As Integer
        Dim itemPrice As Long = 0

        '消費税区分
        Dim uti As Integer

        ' 送料・手数料
        Dim shippingTaxKbn As Integer
        Dim handlingTaxkbn As Integer

        '内訳金額
        Dim uwakeGaku10 As Long
        Dim uwakeGaku8 As Long
        Dim uwakeGakuOld As Long
        '内訳消費税
        Dim uwakeTaxGaku10 As Long
        Dim uwakeTaxOldGaku10 As Long
        Dim uwakeTaxGaku8 As Long
        '税率
        Dim zeiRitu() As Decimal
        ' zeikin(i) sums band i amounts that already include tax; their tax is later extracted as
        ' amount × r / (1 + r).
        Dim zeikin() As Long
        ' utikin(i) sums band i amounts that exclude tax; their tax is later added as amount × r.
        Dim utikin() As Long
        ' Set to 1 when any old-rate amount exists; shipping and handling then go to the old-rate
        ' band instead of the normal one, as do points and coupons while reduced rates are in
        ' force.
        Dim uwakekesusu As Integer

        Dim strXml As System.Xml.Linq.XElement
        Dim strSql As String

        Dim taxCalKbn As Integer

        ' デフォルト値をセット
        itemPrice = 0
        reducedKbn = 0

        ReDim zeiRitu(2)
        zeiRitu(0) = 0
        zeiRitu(1) = 0
        zeiRitu(2) = 0

        ReDim zeikin(2)
        zeikin(0) = 0
        zeikin(1) = 0
        zeikin(2) = 0

        ReDim utikin(2)
        utikin(0) = 0
        utikin(1) = 0
        utikin(2) = 0

        useDateT = Nothing

        shippingCharge = 0
        handlingCharge = 0
        pointCharge10 = 0
        pointCharge8 = 0
        couponCharge10 = 0
        couponCharge8 = 0

        calKbn = 0
        shippingTaxKbn = 0
        handlingTaxkbn = 0

        ' The LEFT JOIN to CHUMON_D gives one row per detail line, or a single row with empty
        ' detail columns when the order has none; header columns repeat on every row, and no row
        ' comes back for an unknown ID.
        strXml =
            <SQL>
                    <%= vbCrLf %>
                    SELECT
                    <%= vbTab %>[受注日]
                    <%= vbTab %>,[出荷予定日]
                    <%= vbTab %>,[出荷日]
                    <%= vbTab %>,[請求日]
                    <%= vbTab %>,[送料]
                    <%= vbTab %>,[決済手数料]
                    <%= vbTab %>,[ポイント利用８％]
                    <%= vbTab %>,[ポイント利用１０％]
                    <%= vbTab %>,[クーポン利用８％]
                    <%= vbTab %>,[クーポン利用１０％]
                    <%= vbTab %>,[SHIPPING_TAXKBN]
                    <%= vbTab %>,[HANDLING_TAXKBN]
                    <%= vbTab %>,[TAX_CALKBN]
                    <%= vbTab %>,[TAX_INCLUDES_DECLARED]
                    <%= vbTab %>,[ITEM_PRICE]
                    <%= vbTab %>,[CHUMON_D].[REDUCEDKBN]
                    <%= vbTab %>,[ITEM_TAX]
                    <%= vbCrLf %>FROM [CHUMON]
                    <%= vbCrLf %><%= vbTab %>LEFT OUTER JOIN [SHOP]
                    <%= vbCrLf %><%= vbTab %><%= vbTab %>ON [SHOP].[SHOP_ID] = [CHUMON].[ショップID]
                    <%= vbCrLf %><%= vbTab %>LEFT OUTER JOIN [CHUMON_D]
                    <%= vbCrLf %><%= vbTab %><%= vbTab %>ON [CHUMON_D].[ID] = [CHUMON].[ID]
                    <%= vbCrLf %>WHERE [CHUMON].[ID] = <%= _id %>
                </SQL>

        strSql = strXml.Value.Trim()
        ' dt is released in the Finally below once both passes over its rows are done.
        dt = _db.Read(strSql)
        Try
            oRow = Nothing

            ' Header values come from the first row only, since they repeat on every joined row;
            ' with no rows every charge, flag and taxCalKbn stays zero.
            If 0 < dt.Rows.Count Then
                '
                ' レコードあり
                '
                oRow = dt.Rows(0)
                ' Tax basis date taken from the four order dates; which one wins is decided inside
                ' CommonClass.
                useDateT = CommonClass.GetTaxKijyunDate( _
                                StringLib.NullToEmpty(oRow("受注日").ToString()), _
                                StringLib.NullToEmpty(oRow("出荷予定日").ToString()), _
                                StringLib.NullToEmpty(oRow("出荷日").ToString()), _
                                StringLib.NullToEmpty(oRow("請求日").ToString()))
                '
                shippingCharge = StringLib.EmptyToZeroL(oRow("送料").ToString())
                handlingCharge = StringLib.EmptyToZeroL(oRow("決済手数料").ToString())
                pointCharge8 = StringLib.EmptyToZeroL(oRow("ポイント利用８％").ToString())
                pointCharge10 = StringLib.EmptyToZeroL(oRow("ポイント利用１０％").ToString())
                couponCharge8 = StringLib.EmptyToZeroL(oRow("クーポン利用８％").ToString())
                couponCharge10 = StringLib.EmptyToZeroL(oRow("クーポン利用１０％").ToString())
                '
                calKbn = StringLib.EmptyToZeroI(oRow("TAX_INCLUDES_DECLARED").ToString())
                shippingTaxKbn = StringLib.EmptyToZeroI(oRow("SHIPPING_TAXKBN").ToString())
                handlingTaxkbn = StringLib.EmptyToZeroI(oRow("HANDLING_TAXKBN").ToString())
                ' Rounding mode for every tax amount computed below; see TaxRoundUpOff.
                taxCalKbn = StringLib.EmptyToZeroI(oRow("TAX_CALKBN").ToString())
            End If

            ' When no date can be derived, a date far in the past is used so ZeiInfo still gets a
            ' basis date.
            If Not useDateT.HasValue Then
                useDateT = New DateTime(100, 1, 1)
            End If

            _zeiInfo.KijunDate = useDateT.Value
            ' Loads the normal, reduced and old normal rates and IsExistReduced for KijunDate;
            ' every rate used below comes from this call.
            _zeiInfo.GetData()

            '==================================================================
            '消費税計算
            '==================================================================
            For Each oRow In dt.Rows
                '商品金額
                itemPrice = StringLib.EmptyToZeroL(oRow("ITEM_PRICE").ToString())

                '軽減フラグ 1:軽減税率 null:上記以外
                reducedKbn = StringLib.EmptyToZeroI(oRow("REDUCEDKBN").ToString())
                ' Negative flags are folded into the normal-rate case.
                If 0 > reducedKbn Then
                    reducedKbn = 0
                End If

                '消費税区分
                uti = StringLib.EmptyToZeroI(oRow("ITEM_TAX").ToString())
                ' ITEM_TAX 2 puts the price in the tax-inclusive sums, any other value in the
                ' tax-exclusive sums; REDUCEDKBN 1 picks the reduced band, 2 the old band, and
                ' anything else, including 0 and values above 2, the normal band.
                If 2 = uti Then
                    Select Case reducedKbn
                        Case 1 ' REDUCEDKBN が 1 （軽減税率）の場合
                            zeiRitu(1) = _zeiInfo.ReducedRate         ' 軽減税率に変更 2019.09.24
                            zeikin(1) += itemPrice
                        Case 2
                            zeiRitu(2) = _zeiInfo.OldNormalRate         ' 旧消費税(8%) に変更 2019.09.24
                            zeikin(2) += itemPrice
                        Case Else
                            zeiRitu(0) = _zeiInfo.NormalRate          ' 標準税率に変更 2019.09.24
                            zeikin(0) += itemPrice
                    End Select
                Else
                    Select Case reducedKbn
                        Case 1 ' REDUCEDKBN が 1 （軽減税率）の場合
                            zeiRitu(1) = _zeiInfo.ReducedRate         ' 軽減税率に変更 2019.09.24
                            utikin(1) += itemPrice
                        Case 2
                            zeiRitu(2) = _zeiInfo.OldNormalRate         ' 旧消費税(8%) 2019.09.24
                            utikin(2) += itemPrice
                        Case Else
                            zeiRitu(0) = _zeiInfo.NormalRate          ' 標準税率に変更 2019.09.24
                            utikin(0) += itemPrice
                    End Select
                End If
            Next

        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
            End If
        End Try

        uwakeGaku10 = 0
        uwakeGaku8 = 0
        uwakeGakuOld = 0
        uwakeTaxGaku10 = 0
        uwakeTaxOldGaku10 = 0
        uwakeTaxGaku8 = 0


        uwakekesusu = 0
        ' One old-rate item of 1080 makes this sum nonzero, so uwakekesusu becomes 1.
        If ((zeikin(2) + utikin(2)) <> 0) Then
            uwakekesusu = 1
        End If

        'ポイント、クーポン利用10%有り。商品金額，送料，手数料10%
        If _zeiInfo.IsExistReduced = True Then

            ' Reduced rates in force and no old-rate amount: 10% points and coupons come off the
            ' normal band, 8% ones off the reduced band.
            If uwakekesusu = 0 Then
                zeikin(0) -= (pointCharge10 + couponCharge10)
                If shippingTaxKbn <> 0 Then
                    zeikin(0) += shippingCharge
                End If
                If handlingTaxkbn <> 0 Then
                    zeikin(0) += handlingCharge
                End If

                zeikin(1) = zeikin(1) - (pointCharge8 + couponCharge8)
            Else
                '旧消費税は８％のまま
                zeikin(2) -= (pointCharge8 + pointCharge10 + couponCharge8 + couponCharge10)
                ' With old-rate amounts present, all four point and coupon charges come off the
                ' old band, and taxable shipping and handling are added there.
                If shippingTaxKbn <> 0 Then
                    zeikin(2) += shippingCharge
                End If
                If handlingTaxkbn <> 0 Then
                    zeikin(2) += handlingCharge
                End If
            End If

        Else
            ' Without reduced rates, every point and coupon charge and any taxable charge goes to
            ' the normal band, whether or not old-rate amounts exist.
            zeikin(0) -= (pointCharge8 + pointCharge10 + _
                          couponCharge8 + couponCharge10)
            If shippingTaxKbn <> 0 Then
                zeikin(0) += shippingCharge
            End If
            If handlingTaxkbn <> 0 Then
                zeikin(0) += handlingCharge

            End If
        End If

        ' A charge whose tax kbn is 0 goes to the tax-exclusive sum, band 2 when uwakekesusu is 1
        ' and band 0 otherwise; a charge with a nonzero kbn was already added above, so each
        ' charge is counted once and the block is skipped when both are nonzero.
        If shippingTaxKbn = 0 OrElse _
           handlingTaxkbn = 0 Then
            '送料有り、手数料なし
            If shippingTaxKbn <> 0 Then
                If uwakekesusu = 0 Then
                    utikin(0) += handlingCharge
                Else
                    utikin(2) += handlingCharge
                End If
            ElseIf handlingTaxkbn <> 0 Then

                '送料なし、手数料あり
                If uwakekesusu = 0 Then
                    utikin(0) += shippingCharge
                Else
                    utikin(2) += shippingCharge
                End If
            Else
                '送料なし、手数料なし
                If uwakekesusu = 0 Then
                    utikin(0) += (shippingCharge + handlingCharge)
                Else
                    utikin(2) += (shippingCharge + handlingCharge)
                End If
            End If
        End If

        ' 内消費税
        uwakeTaxGaku10 = _
            CLng(TaxRoundUpOff(utikin(0) * _zeiInfo.NormalRate, taxCalKbn))
        ' Tax added on tax-exclusive sums is amount × rate, rounded by taxCalKbn; utikin(0) = 1000
        ' at 0.1 gives 100, and each band uses its own rate the same way.
        uwakeTaxGaku8 = _
            CLng(TaxRoundUpOff(utikin(1) * _zeiInfo.ReducedRate, taxCalKbn))
        uwakeTaxOldGaku10 = _
            CLng(TaxRoundUpOff(utikin(2) * _zeiInfo.OldNormalRate, taxCalKbn))

        ' 外消費税
        uwakeGaku10 = _
            CLng(TaxRoundUpOff(zeikin(0) * (_zeiInfo.NormalRate * 100) / (100 + (_zeiInfo.NormalRate * 100)), taxCalKbn))

        ' Tax contained in tax-inclusive sums is amount × (r × 100) / (100 + r × 100), as for the
        ' normal band just above; zeikin(0) = 1100 at 0.1 gives 1100 × 10 / 110 = 100.
        uwakeGaku8 = _
            CLng(TaxRoundUpOff(zeikin(1) * (_zeiInfo.ReducedRate * 100) / (100 + (_zeiInfo.ReducedRate * 100)), taxCalKbn))

        uwakeGakuOld = _
          CLng(TaxRoundUpOff(zeikin(2) * (_zeiInfo.OldNormalRate * 100) / (100 + (_zeiInfo.OldNormalRate * 100)), taxCalKbn))

        ' A band with a nonzero total gets its rate recorded even when no detail line set it in
        ' the loop, e.g. when its amount comes only from shipping, handling, points or coupons.
        If 0 <> (zeikin(0) + utikin(0) + uwakeTaxGaku10) Then
            zeiRitu(0) = _zeiInfo.NormalRate
        End If

        If 0 <> (zeikin(1) + utikin(1) + uwakeTaxGaku8) Then
            zeiRitu(1) = _zeiInfo.ReducedRate
        End If

        If 0 <> (zeikin(2) + utikin(2) + uwakeTaxOldGaku10) Then
            zeiRitu(2) = _zeiInfo.OldNormalRate
        End If

        '
        ' 作成処理（税込み）
        '   TaxKbn 01
        '

        _zeirate1 = zeiRitu(0)
        ' Band 0 with 1100 tax-inclusive and 1000 tax-exclusive at 0.1 gives _komikin1 = 1100 +
        ' 1000 + 100 = 2200 and _zeikin1 = 100 + 100 = 200.
        _komikin1 = zeikin(0) + utikin(0) + uwakeTaxGaku10
        _zeikin1 = uwakeTaxGaku10 + uwakeGaku10

        '
        ' 作成処理（外税）
        '   TaxKbn 02
        '

        _zeirate2 = zeiRitu(1)
        ' Same sums for the reduced band.
        _komikin2 = zeikin(1) + utikin(1) + uwakeTaxGaku8
        _zeikin2 = uwakeTaxGaku8 + uwakeGaku8

        '
        ' 作成処理（旧消費税）
        '   TaxKbn 03
        '
        _zeirate3 = zeiRitu(2)
        ' Same sums for the old normal band.
        _komikin3 = zeikin(2) + utikin(2) + uwakeTaxOldGaku10
        _zeikin3 = uwakeTaxOldGaku10 + uwakeGakuOld

    End Sub

    ''' <summary>
    ''' Replaces this order's CHUMON_T row with the current field values: the delete runs first, so
    ''' a repeated Calc replaces the row rather than adding another.
    ''' </summary>
    Private Sub UpdateChumonT()

        Dim strSQL As String
        Dim xml As System.Xml.Linq.XElement
        '
        ' 作成処理（税込み）
        '   TaxKbn 01
        '
        xml = <SQL>
                      <%= vbCrLf %>DELETE FROM [CHUMON_T] WHERE [ID] = <%= _id %>
                  </SQL>

        strSQL = xml.Value.Trim()

        _db.Execute(strSQL)

        ' Rates go in as percentages, fraction × 100, and the band totals and taxes as integers,
        ' in the column order ZEIRATE1 to ZEIRATE3ZEI.
        xml = <SQL>
                      <%= vbCrLf %>
                      INSERT INTO [CHUMON_T](
                      <%= vbCrLf %><%= vbTab %>[ID]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE1]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE1KIN]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE1ZEI]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE2]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE2KIN]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE2ZEI]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE3]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE3KIN]
                      <%= vbCrLf %><%= vbTab %>,[ZEIRATE3ZEI]
                      <%= vbCrLf %>)VALUES(
                      <%= vbCrLf %><%= vbTab %><%= _id %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeirate1 * 100 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _komikin1 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeikin1 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeirate2 * 100 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _komikin2 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeikin2 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeirate3 * 100 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _komikin3 %>
                      <%= vbCrLf %><%= vbTab %>,<%= _zeikin3 %>
                      <%= vbCrLf %>)
                              </SQL>

        strSQL = xml.Value.Trim()

        _db.Execute(strSQL)

    End Sub

    ''' <summary>
    ''' Applies the fraction rule chosen by TAX_CALKBN through NumberLib; for any calkbn other than
    ''' 0, 1 or 2 the amount comes back unrounded, and the caller's CLng then rounds it to the
    ''' nearest integer, ties to even.
    ''' </summary>
    Private Function TaxRoundUpOff(value As Decimal, calkbn As Integer) As Decimal

        Dim tmp As Decimal

        tmp = value
        ' 内消費税 CAL_KBN（端数区分）
        Select Case calkbn
            Case 0
                ' 0：四捨五入
                tmp = NumberLib.Round(tmp)
            Case 1
                ' 1：切捨て
                tmp = NumberLib.RoundOff(tmp)
            Case 2
                ' 2：切り上げ
                tmp = NumberLib.RoundUp(tmp)
        End Select
        Return tmp

    End Function

End Class
