Option Compare Text
Option Strict Off

Imports System

Imports GrapeCity.ActiveReports
Imports System.Windows.Forms
Imports Tortevex.Tsuhan.Common

Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

#Region "Detail_Format - 印刷中"
    ' 機能      :印刷中
    ' 返り値    :無し
    ' 機能説明  :印刷中
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format

        ' Fills all three slips for one detail record. Most values are set on slip one and then
        ' copied to slips two and three, so each copy must stay below the value it copies.
        Dim astr会社名 As String
        ' These three hold the billing company, department and name with honorific. They are read
        ' only by the billing information lines filled near the end of this method, not by the
        ' billing company labels set earlier.
        Dim astr所属 As String
        Dim astr氏名 As String

        ' Two separate last-page flags are kept because delivery and billing pages are numbered
        ' apart. Slip one's totals and charges follow w_blnMaxPage, while slips two and three
        ' follow w_blnMaxPage_Sei, so one record can print amounts on some slips and not on
        ' others.
        Dim w_blnMaxPage As Boolean         '最終ページＦｌｇ
        Dim w_blnMaxPage_Sei As Boolean     '最終ページＦｌｇ(請求情報)

        Dim bytcmpFlg As Byte

        ' One instance serves every address label, including the gift address further down.
        ' LineLength is reassigned right before each EditAddress call, so each label is split
        ' using the width measured for that label and that text.
        Dim w_InsertCrLf As InsertCrLf

        ' Set True only when the record names a gift recipient. The reduced-tax block near the end
        ' reads it to keep slip one's wording and marks hidden.
        Dim bolNouhin As Boolean = False

        'ページ数
        lblPageNo.Text = CStr(NullToZeroI(Fields("PAGENO").Value)) + "/" + CStr(NullToZeroI(Fields("MAXPAGENO").Value))
        ' A single-page delivery prints no page number. Example: page 2 of 3 prints "2/3".
        If NullToZeroI(Fields("MAXPAGENO").Value) = 1 Then
            lblPageNo.Text = String.Empty
        End If
        ' Billing pages are numbered separately from delivery pages, and slip three shares the
        ' billing numbering.
        lblPageNo2.Text = CStr(NullToZeroI(Fields("SEIPAGENO").Value)) + "/" + CStr(NullToZeroI(Fields("MAXSEIPAGENO").Value))
        If NullToZeroI(Fields("MAXSEIPAGENO").Value) = 1 Then
            lblPageNo2.Text = String.Empty
        End If
        ' Copied after the single-page check, so slip three also stays blank when the billing run
        ' has one page.
        lblPageNo3.Text = lblPageNo2.Text

        w_blnMaxPage = False
        ' Totals, tax and charge rows print only on the last page. Two missing page numbers both
        ' read as zero and count as the last page.
        If NullToZeroI(Fields("PAGENO").Value) = NullToZeroI(Fields("MAXPAGENO").Value) Then
            w_blnMaxPage = True
        End If
        '----------------------------------------
        w_blnMaxPage_Sei = False
        ' Worked case: delivery page 2 of 2 and billing page 1 of 2 gives w_blnMaxPage True and
        ' w_blnMaxPage_Sei False. Slip one then prints its total while slips two and three leave
        ' theirs blank.
        If NullToZeroI(Fields("SEIPAGENO").Value) = NullToZeroI(Fields("MAXSEIPAGENO").Value) Then
            w_blnMaxPage_Sei = True
        End If

        ' The billing pair is used for slip two's header. The company pair is used for slips one
        ' and three, and is later reused for the gift recipient's company.
        Dim w_strKYMEI, w_strKSYOZOK As String
        Dim w_strSYMEI, w_strSSYOZOK As String

        '会社名・所属
        w_strSYMEI = NullToEmpty(Fields("会社名").Value)
        w_strSSYOZOK = NullToEmpty(Fields("所属").Value)

        ' With both company and department, the company goes on the upper line and the department
        ' on the lower. With only one of them, it goes on the lower line and the upper line is
        ' hidden. Slip three mirrors slip one.
        If Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) = 0 Then
            ' Only Visible is cleared here. The labels keep whatever text they held before, but a
            ' hidden label does not print it.
            lblCompany.Visible = False
            lblCompany2.Visible = False
            lblCompany_3.Visible = False
            lblCompany2_3.Visible = False
        Else

            S_Edit_Company(w_strSYMEI, w_strSSYOZOK, lblCompany2)

            ' Both arms of this test, and the nested arms under each, set the same labels in the
            ' same way. Placement therefore depends only on which of company and department are
            ' non-empty.
            If bytcmpFlg <> 0 Then

                ' Both parts present: the company goes on the upper line and the department on the
                ' lower, on slip one and slip three alike.
                If Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) <> 0 Then

                    ' This method never switches on a control whose Tag is "HIDDEN", though it may
                    ' still switch one off. The binary comparison is case-sensitive despite Option
                    ' Compare Text, so "hidden" in lower case does not count.
                    If StrComp(lblCompany.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany.Visible = True
                    End If

                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If

                    If StrComp(lblCompany_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany_3.Visible = True
                    End If

                    If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_3.Visible = True
                    End If

                    lblCompany.Text = w_strSYMEI
                    lblCompany2.Text = w_strSSYOZOK

                    lblCompany_3.Text = w_strSYMEI
                    lblCompany2_3.Text = w_strSSYOZOK

                ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) = 0 Then

                    ' Company only: the upper labels are hidden without a Tag check, and the
                    ' company text moves to the lower labels. Example: company "A商事" with no
                    ' department prints "A商事" on the lower line only.
                    lblCompany.Visible = False
                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If

                    lblCompany_3.Visible = False

                    If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_3.Visible = True
                    End If

                    lblCompany2.Text = w_strSYMEI

                    lblCompany2_3.Text = w_strSYMEI

                ElseIf Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) <> 0 Then
                    ' Department only: same layout as the company-only case, with the department
                    ' on the lower line.
                    lblCompany.Visible = False
                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If

                    lblCompany_3.Visible = False

                    If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_3.Visible = True
                    End If

                    lblCompany2.Text = w_strSSYOZOK

                    lblCompany2_3.Text = w_strSSYOZOK

                End If

            ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) <> 0 Then

                ' This branch and the two after it repeat the three placements above for the other
                ' value of bytcmpFlg.
                If StrComp(lblCompany.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany.Visible = True
                End If

                If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2.Visible = True
                End If

                If StrComp(lblCompany_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany_3.Visible = True
                End If

                If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_3.Visible = True
                End If

                lblCompany.Text = w_strSYMEI
                lblCompany2.Text = w_strSSYOZOK

                lblCompany_3.Text = w_strSYMEI
                lblCompany2_3.Text = w_strSSYOZOK

            ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) = 0 Then

                lblCompany.Visible = False
                If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2.Visible = True
                End If

                lblCompany_3.Visible = False

                If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_3.Visible = True
                End If

                lblCompany2.Text = w_strSYMEI

                lblCompany2_3.Text = w_strSYMEI

            ElseIf Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) <> 0 Then
                lblCompany.Visible = False
                If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2.Visible = True
                End If

                lblCompany_3.Visible = False

                If StrComp(lblCompany2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_3.Visible = True
                End If

                lblCompany2.Text = w_strSSYOZOK

                lblCompany2_3.Text = w_strSSYOZOK

            End If
        End If


        '請求先
        w_strKYMEI = NullToEmpty(Fields("請求先会社名").Value)
        w_strKSYOZOK = NullToEmpty(Fields("請求先所属").Value)

        ' With no billing company or department, the billing name label shows instead. Otherwise
        ' the name label is hidden and the honorific is appended to the lower company line.
        If Len(w_strKYMEI) = 0 And Len(w_strKSYOZOK) = 0 Then
            ' With no billing company or department, both billing company lines are hidden and
            ' LblName2 is shown instead. LblName2's text is set further down in this method, so
            ' the order of these two steps does not matter.
            lblCompany_2.Visible = False
            lblCompany2_2.Visible = False
            If StrComp(LblName2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                LblName2.Visible = True
            End If
        Else
            LblName2.Visible = False

            ' The billing header has only one copy, on slip two. Unlike the company section above,
            ' no slip-three label is updated here.
            S_Edit_Company(w_strKYMEI, w_strKSYOZOK, lblCompany2_2)

            If bytcmpFlg <> 0 Then

                If Len(w_strKYMEI) <> 0 And Len(w_strKSYOZOK) <> 0 Then

                    If StrComp(lblCompany_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany_2.Visible = True
                    End If

                    If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany_2.Text = w_strKYMEI
                    lblCompany2_2.Text = w_strKSYOZOK + "　様"

                ElseIf Len(w_strKYMEI) <> 0 And Len(w_strKSYOZOK) = 0 Then

                    lblCompany_2.Visible = False
                    If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_2.Visible = True
                    End If
                    ' Billing company only: it moves to the lower line with the honorific, and the
                    ' upper line is hidden.
                    lblCompany2_2.Text = w_strKYMEI + "　様"

                ElseIf Len(w_strKYMEI) = 0 And Len(w_strKSYOZOK) <> 0 Then

                    lblCompany_2.Visible = False
                    If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2_2.Visible = True
                    End If
                    lblCompany2_2.Text = w_strKSYOZOK + "　様"

                End If

            ElseIf Len(w_strKYMEI) <> 0 And Len(w_strKSYOZOK) <> 0 Then

                If StrComp(lblCompany_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany_2.Visible = True
                End If

                If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_2.Visible = True
                End If

                lblCompany_2.Text = w_strKYMEI
                lblCompany2_2.Text = w_strKSYOZOK + "　様"

            ElseIf Len(w_strKYMEI) <> 0 And Len(w_strKSYOZOK) = 0 Then

                lblCompany_2.Visible = False
                If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_2.Visible = True
                End If
                lblCompany2_2.Text = w_strKYMEI + "　様"

            ElseIf Len(w_strKYMEI) = 0 And Len(w_strKSYOZOK) <> 0 Then

                lblCompany_2.Visible = False
                If StrComp(lblCompany2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                    lblCompany2_2.Visible = True
                End If
                lblCompany2_2.Text = w_strKSYOZOK + "　様"

            End If
        End If

        '請求日
        lblSYUKKA_DATE2.Text = NullToEmpty(Fields("請求日").Value)
        ' Slips two and three share the billing date, customer number and ID. Each slip-three
        ' value is copied from slip two, not read from the data again.
        lblSYUKKA_DATE3.Text = lblSYUKKA_DATE2.Text

        '顧客番号
        lblCUSTOMERNO2.Text = fldCUSTOMERNO.Text
        ' The customer number is read from slip one's control before the gift block blanks that
        ' control. This is why slips two and three keep the number on a gift record.
        lblCUSTOMERNO3.Text = lblCUSTOMERNO2.Text

        'ＩＤ
        lblID2.Text = fldID.Text
        lblID3.Text = lblID2.Text

        '氏名
        lblName1.Text = NullToEmpty(Fields("氏名").Value) + "　様"

        ' LblName2 always receives text, even when the branch above keeps it hidden. Only its
        ' visibility depends on the billing company fields.
        LblName2.Text = NullToEmpty(Fields("請求先氏名").Value) + "　様"
        ' Slip three's name is copied here, before a gift record can overwrite lblName1.
        lblNAME3.Text = lblName1.Text

        '郵便番号
        Field2.Text = NullToEmpty(Fields("請求先郵便番号").Value)

        '住所
        w_InsertCrLf = New InsertCrLf

        '住所は改行文字により、住所の内容を分割して描画する
        w_InsertCrLf.LineLength = w_InsertCrLf.GetMaxByteInCtrl(Me.CurrentPage, Me.lblADDRESS1, NullToEmpty(Fields("住所").Value))
        ' Slip one's address is measured and split with lblADDRESS1's own width before it is
        ' assigned.
        lblADDRESS1.Text = w_InsertCrLf.EditAddress(NullToEmpty(Fields("住所").Value))

        w_InsertCrLf.LineLength = w_InsertCrLf.GetMaxByteInCtrl(Me.CurrentPage, Me.lblADDRESS2, NullToEmpty(Fields("請求先住所").Value))
        ' Slip two prints the billing address, measured against lblADDRESS2.
        lblADDRESS2.Text = w_InsertCrLf.EditAddress(NullToEmpty(Fields("請求先住所").Value))

        w_InsertCrLf.LineLength = w_InsertCrLf.GetMaxByteInCtrl(Me.CurrentPage, Me.lblADDRESS3, NullToEmpty(Fields("住所").Value))
        ' Slip three prints the delivery address 住所, not the billing one. It is measured against
        ' lblADDRESS3 because that label may differ in width from lblADDRESS1.
        lblADDRESS3.Text = w_InsertCrLf.EditAddress(NullToEmpty(Fields("住所").Value))

        '電話番号
        lblTEL2.Text = NullToEmpty(Fields("請求先電話番号").Value)
        ' Slip three's phone is taken from fldTEL before a gift record replaces it.
        lblTEL3.Text = fldTEL.Text

        'ショップ名
        lblSHOP_NAME2.Text = fldSHOP_NAME.Text
        ' Shop name, postal code, address and phone print identically on all three slips. Each
        ' copy is taken from slip one's control.
        lblSHOP_NAME3.Text = lblSHOP_NAME2.Text

        'ショップ郵便番号
        lblJYUBIN2.Text = fldJYUBIN.Text
        lblJYUBIN3.Text = lblJYUBIN2.Text

        'ショップ住所
        lblJJUSYO1.Text = Me.SpaceToCrlf(NullToEmpty(Fields("ショップ住所").Value))
        ' SpaceToCrlf is applied once, and its result is shared by the three shop address labels.
        lblJJUSYO2.Text = lblJJUSYO1.Text
        lblJJUSYO3.Text = lblJJUSYO1.Text

        'ショップ電話番号
        lblJTEL2.Text = fldJTEL.Text
        lblJTEL3.Text = lblJTEL2.Text

        '商品
        lblITEM1.Text = NullToEmpty(Fields("商品ID1").Value) _
                        & Space(3) _
                        & NullToEmpty(Fields("商品名1").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品カラー1").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品サイズ1").Value)

        ' Each item label joins the ID, three spaces, the name, one space, the colour, one space
        ' and the size, even when parts are empty. Example: "A01", "シャツ", "白", "M" gives "A01
        ' シャツ 白 M". A slot with every part empty gives five spaces, which the blank-row check
        ' below trims to nothing.
        lblITEM2.Text = NullToEmpty(Fields("商品ID2").Value) _
                        & Space(3) _
                        & NullToEmpty(Fields("商品名2").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品カラー2").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品サイズ2").Value)

        lblITEM3.Text = NullToEmpty(Fields("商品ID3").Value) _
                        & Space(3) _
                        & NullToEmpty(Fields("商品名3").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品カラー3").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品サイズ3").Value)

        lblITEM4.Text = NullToEmpty(Fields("商品ID4").Value) _
                        & Space(3) _
                        & NullToEmpty(Fields("商品名4").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品カラー4").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品サイズ4").Value)


        lblITEM5.Text = NullToEmpty(Fields("商品ID5").Value) _
                        & Space(3) _
                        & NullToEmpty(Fields("商品名5").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品カラー5").Value) _
                        & Space(1) _
                        & NullToEmpty(Fields("商品サイズ5").Value)

        ' An item line that is blank after trimming prints no quantity or amount. This runs before
        ' the copies to slips two and three and before the unit-price step, so that row stays
        ' blank on all three slips.
        If Len(Trim(lblITEM1.Text)) = 0 Then
            ' A row whose ID is empty but whose name is set still counts as filled, because
            ' trimming leaves the name. Only a row with all four parts empty is blanked.
            fldITEM_SURYO1.Text = ""
            fldITEM_SURYO1.Text = ""

            fldITEM_GAKU1.Text = ""
            fldITEM_GAKU1.Text = ""
        End If
        If Len(Trim(lblITEM2.Text)) = 0 Then
            fldITEM_SURYO2.Text = ""
            fldITEM_SURYO2.Text = ""

            fldITEM_GAKU2.Text = ""
            fldITEM_GAKU2.Text = ""
        End If
        If Len(Trim(lblITEM3.Text)) = 0 Then
            fldITEM_SURYO3.Text = ""
            fldITEM_SURYO3.Text = ""
            fldITEM_GAKU3.Text = ""
            fldITEM_GAKU3.Text = ""
        End If
        If Len(Trim(lblITEM4.Text)) = 0 Then
            fldITEM_SURYO4.Text = ""
            fldITEM_SURYO4.Text = ""
            fldITEM_GAKU4.Text = ""
            fldITEM_GAKU4.Text = ""
        End If
        If Len(Trim(lblITEM5.Text)) = 0 Then
            fldITEM_SURYO5.Text = ""
            fldITEM_SURYO5.Text = ""
            fldITEM_GAKU5.Text = ""
            fldITEM_GAKU5.Text = ""
        End If


        ' These copies carry text only. Fonts are copied separately, after the size choice below,
        ' so copying fonts here would miss that choice.
        lblITEM21.Text = lblITEM1.Text
        lblITEM22.Text = lblITEM2.Text
        lblITEM23.Text = lblITEM3.Text
        lblITEM24.Text = lblITEM4.Text
        lblITEM25.Text = lblITEM5.Text

        lblITEM31.Text = lblITEM1.Text
        lblITEM32.Text = lblITEM2.Text
        lblITEM33.Text = lblITEM3.Text
        lblITEM34.Text = lblITEM4.Text
        lblITEM35.Text = lblITEM5.Text

        ' If the command line contains "-oldver", the font choice is skipped and the item labels
        ' keep the font they already had. Otherwise a line over 75 bytes by sjis.LenB gets the
        ' smaller font. A full-width character counts two bytes in Shift_JIS, so 38 full-width
        ' characters (76 bytes) already switch.
        If InStr(1, System.Environment.CommandLine, "-oldver") = 0 Then

            If sjis.LenB(lblITEM1.Text) > 75 Then
                lblITEM1.Font = mSmallItemNameFont
            Else
                lblITEM1.Font = mDefItemNameFont
            End If

            If sjis.LenB(lblITEM2.Text) > 75 Then
                lblITEM2.Font = mSmallItemNameFont
            Else
                lblITEM2.Font = mDefItemNameFont
            End If

            If sjis.LenB(lblITEM3.Text) > 75 Then
                lblITEM3.Font = mSmallItemNameFont
            Else
                lblITEM3.Font = mDefItemNameFont
            End If

            If sjis.LenB(lblITEM4.Text) > 75 Then
                lblITEM4.Font = mSmallItemNameFont
            Else
                lblITEM4.Font = mDefItemNameFont
            End If

            If sjis.LenB(lblITEM5.Text) > 75 Then
                lblITEM5.Font = mSmallItemNameFont
            Else
                lblITEM5.Font = mDefItemNameFont
            End If

        End If

        ' Slips two and three copy the font after it is chosen, so all three slips use the same
        ' size.
        lblITEM21.Font = lblITEM1.Font
        lblITEM22.Font = lblITEM2.Font
        lblITEM23.Font = lblITEM3.Font
        lblITEM24.Font = lblITEM4.Font
        lblITEM25.Font = lblITEM5.Font

        lblITEM31.Font = lblITEM1.Font
        lblITEM32.Font = lblITEM2.Font
        lblITEM33.Font = lblITEM3.Font
        lblITEM34.Font = lblITEM4.Font
        lblITEM35.Font = lblITEM5.Font

        ' Appending an empty string turns a Nothing Text into an empty string before the quantity
        ' is copied to slips two and three.
        lblITEM_SURYO21.Text = fldITEM_SURYO1.Text & ""
        lblITEM_SURYO22.Text = fldITEM_SURYO2.Text & ""
        lblITEM_SURYO23.Text = fldITEM_SURYO3.Text & ""
        lblITEM_SURYO24.Text = fldITEM_SURYO4.Text & ""
        lblITEM_SURYO25.Text = fldITEM_SURYO5.Text & ""

        lblITEM_SURYO31.Text = lblITEM_SURYO21.Text
        lblITEM_SURYO32.Text = lblITEM_SURYO22.Text
        lblITEM_SURYO33.Text = lblITEM_SURYO23.Text
        lblITEM_SURYO34.Text = lblITEM_SURYO24.Text
        lblITEM_SURYO35.Text = lblITEM_SURYO25.Text

        ' Amounts are copied after the blank-row step, so a blank row has no amount on any of the
        ' three slips.
        lblITEM_GAKU21.Text = fldITEM_GAKU1.Text

        lblITEM_GAKU22.Text = fldITEM_GAKU2.Text
        lblITEM_GAKU23.Text = fldITEM_GAKU3.Text
        lblITEM_GAKU24.Text = fldITEM_GAKU4.Text
        lblITEM_GAKU25.Text = fldITEM_GAKU5.Text


        lblITEM_GAKU31.Text = lblITEM_GAKU21.Text
        lblITEM_GAKU32.Text = lblITEM_GAKU22.Text
        lblITEM_GAKU33.Text = lblITEM_GAKU23.Text
        lblITEM_GAKU34.Text = lblITEM_GAKU24.Text
        lblITEM_GAKU35.Text = lblITEM_GAKU25.Text


        ' 消費税 0:内税/非課税,1:外税,2:内税
        If NullToZeroI(Fields("消費税").Value) = 0 Then
            ' When 消費税 is 0, no row carries the tax-included mark, whatever each item's own tax
            ' class holds.
            lblTAX_DIV1.Text = ""
            lblTAX_DIV2.Text = ""
            lblTAX_DIV3.Text = ""
            lblTAX_DIV4.Text = ""
            lblTAX_DIV5.Text = ""
        Else
            ' Only class 2 prints "税込". Class 0, class 1 and any other number print nothing.
            ' Example: classes 2, 1, 0 on rows one to three mark row one only.
            If NullToZeroI(Fields("消費税区分1").Value) = 2 Then    '0:内税/非課税,1:外税,2:内税
                lblTAX_DIV1.Text = "税込"
            Else
                lblTAX_DIV1.Text = ""
            End If

            If NullToZeroI(Fields("消費税区分2").Value) = 2 Then    '0:内税/非課税,1:外税,2:内税
                lblTAX_DIV2.Text = "税込"
            Else
                lblTAX_DIV2.Text = ""
            End If

            If NullToZeroI(Fields("消費税区分3").Value) = 2 Then    '0:内税/非課税,1:外税,2:内税
                lblTAX_DIV3.Text = "税込"
            Else
                lblTAX_DIV3.Text = ""
            End If

            If NullToZeroI(Fields("消費税区分4").Value) = 2 Then    '0:内税/非課税,1:外税,2:内税
                lblTAX_DIV4.Text = "税込"
            Else
                lblTAX_DIV4.Text = ""
            End If

            If NullToZeroI(Fields("消費税区分5").Value) = 2 Then    '0:内税/非課税,1:外税,2:内税
                lblTAX_DIV5.Text = "税込"
            Else
                lblTAX_DIV5.Text = ""
            End If
        End If

        'ページ２分割目
        lblTAX_DIV21.Text = lblTAX_DIV1.Text
        lblTAX_DIV22.Text = lblTAX_DIV2.Text
        lblTAX_DIV23.Text = lblTAX_DIV3.Text
        lblTAX_DIV24.Text = lblTAX_DIV4.Text
        lblTAX_DIV25.Text = lblTAX_DIV5.Text

        'ページ３分割目
        lblTAX_DIV31.Text = lblTAX_DIV1.Text
        lblTAX_DIV32.Text = lblTAX_DIV2.Text
        lblTAX_DIV33.Text = lblTAX_DIV3.Text
        lblTAX_DIV34.Text = lblTAX_DIV4.Text
        lblTAX_DIV35.Text = lblTAX_DIV5.Text


        '送料
        lblSOURYO2.Text = fldSOURYO.Text
        ' Shipping and fee are copied from slip one's fields here. Those copies, not the data
        ' fields, feed the totals read just below.
        lblSOURYO3.Text = lblSOURYO2.Text

        'クレジットカード
        lblHandling2.Text = fldHANDLING.Text & ""
        lblHandling3.Text = lblHandling2.Text

        Dim l_lngSouryou As Int64 '送料
        Dim l_lngHandling As Int64 'クレジットカード

        ' Shipping and fee are read from the slip-two labels here, before the shipping and fee
        ' blocks below blank those labels on non-final billing pages. Moving these reads lower
        ' would drop both amounts from the totals. Convert.ToInt64 rounds a fraction to the
        ' nearest whole number, with halves going to the even one.
        l_lngSouryou = Convert.ToInt64(StringLib.EmptyToZeroD(lblSOURYO2.Text))
        l_lngHandling = Convert.ToInt64(StringLib.EmptyToZeroD(lblHandling2.Text))

        '合計金額
        If w_blnMaxPage = True Then
            ' The grand total is goods plus shipping plus fee, less points and coupons, and prints
            ' only on the last delivery page. Example: 5,000 + 600 + 330 − 100 − 0 gives "5,830".
            lblGOK_GAKU1.Text = Format((NullToZeroI(Fields("商品代金").Value) + l_lngSouryou + l_lngHandling) - NullToZeroI(Fields("ポイント利用").Value) - NullToZeroI(Fields("クーポン利用").Value), "#,##0")
        Else
            ' Non-final delivery pages leave the total blank. Totals are not split across pages.
            lblGOK_GAKU1.Text = ""
        End If

        'ページ２分割目
        If w_blnMaxPage_Sei = True Then
            ' Same formula as slip one, but gated by the billing last-page flag. Example: goods
            ' 8,000, no shipping or fee, points 200 and coupons 300 give "7,500".
            lblGOK_GAKU2.Text = Format((NullToZeroI(Fields("商品代金").Value) + l_lngSouryou + l_lngHandling) - NullToZeroI(Fields("ポイント利用").Value) - NullToZeroI(Fields("クーポン利用").Value), "#,##0")
            lblGOK_GAKU3.Text = lblGOK_GAKU2.Text
        Else
            lblGOK_GAKU2.Text = String.Empty
            lblGOK_GAKU3.Text = String.Empty
        End If

        '消費税
        If NullToZeroI(Fields("消費税").Value) = 0 Then

            ' With 消費税 0, the tax field shows ZEIKOMI_LABEL on the last delivery page only. Slips
            ' two and three show it on the last billing page.
            If w_blnMaxPage = True Then
                fldTAX.Text = ZEIKOMI_LABEL
            Else
                fldTAX.Text = ""
            End If

            'ページ２分割目
            If w_blnMaxPage_Sei = True Then
                lblTAX2.Text = ZEIKOMI_LABEL
                lblTAX3.Text = ZEIKOMI_LABEL
            Else
                lblTAX2.Text = ""
                lblTAX3.Text = ""
            End If

            ' Alignment is set on every record in both branches: right for the label text here,
            ' centre for a tax amount below. A control would otherwise keep the alignment set for
            ' the previous record.
            fldTAX.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right
            lblTAX2.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right
            lblTAX3.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Right

            ' The six mask labels are shown only in the 消費税 0 case and hidden in the other case,
            ' so each record decides them afresh.
            If StrComp(lblMask1.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask1.Visible = True
            End If
            If StrComp(lblMask2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask2.Visible = True
            End If
            If StrComp(lblMask1_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask1_2.Visible = True
            End If
            If StrComp(lblMask2_2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask2_2.Visible = True
            End If
            If StrComp(lblMask1_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask1_3.Visible = True
            End If
            If StrComp(lblMask2_3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblMask2_3.Visible = True
            End If
        Else
            ' Example: on the last billing page that is not the last delivery page, fldTAX is
            ' blanked for slip one. Slips two and three still print the saved tax text.
            Dim strTax As String = fldTAX.Text

            If w_blnMaxPage = True Then

            Else
                fldTAX.Text = ""
                lblTAX2.Text = ""
            End If

            'ページ２分割目
            If w_blnMaxPage_Sei = True Then
                ' On the last billing page, slips two and three take the tax text from the first
                ' slip's tax field, as read before it was blanked above.
                lblTAX2.Text = strTax
            Else
                lblTAX2.Text = ""
            End If

            ' Slip three always mirrors slip two's tax text, including when it is blank.
            lblTAX3.Text = lblTAX2.Text

            fldTAX.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Center
            lblTAX2.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Center
            lblTAX3.Alignment = GrapeCity.ActiveReports.Document.Section.TextAlignment.Center

            ' Masks are hidden without a Tag check, since hiding never conflicts with a HIDDEN
            ' Tag.
            lblMask1.Visible = False
            lblMask2.Visible = False
            lblMask1_2.Visible = False
            lblMask2_2.Visible = False
            lblMask1_3.Visible = False
            lblMask2_3.Visible = False

        End If


        '請求額
        If w_blnMaxPage_Sei = True Then
            ' A missing billing amount prints "0" on the last billing page. Example: 12345.6
            ' prints "12,346".
            lblSEK_GAKU2.Text = String.Format("{0:#,##0}", NullToZeroD(Fields("請求額").Value))
        Else
            lblSEK_GAKU2.Text = ""
        End If

        ' Slip three copies slip two's billing amount, blank or not.
        lblSEK_GAKU3.Text = lblSEK_GAKU2.Text

        '単位
        lblTANI1.Text = NullToEmpty(Fields("単位1").Value)
        lblTANI2.Text = NullToEmpty(Fields("単位2").Value)
        lblTANI3.Text = NullToEmpty(Fields("単位3").Value)
        lblTANI4.Text = NullToEmpty(Fields("単位4").Value)
        lblTANI5.Text = NullToEmpty(Fields("単位5").Value)

        'ページ２分割目
        lblTANI21.Text = lblTANI1.Text
        lblTANI22.Text = lblTANI2.Text
        lblTANI23.Text = lblTANI3.Text
        lblTANI24.Text = lblTANI4.Text
        lblTANI25.Text = lblTANI5.Text

        'ページ３分割目
        lblTANI31.Text = lblTANI1.Text
        lblTANI32.Text = lblTANI2.Text
        lblTANI33.Text = lblTANI3.Text
        lblTANI34.Text = lblTANI4.Text
        lblTANI35.Text = lblTANI5.Text

        '単価
        If StringLib.EmptyToZeroD(fldITEM_SURYO1.Text & "") <> 0 Then
            ' The unit price is the line amount divided by the quantity, shown as a whole number.
            ' Example: 3,000 for 4 gives "750", and 1,000 for 3 gives "333". A zero or empty
            ' quantity leaves the price blank instead of dividing by zero.
            lblTANKA1.Text = Format(StringLib.EmptyToZeroD(fldITEM_GAKU1.Text & "") / StringLib.EmptyToZeroD(fldITEM_SURYO1.Text), "#,##0")
        Else
            ' A blank row reaches this step with an empty quantity, which reads as zero, so its
            ' price stays blank.
            lblTANKA1.Text = ""
        End If
        If StringLib.EmptyToZeroD(fldITEM_SURYO2.Text & "") <> 0 Then
            lblTANKA2.Text = Format(StringLib.EmptyToZeroD(fldITEM_GAKU2.Text & "") / StringLib.EmptyToZeroD(fldITEM_SURYO2.Text), "#,##0")
        Else
            lblTANKA2.Text = ""
        End If
        If StringLib.EmptyToZeroD(fldITEM_SURYO3.Text & "") <> 0 Then
            lblTANKA3.Text = Format(StringLib.EmptyToZeroD(fldITEM_GAKU3.Text & "") / StringLib.EmptyToZeroD(fldITEM_SURYO3.Text), "#,##0")
        Else
            lblTANKA3.Text = ""
        End If
        If StringLib.EmptyToZeroD(fldITEM_SURYO4.Text & "") <> 0 Then
            lblTANKA4.Text = Format(StringLib.EmptyToZeroD(fldITEM_GAKU4.Text & "") / StringLib.EmptyToZeroD(fldITEM_SURYO4.Text), "#,##0")
        Else
            lblTANKA4.Text = ""
        End If
        If StringLib.EmptyToZeroD(fldITEM_SURYO5.Text & "") <> 0 Then
            lblTANKA5.Text = Format(StringLib.EmptyToZeroD(fldITEM_GAKU5.Text & "") / StringLib.EmptyToZeroD(fldITEM_SURYO5.Text), "#,##0")
        Else
            lblTANKA5.Text = ""
        End If

        'ページ２分割目
        lblTANKA21.Text = lblTANKA1.Text
        lblTANKA22.Text = lblTANKA2.Text
        lblTANKA23.Text = lblTANKA3.Text
        lblTANKA24.Text = lblTANKA4.Text
        lblTANKA25.Text = lblTANKA5.Text

        'ページ３分割目
        lblTANKA31.Text = lblTANKA1.Text
        lblTANKA32.Text = lblTANKA2.Text
        lblTANKA33.Text = lblTANKA3.Text
        lblTANKA34.Text = lblTANKA4.Text
        lblTANKA35.Text = lblTANKA5.Text

        '支払期日
        lblShiharai2.Text = fldSIHARAI.Text & ""
        ' The payment due date is copied to slips two and three before the gift block blanks
        ' fldSIHARAI.
        lblShiharai3.Text = lblShiharai2.Text

        'オプション「請求先宛ギフト」対応
        Dim strGift As String = NullToEmpty(Fields("贈答先氏名").Value)

        ' A gift recipient turns the first slip into a delivery note for that recipient. This
        ' block must stay after the copies to slips two and three. Those slips already hold the
        ' customer's name, phone, customer number, unit prices and amounts, so only the first slip
        ' is readdressed and stripped of money.
        If Len(strGift) <> 0 Then
            bolNouhin = True
            ' Slips two and three copied the customer number earlier, so only the first slip loses
            ' it.
            fldCUSTOMERNO.Text = ""

            ' The gift company reuses the slip-one variables. Only lblCompany and lblCompany2 are
            ' updated, so slip three keeps the customer's company set earlier.
            w_strSYMEI = NullToEmpty(Fields("贈答先会社名").Value)
            w_strSSYOZOK = NullToEmpty(Fields("贈答先所属").Value)

            If Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) = 0 Then
                ' Neither gift company nor department: slip one's company lines are hidden,
                ' whatever the customer's company showed.
                lblCompany.Visible = False
                lblCompany2.Visible = False
            Else
                S_Edit_Company(w_strSYMEI, w_strSSYOZOK, lblCompany2)

                If bytcmpFlg <> 0 Then

                    If Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) <> 0 Then

                        If StrComp(lblCompany.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                            lblCompany.Visible = True
                        End If

                        If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                            lblCompany2.Visible = True
                        End If
                        lblCompany.Text = w_strSYMEI
                        lblCompany2.Text = w_strSSYOZOK
                    ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) = 0 Then
                        lblCompany.Visible = False
                        If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                            lblCompany2.Visible = True
                        End If
                        lblCompany2.Text = w_strSYMEI
                    ElseIf Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) <> 0 Then
                        lblCompany.Visible = False
                        If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                            lblCompany2.Visible = True
                        End If
                        lblCompany2.Text = w_strSSYOZOK
                    End If
                ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) <> 0 Then

                    If StrComp(lblCompany.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany.Visible = True
                    End If

                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If
                    lblCompany.Text = w_strSYMEI
                    lblCompany2.Text = w_strSSYOZOK
                ElseIf Len(w_strSYMEI) <> 0 And Len(w_strSSYOZOK) = 0 Then
                    lblCompany.Visible = False
                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If
                    lblCompany2.Text = w_strSYMEI
                ElseIf Len(w_strSYMEI) = 0 And Len(w_strSSYOZOK) <> 0 Then
                    lblCompany.Visible = False
                    If StrComp(lblCompany2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                        lblCompany2.Visible = True
                    End If
                    lblCompany2.Text = w_strSSYOZOK
                End If
            End If

            lblName1.Text = NullToEmpty(Fields("贈答先氏名").Value) + "　様"
            ' The gift address replaces the first slip's address only. Slip three already holds
            ' the customer's address.
            w_InsertCrLf.LineLength = w_InsertCrLf.GetMaxByteInCtrl(Me.CurrentPage, Me.lblADDRESS1, NullToEmpty(Fields("贈答先住所").Value))
            lblADDRESS1.Text = w_InsertCrLf.EditAddress(NullToEmpty(Fields("贈答先住所").Value))
            ' The gift postal code and phone replace slip one's values only. Slip three's phone
            ' was already copied from fldTEL.
            fldYUBIN.Text = NullToEmpty(Fields("贈答先郵便番号").Value)
            fldTEL.Text = NullToEmpty(Fields("贈答先電話番号").Value)

            '金額は表示しない
            lblTANKA1.Text = ""
            ' Unit prices and amounts on slip one are cleared after slips two and three received
            ' their copies. The gift slip therefore shows goods and quantities without money.
            lblTANKA2.Text = ""
            lblTANKA3.Text = ""
            lblTANKA4.Text = ""
            lblTANKA5.Text = ""
            fldITEM_GAKU1.Text = ""
            fldITEM_GAKU2.Text = ""
            fldITEM_GAKU3.Text = ""
            fldITEM_GAKU4.Text = ""
            fldITEM_GAKU5.Text = ""

            '0:内税/非課税,1:外税,2:内税
            lblTAX_DIV1.Text = ""
            ' The tax-included marks on slip one are cleared as well, so no money-related wording
            ' remains on the gift slip.
            lblTAX_DIV2.Text = ""
            lblTAX_DIV3.Text = ""
            lblTAX_DIV4.Text = ""
            lblTAX_DIV5.Text = ""

            ' The shipping and fee controls hidden here are never switched back on later in this
            ' method for a gift record. The shipping and fee checks below can only hide slip one's
            ' controls.
            lblSOURYO_TITLE.Visible = False
            fldSOURYO.Text = ""
            lblZEUNIKI_TITLE1.Visible = False

            Label102.Visible = False
            fldHANDLING.Text = ""
            lblHtax_div1.Visible = False

            ' The total, tax and billing amount fields on slip one are blanked. fldSEK_GAKU is
            ' cleared only in this branch.
            lblGOK_GAKU1.Text = ""
            fldTAX.Text = ""
            fldSEK_GAKU.Text = ""

            ' The payment and point controls are hidden, and their texts cleared, so the gift slip
            ' carries no payment terms.
            lblShiharai.Visible = False
            Line196.Visible = False
            Label107.Visible = False
            Label108.Visible = False
            fldPoint.Text = ""
            fldSIHARAI.Text = ""

            ' The orderer line is the only slip-one control this branch switches on. It is hidden
            ' again in the non-gift branch.
            If StrComp(lblOrder2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblOrder2.Visible = True
            End If
            ' Names the orderer, with honorific, on the gift slip.
            lblOrder2.Text = NullToEmpty(Fields("氏名").Value) & "　様 ご依頼分"
        Else
            ' Restores the controls that a gift record hides, since the previous record may have
            ' been a gift.
            lblSOURYO_TITLE.Visible = True
            ' Every control hidden by the gift branch is switched back on here. The shipping, fee
            ' and point checks below then hide again whatever does not apply to this record.
            lblZEUNIKI_TITLE1.Visible = True
            lblHtax_div1.Visible = True
            Label102.Visible = True
            lblShiharai.Visible = True
            Line196.Visible = True
            Label107.Visible = True
            Label108.Visible = True
            lblOrder2.Visible = False
        End If

        'ページ２分割目
        lblSOURYO_TITLE2.Visible = True
        ' Slip two and three shipping controls are switched on for every record, before the test
        ' below decides whether to hide them.
        lblSOURYO_TITLE3.Visible = True
        lblZEINUKI_TITLE2.Visible = True
        lblZEINUKI_TITLE.Visible = True

        '送料区分
        If NullToZeroI(Fields("送料").Value) = 0 OrElse w_blnMaxPage = False Then
            ' Shipping shows on slip one only when the 送料 field is nonzero and this is the last
            ' delivery page. Example: shipping 600 on page 1 of 2 is hidden, and on page 2 it
            ' prints.
            lblSOURYO_TITLE.Visible = False
            fldSOURYO.Text = ""
            lblZEUNIKI_TITLE1.Visible = False
        End If

        'ページ２分割目
        If NullToZeroI(Fields("送料").Value) = 0 OrElse w_blnMaxPage_Sei = False Then
            ' Slips two and three apply the same zero test, but gated by the billing last-page
            ' flag.
            lblSOURYO_TITLE2.Visible = False
            lblSOURYO_TITLE3.Visible = False
            lblSOURYO2.Text = ""
            lblSOURYO3.Text = ""
            lblZEINUKI_TITLE2.Visible = False
            lblZEINUKI_TITLE.Visible = False
        End If

        '決済手数料
        Label104.Visible = True
        Label106.Visible = True
        lblHtax_div2.Visible = True
        lblHtax_div3.Visible = True

        ' Slip one's fee controls are not switched on in this section. They rely on the gift or
        ' non-gift branch above, and this test can only hide them.
        If NullToZeroI(Fields("決済手数料").Value) = 0 OrElse w_blnMaxPage = False Then
            Label102.Visible = False
            fldHANDLING.Text = ""
            lblHtax_div1.Visible = False
        End If
        If NullToZeroI(Fields("決済手数料").Value) = 0 OrElse w_blnMaxPage_Sei = False Then
            Label104.Visible = False
            Label106.Visible = False
            lblHandling2.Text = ""
            lblHandling3.Text = ""
            lblHtax_div2.Visible = False
            lblHtax_div3.Visible = False
        End If

        ' ポイント利用等
        Label109.Visible = True
        Label110.Visible = True
        Label111.Visible = True
        Label112.Visible = True
        ' Points on slip one use Label107, Label108 and fldPoint. Slips two and three use Label109
        ' to Label112 with fldPoint2 and fldPoint3, which are blanked here but not filled in this
        ' method.
        If NullToZeroI(Fields("ポイント利用等").Value) = 0 OrElse w_blnMaxPage = False Then
            Label107.Visible = False
            fldPoint.Text = ""
            Label108.Visible = False
        End If
        If NullToZeroI(Fields("ポイント利用等").Value) = 0 OrElse w_blnMaxPage_Sei = False Then
            Label109.Visible = False
            fldPoint2.Text = ""
            fldPoint3.Text = ""
            Label110.Visible = False
            Label111.Visible = False
            Label112.Visible = False
        End If

        '送料 消費税区分
        If NullToZeroI(Fields("消費税").Value) = 0 Then
            ' With 消費税 0, the shipping suffix is plain "円". Otherwise any nonzero Shipping_taxkbn
            ' gives "円(税込)" and zero gives "円(税抜)". Non-final delivery pages leave it blank.
            If w_blnMaxPage = True Then
                lblZEUNIKI_TITLE1.Text = "円"
            Else
                lblZEUNIKI_TITLE1.Text = ""
            End If
        Else
            If NullToZeroI(Fields("Shipping_taxkbn").Value) <> 0 Then
                If w_blnMaxPage = True Then
                    lblZEUNIKI_TITLE1.Text = "円(税込)"
                Else
                    lblZEUNIKI_TITLE1.Text = ""
                End If
                ' mbytShipping_taxkbn and mbytHandling_taxkbn are class fields set only when 消費税
                ' is nonzero. With 消費税 0 they keep the value from the last record that set them.
                mbytShipping_taxkbn = 1
            Else
                If w_blnMaxPage = True Then
                    lblZEUNIKI_TITLE1.Text = "円(税抜)"
                Else
                    lblZEUNIKI_TITLE1.Text = ""
                End If
                mbytShipping_taxkbn = 0
            End If
        End If

        '決済手数料 消費税区分
        If NullToZeroI(Fields("消費税").Value) = 0 Then
            ' The fee suffix follows the same rules as the shipping suffix, using Handling_taxkbn.
            If w_blnMaxPage = True Then
                lblHtax_div1.Text = "円"
            Else
                lblHtax_div1.Text = ""
            End If
        Else
            If NullToZeroI(Fields("Handling_taxkbn").Value) <> 0 Then
                If w_blnMaxPage = True Then
                    lblHtax_div1.Text = "円(税込)"
                Else
                    lblHtax_div1.Text = ""
                End If
                mbytHandling_taxkbn = 1
            Else
                If w_blnMaxPage = True Then
                    lblHtax_div1.Text = "円(税抜)"
                Else
                    lblHtax_div1.Text = ""
                End If
                mbytHandling_taxkbn = 0
            End If
        End If

        'ページ２・３分割目
        lblZEINUKI_TITLE2.Text = lblZEUNIKI_TITLE1.Text
        ' Slips two and three copy slip one's suffixes, which were chosen using w_blnMaxPage, so
        ' their suffix text follows the delivery last-page flag.
        lblZEINUKI_TITLE.Text = lblZEUNIKI_TITLE1.Text
        lblHtax_div2.Text = lblHtax_div1.Text
        lblHtax_div3.Text = lblHtax_div1.Text

        '請求先情報
        lblSeiInfo1.Text = ""   '初期化
        ' All three lines are cleared first, so a layout that uses fewer lines leaves no text from
        ' the previous record.
        lblSeiInfo2.Text = ""   '初期化
        lblSeiInfo3.Text = ""   '初期化

        ' These are read straight from the billing fields again, independent of the variables used
        ' for the billing company labels.
        astr会社名 = NullToEmpty(Fields("請求先会社名").Value)
        astr所属 = NullToEmpty(Fields("請求先所属").Value)
        astr氏名 = NullToEmpty(Fields("請求先氏名").Value) + "　様"

        ' Lines are filled from the top in the order company, department, name with honorific,
        ' skipping empty parts. Example: company only gives the company on line one and the name
        ' on line two, with line three blank.
        If Len(astr会社名) > 0 And Len(astr所属) > 0 Then
            ' A label tagged HIDDEN is skipped but the later lines are still filled. Text does not
            ' move up to fill a skipped line.
            If StrComp(lblSeiInfo1.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo1.Text = astr会社名
            End If
            If StrComp(lblSeiInfo2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo2.Text = astr所属
            End If
            If StrComp(lblSeiInfo3.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo3.Text = astr氏名
            End If
        ElseIf Len(astr会社名) <> 0 Then

            If StrComp(lblSeiInfo1.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo1.Text = astr会社名
            End If

            If StrComp(lblSeiInfo2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo2.Text = astr氏名
            End If

        ElseIf Len(astr所属) > 0 Then

            If StrComp(lblSeiInfo1.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo1.Text = astr所属
            End If

            If StrComp(lblSeiInfo2.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                lblSeiInfo2.Text = astr氏名
            End If

        Else

            If StrComp(lblSeiInfo1.Tag, "HIDDEN", CompareMethod.Binary) <> 0 Then
                ' With neither company nor department, only the name with honorific prints, on
                ' line one.
                lblSeiInfo1.Text = astr氏名
            End If

        End If

        '軽減税率
        lblReducedWord1.Visible = False
        ' Every reduced-tax control is hidden first on every record. The block below shows them
        ' again only when the reduced rate applies.
        lblReducedWord2.Visible = False
        lblReducedWord3.Visible = False
        lblReducedKbn1.Visible = False
        lblReducedKbn2.Visible = False
        lblReducedKbn3.Visible = False
        lblReducedKbn4.Visible = False
        lblReducedKbn5.Visible = False
        lblReducedKbn21.Visible = False
        lblReducedKbn22.Visible = False
        lblReducedKbn23.Visible = False
        lblReducedKbn24.Visible = False
        lblReducedKbn25.Visible = False
        lblReducedKbn31.Visible = False
        lblReducedKbn32.Visible = False
        lblReducedKbn33.Visible = False
        lblReducedKbn34.Visible = False
        lblReducedKbn35.Visible = False

        ' A DBNull date converts to an empty string, so it takes the Date.MinValue branch.
        If Not String.IsNullOrEmpty(Fields("税率基準日").Value.ToString) Then
            ' CDate converts the field value, so a non-empty value that is not a valid date throws
            ' here rather than falling back to Date.MinValue.
            _zeiInfo.KijunDate = CDate(Fields("税率基準日").Value)
        Else
            _zeiInfo.KijunDate = Date.MinValue
        End If

        ' With Date.MinValue as the base date, marks appear only if ReducedStartDate is also
        ' Date.MinValue.
        If _zeiInfo.ReducedStartDate <= _zeiInfo.KijunDate Then   '軽減税率の場合のみ処理を実施する

            ' The same wording is built from the billing last-page flag and is shared by all three
            ' slips.
            Dim strYoto As String

            ' The wording is built once from the billing last-page flag and shared by all three
            ' slips.
            strYoto = MakeReducedWord(w_blnMaxPage_Sei)

            ' On a gift slip the first slip carries no amounts, so its reduced-tax wording and
            ' marks stay hidden. Slips two and three still get them.
            If bolNouhin = False Then

                '１ページ目
                If String.Compare(lblReducedWord1.Tag, "HIDDEN") <> 0 Then
                    ' String.Compare here is case-sensitive, like the binary StrComp checks above.
                    ' A Tag of Nothing compares unequal to "HIDDEN", so an untagged control is
                    ' shown.
                    lblReducedWord1.Visible = True
                    lblReducedWord1.Text = strYoto
                End If


                If String.Compare(lblReducedKbn1.Tag, "HIDDEN") <> 0 Then
                    ' Row numbers 1 to 5 match item lines one to five. The same numbers are passed
                    ' for slips two and three, so the marks line up on every slip.
                    lblReducedKbn1.Visible = IsVisibleReducedKbn(1)
                End If
                If String.Compare(lblReducedKbn2.Tag, "HIDDEN") <> 0 Then
                    lblReducedKbn2.Visible = IsVisibleReducedKbn(2)
                End If
                If String.Compare(lblReducedKbn3.Tag, "HIDDEN") <> 0 Then
                    lblReducedKbn3.Visible = IsVisibleReducedKbn(3)
                End If
                If String.Compare(lblReducedKbn4.Tag, "HIDDEN") <> 0 Then
                    lblReducedKbn4.Visible = IsVisibleReducedKbn(4)

                End If
                If String.Compare(lblReducedKbn5.Tag, "HIDDEN") <> 0 Then
                    lblReducedKbn5.Visible = IsVisibleReducedKbn(5)
                End If
            End If

            '２ページ目
            If String.Compare(lblReducedWord2.Tag, "HIDDEN") <> 0 Then
                lblReducedWord2.Visible = True
                lblReducedWord2.Text = strYoto
            End If

            If String.Compare(lblReducedKbn21.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn21.Visible = IsVisibleReducedKbn(1)
            End If
            If String.Compare(lblReducedKbn22.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn22.Visible = IsVisibleReducedKbn(2)
            End If
            If String.Compare(lblReducedKbn23.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn23.Visible = IsVisibleReducedKbn(3)
            End If
            If String.Compare(lblReducedKbn24.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn24.Visible = IsVisibleReducedKbn(4)
            End If
            If String.Compare(lblReducedKbn25.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn25.Visible = IsVisibleReducedKbn(5)
            End If

            '３ページ目
            If String.Compare(lblReducedWord3.Tag, "HIDDEN") <> 0 Then
                lblReducedWord3.Visible = True
                lblReducedWord3.Text = strYoto
            End If

            If String.Compare(lblReducedKbn31.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn31.Visible = IsVisibleReducedKbn(1)
            End If
            If String.Compare(lblReducedKbn32.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn32.Visible = IsVisibleReducedKbn(2)
            End If
            If String.Compare(lblReducedKbn33.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn33.Visible = IsVisibleReducedKbn(3)
            End If
            If String.Compare(lblReducedKbn34.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn34.Visible = IsVisibleReducedKbn(4)
            End If
            If String.Compare(lblReducedKbn35.Tag, "HIDDEN") <> 0 Then
                lblReducedKbn35.Visible = IsVisibleReducedKbn(5)
            End If

        End If

        '注文番号
        If String.IsNullOrWhiteSpace(fldORDERNO.Text) Then
            ' An order number that is empty or only whitespace hides its title. Each slip tests
            ' its own field, so the three titles can differ on one record.
            lblOrderNoTitle.Visible = False
        Else
            If String.Compare(lblOrderNoTitle.Tag, "HIDDEN") <> 0 Then
                lblOrderNoTitle.Visible = True
            End If
        End If

        If String.IsNullOrWhiteSpace(fldORDERNO2.Text) Then
            lblOrderNoTitle2.Visible = False
        Else
            If String.Compare(lblOrderNoTitle2.Tag, "HIDDEN") <> 0 Then
                lblOrderNoTitle2.Visible = True
            End If
        End If

        If String.IsNullOrWhiteSpace(fldORDERNO3.Text) Then
            lblOrderNoTitle3.Visible = False
        Else
            If String.Compare(lblOrderNoTitle3.Tag, "HIDDEN") <> 0 Then
                lblOrderNoTitle3.Visible = True
            End If
        End If

    End Sub

#End Region

End Class
