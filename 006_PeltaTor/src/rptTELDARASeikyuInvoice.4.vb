' Fills one invoice record each time the Detail section of this ActiveReports section report
' formats. It first counts the work-table rows that share this record's ID and the current
' computer name. That count and the record's ORD value decide which page of a multi-page invoice
' this is, which amount and transfer blocks show, and the page label. It then lays out the postal
' code, company, division, name and address labels, spreads the billed amount over eight
' one-character labels, and fills up to ten item lines. Last, it derives a barcode date and
' payment deadline, and marks reduced-rate items and the registration number, reading the shared
' insCrLf, mbytFormConfigExist, mintLimitAddDay and _zeiInfo state along the way.
Imports System.Drawing

Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    '******************************************
    '*    FORMAT時のイベントプロシージャー    *
    '******************************************
    Private Sub Detail_Format(sender As Object, e As System.EventArgs) Handles Detail.Format
        ' Receives the line count from CommonClass.Edit_CompanyDivision; a nonzero value switches
        ' the company labels to the small font size.
        Dim bytLineCount As Byte

        ' Holds the shipping date after mintLimitAddDay days are added; it is assigned only when
        ' 出荷日 parses, and the deadline label reads it only when strAll is non-empty, which happens
        ' only on that same path.
        Dim dtsDate As Date
        ' Barcode date text in yyyyMMdd form, or empty when no barcode date applies; it also
        ' decides whether the payment deadline is shown.
        Dim strAll As String
        ' Reused in turn for each of the ten item quantities.
        Dim decQty As Decimal

        ' Holds the count query result and is disposed in the Finally block below.
        Dim dtList As DataTable

        ' Counts the work rows for this record's ID that belong to the current computer name, so
        ' each machine's print job sees only its own rows. The ID goes in through FieldValueI and
        ' the computer name through _db.Escape. The XML literal is trimmed and its tab indentation
        ' replaced by spaces.
        Dim strSQL As String = <SQL>
				SELECT
					COUNT(*) AS CNT
				FROM [WK_SEIKYU_TELDARA]
				WHERE [ID] = <%= FieldValueI(Fields("ID").Value) %>
				 AND [CLIENT_NAME] = '<%= _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()) %>'
			</SQL>.Value.Trim().Replace(vbTab, " ")

        ' The read runs before the Try, so the Finally block only runs once dtList has been
        ' assigned.
        dtList = _db.Read(strSQL)
        Try
            ' A count above 1 means the invoice spans several records numbered by ORD. With CNT =
            ' 3, ORD 3 shows the amounts and hides the transfer block, ORD 1 hides the amounts and
            ' shows the transfer block, and ORD 2 hides both. The page labels read 1/3, 2/3 and
            ' 3/3. With no row, or a count of 0 or 1, the Else branch shows both blocks and hides
            ' the page number.
            If 0 < dtList.Rows.Count AndAlso 1 < Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dtList.Rows(0)("CNT").ToString) Then
                If FieldValueI(Fields("ORD").Value) = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dtList.Rows(0)("CNT").ToString) Then
                    '金額表示
                    KingakuVisible(True)
                    FurikaeVisible(False)
                Else

                    '金額非表示
                    KingakuVisible(False)
                    If FieldValueI(Fields("ORD").Value) = 1 Then
                        '振替表示
                        FurikaeVisible(True)
                    Else
                        FurikaeVisible(False)
                    End If
                End If
                lblPageNo.Text = FieldValueI(Fields("ORD").Value).ToString & "/" & Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dtList.Rows(0)("CNT").ToString).ToString
                lblPageNo.Visible = True
            Else
                '金額表示
                KingakuVisible(True)
                FurikaeVisible(True)
                lblPageNo.Visible = False
            End If
        Finally
            ' Disposes the result table whichever branch ran, including when a branch throws.
            If (dtList IsNot Nothing) Then
                dtList.Dispose()
            End If
        End Try

        '========================
        '　住所以外の欄処理　████████████████████████████████████████████
        '========================
        lblOrderID.Text = String.Empty
        ' Cleared on every record so that text from a previous record never carries over.
        lblTransfer.Text = String.Empty

        ' All ten remark labels start hidden; the item blocks below set their text, but nothing
        ' later in this method changes their visibility.
        lblZoutou1.Visible = False
        lblZoutou2.Visible = False
        lblZoutou3.Visible = False
        lblZoutou4.Visible = False
        lblZoutou5.Visible = False
        lblZoutou6.Visible = False
        lblZoutou7.Visible = False
        lblZoutou8.Visible = False
        lblZoutou9.Visible = False
        lblZoutou10.Visible = False

        '--- 郵便番号を編集する ----------------------------------------
        lblYubinNo.Text = FieldValueString(Fields("郵便番号").Value)

        '--- 住所２を郵便番号にセット ----------------------------------
        lblYubin2.Text = lblYubinNo.Text
        ' Len returns a length that VB converts to Boolean, so a non-empty code gets the 〒 prefix
        ' and a blank one stays blank.
        If Len(lblYubin2.Text) Then
            lblYubin2.Text = "〒" & lblYubin2.Text
        End If
        '-- ----------------------------------------------------------------------
        '--- 住所２（会社、所属＋住所１)を編集する ----------------------------------
        insCrLf.LineLength = 30
        insCrLf.LineLength = 34

        '---- 会社と所属が複数行にわたる場合でも、住所１は常に一段目から ------
        lblADDRESS1.Text = Trim(FieldValueString(Fields("住所").Value))

        '--- 会社名＋所属の編集 --------------------------------------
        Dim strCompany, strDivision As String
        ' Company and division are kept in locals because both the four-way branch below and the
        ' name logic further down test their lengths.
        strCompany = FieldValueString(Fields("会社名").Value)
        strDivision = FieldValueString(Fields("所属").Value)

        ' Picks the address height from which of company and division are present. Neither gives
        ' ADDRESS_HEIGHT_MAX with both company labels hidden, exactly one gives
        ' ADDRESS_HEIGHT_MED, and both give ADDRESS_HEIGHT_MIN, so the address gets shorter as
        ' company lines take up space.
        If Len(strCompany) = 0 And Len(strDivision) = 0 Then
            lblADDRESS1.Height = ADDRESS_HEIGHT_MAX
            lblCompany.Visible = False
            lblCompany2.Visible = False
        ElseIf Len(strCompany) <> 0 And Len(strDivision) = 0 Then
            lblADDRESS1.Height = ADDRESS_HEIGHT_MED
            ' Edit_CompanyDivision is given both strings and a width of 28, and its result is read
            ' from bytLineCount. A nonzero result selects the small font and puts the one present
            ' value in lblCompany2 alone.
            Call CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, bytLineCount)
            If bytLineCount Then
                ' New Font keeps the label's font family and changes only the size.
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)
                lblCompany.Visible = False
                lblCompany2.Visible = True
                lblCompany2.Text = strCompany
            Else
                ' Both labels are reset to the normal size, because a font set while formatting an
                ' earlier record stays on the same label objects.
                lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)
                If Len(strDivision) = 0 Then
                    lblCompany.Visible = False
                    lblCompany2.Visible = True
                    lblCompany2.Text = strCompany
                Else
                    lblCompany.Visible = True
                    lblCompany2.Visible = True
                    lblCompany.Text = strCompany
                    lblCompany2.Text = strDivision
                End If
            End If
        ElseIf Len(strCompany) = 0 And Len(strDivision) <> 0 Then
            ' Same layout as the company-only case, with the division text taking the single-line
            ' place in lblCompany2.
            lblADDRESS1.Height = ADDRESS_HEIGHT_MED
            Call CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, bytLineCount)
            If bytLineCount Then
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)
                lblCompany.Visible = False
                lblCompany2.Visible = True
                lblCompany2.Text = strDivision
            Else
                lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)
                If Len(strCompany) Then
                    lblCompany.Visible = False
                    lblCompany2.Visible = True
                    lblCompany2.Text = strDivision
                Else
                    lblCompany.Visible = True
                    lblCompany2.Visible = True
                    lblCompany.Text = strCompany
                    lblCompany2.Text = strDivision
                End If
            End If
        Else
            ' With both values present, each gets its own label, and both use the small or both
            ' use the normal size depending on bytLineCount.
            lblADDRESS1.Height = ADDRESS_HEIGHT_MIN
            Call CommonClass.Edit_CompanyDivision(strCompany, strDivision, 28, bytLineCount)
            If bytLineCount Then
                lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_SMALL_FONT)
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_SMALL_FONT)
                lblCompany.Visible = True
                lblCompany2.Visible = True
                lblCompany.Text = strCompany
                lblCompany2.Text = strDivision
            Else
                lblCompany.Font = New Font(lblCompany.Font.FontFamily, COMPANY_NORMAL_FONT)
                lblCompany2.Font = New Font(lblCompany2.Font.FontFamily, COMPANY_NORMAL_FONT)
                lblCompany.Visible = True
                lblCompany2.Visible = True
                lblCompany.Text = strCompany
                lblCompany2.Text = strDivision
            End If
        End If
        '--------------------------------------------------------------------


        '-- 氏名 -------------------------------------
        insCrLf.LineLength = 26
        ' EditName wraps the name at the current LineLength of 26. Splitting its result on vbCrLf
        ' lets UBound tell a one-line name from a wrapped one.
        Dim strName As String = insCrLf.EditName(FieldValueString(Fields("氏名").Value))
        Dim sName() As String = Split(strName, vbCrLf)
        ' A name that fits one line gets the honorific and a font size chosen from
        ' insCrLf.IsSmallFont. A wrapped name is printed unwrapped in one label. An empty
        ' single-line name clears lblName1.Text.
        If UBound(sName) = 0 Then
            If Len(sName(0)) Then
                lblName1.Text = sName(0) & "　様"
            Else
                lblName1.Text = String.Empty
            End If
            ' IsSmallFont is read as the EditName call above left it, and selects 9 point or 11
            ' point.
            If insCrLf.IsSmallFont Then
                lblName1.Font = New Font(lblName1.Font.FontFamily, 9)
            Else
                lblName1.Font = New Font(lblName1.Font.FontFamily, 11)
            End If
        Else
            '2年追加
            lblName1.Text = FieldValueString(Fields("氏名").Value) & "　様"
        End If
        sName = Nothing

        '※　会社、所属がブランクの時、氏名を複数行にわたらせる処理
        If Len(strCompany) + Len(strDivision) = 0 Then
            ' When mbytFormConfigExist is 0, the name is wrapped twice, at 38 characters for
            ' lblName2 and 18 for lblName3, each with 様 appended. Any other value copies the raw
            ' name with no wrapping and no honorific.
            If mbytFormConfigExist = 0 Then
                insCrLf.LineLength = 38
                lblName2.Text = insCrLf.EditName(FieldValueString(Fields("氏名").Value)) & "　様"
                insCrLf.LineLength = 18
                ' IsSmallFont is cleared before the 18-character edit, so the 10 point or 11 point
                ' choice for lblName3 reflects only that edit.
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
            '2年追加
            If mbytFormConfigExist = 0 Then
                insCrLf.LineLength = 38
                ' With a company or division present, lblName2 and lblName3 show the two
                ' concatenated in place of the person's name, wrapped the same way as in the
                ' name-only case.
                lblName2.Text = insCrLf.EditName(FieldValueString(Fields("会社名").Value) & FieldValueString(Fields("所属").Value)) & "　様"
                insCrLf.LineLength = 18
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
        ' lblName4 repeats lblName3 with every vbCrLf removed, so the same text appears on a
        ' single line.
        lblName4.Text = Replace(lblName3.Text, vbCrLf, "")
        '-- 住所２ -------------------------------------

        If mbytFormConfigExist = 0 Then
            ' With the flag at 0, the address is wrapped at 48 characters for lblAddress2 and 24
            ' for lblAddress3; otherwise both labels get the trimmed address unchanged.
            insCrLf.LineLength = 48
            lblAddress2.Text = insCrLf.EditAddress(Trim(FieldValueString(Fields("住所").Value)))
            insCrLf.LineLength = 24
            lblAddress3.Text = insCrLf.EditAddress(Trim(FieldValueString(Fields("住所").Value)))
        Else
            lblAddress2.Text = Trim(FieldValueString(Fields("住所").Value))
            lblAddress3.Text = Trim(FieldValueString(Fields("住所").Value))
        End If
        '-- 住所１後（ショップ名の前）
        insCrLf.LineLength = 34
        ' The shop address is wrapped at 34 characters for lblJJUSYO1.
        lblJJUSYO1.Text = insCrLf.EditAddress(FieldValueString(Fields("ショップ住所").Value))

        '-- 請求額 -------------------------------------
        Dim strMsymd_gaku As String

        ' Only ORD 1 prints the real amount; every other page gets eight asterisks instead.
        If FieldValueI(Fields("ORD").Value) = 1 Then
            ' Padding with eight spaces and taking the rightmost eight right-aligns the amount.
            ' "12345" becomes three spaces followed by 12345, so labels 1 to 3 are blank and
            ' labels 4 to 8 hold 1 to 5. An amount longer than eight characters loses its leading
            ' characters.
            strMsymd_gaku = Strings.Right(Strings.Space(8) + FieldValueString(Fields("請求額").Value), 8)
        Else
            strMsymd_gaku = "********"
        End If

        ' Each label takes one position of the fixed eight-character string, so every Mid call
        ' with length 1 returns exactly one character.
        lblSek_gaku_1.Text = Strings.Left(strMsymd_gaku, 1)
        lblSek_gaku_2.Text = Strings.Mid(strMsymd_gaku, 2, 1)
        lblSek_gaku_3.Text = Strings.Mid(strMsymd_gaku, 3, 1)
        lblSek_gaku_4.Text = Strings.Mid(strMsymd_gaku, 4, 1)
        lblSek_gaku_5.Text = Strings.Mid(strMsymd_gaku, 5, 1)
        lblSek_gaku_6.Text = Strings.Mid(strMsymd_gaku, 6, 1)
        lblSek_gaku_7.Text = Strings.Mid(strMsymd_gaku, 7, 1)
        lblSek_gaku_8.Text = Strings.Mid(strMsymd_gaku, 8, 1)

        ' The second set of digit labels copies the first, so the amount prints in two places on
        ' the form.
        lblSek_gaku_21.Text = lblSek_gaku_1.Text
        lblSek_gaku_22.Text = lblSek_gaku_2.Text
        lblSek_gaku_23.Text = lblSek_gaku_3.Text
        lblSek_gaku_24.Text = lblSek_gaku_4.Text
        lblSek_gaku_25.Text = lblSek_gaku_5.Text
        lblSek_gaku_26.Text = lblSek_gaku_6.Text
        lblSek_gaku_27.Text = lblSek_gaku_7.Text
        lblSek_gaku_28.Text = lblSek_gaku_8.Text

        ' lblSek_gaku shows the same value with thousands separators after EmptyToZeroD turns the
        ' padded text into a number.
        lblSek_gaku.Text = String.Format("{0:#,##0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(strMsymd_gaku))


        '--------------------------------------------------------
        '---------- 注文商品の編集 ------------------------------
        '--------------------------------------------------------
        If fldItem_id1.Text & "" <> "" Then
            ' Item numbers continue across pages, ten per page: on ORD 2 this first slot prints (2
            ' − 1) × 10 + 1 = 11. A slot counts as used when its item ID text is non-empty;
            ' otherwise the Else branch blanks or hides every part of the line.
            lblItem_no1.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 1), "")
            fldItem_suryo1.Visible = True
            fldItem_gaku1.Visible = True
            ' The unit label is looked up for each item from the shop ID and the item ID.
            lblTani1.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id1.Text)
            lblZoutou1.Text = FieldValueString(Fields("備考1").Value)
            decQty = FieldValueD(Fields("注文数量1").Value)
            ' A whole quantity prints with no decimals, so 1234 prints "1,234". Any other quantity
            ' is first formatted to two places, and a trailing 0 means one decimal is enough: 2.5
            ' prints "2.5", while 2.25 prints "2.25".
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo1.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo1.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo1.Text = (Format(Int(decQty), "#,##0"))
            End If
            ' The unit price is the line amount divided by the quantity, both parsed back from the
            ' field text, then rounded by the "#,##0" format; 1500 and 3 give "500". A zero
            ' quantity leaves the price blank rather than dividing by zero.
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo1.Text) <> 0 Then
                lblTanka1.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku1.Text) / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo1.Text), "#,##0"))
            Else
                lblTanka1.Text = String.Empty
            End If
        Else
            lblItem_no1.Text = String.Empty
            fldItem_suryo1.Visible = False
            fldItem_gaku1.Visible = False
            lblTani1.Text = String.Empty
            lblTanka1.Text = String.Empty
            lblZoutou1.Text = String.Empty
        End If
        ' Slots 2 to 10 repeat slot 1 with their own controls and their own 備考 and 注文数量 fields,
        ' and their item numbers end in 2 to 10.
        If fldItem_id2.Text & "" <> "" Then
            lblItem_no2.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 2), "")
            fldItem_suryo2.Visible = True
            fldItem_gaku2.Visible = True
            lblTani2.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id2.Text)
            lblZoutou2.Text = FieldValueString(Fields("備考2").Value)
            decQty = FieldValueD(Fields("注文数量2").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo2.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo2.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo2.Text = (Format(Int(decQty), "#,##0"))
            End If

            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo2.Text & "") <> 0 Then
                lblTanka2.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku2.Text) / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo2.Text), "#,##0"))
            Else
                lblTanka2.Text = String.Empty
            End If
        Else
            lblItem_no2.Text = String.Empty
            fldItem_suryo2.Visible = False
            fldItem_gaku2.Visible = False
            lblTani2.Text = String.Empty
            lblTanka2.Text = String.Empty
            lblZoutou2.Text = String.Empty
        End If

        If fldItem_id3.Text & "" <> "" Then
            lblItem_no3.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 3), "")
            fldItem_suryo3.Visible = True
            fldItem_gaku3.Visible = True
            lblTani3.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id3.Text & "")
            lblZoutou3.Text = FieldValueString(Fields("備考3").Value)
            decQty = FieldValueD(Fields("注文数量3").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo3.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo3.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo3.Text = (Format(Int(decQty), "#,##0"))
            End If

            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo3.Text & "") <> 0 Then
                lblTanka3.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku3.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo3.Text), "#,##0"))
            Else
                lblTanka3.Text = String.Empty
            End If
        Else
            lblItem_no3.Text = ""
            fldItem_suryo3.Visible = False
            fldItem_gaku3.Visible = False
            lblTani3.Text = ""
            lblTanka3.Text = ""
            lblZoutou3.Text = ""
        End If

        If fldItem_id4.Text & "" <> "" Then
            lblItem_no4.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 4), "")
            fldItem_suryo4.Visible = True
            fldItem_gaku4.Visible = True
            lblTani4.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id4.Text & "")
            lblZoutou4.Text = FieldValueString(Fields("備考4").Value)
            decQty = FieldValueD(Fields("注文数量4").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo4.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo4.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo4.Text = (Format(Int(decQty), "#,##0"))
            End If

            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo4.Text & "") <> 0 Then
                lblTanka4.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku4.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo4.Text), "#,##0"))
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
            lblItem_no5.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 5), "")
            fldItem_suryo5.Visible = True
            fldItem_gaku5.Visible = True
            lblTani5.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id5.Text & "")
            lblZoutou5.Text = FieldValueString(Fields("備考5").Value)

            decQty = FieldValueD(Fields("注文数量5").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo5.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo5.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo5.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo5.Text & "") <> 0 Then
                lblTanka5.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku5.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo5.Text), "#,##0"))
            Else
                lblTanka5.Text = ""
            End If
        Else
            lblItem_no5.Text = ""
            fldItem_suryo5.Visible = False
            fldItem_gaku5.Visible = False
            lblTani5.Text = ""
            lblTanka5.Text = ""
            lblZoutou5.Text = ""
        End If

        If fldItem_id6.Text & "" <> "" Then
            lblItem_no6.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 6), "")
            fldItem_suryo6.Visible = True
            fldItem_gaku6.Visible = True
            lblTani6.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id6.Text & "")
            lblZoutou6.Text = FieldValueString(Fields("備考6").Value)

            decQty = FieldValueD(Fields("注文数量6").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo6.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo6.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo6.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo6.Text & "") <> 0 Then
                lblTanka6.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku6.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo6.Text), "#,##0"))
            Else
                lblTanka6.Text = ""
            End If
        Else
            lblItem_no6.Text = ""
            fldItem_suryo6.Visible = False
            fldItem_gaku6.Visible = False
            lblTani6.Text = ""
            lblTanka6.Text = ""
            lblZoutou6.Text = ""
        End If
        If fldItem_id7.Text & "" <> "" Then
            lblItem_no7.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 7), "")

            fldItem_suryo7.Visible = True
            fldItem_gaku7.Visible = True
            lblTani7.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id7.Text & "")
            lblZoutou7.Text = FieldValueString(Fields("備考7").Value)

            decQty = FieldValueD(Fields("注文数量7").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo7.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo7.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo7.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo7.Text & "") <> 0 Then
                lblTanka7.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku7.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo7.Text), "#,##0"))
            Else
                lblTanka7.Text = ""
            End If
        Else
            lblItem_no7.Text = ""
            fldItem_suryo7.Visible = False
            fldItem_gaku7.Visible = False
            lblTani7.Text = ""
            lblTanka7.Text = ""
            lblZoutou7.Text = ""
        End If
        If fldItem_id8.Text & "" <> "" Then
            lblItem_no8.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 8), "")
            fldItem_suryo8.Visible = True
            fldItem_gaku8.Visible = True
            lblTani8.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id8.Text & "")
            lblZoutou8.Text = FieldValueString(Fields("備考8").Value)

            decQty = FieldValueD(Fields("注文数量8").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo8.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo8.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo8.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo8.Text & "") <> 0 Then
                lblTanka8.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku8.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo8.Text), "#,##0"))
            Else
                lblTanka8.Text = ""
            End If
        Else
            lblItem_no8.Text = ""
            fldItem_suryo8.Visible = False
            fldItem_gaku8.Visible = False
            lblTani8.Text = ""
            lblTanka8.Text = ""
            lblZoutou8.Text = ""
        End If
        If fldItem_id9.Text & "" <> "" Then
            lblItem_no9.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 9), "")
            fldItem_suryo9.Visible = True
            fldItem_gaku9.Visible = True
            lblTani9.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id9.Text & "")
            lblZoutou9.Text = FieldValueString(Fields("備考9").Value)

            decQty = FieldValueD(Fields("注文数量9").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo9.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo9.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo9.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo9.Text & "") <> 0 Then
                lblTanka9.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku9.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo9.Text), "#,##0"))
            Else
                lblTanka9.Text = ""
            End If
        Else
            lblItem_no9.Text = ""
            fldItem_suryo9.Visible = False
            fldItem_gaku9.Visible = False
            lblTani9.Text = ""
            lblTanka9.Text = ""
            lblZoutou9.Text = ""
        End If
        ' The last slot's number works out to ORD × 10, so it prints 20 on page 2.
        If fldItem_id10.Text & "" <> "" Then
            lblItem_no10.Text = Format(((FieldValueI(Fields("ORD").Value) - 1) * 10 + 10), "")


            fldItem_suryo10.Visible = True
            fldItem_gaku10.Visible = True
            lblTani10.Text = Seek_TANI(FieldValueString(Fields("ショップID").Value), fldItem_id10.Text & "")
            lblZoutou10.Text = FieldValueString(Fields("備考10").Value)

            decQty = FieldValueD(Fields("注文数量10").Value)
            If Int(decQty) <> decQty Then
                If StrComp(Right(Format(decQty, "0.00"), 1), "0") = 0 Then
                    fldItem_suryo10.Text = (Format(decQty, "#,##0.0"))
                Else
                    fldItem_suryo10.Text = (Format(decQty, "#,##0.00"))
                End If
            Else
                fldItem_suryo10.Text = (Format(Int(decQty), "#,##0"))
            End If
            If Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo10.Text & "") <> 0 Then
                lblTanka10.Text = (Format(Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_gaku10.Text & "") / Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(fldItem_suryo10.Text), "#,##0"))
            Else
                lblTanka10.Text = ""
            End If
        Else
            lblItem_no10.Text = ""
            fldItem_suryo10.Visible = False
            fldItem_gaku10.Visible = False
            lblTani10.Text = ""
            lblTanka10.Text = ""
            lblZoutou10.Text = ""
        End If

        '------------------------------
        '　⑨出荷日(注文日)に対して② JANバーコード の更新
        '------------------------------
        strAll = String.Empty

        ' The barcode date is the shipping date plus mintLimitAddDay days. A mintLimitAddDay of
        ' 99, or a shipping date that IsDate rejects, leaves strAll empty.
        If IsDate(FieldValueString(Fields("出荷日").Value)) Then
            dtsDate = CDate(FieldValueString(Fields("出荷日").Value))
            If mintLimitAddDay <> 99 Then
                dtsDate = DateAdd("d", CDbl(mintLimitAddDay), dtsDate)
                ' Removing the slashes from the pattern leaves "yyyyMMdd", so the barcode gets
                ' eight digits with no separators.
                strAll = dtsDate.ToString("yyyy/MM/dd".Replace("/", String.Empty))
            Else
                strAll = ""
            End If
        Else
            strAll = ""
        End If
        ' SetBarCode is called on every record, including when strAll is empty.
        SetBarCode(strAll)

        '-- ③ お支払期限
        If strAll <> "" Then
            ' The deadline uses the same shifted date as the barcode, and is blank exactly when
            ' the barcode text is empty.
            lblLimitYmd.Text = ChangeKigenString(dtsDate)

        Else
            lblLimitYmd.Text = ""
        End If


        '================================
        '　住所以外の欄処理　【画面】████████████████████████████
        '================================

        If fldItem_id2.Text & "" <> "" Then
            ' The description shows the first item name, with 等 appended when a second item
            ' exists.
            lblBiko.Text = fldItem_name1.Text & "等"
        Else
            lblBiko.Text = fldItem_name1.Text & ""
        End If
        ' Concatenating with an empty string turns a Nothing text into an empty string.
        lblId.Text = fldID.Text & ""

        ' 請求日があるときだけ表示する
        If Len(FieldValueString(Fields("請求日").Value)) Then
            fldSyu_date.Visible = True
        Else
            fldSyu_date.Visible = False
        End If

        ' ポイント利用があるときだけ表示する
        If fldPoint.Visible Then
            ' Only checked when fldPoint is already visible. A nonzero amount prints with a
            ' leading minus, so 1200 prints "-1,200" and the title shows; zero blanks the field
            ' and hides the title.
            If FieldValueD(Fields("ポイント利用").Value) <> 0 Then
                fldPoint.Text = Format(FieldValueD(Fields("ポイント利用").Value), "-#,##0")
                lblPointTitle.Visible = True
            Else
                fldPoint.Text = ""
                lblPointTitle.Visible = False
            End If
        End If

        '軽減ラベル
        lblReducedWord.Visible = False

        '軽減区分
        lblReducedKbn1.Visible = False
        ' All ten per-item reduced-rate markers are hidden first, so a marker from an earlier
        ' record does not carry over; the block below shows them again only where they apply.
        lblReducedKbn2.Visible = False
        lblReducedKbn3.Visible = False
        lblReducedKbn4.Visible = False
        lblReducedKbn5.Visible = False
        lblReducedKbn6.Visible = False
        lblReducedKbn7.Visible = False
        lblReducedKbn8.Visible = False
        lblReducedKbn9.Visible = False
        lblReducedKbn10.Visible = False

        '請求日を取得(税率判定に利用するため)
        Dim kijunDate As Date = Nothing
        ' The billing date becomes _zeiInfo.KijunDate for the rate check below; a date that fails
        ' to parse sets it to Nothing instead.
        If Date.TryParse(FieldValueString(FieldValueString(Fields("請求日").Value)), kijunDate) Then
            _zeiInfo.KijunDate = kijunDate
        Else
            _zeiInfo.KijunDate = Nothing
        End If

        '請求日時点で軽減税率フラグならば
        If _zeiInfo.ReducedStartDate <= _zeiInfo.KijunDate Then

            ' bytTape records whether the taxed amount field prints, and MakeReducedWord builds
            ' the label text from that flag.
            Dim bytTape As Boolean = False

            '課税テープの印字がある場合
            If fldSek_gaku.Visible = True Then
                bytTape = True
            End If

            '軽減ラベルを表示
            lblReducedWord.Visible = True

            '軽減区分に応じた文言を設定する
            lblReducedWord.Text = MakeReducedWord(bytTape)

            ' Each item line shows its marker only when its 軽減区分 field equals exactly 1.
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

        '適格請求書発行事業者
        If String.IsNullOrWhiteSpace(fldInvoiceNo.Text) = False Then
            ' A non-blank registration number gets the label text prepended; a blank or
            ' whitespace-only value leaves the field as it is.
            fldInvoiceNo.Text = "適格請求書発行事業者登録番号:" & fldInvoiceNo.Text
        End If

    End Sub
End Class
