' Fills the report's customer header, destination header, detail line and shop footer from the
' DataTable bound as the data source. Each Format handler stops at once when that table has no
' rows. The two headers join company and department names, and they put a postal mark and code
' before the address only when a code exists. The shop footer scans every row again to total the
' orders of the current shop. It also seeds a per-method table from the PAYMENT query and prints a
' payment block whose columns line up by the byte count that sjisEnc gives.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database

Partial Public Class rptList
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Sub grhID_Format(ByVal sender As Object, ByVal e As EventArgs) Handles grhID.Format
        Dim dt As DataTable
        dt = DirectCast(DataSource, DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        ' The two parts are joined by a space even when one is empty, so a lone value keeps a
        ' stray space.
        lblCompany.Text = StringLib.NullToEmpty(Fields("COMPANY").Value.ToString) & " " & StringLib.NullToEmpty(Fields("所属").Value.ToString)
        If String.IsNullOrEmpty(Fields("YUBIN").Value.ToString) Then
            ' Line breaks in the stored address become spaces so the address prints on one line.
            txtJusyo.Text = StringLib.NullToEmpty(Fields("住所").Value.ToString).Replace(vbNewLine, " ")
        Else
            txtJusyo.Text = "〒" & StringLib.NullToEmpty(Fields("YUBIN").Value.ToString) & " " & StringLib.NullToEmpty(Fields("住所").Value.ToString).Replace(vbNewLine, " ")
        End If

    End Sub

    Private Sub grhSoufNo_Format(ByVal sender As Object, ByVal e As EventArgs) Handles grhSoufNo.Format
        Dim dt As DataTable
        dt = DirectCast(DataSource, DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        lblZCompany.Text = StringLib.NullToEmpty(Fields("SOUF_COMPANY").Value.ToString) & " " & StringLib.NullToEmpty(Fields("SOUF_DIVISION").Value.ToString)
        If String.IsNullOrEmpty(Fields("SOUF_YUBIN").Value.ToString) Then
            txtZJusyo.Text = StringLib.NullToEmpty(Fields("SOUF_JUSYO").Value.ToString).Replace(vbNewLine, " ")
        Else
            txtZJusyo.Text = "〒" & StringLib.NullToEmpty(Fields("SOUF_YUBIN").Value.ToString) & " " & StringLib.NullToEmpty(Fields("SOUF_JUSYO").Value.ToString).Replace(vbNewLine, " ")
        End If
        ' The label is reset first because the next line appends with &=. Without the reset, text
        ' from the previous destination group would pile up.
        lblNosi.Text = String.Empty
        If Not String.IsNullOrEmpty(Fields("SOUF_NOSHI").Value.ToString) Then
            lblNosi.Text = StringLib.NullToEmpty(Fields("SOUF_NOSHI").Value.ToString) & "  "
        End If

        ' Line breaks in the noshi text are removed, not turned into spaces, and the text follows
        ' the noshi value and two spaces.
        lblNosi.Text &= StringLib.NullToEmpty(Fields("SOUF_NOSHITEXT").Value.ToString).Replace(vbNewLine, String.Empty)

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        Dim dt As DataTable
        dt = DirectCast(DataSource, DataTable)
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Only an ITEM_TAX of 1 shows 抜. Any other value, empty included, shows 込.
        If StringLib.EmptyToZeroI(Fields("ITEM_TAX").Value.ToString) = 1 Then
            lblTaxDiv.Text = "抜"
        Else
            lblTaxDiv.Text = "込"
        End If

    End Sub

    Private Sub grfShopID_Format(ByVal sender As Object, ByVal e As EventArgs) Handles grfShopID.Format
        Dim dtH As DataTable
        dtH = DirectCast(DataSource, DataTable)
        If dtH.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim methodTotals As System.Collections.Specialized.OrderedDictionary
        Dim de As DictionaryEntry
        de = Nothing

        Dim old As Integer
        old = -1

        methodTotals = New System.Collections.Specialized.OrderedDictionary
        Dim qd As XElement
        ' The escaped shop ID is embedded in the literal. Ordering by ORD sets the order in which
        ' enabled methods are listed.
        qd = <SQL>
				SELECT
					[METHOD]
				FROM [PAYMENT]
				WHERE [SHOP_ID] = '<%= _db.Escape(Fields("ショップID").Value.ToString) %>'
				 AND [OK] = 1
				ORDER BY
					[ORD]
			</SQL>
        Dim sql As String
        ' Trimming and turning tabs into spaces strips the XML literal's indentation from the
        ' query text.
        sql = qd.Value.Trim.Replace(vbTab, " ")

        Using dt As DataTable = _db.Read(sql)
            For Each dr As DataRow In dt.Rows
                ' Each enabled method is seeded with zero so it is listed even without orders.
                ' METHOD must be unique per shop, because Add throws on a duplicate key.
                methodTotals.Add(StringLib.NullToEmpty(dr("METHOD").ToString), 0D)
            Next
        End Using

        Dim totalShipping As Decimal
        totalShipping = 0D
        Dim totalTax As Decimal
        totalTax = 0D
        Dim totalSeiGaku As Decimal
        totalSeiGaku = 0D
        Dim total2Shipping As Decimal
        total2Shipping = 0D
        Dim totalHandlingCharge As Decimal
        totalHandlingCharge = 0D
        Dim totalUsePoint As Decimal
        totalUsePoint = 0D
        Dim totalUseCoupon As Decimal
        totalUseCoupon = 0D

        Dim sPayMethod As String
        sPayMethod = String.Empty
        ' Rows are per detail line, and old holds the last order ID counted. Each order is
        ' therefore added once only when its rows are adjacent. IDs 5,5,7 count orders 5 and 7,
        ' while 5,7,5 would count order 5 twice.
        For Each dr As DataRow In dtH.Rows
            ' Only rows whose shop ID matches the footer's txtShopID are totalled, so other shops'
            ' rows in the same source are skipped.
            If String.Compare(txtShopID.Text, dr("ショップID").ToString) = 0 Then
                If old <> StringLib.EmptyToZeroI(dr("ID").ToString) Then
                    old = StringLib.EmptyToZeroI(dr("ID").ToString)
                    totalShipping += StringLib.EmptyToZeroD(dr("SHIPPINGSUM").ToString)
                    totalTax += StringLib.EmptyToZeroD(dr("消費税").ToString)
                    totalSeiGaku += StringLib.EmptyToZeroD(dr("請求額").ToString)
                    total2Shipping += StringLib.EmptyToZeroD(dr("送料").ToString)
                    totalHandlingCharge += StringLib.EmptyToZeroD(dr("決済手数料").ToString)
                    totalUsePoint += StringLib.EmptyToZeroD(dr("USEPOINT").ToString)
                    totalUseCoupon += StringLib.EmptyToZeroD(dr("USECOUPON").ToString)

                    sPayMethod = StringLib.NullToEmpty(dr("支払方法").ToString)
                    If String.IsNullOrEmpty(sPayMethod) Then
                        ' Orders with no payment method are grouped under 未指定.
                        sPayMethod = "未指定"
                    End If
                    If methodTotals.Contains(sPayMethod) Then
                        methodTotals(sPayMethod) = DirectCast(methodTotals(sPayMethod), Decimal) + StringLib.EmptyToZeroD(dr("請求額").ToString)
                    Else
                        ' A method missing from the enabled list is appended after the seeded
                        ' ones, so it still appears with its total.
                        methodTotals.Add(sPayMethod, StringLib.EmptyToZeroD(dr("請求額").ToString))
                    End If

                End If
            End If
        Next

        txtShippingTotal.Value = totalShipping
        txtTaxTotal.Value = totalTax
        txtSeiGakuTotal.Value = totalSeiGaku
        txtShipping2.Value = total2Shipping
        txtHandlingTotal.Value = totalHandlingCharge
        txtUsePointTotal.Value = totalUsePoint
        txtUseCouponTotal.Value = totalUseCoupon

        Dim strMaxLen As Integer
        strMaxLen = 0
        Dim len As Integer
        len = 0
        ' The widest key, measured in bytes rather than characters, sets the padding for every
        ' line.
        For Each key As String In methodTotals.Keys
            len = sjisLength(key)
            If strMaxLen < len Then
                strMaxLen = len
            End If
        Next
        Dim sb As New System.Text.StringBuilder()
        For Each de In methodTotals
            len = sjisLength(DirectCast(de.Key, String))
            ' Keys of 10 and 6 bytes get 1 and 5 spaces, so the brackets line up. An amount of
            ' 12345.6 prints as 12,346, right-aligned in 9 characters.
            sb.AppendLine(de.Key.ToString & New String(" "c, strMaxLen - len + 1) & "(" & String.Format("{0:#,##0}", DirectCast(de.Value, Decimal)).PadLeft(9) & ")")
        Next
        txtPaymentTtl.Text = sb.ToString
    End Sub

    ''' <summary>
    ''' The byte count from sjisEnc is used so that wide characters weigh more than narrow ones when
    ''' aligning.
    ''' </summary>
    Private Function sjisLength(ByVal value As String) As Integer
        Return sjisEnc.GetByteCount(value)
    End Function

End Class
