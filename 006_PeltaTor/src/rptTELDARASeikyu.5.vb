' Fills the detail section of this section report for each record, turning one row of bound fields
' into a printed billing slip. It first counts the rows of WK_SEIKYU_TELDARA that share the
' record's ID for this computer, and uses that count with ORD to number the pages and to choose
' the KingakuVisible and FurikaeVisible calls. It then lays out postal code, address, company,
' division and name labels. It spreads the billing amount over eight single-character cells, fills
' up to ten item slots, and builds the barcode and due date from the ship date. It ends by
' toggling reduced-tax markers. The insCrLf helper is shared and its LineLength and IsSmallFont
' are changed many times, so each EditName or EditAddress result depends on the LineLength set
' just before that call.
Imports System.Drawing
Imports GrapeCity.ActiveReports
Imports Tortevex.Tsuhan.Data.Database
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyu
  Inherits SectionReport

  ''' <summary>
  ''' Runs once per detail record before it is rendered. Label text and visibility persist from one
  ''' record to the next, so every label that can change is set or cleared on each pass.
  ''' </summary>
  Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
    '注意 同一データ複数

    '請求対象データ複数の場合

    Dim sql As XElement = <SQL>
                            SELECT
                              COUNT(*) AS CNT
                            FROM [WK_SEIKYU_TELDARA]
                            WHERE [ID] = <%= FieldValueI(Fields("ID").Value) %>
                             AND [CLIENT_NAME] = '<%= _db.Escape(Common.GetComputerName) %>'
                          </SQL>

    ' Value returns the element's text with the embedded ID and escaped computer name already
    ' substituted. Trimming and turning tabs into spaces removes the literal's indentation. The
    ' WHERE clause counts only rows whose CLIENT_NAME matches this computer.
    Dim cSql As String = sql.Value.Trim().Replace(ControlChars.Tab, " ")

    ' A CNT above 1 means several detail records share this ID. Worked case with CNT = 3: the
    ' record with ORD 3 calls KingakuVisible(True) and FurikaeVisible(False). ORD 1 calls
    ' KingakuVisible(False) and FurikaeVisible(True). ORD 2 calls both with False.
    Using dsCount As DataTable = _db.Read(cSql)
      If dsCount.Rows.Count > 0 AndAlso 1 < StringLib.EmptyToZeroI(dsCount.Rows(0)("CNT").ToString()) Then
        If FieldValueI(Fields("ORD").Value) = StringLib.EmptyToZeroI(dsCount.Rows(0)("CNT").ToString()) Then

          KingakuVisible(True)
          FurikaeVisible(False)

        Else
          KingakuVisible(False)

          If FieldValueI(Fields("ORD").Value) = 1 Then
            FurikaeVisible(True)

          Else
            FurikaeVisible(False)

          End If
        End If
        ' Page label is "ORD/CNT", e.g. "2/3" for the second of three records with the same ID.
        lblPageNo.Text = FieldValueI(Fields("ORD").Value).ToString + "/" + StringLib.EmptyToZeroI(dsCount.Rows(0)("CNT").ToString()).ToString()
        lblPageNo.Visible = True
      Else
        ' With no rows, or a CNT of 0 or 1, the record stands alone: both calls get True and the
        ' page label is hidden.
        KingakuVisible(True)
        FurikaeVisible(True)
        lblPageNo.Visible = False

      End If
    End Using

    ' str7 holds the eight-character billing amount built further down and read by the digit cells
    ' and lblSek_gaku.
    Dim str7 As String

    '同一伝票No
    lblOrderID.Text = String.Empty
    '振替
    lblTransfer.Text = String.Empty

    '品名備考
    lblZoutou1.Visible = False
    ' The ten remark labels are hidden here on every record. The item slots below only set or
    ' clear their text and never change their visibility.
    lblZoutou2.Visible = False
    lblZoutou3.Visible = False
    lblZoutou4.Visible = False
    lblZoutou5.Visible = False
    lblZoutou6.Visible = False
    lblZoutou7.Visible = False
    lblZoutou8.Visible = False
    lblZoutou9.Visible = False
    lblZoutou10.Visible = False

    '郵便番号
    lblYubinNo.Text = FieldValueString(Fields("郵便番号").Value)
    ' The copy gets the 〒 prefix only when the postal code is non-empty. Len returns 0 for an
    ' empty string, and VB treats 0 as False in the If.
    lblYubin2.Text = lblYubinNo.Text
    If Len(lblYubin2.Text) Then

      lblYubin2.Text = "〒" & lblYubin2.Text
    End If

    '住所は、番地、マンション名、号室
    insCrLf.LineLength = 30 '住所の１行の文字数をMAXに設定
    insCrLf.LineLength = 34

    ' The trimmed address always goes to lblADDRESS1. Its height is chosen next from which of
    ' company and division are present.
    Me.lblADDRESS1.Text = Trim(FieldValueString(Fields("住所").Value))

    Dim strCompany As String = FieldValueString(Fields("会社名").Value)
    Dim strDivision As String = FieldValueString(Fields("所属").Value)

    ' intState starts at 0 and is read after each Edit_CompanyDivision call. A nonzero value
    ' switches the labels to COMPANY_SMALL_FONT; zero switches them to COMPANY_NORMAL_FONT.
    Dim intState As Byte

    ' There are four cases. With neither company nor division, the address gets ADDRESS_HEIGHT_MAX
    ' and both company labels are hidden. With only one of them, the address gets
    ' ADDRESS_HEIGHT_MED. With both, it gets ADDRESS_HEIGHT_MIN.
    If Len(strCompany) = 0 And Len(strDivision) = 0 Then
      Me.lblADDRESS1.Height = ADDRESS_HEIGHT_MAX
      Me.lblCompany.Visible = False
      Me.lblCompany2.Visible = False

    ElseIf Len(strCompany) > 0 And Len(strDivision) = 0 Then
      ' Company only: the company name goes to lblCompany2 and lblCompany stays hidden. The width
      ' limit passed to Edit_CompanyDivision is 28.
      Me.lblADDRESS1.Height = ADDRESS_HEIGHT_MED
      CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, intState)

      ' 文字数が33又は34なら
      If intState <> 0 Then
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)

        Me.lblCompany.Visible = False
        Me.lblCompany2.Visible = True
        Me.lblCompany2.Text = strCompany
      Else
        lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)

        If Len(strDivision) = 0 Then
          Me.lblCompany.Visible = False
          Me.lblCompany2.Visible = True
          Me.lblCompany2.Text = strCompany

        Else
          Me.lblCompany.Visible = True
          Me.lblCompany2.Visible = True
          Me.lblCompany.Text = strCompany
          Me.lblCompany2.Text = strDivision
        End If
      End If

    ElseIf Len(strCompany) = 0 And Len(strDivision) > 0 Then
      ' Division only: the division goes to lblCompany2 and lblCompany stays hidden. In the
      ' small-font case only lblCompany2's font changes.
      Me.lblADDRESS1.Height = ADDRESS_HEIGHT_MED
      CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, intState)
      If intState <> 0 Then
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)

        Me.lblCompany.Visible = False
        Me.lblCompany2.Visible = True
        Me.lblCompany2.Text = strDivision
      Else
        lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)

        If Len(strCompany) <> 0 Then
          Me.lblCompany.Visible = False
          Me.lblCompany2.Visible = True
          Me.lblCompany2.Text = strDivision

        Else
          Me.lblCompany.Visible = True
          Me.lblCompany2.Visible = True
          Me.lblCompany.Text = strCompany
          Me.lblCompany2.Text = strDivision
        End If
      End If
    Else
      ' Both present: company goes on lblCompany and division on lblCompany2, both visible.
      ' intState only picks between small and normal font for the pair.
      Me.lblADDRESS1.Height = ADDRESS_HEIGHT_MIN
      CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, intState)
      If intState <> 0 Then
        lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_SMALL_FONT)
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)

        Me.lblCompany.Visible = True
        Me.lblCompany2.Visible = True
        Me.lblCompany.Text = strCompany
        Me.lblCompany2.Text = strDivision
      Else
        lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
        lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)
        Me.lblCompany.Visible = True
        Me.lblCompany2.Visible = True
        Me.lblCompany.Text = strCompany
        Me.lblCompany2.Text = strDivision
      End If
    End If

    insCrLf.LineLength = 26
    Dim strName As String = insCrLf.EditName(FieldValueString(Fields("氏名").Value))

    Dim sName() As String = Split(strName, vbCrLf)
    If UBound(sName) = 0 Then
      ' An empty name splits into one empty element, so the label is cleared and no honorific is
      ' added.
      If Len(sName(0)) Then
        Me.lblName1.Text = sName(0) & "　様"
      Else
        Me.lblName1.Text = String.Empty
      End If
      If insCrLf.IsSmallFont Then
        lblName1.Font = New Font(lblName1.Font.FontFamily, 9)
      Else
        lblName1.Font = New Font(lblName1.Font.FontFamily, 11)
      End If

    Else
      Me.lblName1.Text = FieldValueString(Fields("氏名").Value) & "　様"

    End If
    sName = Nothing

    If (Len(strCompany) + Len(strDivision)) = 0 Then

      If mbytFormConfigExist = 0 Then
        insCrLf.LineLength = 38 '２行の場合限定
        lblName2.Text = insCrLf.EditName(FieldValueString(Fields("氏名").Value)) & "　様"

        ' IsSmallFont is cleared before the 18-wide call so a True left by the earlier 26 or 38
        ' calls cannot decide lblName3's font.
        insCrLf.LineLength = 18 '1行の場合限定ですが改行を第1引数で行います。
        insCrLf.IsSmallFont = False
        lblName3.Text = insCrLf.EditName(FieldValueString(Fields("氏名").Value)) & "　様"

        If insCrLf.IsSmallFont Then
          lblName3.Font = New Font(lblName3.Font.FontFamily, 10)
        Else
          lblName3.Font = New Font(lblName3.Font.FontFamily, 11)
        End If

      Else
        lblName2.Text = FieldValueString(Fields("氏名").Value)
        lblName3.Text = FieldValueString(Fields("氏名").Value)
      End If
    Else
      If mbytFormConfigExist = 0 Then
        insCrLf.LineLength = 38 '２行の場合限定
        lblName2.Text = insCrLf.EditName(FieldValueString(Fields("会社名").Value) & FieldValueString(Fields("所属").Value)) & "　様"

        insCrLf.LineLength = 18 '1行の場合限定ですが改行を第1引数で行います。
        insCrLf.IsSmallFont = False
        lblName3.Text = insCrLf.EditName(FieldValueString(Fields("会社名").Value) & FieldValueString(Fields("所属").Value)) & "　様"

        If insCrLf.IsSmallFont Then
          lblName3.Font = New Font(lblName3.Font.FontFamily, 10)
        Else
          lblName3.Font = New Font(lblName3.Font.FontFamily, 11)
        End If

      Else
        lblName2.Text = FieldValueString(Fields("会社名").Value) & FieldValueString(Fields("所属").Value)
        lblName3.Text = FieldValueString(Fields("会社名").Value) & FieldValueString(Fields("所属").Value)
      End If
    End If
    ' lblName4 is lblName3 with every CRLF removed, giving a one-line copy of whatever lblName3
    ' received.
    lblName4.Text = Replace(lblName3.Text, vbCrLf, "")

    ' Same split as the names: wrapped at 48 and 24 when mbytFormConfigExist = 0, otherwise the
    ' trimmed address is used unchanged for both labels.
    If mbytFormConfigExist = 0 Then
      insCrLf.LineLength = 48 '２行の場合限定
      lblAddress2.Text = insCrLf.EditAddress(Trim(FieldValueString(Fields("住所").Value)))

      insCrLf.LineLength = 24 '1行の場合限定ですが改行を第1引数で行います。
      lblAddress3.Text = insCrLf.EditAddress(Trim(FieldValueString(Fields("住所").Value)))
    Else
      lblAddress2.Text = Trim(FieldValueString(Fields("住所").Value))
      lblAddress3.Text = Trim(FieldValueString(Fields("住所").Value))
    End If

    ' The shop address is always wrapped at 34, whatever mbytFormConfigExist is.
    insCrLf.LineLength = 34
    lblJJUSYO1.Text = insCrLf.EditAddress(FieldValueString(Fields("ショップ住所").Value))

    '請求額
    If FieldValueI(Fields("ORD").Value) = 1 Then
      ' Right-aligns the amount into exactly eight characters. For example, "12345" becomes "
      ' 12345". An amount longer than eight characters keeps only its last eight. Records after
      ' the first of an ID print asterisks instead.
      str7 = Right(Space(8) + FieldValueString(Fields("請求額").Value), 8)
    Else
      str7 = "********"
    End If

    ' Each cell takes one character of str7. With "   12345", cells 1 to 3 are spaces and cells 4
    ' to 8 are 1, 2, 3, 4, 5. Cells 21 to 28 repeat cells 1 to 8.
    lblSek_gaku_1.Text = Left(str7, 1)
    lblSek_gaku_2.Text = Mid(str7, 2, 1)
    lblSek_gaku_3.Text = Mid(str7, 3, 1)
    lblSek_gaku_4.Text = Mid(str7, 4, 1)
    lblSek_gaku_5.Text = Mid(str7, 5, 1)
    lblSek_gaku_6.Text = Mid(str7, 6, 1)
    lblSek_gaku_7.Text = Mid(str7, 7, 1)
    lblSek_gaku_8.Text = Mid(str7, 8, 1)
    lblSek_gaku_21.Text = lblSek_gaku_1.Text
    lblSek_gaku_22.Text = lblSek_gaku_2.Text
    lblSek_gaku_23.Text = lblSek_gaku_3.Text
    lblSek_gaku_24.Text = lblSek_gaku_4.Text
    lblSek_gaku_25.Text = lblSek_gaku_5.Text
    lblSek_gaku_26.Text = lblSek_gaku_6.Text
    lblSek_gaku_27.Text = lblSek_gaku_7.Text
    lblSek_gaku_28.Text = lblSek_gaku_8.Text

    ' The same amount with thousands separators. When str7 reads as 12345, the label shows
    ' "12,345".
    lblSek_gaku.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(str7))

    '品番
    If fldItem_id1.Text & "" <> "" Then
      '品番1から品番5が空でないとき
      lblItem_no1.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 1, "")
      ' Item slots run from 1 to 10. Appending "" turns a Nothing Text into an empty string before
      ' the test. The printed item number is (ORD − 1) × 10 + slot, so ORD 2 slot 3 prints 13 and
      ' numbering continues across records with the same ID.
      fldItem_suryo1.Visible = True
      fldItem_gaku1.Visible = True
      ' The unit label is whatever Seek_TANI returns for this record's shop ID and the slot's item
      ' code.
      Me.lblTani1.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id1.Text)
      Me.lblZoutou1.Text = FieldValueString(Fields("備考1").Value)
      '単価
      Dim decDec As Decimal

      ' Whole quantities print with no decimals. Fractional ones are formatted to two places and
      ' drop the second place when it is 0. So 1.5 gives "1.50", which becomes "1.5", while 1.25
      ' stays "1.25". A value such as 1.001 rounds to "1.00" and prints as "1.0".
      decDec = FieldValueD(Fields("注文数量1").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo1.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo1.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo1.Text = Format(Int(decDec), "#,##0")
      End If
      If StringLib.EmptyToZeroD(fldItem_suryo1.Text) <> 0 Then
        ' The unit price is the amount divided by the quantity as printed, rounded to a whole
        ' number. For example, amount 1000 with quantity 1.5 gives 667. A zero quantity leaves the
        ' price empty and skips the division.
        lblTanka1.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku1.Text) / StringLib.EmptyToZeroD(fldItem_suryo1.Text), "#,##0")
      Else
        lblTanka1.Text = String.Empty
      End If
    Else
      ' An empty slot clears its number, unit, price and remark, and hides its quantity and amount
      ' fields.
      lblItem_no1.Text = String.Empty
      fldItem_suryo1.Visible = False
      fldItem_gaku1.Visible = False
      lblTani1.Text = String.Empty
      lblTanka1.Text = String.Empty
      lblZoutou1.Text = String.Empty
    End If

    If fldItem_id2.Text & "" <> "" Then
      ' Slot 2 follows slot 1 step for step, using 注文数量2 and 備考2 and item number (ORD − 1) × 10 +
      ' 2.
      lblItem_no2.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 2, "")
      fldItem_suryo2.Visible = True
      fldItem_gaku2.Visible = True
      lblTani2.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id2.Text)
      Me.lblZoutou2.Text = FieldValueString(Fields("備考2").Value)
      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量2").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo2.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo2.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo2.Text = Format(Int(decDec), "#,##0")
      End If
      If StringLib.EmptyToZeroD(fldItem_suryo2.Text & "") <> 0 Then
        Me.lblTanka2.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku2.Text) / StringLib.EmptyToZeroD(fldItem_suryo2.Text), "#,##0")
      Else
        Me.lblTanka2.Text = String.Empty
      End If

    Else
      Me.lblItem_no2.Text = String.Empty
      Me.fldItem_suryo2.Visible = False
      Me.fldItem_gaku2.Visible = False
      Me.lblTani2.Text = String.Empty
      Me.lblTanka2.Text = String.Empty
      Me.lblZoutou2.Text = String.Empty
    End If

    If fldItem_id3.Text & "" <> "" Then
      ' Slot 3 uses the same steps with 注文数量3 and 備考3.
      Me.lblItem_no3.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 3, "")

      fldItem_suryo3.Visible = True
      fldItem_gaku3.Visible = True

      Me.lblTani3.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id3.Text & "")
      Me.lblZoutou3.Text = FieldValueString(Fields("備考3").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量3").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo3.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo3.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo3.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo3.Text & "") <> 0 Then
        Me.lblTanka3.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku3.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo3.Text), "#,##0")
      Else
        Me.lblTanka3.Text = String.Empty
      End If
    Else
      Me.lblItem_no3.Text = ""
      fldItem_suryo3.Visible = False
      fldItem_gaku3.Visible = False
      lblTani3.Text = ""
      Me.lblTanka3.Text = ""
      Me.lblZoutou3.Text = ""

    End If

    If fldItem_id4.Text & "" <> "" Then
      ' Slot 4 uses the same steps with 注文数量4 and 備考4.
      Me.lblItem_no4.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 4, "")
      fldItem_suryo4.Visible = True
      fldItem_gaku4.Visible = True
      lblTani4.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id4.Text & "")
      Me.lblZoutou4.Text = FieldValueString(Fields("備考4").Value)
      '単価

      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量4").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo4.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo4.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo4.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo4.Text & "") <> 0 Then
        lblTanka4.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku4.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo4.Text), "#,##0")
      Else
        lblTanka4.Text = ""
      End If

    Else
      lblItem_no4.Text = ""
      fldItem_suryo4.Visible = False
      fldItem_gaku4.Visible = False
      lblTani4.Text = ""
      lblTanka4.Text = ""
      lblZoutou4.Text = ""
    End If

    If fldItem_id5.Text & "" <> "" Then
      ' Slot 5 uses the same steps with 注文数量5 and 備考5.
      Me.lblItem_no5.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 5, "")
      fldItem_suryo5.Visible = True
      fldItem_gaku5.Visible = True
      lblTani5.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id5.Text & "")

      Me.lblZoutou5.Text = FieldValueString(Fields("備考5").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量5").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo5.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo5.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo5.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo5.Text & "") <> 0 Then
        Me.lblTanka5.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku5.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo5.Text), "#,##0")
      Else
        Me.lblTanka5.Text = ""
      End If

    Else
      Me.lblItem_no5.Text = ""
      Me.fldItem_suryo5.Visible = False
      Me.fldItem_gaku5.Visible = False
      Me.lblTani5.Text = ""
      Me.lblTanka5.Text = ""

      Me.lblZoutou5.Text = ""


    End If

    If fldItem_id6.Text & "" <> "" Then
      ' Slot 6 uses the same steps with 注文数量6 and 備考6.
      lblItem_no6.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 6, "")
      fldItem_suryo6.Visible = True
      fldItem_gaku6.Visible = True
      lblTani6.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id6.Text & "")

      Me.lblZoutou6.Text = FieldValueString(Fields("備考6").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量6").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          fldItem_suryo6.Text = Format(decDec, "#,##0.0")
        Else
          fldItem_suryo6.Text = Format(decDec, "#,##0.00")
        End If
      Else
        fldItem_suryo6.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo6.Text & "") <> 0 Then
        Me.lblTanka6.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku6.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo6.Text), "#,##0")
      Else
        Me.lblTanka6.Text = ""
      End If

    Else
      Me.lblItem_no6.Text = ""
      Me.fldItem_suryo6.Visible = False
      Me.fldItem_gaku6.Visible = False
      Me.lblTani6.Text = ""
      Me.lblTanka6.Text = ""
      Me.lblZoutou6.Text = ""

    End If

    If fldItem_id7.Text & "" <> "" Then
      ' Slot 7 uses the same steps with 注文数量7 and 備考7.
      Me.lblItem_no7.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 7, "")
      Me.fldItem_suryo7.Visible = True
      Me.fldItem_gaku7.Visible = True

      Me.lblTani7.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id7.Text & "")

      Me.lblZoutou7.Text = FieldValueString(Fields("備考7").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量7").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          Me.fldItem_suryo7.Text = Format(decDec, "#,##0.0")
        Else
          Me.fldItem_suryo7.Text = Format(decDec, "#,##0.00")
        End If
      Else
        Me.fldItem_suryo7.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo7.Text & "") <> 0 Then
        Me.lblTanka7.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku7.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo7.Text), "#,##0")
      Else
        Me.lblTanka7.Text = ""
      End If

    Else
      Me.lblItem_no7.Text = ""
      Me.fldItem_suryo7.Visible = False
      Me.fldItem_gaku7.Visible = False

      Me.lblTani7.Text = ""
      Me.lblTanka7.Text = ""

      Me.lblZoutou7.Text = ""


    End If

    If fldItem_id8.Text & "" <> "" Then
      ' Slot 8 uses the same steps with 注文数量8 and 備考8.
      Me.lblItem_no8.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 8, "")
      Me.fldItem_suryo8.Visible = True
      Me.fldItem_gaku8.Visible = True

      Me.lblTani8.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id8.Text & "")

      Me.lblZoutou8.Text = FieldValueString(Fields("備考8").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量8").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          Me.fldItem_suryo8.Text = Format(decDec, "#,##0.0")
        Else
          Me.fldItem_suryo8.Text = Format(decDec, "#,##0.00")
        End If
      Else
        Me.fldItem_suryo8.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo8.Text & "") <> 0 Then
        Me.lblTanka8.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku8.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo8.Text), "#,##0")
      Else
        lblTanka8.Text = ""
      End If

    Else
      Me.lblItem_no8.Text = ""
      Me.fldItem_suryo8.Visible = False
      Me.fldItem_gaku8.Visible = False

      Me.lblTani8.Text = ""
      Me.lblTanka8.Text = ""

      Me.lblZoutou8.Text = ""


    End If

    If fldItem_id9.Text & "" <> "" Then
      ' Slot 9 uses the same steps with 注文数量9 and 備考9.
      Me.lblItem_no9.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 9, "")
      Me.fldItem_suryo9.Visible = True
      Me.fldItem_gaku9.Visible = True

      Me.lblTani9.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id9.Text & "")

      Me.lblZoutou9.Text = FieldValueString(Fields("備考9").Value)

      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量9").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          Me.fldItem_suryo9.Text = Format(decDec, "#,##0.0")
        Else
          Me.fldItem_suryo9.Text = Format(decDec, "#,##0.00")
        End If
      Else
        Me.fldItem_suryo9.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo9.Text & "") <> 0 Then
        Me.lblTanka9.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku9.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo9.Text), "#,##0")
      Else
        lblTanka9.Text = ""
      End If

    Else
      Me.lblItem_no9.Text = ""
      Me.fldItem_suryo9.Visible = False
      Me.fldItem_gaku9.Visible = False

      Me.lblTani9.Text = ""
      Me.lblTanka9.Text = ""

      Me.lblZoutou9.Text = ""


    End If

    If fldItem_id10.Text & "" <> "" Then
      ' Slot 10 has item number (ORD − 1) × 10 + 10, so ORD 1 prints 10 and ORD 2 prints 20.
      Me.lblItem_no10.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10) + 10, "")
      fldItem_suryo10.Visible = True
      fldItem_gaku10.Visible = True

      Me.lblTani10.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), Me.fldItem_id10.Text & "")

      Me.lblZoutou10.Text = FieldValueString(Fields("備考10").Value)


      '単価
      Dim decDec As Decimal

      decDec = FieldValueD(Fields("注文数量10").Value)
      If Decimal.Truncate(decDec) <> decDec Then '小数点以下がある場合
        If StrComp(Right(Format(decDec, "0.00"), 1), "0") = 0 Then
          Me.fldItem_suryo10.Text = Format(decDec, "#,##0.0")
        Else
          Me.fldItem_suryo10.Text = Format(decDec, "#,##0.00")
        End If
      Else
        Me.fldItem_suryo10.Text = Format(Int(decDec), "#,##0")
      End If

      If StringLib.EmptyToZeroD(fldItem_suryo10.Text & "") <> 0 Then
        Me.lblTanka10.Text = Format(StringLib.EmptyToZeroD(fldItem_gaku10.Text & "") / StringLib.EmptyToZeroD(fldItem_suryo10.Text), "#,##0")
      Else
        Me.lblTanka10.Text = ""
      End If

    Else
      Me.lblItem_no10.Text = ""
      Me.fldItem_suryo10.Visible = False
      Me.fldItem_gaku10.Visible = False

      Me.lblTani10.Text = ""
      Me.lblTanka10.Text = ""

      Me.lblZoutou10.Text = ""


    End If

    Dim szDate As String = String.Empty
    Dim dtDate As Date
    'Head項目の設定
    If IsDate(FieldValueString(Fields("出荷日").Value)) Then
      ' The due date is the ship date plus mintLimitAddDay, written as eight digits yyyyMMdd. A
      ' value of 99 means no due date, and so does a ship date that IsDate rejects. Both leave
      ' szDate empty.
      dtDate = FieldValueString(Fields("出荷日").Value)

      If Me.mintLimitAddDay <> 99 Then
        dtDate = dtDate.AddDays(mintLimitAddDay)
        szDate = dtDate.ToString("yyyyMMdd")
      Else
        szDate = ""
      End If
    Else
      szDate = ""
    End If
    ' SetBarCode is called on every record and receives the empty string when there is no due
    ' date.
    SetBarCode(szDate)


    ' dtDate is read only when szDate was filled, which happens only after dtDate received the
    ' shifted ship date.
    If szDate <> "" Then
      lblLimitYmd.Text = ChangeKigenString(dtDate)

    Else
      lblLimitYmd.Text = ""
    End If

    If fldItem_id2.Text & "" <> "" Then
      ' lblBiko shows the first item's name, followed by 等 when slot 2 also holds an item.
      lblBiko.Text = fldItem_name1.Text & "等"

    Else
      lblBiko.Text = fldItem_name1.Text & ""
    End If

    lblId.Text = fldID.Text & ""

    ' The billing-date field is shown only when 請求日 is non-empty.
    If Len(FieldValueString(Fields("請求日").Value)) Then
      fldSyu_date.Visible = True
    Else
      fldSyu_date.Visible = False
    End If


    ' Point usage is handled only when fldPoint is already visible. A nonzero value prints with a
    ' leading minus, so 500 becomes "-500". Zero clears the field and hides its title.
    If fldPoint.Visible Then
      If FieldValueD(Fields("ポイント利用").Value) <> 0 Then
        fldPoint.Text = Format(FieldValueD(Fields("ポイント利用").Value), "-#,##0")
        lblPointTitle.Visible = True
      Else
        fldPoint.Text = ""
        lblPointTitle.Visible = False
      End If
    End If

    ' All reduced-tax markers are hidden first, so a marker shown for an earlier record does not
    ' carry over.
    lblReducedWord.Visible = False
    lblReducedKbn1.Visible = False
    lblReducedKbn2.Visible = False
    lblReducedKbn3.Visible = False
    lblReducedKbn4.Visible = False
    lblReducedKbn5.Visible = False
    lblReducedKbn6.Visible = False
    lblReducedKbn7.Visible = False
    lblReducedKbn8.Visible = False
    lblReducedKbn9.Visible = False
    lblReducedKbn10.Visible = False

    Dim wkDateReduced As Date = Nothing
    ' When the billing date parses, it becomes _zeiInfo.KijunDate. When it fails, KijunDate is set
    ' to Nothing before the comparison below.
    If Date.TryParse(FieldValueString(FieldValueString(Fields("請求日").Value)), wkDateReduced) Then
      _zeiInfo.KijunDate = wkDateReduced
    Else
      _zeiInfo.KijunDate = Nothing
    End If

    ' Reduced-tax labels appear only when ReducedStartDate is on or before KijunDate.
    If _zeiInfo.ReducedStartDate <= _zeiInfo.KijunDate Then
      Dim blnKingakuVisible As Boolean = False

      ' MakeReducedWord is told whether fldSek_gaku is visible on this record and builds the
      ' wording from that.
      If fldSek_gaku.Visible Then
        blnKingakuVisible = True
      End If

      lblReducedWord.Visible = True
      lblReducedWord.Text = MakeReducedWord(blnKingakuVisible)

      ' Marker n is shown only when 軽減区分n equals exactly 1. Any other value, including 0, leaves
      ' it hidden.
      If FieldValueI(Fields("軽減区分1").Value) = 1 Then
        lblReducedKbn1.Visible = True
      End If

      If FieldValueI(Fields("軽減区分2").Value) = 1 Then
        lblReducedKbn2.Visible = True
      End If

      If FieldValueI(Fields("軽減区分3").Value) = 1 Then
        lblReducedKbn3.Visible = True
      End If

      If FieldValueI(Fields("軽減区分4").Value) = 1 Then
        lblReducedKbn4.Visible = True
      End If

      If FieldValueI(Fields("軽減区分5").Value) = 1 Then
        lblReducedKbn5.Visible = True
      End If

      If FieldValueI(Fields("軽減区分6").Value) = 1 Then
        lblReducedKbn6.Visible = True
      End If

      If FieldValueI(Fields("軽減区分7").Value) = 1 Then
        lblReducedKbn7.Visible = True
      End If

      If FieldValueI(Fields("軽減区分8").Value) = 1 Then
        lblReducedKbn8.Visible = True
      End If

      If FieldValueI(Fields("軽減区分9").Value) = 1 Then
        lblReducedKbn9.Visible = True
      End If

      If FieldValueI(Fields("軽減区分10").Value) = 1 Then
        lblReducedKbn10.Visible = True
      End If

    End If

  End Sub
End Class
