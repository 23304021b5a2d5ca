Imports Tortevex.Tsuhan.Common
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Fills one row of three copies. Copy 1 uses PAGENO and Go_Bint, while copies 2 and 3 use
    ''' SEIPAGENO and Go2_Bint and mostly mirror each other. A control whose Tag is "HIDDEN" is
    ''' never switched visible here, though it may still be hidden.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        ' mbytHTaxKbn1 picks between the two company-layout branches below. The flags after it
        ' drive the rest of the method: two last-page flags and the gift-layout flag.
        Dim mbytHTaxKbn1 As Byte
        ' Go_Bint and Go2_Bint are worked out once from the page fields. Every total, tax,
        ' shipping, fee and point block further down then reads them, so they must be set before
        ' any of those blocks run.
        Dim Go_Bint As Boolean
        Dim Go2_Bint As Boolean
        ' Kon_SyokiField starts False on each row. Only the gift-recipient branch sets it, and the
        ' reduced-rate block near the end reads it to decide whether copy 1 gets its marks.
        Dim Kon_SyokiField As Boolean = False
        ' One InsertCrLf instance is created further down and reused for the orderer, billing,
        ' copy 3 and gift-recipient addresses.
        Dim aCONVERT3 As InsertCrLf

        '頁番号編集

        '頁番号
        lblPageNo.Text = NullToZeroI(Me.Fields("PAGENO").Value) & "/" & NullToZeroI(Me.Fields("MAXPAGENO").Value)
        ' A single-page set prints no page number.
        If NullToZeroI(Me.Fields("MAXPAGENO").Value) = 1 Then
            ' Clearing the label does not affect Go_Bint, which compares the fields themselves.
            ' When PAGENO is also 1, that single page still counts as the last page.
            lblPageNo.Text = String.Empty
        End If

        '正頁番号
        lblPageNo2.Text = NullToZeroI(Me.Fields("SEIPAGENO").Value) & "/" & NullToZeroI(Me.Fields("MAXSEIPAGENO").Value)
        ' Copy 2 keeps its own page count, so copy 1 can print "1/2" while copy 2's label is empty
        ' because MAXSEIPAGENO is 1.
        If NullToZeroI(Me.Fields("MAXSEIPAGENO").Value) = 1 Then
            lblPageNo2.Text = String.Empty
        End If

        ' Copy 3 repeats copy 2's page number, so it follows the SEIPAGENO count, not PAGENO.
        lblPageNo3.Text = lblPageNo2.Text

        'No.1でデータがある頁だけ「下記の通りご請求いたします」を表示
        Go_Bint = False
        ' Go_Bint is true only on the last page of copy 1. Totals, tax, shipping, fee and points
        ' print only there, so page 2 of 3 shows them blank.
        If NullToZeroI(Me.Fields("PAGENO").Value) = NullToZeroI(Me.Fields("MAXPAGENO").Value) Then
            ' For example, PAGENO 3 with MAXPAGENO 3 sets the flag, while PAGENO 2 of 3 leaves it
            ' False and blanks copy 1's totals on that page.
            Go_Bint = True
        End If

        'No2でデータがある頁だけ「下記の通りご請求いたします」を表示
        Go2_Bint = False
        ' Go2_Bint is the same test for copies 2 and 3, counted by SEIPAGENO and MAXSEIPAGENO,
        ' which can differ from copy 1's page count.
        If NullToZeroI(Me.Fields("SEIPAGENO").Value) = NullToZeroI(Me.Fields("MAXSEIPAGENO").Value) Then
            ' For example, SEIPAGENO 1 of MAXSEIPAGENO 1 sets Go2_Bint even while copy 1 is on
            ' page 1 of 2. Copies 2 and 3 can then show totals on a page where copy 1 shows none.
            Go2_Bint = True
        End If


        '会社名、所属編集  20151125EDIT
        Dim SS_Str As String
        Dim SS2_Str As String

        ' These are the orderer's company and affiliation. Which of them is empty picks one of
        ' four layouts for copies 1 and 3 below.
        SS_Str = NullToEmpty(Me.Fields("会社名").Value)
        SS2_Str = NullToEmpty(Me.Fields("所属").Value)

        ' With both values empty, all four company labels on copies 1 and 3 are hidden with no Tag
        ' check, because hiding is allowed whatever the Tag says.
        If Len(SS_Str) = 0 And Len(SS2_Str) = 0 Then    '会社名、所属両方ない場合は非表示
            lblCompany.Visible = False
            lblCompany2.Visible = False

            lblCompany_3.Visible = False
            lblCompany2_3.Visible = False
        Else


            S_Edit_Company(SS_Str, SS2_Str, lblCompany2)    '先頭に全角スペースを入れる



            ' Both branches of this test set the same labels to the same values and visibility. A
            ' layout change made in one must be repeated in the other to keep them in step.
            If mbytHTaxKbn1 <> 0 Then  '通常発行

                ' With both values present, the company goes on the first line and the affiliation
                ' on the second. Copy 3 repeats copy 1; for example, "ABC" and "Sales" print "ABC"
                ' above "Sales" on both copies.
                If Len(SS_Str) <> 0 And Len(SS2_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示


                    ' Every switch to visible checks the "HIDDEN" tag first, so a layout can
                    ' suppress a control for good. Any new Visible = True should keep this check.
                    If Not StrComp(lblCompany.Tag, "HIDDEN") = 0 Then
                        lblCompany.Visible = True
                    End If

                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If

                    If Not StrComp(lblCompany_3.Tag, "HIDDEN") = 0 Then
                        lblCompany_3.Visible = True
                    End If

                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If


                    ' Copy 1's labels get the orderer here. A gift row later overwrites only
                    ' lblCompany and lblCompany2, so copy 3 keeps these values.
                    lblCompany.Text = SS_Str
                    lblCompany2.Text = SS2_Str

                    lblCompany_3.Text = SS_Str
                    lblCompany2_3.Text = SS2_Str


                ElseIf Len(SS_Str) <> 0 And Len(SS2_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                    ' With only one value present, the first line is hidden and the value goes on
                    ' the second line, next to the name.
                    lblCompany.Visible = False

                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If

                    lblCompany_3.Visible = False

                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If


                    lblCompany2.Text = SS_Str

                    lblCompany2_3.Text = SS_Str

                ElseIf Len(SS_Str) = 0 And Len(SS2_Str) <> 0 Then    '所属のみの場合は所属を連続表示

                    ' An affiliation alone follows the same shape as a company alone: the first
                    ' line is hidden and the affiliation takes the second line on copies 1 and 3.
                    lblCompany.Visible = False

                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If

                    lblCompany_3.Visible = False

                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If


                    lblCompany2.Text = SS2_Str
                    lblCompany2_3.Text = SS2_Str
                End If

            Else '下代請求書発行の場合の会社名に連続出力と２行目のみ、の条件分岐 2016/04/12
                If Len(SS_Str) <> 0 And Len(SS2_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示

                    If Not StrComp(lblCompany.Tag, "HIDDEN") = 0 Then
                        lblCompany.Visible = True
                    End If

                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If

                    If Not StrComp(lblCompany_3.Tag, "HIDDEN") = 0 Then
                        lblCompany_3.Visible = True
                    End If

                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If


                    lblCompany.Text = SS_Str
                    lblCompany2.Text = SS2_Str

                    lblCompany_3.Text = SS_Str
                    lblCompany2_3.Text = SS2_Str


                ElseIf Len(SS_Str) <> 0 And Len(SS2_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                    lblCompany.Visible = False

                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If

                    lblCompany_3.Visible = False

                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If


                    lblCompany2.Text = SS_Str
                    lblCompany2_3.Text = SS_Str



                ElseIf Len(SS_Str) = 0 And Len(SS2_Str) <> 0 Then    '所属のみの場合は所属を２行目に表示

                    lblCompany.Visible = False
                    If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                        lblCompany2.Visible = True
                    End If
                    lblCompany_3.Visible = False
                    If Not StrComp(lblCompany2_3.Tag, "HIDDEN") = 0 Then
                        lblCompany2_3.Visible = True
                    End If

                    lblCompany2.Text = SS2_Str
                    lblCompany2_3.Text = SS2_Str

                End If
            End If

        End If


        '請求先会社名、所属編集 
        Dim SS5_Str As String
        Dim SS6_Str As String

        ' The billing company and affiliation feed copy 2's address block. Unlike the orderer's
        ' block, here the honorific is attached to whichever label prints last.
        SS5_Str = NullToEmpty(Me.Fields("請求先会社名").Value)
        SS6_Str = NullToEmpty(Me.Fields("請求先所属").Value)

        ' With no billing company or affiliation, the plain billing name label is used. Otherwise
        ' the honorific moves onto the company block.
        If Len(SS5_Str) = 0 And Len(SS6_Str) = 0 Then    '会社名、所属両方ない場合は通常の名称表示
            ' With no billing company or affiliation, both company labels are hidden and LblName2,
            ' filled further down from 請求先氏名 with the honorific, carries the billing name.
            lblCompany_2.Visible = False
            lblCompany2_2.Visible = False

            If Not StrComp(LblName2.Tag, "HIDDEN") = 0 Then
                LblName2.Visible = True
            End If

        Else
            ' LblName2 is hidden with no Tag check, so the company block alone names the billing
            ' party. Its text is still filled further down but does not print.
            LblName2.Visible = False   '通常の名称表示は使わない

            S_Edit_Company(SS5_Str, SS6_Str, lblCompany2_2)    '先頭に全角スペースを入れる

            ' As in the orderer's block, both branches of this test are identical, so any edit has
            ' to be made in both places.
            If mbytHTaxKbn1 <> 0 Then  '通常発行

                If Len(SS5_Str) <> 0 And Len(SS6_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示


                    If Not StrComp(lblCompany_2.Tag, "HIDDEN") = 0 Then
                        lblCompany_2.Visible = True
                    End If

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany_2.Text = SS5_Str
                    ' The full-width space and 様 go on the last line printed in the billing block.
                    lblCompany2_2.Text = SS6_Str & "　様"

                ElseIf Len(SS5_Str) <> 0 And Len(SS6_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                    lblCompany_2.Visible = False

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany2_2.Text = SS5_Str & "　様"

                ElseIf Len(SS5_Str) = 0 And Len(SS6_Str) <> 0 Then    '所属のみの場合は所属を連続表示

                    lblCompany_2.Visible = False

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany2_2.Text = SS6_Str & "　様"

                End If

            Else '下代請求書発行の場合の会社名に連続出力と２行目のみ、の条件分岐 2016/04/12
                If Len(SS5_Str) <> 0 And Len(SS6_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示


                    If Not StrComp(lblCompany_2.Tag, "HIDDEN") = 0 Then
                        lblCompany_2.Visible = True
                    End If

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If


                    lblCompany_2.Text = SS5_Str
                    lblCompany2_2.Text = SS6_Str & "　様"

                ElseIf Len(SS5_Str) <> 0 And Len(SS6_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                    lblCompany_2.Visible = False

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany2_2.Text = SS5_Str & "　様"

                ElseIf Len(SS5_Str) = 0 And Len(SS6_Str) <> 0 Then    '所属のみの場合は所属を２行目に表示


                    lblCompany_2.Visible = False

                    If Not StrComp(lblCompany2_2.Tag, "HIDDEN") = 0 Then
                        lblCompany2_2.Visible = True
                    End If

                    lblCompany2_2.Text = SS6_Str & "　様"

                End If
            End If

        End If


        '請求日
        lblSYUKKA_DATE2.Text = NullToEmpty(Me.Fields("請求日").Value)
        ' Copy 3 copies copy 2's label text instead of reading the field again, so the two billing
        ' dates always match.
        lblSYUKKA_DATE3.Text = lblSYUKKA_DATE2.Text

        ' Copies 2 and 3 take the customer number before the gift layout clears fldCUSTOMERNO
        ' further down, so they keep it while copy 1 loses it. Moving this copy below the gift
        ' block would blank all three.
        lblCUSTOMERNO2.Text = fldCUSTOMERNO.Text
        lblCUSTOMERNO3.Text = lblCUSTOMERNO2.Text

        ' The ID is copied from copy 1's field. This method never changes fldID afterwards, so all
        ' three copies show the same ID in both layouts.
        lblID2.Text = fldID.Text
        lblID3.Text = lblID2.Text


        '氏名
        lblName1.Text = NullToEmpty(Me.Fields("氏名").Value) & "　様"
        ' LblName2 gets the billing name with the full-width space and 様 even when the company
        ' block hides it. With an empty name it reads only that suffix.
        LblName2.Text = NullToEmpty(Me.Fields("請求先氏名").Value) & "　様"
        ' Copy 3 takes the orderer's name here, before the gift block replaces lblName1 with the
        ' recipient. Copy 3 therefore always shows the orderer.
        lblNAME3.Text = lblName1.Text


        '請求先郵便番号
        Field2.Text = NullToEmpty(Me.Fields("請求先郵便番号").Value)

        '請求先住所
        aCONVERT3 = New InsertCrLf()
        ' One converter serves three labels. LineLength is set again before each EditAddress call
        ' because each label has its own control and text.
        aCONVERT3.LineLength = aCONVERT3.GetMaxByteInCtrl(Me.CurrentPage, lblADDRESS1, NullToEmpty(Me.Fields("住所").Value))
        ' LineLength is worked out from the target control and the text, and EditAddress then lays
        ' the same text out with it. A gift row later repeats both steps on lblADDRESS1 for the
        ' recipient.
        lblADDRESS1.Text = aCONVERT3.EditAddress(NullToEmpty(Me.Fields("住所").Value))

        aCONVERT3.LineLength = aCONVERT3.GetMaxByteInCtrl(Me.CurrentPage, lblADDRESS2, NullToEmpty(Me.Fields("請求先住所").Value))
        ' Copy 2's address uses the billing address field, measured against lblADDRESS2's own
        ' control, so its line breaks can differ from copy 1's.
        lblADDRESS2.Text = aCONVERT3.EditAddress(NullToEmpty(Me.Fields("請求先住所").Value))

        '438
        aCONVERT3.LineLength = aCONVERT3.GetMaxByteInCtrl(Me.CurrentPage, lblADDRESS3, NullToEmpty(Me.Fields("住所").Value))
        ' Copy 3 reads 住所 directly instead of copying lblADDRESS1. The gift layout's later rewrite
        ' of lblADDRESS1 therefore does not reach copy 3.
        lblADDRESS3.Text = aCONVERT3.EditAddress(NullToEmpty(Me.Fields("住所").Value))


        '請求先電話番号
        lblTEL2.Text = NullToEmpty(Me.Fields("請求先電話番号").Value)
        ' Copy 3 takes fldTEL before the gift block overwrites it with the recipient's phone, so
        ' copy 3 keeps the orderer's number.
        lblTEL3.Text = fldTEL.Text


        ' Shop name, postcode and phone are copied from copy 1's fields. This method does not
        ' change those fields later, so all three copies match.
        lblSHOP_NAME2.Text = fldSHOP_NAME.Text
        lblSHOP_NAME3.Text = lblSHOP_NAME2.Text

        lblJYUBIN2.Text = fldJYUBIN.Text
        lblJYUBIN3.Text = lblJYUBIN2.Text

        ' SpaceToCrlf runs once and its result is shared by all three shop-address labels.
        lblJJUSYO1.Text = SpaceToCrlf(NullToEmpty(Me.Fields("ショップ住所").Value))
        lblJJUSYO2.Text = lblJJUSYO1.Text
        lblJJUSYO3.Text = lblJJUSYO1.Text

        lblJTEL2.Text = fldJTEL.Text
        lblJTEL3.Text = lblJTEL2.Text



        ' Line text is ID, three spaces, name, one space, colour, one space, size. For example ID
        ' "A01", name "Shirt", colour "Red", size "M" give "A01   Shirt Red M". An empty row still
        ' yields five spaces, which is why the checks below use Trim.
        lblITEM1.Text = NullToEmpty(Me.Fields("商品ID1").Value) & Space(3) & NullToEmpty(Me.Fields("商品名1").Value) & Space(1) & NullToEmpty(Me.Fields("商品カラー1").Value) & Space(1) & NullToEmpty(Me.Fields("商品サイズ1").Value)
        lblITEM2.Text = NullToEmpty(Me.Fields("商品ID2").Value) & Space(3) & NullToEmpty(Me.Fields("商品名2").Value) & Space(1) & NullToEmpty(Me.Fields("商品カラー2").Value) & Space(1) & NullToEmpty(Me.Fields("商品サイズ2").Value)
        lblITEM3.Text = NullToEmpty(Me.Fields("商品ID3").Value) & Space(3) & NullToEmpty(Me.Fields("商品名3").Value) & Space(1) & NullToEmpty(Me.Fields("商品カラー3").Value) & Space(1) & NullToEmpty(Me.Fields("商品サイズ3").Value)
        lblITEM4.Text = NullToEmpty(Me.Fields("商品ID4").Value) & Space(3) & NullToEmpty(Me.Fields("商品名4").Value) & Space(1) & NullToEmpty(Me.Fields("商品カラー4").Value) & Space(1) & NullToEmpty(Me.Fields("商品サイズ4").Value)
        lblITEM5.Text = NullToEmpty(Me.Fields("商品ID5").Value) & Space(3) & NullToEmpty(Me.Fields("商品名5").Value) & Space(1) & NullToEmpty(Me.Fields("商品カラー5").Value) & Space(1) & NullToEmpty(Me.Fields("商品サイズ5").Value)


        '商品名が無ければ数量・金額をブランクに
        If Len(Trim(lblITEM1.Text)) = 0 Then
            ' When a line holds only the separator spaces, its quantity and amount are blanked.
            ' These blanks then flow to copies 2 and 3 and into the unit-price step below.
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


        ' Copies 2 and 3 take the line text after the blanking step, so an empty line stays empty
        ' on all three copies.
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


        ' @2015/01/19 コマンドラインに"-oldver"が含まれている場合は古い仕様とし、
        '新フォントへ切り替えは行わない
        If InStr(1, System.Environment.CommandLine, "-oldver", CompareMethod.Text) = 0 Then
            ' A line longer than 75 by sjis.LenB switches to the smaller font. Otherwise the
            ' default font is restored, since the control keeps the font from the previous row.
            If sjis.LenB(lblITEM1.Text) > 75 Then
                ' For example, a line whose sjis.LenB is 76 gets mSmallItemNameFont, while one at
                ' exactly 75 keeps mDefItemNameFont.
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

        ' 045 タイトル部分にも同じフォントを設定
        lblITEM21.Font = lblITEM1.Font
        ' Fonts for copies 2 and 3 are taken from copy 1 after the length check. With -oldver on
        ' the command line, they inherit whatever font lblITEM1-5 already carry.
        lblITEM22.Font = lblITEM2.Font
        lblITEM23.Font = lblITEM3.Font
        lblITEM24.Font = lblITEM4.Font
        lblITEM25.Font = lblITEM5.Font

        lblITEM31.Font = lblITEM1.Font
        lblITEM32.Font = lblITEM2.Font
        lblITEM33.Font = lblITEM3.Font
        lblITEM34.Font = lblITEM4.Font
        lblITEM35.Font = lblITEM5.Font


        ' Appending an empty string turns a Nothing Text into an empty string. The gift layout
        ' does not clear quantities, so all three copies show them.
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


        ' Copies 2 and 3 take the line amounts before the gift block clears fldITEM_GAKU1-5, so
        ' billing copies keep prices that copy 1 hides.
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


        '043 消費税の金額が存在する場合のみ課税対象金額に表示  
        '　データがない場合や非課税の場合にブランクにする
        If NullToZeroI(Me.Fields("消費税").Value) = 0 Then
            ' A zero tax amount blanks all five tax-class marks, whatever class each line has.
            lblTAX_DIV1.Text = ""
            lblTAX_DIV2.Text = ""
            lblTAX_DIV3.Text = ""
            lblTAX_DIV4.Text = ""
            lblTAX_DIV5.Text = ""
        Else
            If NullToZeroI(Me.Fields("消費税区分1").Value) = 2 Then lblTAX_DIV1.Text = "税込" Else lblTAX_DIV1.Text = ""
            If NullToZeroI(Me.Fields("消費税区分2").Value) = 2 Then lblTAX_DIV2.Text = "税込" Else lblTAX_DIV2.Text = ""
            If NullToZeroI(Me.Fields("消費税区分3").Value) = 2 Then lblTAX_DIV3.Text = "税込" Else lblTAX_DIV3.Text = ""
            If NullToZeroI(Me.Fields("消費税区分4").Value) = 2 Then lblTAX_DIV4.Text = "税込" Else lblTAX_DIV4.Text = ""
            If NullToZeroI(Me.Fields("消費税区分5").Value) = 2 Then lblTAX_DIV5.Text = "税込" Else lblTAX_DIV5.Text = ""
        End If

        ' Copies 2 and 3 take the marks now. The gift layout later clears only lblTAX_DIV1-5, so
        ' these copies keep them.
        lblTAX_DIV21.Text = lblTAX_DIV1.Text
        lblTAX_DIV22.Text = lblTAX_DIV2.Text
        lblTAX_DIV23.Text = lblTAX_DIV3.Text
        lblTAX_DIV24.Text = lblTAX_DIV4.Text
        lblTAX_DIV25.Text = lblTAX_DIV5.Text

        lblTAX_DIV31.Text = lblTAX_DIV1.Text
        lblTAX_DIV32.Text = lblTAX_DIV2.Text
        lblTAX_DIV33.Text = lblTAX_DIV3.Text
        lblTAX_DIV34.Text = lblTAX_DIV4.Text
        lblTAX_DIV35.Text = lblTAX_DIV5.Text


        '送料
        lblSOURYO2.Text = fldSOURYO.Text
        ' Copy 3 mirrors copy 2's shipping text. Both can be blanked later by the 送料 zero check or
        ' by Go2_Bint.
        lblSOURYO3.Text = lblSOURYO2.Text

        '決済手数料
        lblHandling2.Text = fldHANDLING.Text & ""
        lblHandling3.Text = lblHandling2.Text

        ' Shipping and fee are read from the copy 2 label text, not from the fields. This must
        ' stay before the zero checks further down blank lblSOURYO2 and lblHandling2, or the
        ' totals would drop them.
        Dim decSouryo As Int64
        Dim decHandling As Int64
        ' decSouryo and decHandling are Int64 values that feed both grand totals below, for copy 1
        ' and for copies 2 and 3.
        decSouryo = EmptyToZeroD(lblSOURYO2.Text)
        decHandling = EmptyToZeroD(lblHandling2.Text)


        '057
        If Go_Bint = True Then
            ' Total = goods + shipping + fee - points - coupon. For example 5,000 + 600 + 300 -
            ' 200 - 100 = 5,600, printed as "5,600". A negative result prints with a leading
            ' minus.
            lblGOK_GAKU1.Text = Format(NullToZeroI(Me.Fields("商品代金").Value) + decSouryo + decHandling - NullToZeroI(Me.Fields("ポイント利用").Value) - NullToZeroI(Me.Fields("クーポン利用").Value), "#,##0")
        Else
            lblGOK_GAKU1.Text = ""
        End If

        '057
        If Go2_Bint = True Then
            ' Copy 2 uses the same formula as copy 1 but its own last-page flag, so each copy
            ' shows or blanks the total on its own. Copy 3 mirrors copy 2.
            lblGOK_GAKU2.Text = Format(NullToZeroI(Me.Fields("商品代金").Value) + decSouryo + decHandling - NullToZeroI(Me.Fields("ポイント利用").Value) - NullToZeroI(Me.Fields("クーポン利用").Value), "#,##0")
            lblGOK_GAKU3.Text = lblGOK_GAKU2.Text
        Else
            lblGOK_GAKU2.Text = String.Empty
            lblGOK_GAKU3.Text = String.Empty
        End If

        '消費税 043
        If NullToZeroI(Me.Fields("消費税").Value) = 0 Then  '0%の場合
            ' With a zero tax amount, the tax cell shows ZEIKOMI_LABEL right-aligned on each
            ' copy's last page. The mask labels are switched on, subject to their Tag, on every
            ' page.
            If Go_Bint = True Then fldTAX.Text = ZEIKOMI_LABEL Else fldTAX.Text = ""
            If Go2_Bint = True Then
                lblTAX2.Text = ZEIKOMI_LABEL
                lblTAX3.Text = ZEIKOMI_LABEL
            Else
                lblTAX2.Text = ""
                lblTAX3.Text = ""
            End If
            fldTAX.Alignment = TextAlignment.Right
            lblTAX2.Alignment = TextAlignment.Right
            lblTAX3.Alignment = TextAlignment.Right

            If Not StrComp(lblMask1.Tag, "HIDDEN") = 0 Then
                lblMask1.Visible = True
            End If

            If Not StrComp(lblMask2.Tag, "HIDDEN") = 0 Then
                lblMask2.Visible = True
            End If

            If Not StrComp(lblMask1_2.Tag, "HIDDEN") = 0 Then
                lblMask1_2.Visible = True
            End If

            If Not StrComp(lblMask2_2.Tag, "HIDDEN") = 0 Then
                lblMask2_2.Visible = True
            End If

            If Not StrComp(lblMask1_3.Tag, "HIDDEN") = 0 Then
                lblMask1_3.Visible = True
            End If

            If Not StrComp(lblMask2_3.Tag, "HIDDEN") = 0 Then
                lblMask2_3.Visible = True
            End If

        Else   	'０以外の場合
            ' strTax keeps copy 1's tax text before it may be blanked, because copy 2 is filled
            ' from it afterwards.
            Dim strTax As String = fldTAX.Text
            If Go_Bint = True Then
            Else
                fldTAX.Text = ""
                lblTAX2.Text = ""
            End If
            If Go2_Bint = True Then
                ' Copy 2 takes its tax from copy 1's field text as read before it was blanked
                ' above.
                lblTAX2.Text = strTax
            Else
                lblTAX2.Text = ""
            End If
            lblTAX3.Text = lblTAX2.Text

            ' A nonzero tax is centred on all copies and every mask is hidden with no Tag check.
            ' The zero branch sets right alignment, so every row sets the alignment explicitly.
            fldTAX.Alignment = TextAlignment.Center
            lblTAX2.Alignment = TextAlignment.Center
            lblTAX3.Alignment = TextAlignment.Center

            lblMask1.Visible = False
            lblMask2.Visible = False
            lblMask1_2.Visible = False
            lblMask2_2.Visible = False
            lblMask1_3.Visible = False
            lblMask2_3.Visible = False

        End If



        ' The billed amount prints only on the last page of copies 2 and 3. Copy 3 mirrors copy 2.
        If Go2_Bint = True Then
            ' The billed amount comes from 請求額 with thousands separators; for example, 12345
            ' prints "12,345".
            lblSEK_GAKU2.Text = String.Format("{0:#,##0}", NullToZeroD(Me.Fields("請求額").Value))
        Else
            lblSEK_GAKU2.Text = ""
        End If
        lblSEK_GAKU3.Text = lblSEK_GAKU2.Text

        '単位
        lblTANI1.Text = NullToEmpty(Me.Fields("単位1").Value)
        ' Units are read per line and copied to both other copies. The gift layout does not clear
        ' them.
        lblTANI2.Text = NullToEmpty(Me.Fields("単位2").Value)
        lblTANI3.Text = NullToEmpty(Me.Fields("単位3").Value)
        lblTANI4.Text = NullToEmpty(Me.Fields("単位4").Value)
        lblTANI5.Text = NullToEmpty(Me.Fields("単位5").Value)

        lblTANI21.Text = lblTANI1.Text
        lblTANI22.Text = lblTANI2.Text
        lblTANI23.Text = lblTANI3.Text
        lblTANI24.Text = lblTANI4.Text
        lblTANI25.Text = lblTANI5.Text

        lblTANI31.Text = lblTANI1.Text
        lblTANI32.Text = lblTANI2.Text
        lblTANI33.Text = lblTANI3.Text
        lblTANI34.Text = lblTANI4.Text
        lblTANI35.Text = lblTANI5.Text

        '単価
        If EmptyToZeroD(fldITEM_SURYO1.Text & "") <> 0 Then
            ' The unit price is the line amount divided by the quantity, and the step is skipped
            ' when the quantity is zero. For example, 3,000 over 4 prints "750", and 1,000 over 3
            ' prints "333".
            lblTANKA1.Text = Format(EmptyToZeroD(fldITEM_GAKU1.Text & "") / EmptyToZeroD(fldITEM_SURYO1.Text), "#,##0")
        Else
            lblTANKA1.Text = ""
        End If

        If EmptyToZeroD(fldITEM_SURYO2.Text & "") <> 0 Then
            lblTANKA2.Text = Format(EmptyToZeroD(fldITEM_GAKU2.Text & "") / EmptyToZeroD(fldITEM_SURYO2.Text), "#,##0")
        Else
            lblTANKA2.Text = ""
        End If

        If EmptyToZeroD(fldITEM_SURYO3.Text & "") <> 0 Then
            lblTANKA3.Text = Format(EmptyToZeroD(fldITEM_GAKU3.Text & "") / EmptyToZeroD(fldITEM_SURYO3.Text), "#,##0")
        Else
            lblTANKA3.Text = ""
        End If

        If EmptyToZeroD(fldITEM_SURYO4.Text & "") <> 0 Then
            lblTANKA4.Text = Format(EmptyToZeroD(fldITEM_GAKU4.Text & "") / EmptyToZeroD(fldITEM_SURYO4.Text), "#,##0")
        Else
            lblTANKA4.Text = ""
        End If

        If EmptyToZeroD(fldITEM_SURYO5.Text & "") <> 0 Then
            lblTANKA5.Text = Format(EmptyToZeroD(fldITEM_GAKU5.Text & "") / EmptyToZeroD(fldITEM_SURYO5.Text), "#,##0")
        Else
            lblTANKA5.Text = ""
        End If


        ' Copies 2 and 3 take the unit prices before the gift block clears lblTANKA1-5. Only copy
        ' 1 loses them in the gift layout.
        lblTANKA21.Text = lblTANKA1.Text
        lblTANKA22.Text = lblTANKA2.Text
        lblTANKA23.Text = lblTANKA3.Text
        lblTANKA24.Text = lblTANKA4.Text
        lblTANKA25.Text = lblTANKA5.Text

        lblTANKA31.Text = lblTANKA1.Text
        lblTANKA32.Text = lblTANKA2.Text
        lblTANKA33.Text = lblTANKA3.Text
        lblTANKA34.Text = lblTANKA4.Text
        lblTANKA35.Text = lblTANKA5.Text


        '請求書額
        lblShiharai2.Text = fldSIHARAI.Text & ""
        ' lblShiharai2 is copied before the gift layout clears fldSIHARAI, so copies 2 and 3 keep
        ' the payment text.
        lblShiharai3.Text = lblShiharai2.Text


        '贈答先がある場合
        If Len(NullToEmpty(Me.Fields("贈答先氏名").Value)) <> 0 Then   '贈答先氏名があれば贈答先用レイアウトに変更
            ' This flag later keeps the reduced-rate marks off copy 1, which shows no prices in
            ' this layout.
            Kon_SyokiField = True

            ' The gift layout drops the customer number from copy 1 only.
            fldCUSTOMERNO.Text = ""

            ' The recipient's company and affiliation rewrite copy 1's company labels, using the
            ' same four-case layout as the orderer's block above.
            Dim SFa_Str As String
            Dim SFb_Str As String

            SFa_Str = NullToEmpty(Me.Fields("贈答先会社名").Value)
            SFb_Str = NullToEmpty(Me.Fields("贈答先所属").Value)

            ' Only copy 1's company labels are touched here. Copy 3 keeps the orderer's company
            ' set above.
            If Len(SFa_Str) = 0 And Len(SFb_Str) = 0 Then    '会社名、所属両方ない場合は非表示
                lblCompany.Visible = False
                lblCompany2.Visible = False
            Else


                S_Edit_Company(SFa_Str, SFb_Str, lblCompany2)    '先頭に全角スペースを入れる



                ' As in the orderer's block, both branches of this test are identical, so edits
                ' belong in both.
                If mbytHTaxKbn1 <> 0 Then  '通常発行

                    If Len(SFa_Str) <> 0 And Len(SFb_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示


                        If Not StrComp(lblCompany.Tag, "HIDDEN") = 0 Then
                            lblCompany.Visible = True
                        End If

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany.Text = SFa_Str
                        lblCompany2.Text = SFb_Str


                    ElseIf Len(SFa_Str) <> 0 And Len(SFb_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                        lblCompany.Visible = False

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany2.Text = SFa_Str

                    ElseIf Len(SFa_Str) = 0 And Len(SFb_Str) <> 0 Then    '所属のみの場合は所属を連続表示

                        lblCompany.Visible = False

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany2.Text = SFb_Str
                    End If

                Else '下代請求書発行の場合の会社名に連続出力と２行目のみ、の条件分岐 2016/04/12
                    If Len(SFa_Str) <> 0 And Len(SFb_Str) <> 0 Then    '会社名、所属両方ある場合は連続表示

                        If Not StrComp(lblCompany.Tag, "HIDDEN") = 0 Then
                            lblCompany.Visible = True
                        End If

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany.Text = SFa_Str
                        lblCompany2.Text = SFb_Str


                    ElseIf Len(SFa_Str) <> 0 And Len(SFb_Str) = 0 Then    '会社名のみの場合は会社名を連続表示

                        lblCompany.Visible = False

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany2.Text = SFa_Str


                    ElseIf Len(SFa_Str) = 0 And Len(SFb_Str) <> 0 Then    '所属のみの場合は所属を２行目に表示

                        lblCompany.Visible = False

                        If Not StrComp(lblCompany2.Tag, "HIDDEN") = 0 Then
                            lblCompany2.Visible = True
                        End If

                        lblCompany2.Text = SFb_Str

                    End If
                End If
            End If


            ' Copy 1's name becomes the recipient. lblNAME3 already took the orderer's name, so
            ' copy 3 is unaffected.
            lblName1.Text = NullToEmpty(Me.Fields("贈答先氏名").Value) & "　様"

            '贈答先郵便番号 贈答先住所 残りの場所を求める
            aCONVERT3.LineLength = aCONVERT3.GetMaxByteInCtrl(Me.CurrentPage, lblADDRESS1, NullToEmpty(Me.Fields("贈答先住所").Value))
            ' LineLength is worked out again for the recipient's address before EditAddress runs,
            ' because the earlier value was measured for the orderer's text.
            lblADDRESS1.Text = aCONVERT3.EditAddress(NullToEmpty(Me.Fields("贈答先住所").Value))

            ' fldYUBIN is set only in this branch. In the normal layout this method does not touch
            ' it.
            fldYUBIN.Text = NullToEmpty(Me.Fields("贈答先郵便番号").Value)


            ' Copy 1 now shows the recipient's phone. Copy 3 already took the orderer's.
            fldTEL.Text = NullToEmpty(Me.Fields("贈答先電話番号").Value)

            ' Copy 1 loses its unit prices, line amounts and tax marks here. Copies 2 and 3 took
            ' theirs earlier, so they still print them.
            lblTANKA1.Text = ""
            lblTANKA2.Text = ""
            lblTANKA3.Text = ""
            lblTANKA4.Text = ""
            lblTANKA5.Text = ""

            fldITEM_GAKU1.Text = ""
            fldITEM_GAKU2.Text = ""
            fldITEM_GAKU3.Text = ""
            fldITEM_GAKU4.Text = ""
            fldITEM_GAKU5.Text = ""


            lblTAX_DIV1.Text = ""
            lblTAX_DIV2.Text = ""
            lblTAX_DIV3.Text = ""
            lblTAX_DIV4.Text = ""
            lblTAX_DIV5.Text = ""


            ' The later shipping, fee and point checks only ever hide these copy 1 controls and
            ' never switch them back on, so they stay hidden for a gift row.
            lblSOURYO_TITLE.Visible = False
            fldSOURYO.Text = ""
            lblZEUNIKI_TITLE1.Visible = False

            Label102.Visible = False
            fldHANDLING.Text = ""
            lblHtax_div1.Visible = False

            lblGOK_GAKU1.Text = ""
            fldTAX.Text = ""

            fldSEK_GAKU.Text = ""
            lblShiharai.Visible = False

            Line196.Visible = False
            Label107.Visible = False
            Label108.Visible = False
            fldPoint.Text = ""


            fldSIHARAI.Text = ""


            ' lblOrder2 shows only in the gift layout. The Else branch hides it with no Tag check.
            If Not StrComp(lblOrder2.Tag, "HIDDEN") = 0 Then
                lblOrder2.Visible = True
            End If

            ' Names the orderer on the gift copy. The orderer's name comes from 氏名, which lblName1
            ' no longer shows.
            lblOrder2.Text = NullToEmpty(Me.Fields("氏名").Value) & "　様 ご依頼分"

        Else
            ' In the normal layout, copy 1's shipping, fee, point and payment labels are switched
            ' back on with no Tag check, since an earlier gift row may have hidden them. The
            ' checks below may hide them again.
            lblSOURYO_TITLE.Visible = True
            lblZEUNIKI_TITLE1.Visible = True
            lblHtax_div1.Visible = True
            Label102.Visible = True
            lblShiharai.Visible = True
            Line196.Visible = True
            Label107.Visible = True
            Label108.Visible = True
            lblOrder2.Visible = False
        End If

        ' The same controls serve every row. Each item a row may hide is switched back on first,
        ' so a hide from the previous row does not carry over.
        lblSOURYO_TITLE2.Visible = True
        lblSOURYO_TITLE3.Visible = True
        lblZEINUKI_TITLE2.Visible = True
        lblZEINUKI_TITLE.Visible = True


        ' Shipping is hidden when the 送料 field is zero, not when the label text is empty, and on
        ' every page but the last.
        If NullToZeroI(Me.Fields("送料").Value) = 0 OrElse Not Go_Bint = True Then  '送料0の時は表示しない
            ' For example, 送料 600 on the last page keeps the shipping line. On page 1 of 2, or
            ' with 送料 0, the title, amount and unit label are hidden.
            lblSOURYO_TITLE.Visible = False
            fldSOURYO.Text = ""
            lblZEUNIKI_TITLE1.Visible = False
        End If
        ' Copies 2 and 3 hide shipping by their own last-page flag. lblSOURYO2 is blanked here
        ' only after decSouryo has already been read from it.
        If NullToZeroI(Me.Fields("送料").Value) = 0 OrElse Not Go2_Bint = True Then  '送料0の時は表示しない
            lblSOURYO_TITLE2.Visible = False
            lblSOURYO_TITLE3.Visible = False
            lblSOURYO2.Text = ""
            lblSOURYO3.Text = ""
            lblZEINUKI_TITLE2.Visible = False
            lblZEINUKI_TITLE.Visible = False
        End If

        ' The fee labels of copies 2 and 3 are reset to visible before the fee test, like the
        ' shipping labels above.
        Label104.Visible = True
        Label106.Visible = True
        lblHtax_div2.Visible = True
        lblHtax_div3.Visible = True

        ' Same rule for the payment fee, checked separately for copy 1 and for copies 2 and 3.
        If NullToZeroI(Me.Fields("決済手数料").Value) = 0 OrElse Not Go_Bint = True Then
            Label102.Visible = False
            fldHANDLING.Text = ""
            lblHtax_div1.Visible = False
        End If
        If NullToZeroI(Me.Fields("決済手数料").Value) = 0 OrElse Not Go2_Bint = True Then
            Label104.Visible = False
            Label106.Visible = False
            lblHandling2.Text = ""
            lblHandling3.Text = ""
            lblHtax_div2.Visible = False
            lblHtax_div3.Visible = False
        End If


        ' The point labels of copies 2 and 3 are reset to visible before the point test, so a hide
        ' from the previous row does not carry over.
        Label109.Visible = True
        Label110.Visible = True
        Label111.Visible = True
        Label112.Visible = True

        ' Point lines depend on ポイント利用等. This is a different field from the ポイント利用 and クーポン利用 used
        ' in the totals.
        If NullToZeroI(Me.Fields("ポイント利用等").Value) = 0 OrElse Not Go_Bint = True Then
            ' Copy 1's point line is hidden when ポイント利用等 is zero or when this is not copy 1's last
            ' page.
            Label107.Visible = False
            fldPoint.Text = ""

            Label108.Visible = False

        End If
        If NullToZeroI(Me.Fields("ポイント利用等").Value) = 0 OrElse Not Go2_Bint = True Then
            Label109.Visible = False
            fldPoint2.Text = ""
            fldPoint3.Text = ""

            Label110.Visible = False
            Label111.Visible = False
            Label112.Visible = False
        End If


        '送料 (税抜)「 差替対応 160414
        '043 消費税の金額が存在する場合のみ課税対象金額に表示  
        If NullToZeroI(Me.Fields("消費税").Value) = 0 Then
            ' With zero tax, the unit reads just 円 on the last page, with no 税込 or 税抜 note.
            If Go_Bint = True Then
                lblZEUNIKI_TITLE1.Text = "円"
            Else
                lblZEUNIKI_TITLE1.Text = "" '0%の場合
            End If
        Else
            ' A nonzero Shipping_taxkbn means tax is included. For example, a nonzero tax with
            ' Shipping_taxkbn 1 gives "円(税込)" on copy 1's last page, and Shipping_taxkbn 0 gives
            ' "円(税抜)".
            If NullToZeroI(Me.Fields("Shipping_taxkbn").Value) <> 0 Then
                If Go_Bint = True Then
                    lblZEUNIKI_TITLE1.Text = "円(税込)"
                Else		'０以外の場合
                    lblZEUNIKI_TITLE1.Text = ""
                End If
                ' mbytShipping_taxkbn is set only when tax is nonzero. On a zero-tax row it keeps
                ' the previous row's value.
                mbytShipping_taxkbn = 1
            Else
                If Go_Bint = True Then
                    lblZEUNIKI_TITLE1.Text = "円(税抜)"
                Else  	'０以外の場合
                    lblZEUNIKI_TITLE1.Text = ""
                End If
                mbytShipping_taxkbn = 0
            End If
        End If

        '決済手数料()「 差替対応 160414
        '043 消費税の金額が存在する場合のみ課税対象金額に表示  
        If NullToZeroI(Me.Fields("消費税").Value) = 0 Then
            ' The fee unit label follows the same zero-tax and last-page rules as the shipping
            ' unit label, with Handling_taxkbn taking the place of Shipping_taxkbn.
            If Go_Bint = True Then
                lblHtax_div1.Text = "円"
            Else
                lblHtax_div1.Text = "" '0%の場合
            End If
        Else
            If NullToZeroI(Me.Fields("Handling_taxkbn").Value) <> 0 Then
                If Go_Bint = True Then
                    lblHtax_div1.Text = "円(税込)"
                Else		'０以外の場合
                    lblHtax_div1.Text = ""
                End If
                ' mbytHandling_taxkbn is likewise left unchanged on a zero-tax row.
                mbytHandling_taxkbn = 1
            Else
                If Go_Bint = True Then
                    lblHtax_div1.Text = "円(税抜)"
                Else  	'０以外の場合
                    lblHtax_div1.Text = ""
                End If
                mbytHandling_taxkbn = 0
            End If
        End If


        ' Copies 2 and 3 take copy 1's unit text.
        lblZEINUKI_TITLE2.Text = lblZEUNIKI_TITLE1.Text
        ' Because these labels copy copy 1's text, copies 2 and 3 show a unit only when Go_Bint is
        ' true, whatever their own page count.
        lblZEINUKI_TITLE.Text = lblZEUNIKI_TITLE1.Text
        lblHtax_div2.Text = lblHtax_div1.Text
        lblHtax_div3.Text = lblHtax_div1.Text

        '請求先会社名	請求先所属	請求先氏名
        Dim SSST_Str As String
        Dim SSSB_Str As String
        Dim SSSK_Str As String

        ' All three lines are cleared first so a shorter block does not leave text from the
        ' previous row.
        lblSeiInfo1.Text = ""
        lblSeiInfo2.Text = ""
        lblSeiInfo3.Text = ""

        ' SSSK_Str always ends in the full-width space and 様, so even an empty billing name gives
        ' non-empty text for the last line used.
        SSST_Str = NullToEmpty(Me.Fields("請求先会社名").Value)
        SSSB_Str = NullToEmpty(Me.Fields("請求先所属").Value)
        SSSK_Str = NullToEmpty(Me.Fields("請求先氏名").Value) & "　様"

        ' With both company and affiliation, the block uses three lines: company, affiliation,
        ' then name. A line whose Tag is HIDDEN stays empty from the clearing above.
        If Len(SSST_Str) > 0 And Len(SSSB_Str) > 0 Then    '3行とも比較

            If Not StrComp(lblSeiInfo1.Tag, "HIDDEN") = 0 Then
                lblSeiInfo1.Text = SSST_Str
            End If


            If Not StrComp(lblSeiInfo2.Tag, "HIDDEN") = 0 Then
                lblSeiInfo2.Text = SSSB_Str
            End If


            If Not StrComp(lblSeiInfo3.Tag, "HIDDEN") = 0 Then
                lblSeiInfo3.Text = SSSK_Str
            End If

        Else

            If Len(SSST_Str) <> 0 Then    '会社名のみ

                If Not StrComp(lblSeiInfo1.Tag, "HIDDEN") = 0 Then
                    lblSeiInfo1.Text = SSST_Str
                End If

                If Not StrComp(lblSeiInfo2.Tag, "HIDDEN") = 0 Then
                    lblSeiInfo2.Text = SSSK_Str
                End If

            Else
                If Len(SSSB_Str) > 0 Then    '所属から


                    If Not StrComp(lblSeiInfo1.Tag, "HIDDEN") = 0 Then
                        lblSeiInfo1.Text = SSSB_Str
                    End If


                    If Not StrComp(lblSeiInfo2.Tag, "HIDDEN") = 0 Then
                        lblSeiInfo2.Text = SSSK_Str
                    End If


                Else    '2行以外

                    If Not StrComp(lblSeiInfo1.Tag, "HIDDEN") = 0 Then
                        lblSeiInfo1.Text = SSSK_Str
                    End If

                End If
            End If

        End If


        '軽減対象品目(請求書・納品書)
        lblReducedWord1.Visible = False
        ' All reduced-rate words and marks on the three copies are hidden first. A row before the
        ' start date, or copy 1 on a gift row, then shows none left over from the previous row.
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

        ' An empty base date becomes Date.MinValue. The marks then show only if ReducedStartDate
        ' is itself Date.MinValue.
        If Not String.IsNullOrEmpty(Me.Fields("税率基準日").Value.ToString()) Then
            ' CDate converts the field's value. The ToString check only screens out an empty
            ' value.
            _zeiInfo.KijunDate = CDate(Me.Fields("税率基準日").Value)
        Else
            _zeiInfo.KijunDate = Date.MinValue
        End If


        ' The marks show only when the row's base date is on or after ReducedStartDate. For
        ' example, a base date equal to ReducedStartDate passes, while one a day earlier leaves
        ' every mark hidden.
        If _zeiInfo.ReducedStartDate <= _zeiInfo.KijunDate Then
            Dim buffStr As String
            ' MakeReducedWord receives the last-page flag of copies 2 and 3, and its result is
            ' shared by the word labels on all three copies.
            buffStr = MakeReducedWord(Go2_Bint)

            '軽減対象</br>品目
            If Not Kon_SyokiField Then
                ' Copy 1's word and marks are skipped in the gift layout, where its prices are
                ' blanked. Each line's mark visibility comes from IsVisibleReducedKbn for that
                ' line number.
                If Not (String.Compare(lblReducedWord1.Tag, "HIDDEN") = 0) Then
                    lblReducedWord1.Visible = True
                    lblReducedWord1.Text = buffStr
                End If
                If Not (String.Compare(lblReducedKbn1.Tag, "HIDDEN") = 0) Then
                    lblReducedKbn1.Visible = IsVisibleReducedKbn(1)
                End If
                If Not (String.Compare(lblReducedKbn2.Tag, "HIDDEN") = 0) Then
                    lblReducedKbn2.Visible = IsVisibleReducedKbn(2)
                End If
                If Not (String.Compare(lblReducedKbn3.Tag, "HIDDEN") = 0) Then
                    lblReducedKbn3.Visible = IsVisibleReducedKbn(3)
                End If
                If Not (String.Compare(lblReducedKbn4.Tag, "HIDDEN") = 0) Then
                    lblReducedKbn4.Visible = IsVisibleReducedKbn(4)
                End If
                If Not (String.Compare(lblReducedKbn5.Tag, "HIDDEN") = 0) Then
                    lblReducedKbn5.Visible = IsVisibleReducedKbn(5)
                End If
            End If

            '                                          商品名
            '---------------------------------------------------------------
            If Not (String.Compare(lblReducedWord2.Tag, "HIDDEN") = 0) Then
                ' Copies 2 and 3 get the word and marks whenever the date test passes, in the gift
                ' layout or not.
                lblReducedWord2.Visible = True
                lblReducedWord2.Text = buffStr
            End If

            If Not (String.Compare(lblReducedKbn21.Tag, "HIDDEN") = 0) Then
                lblReducedKbn21.Visible = IsVisibleReducedKbn(1)
            End If
            If Not (String.Compare(lblReducedKbn22.Tag, "HIDDEN") = 0) Then
                lblReducedKbn22.Visible = IsVisibleReducedKbn(2)
            End If
            If Not (String.Compare(lblReducedKbn23.Tag, "HIDDEN") = 0) Then
                lblReducedKbn23.Visible = IsVisibleReducedKbn(3)
            End If
            If Not (String.Compare(lblReducedKbn24.Tag, "HIDDEN") = 0) Then
                lblReducedKbn24.Visible = IsVisibleReducedKbn(4)
            End If
            If Not (String.Compare(lblReducedKbn25.Tag, "HIDDEN") = 0) Then
                lblReducedKbn25.Visible = IsVisibleReducedKbn(5)
            End If

            If Not (String.Compare(lblReducedWord3.Tag, "HIDDEN") = 0) Then
                lblReducedWord3.Visible = True
                lblReducedWord3.Text = buffStr
            End If

            If Not (String.Compare(lblReducedKbn31.Tag, "HIDDEN") = 0) Then
                lblReducedKbn31.Visible = IsVisibleReducedKbn(1)
            End If
            If Not (String.Compare(lblReducedKbn32.Tag, "HIDDEN") = 0) Then
                lblReducedKbn32.Visible = IsVisibleReducedKbn(2)
            End If
            If Not (String.Compare(lblReducedKbn33.Tag, "HIDDEN") = 0) Then
                lblReducedKbn33.Visible = IsVisibleReducedKbn(3)
            End If
            If Not (String.Compare(lblReducedKbn34.Tag, "HIDDEN") = 0) Then
                lblReducedKbn34.Visible = IsVisibleReducedKbn(4)
            End If
            If Not (String.Compare(lblReducedKbn35.Tag, "HIDDEN") = 0) Then
                lblReducedKbn35.Visible = IsVisibleReducedKbn(5)
            End If
        End If

        '御注文番号
        If String.IsNullOrWhiteSpace(fldORDERNO.Text) Then
            ' Each copy's order-number title follows its own field. It is hidden when the number
            ' is blank or whitespace, and shown otherwise unless its Tag is HIDDEN.
            lblOrderNoTitle.Visible = False
        Else
            If Not StrComp(lblOrderNoTitle.Tag, "HIDDEN") = 0 Then
                lblOrderNoTitle.Visible = True
            End If
        End If

        If String.IsNullOrWhiteSpace(fldORDERNO2.Text) Then
            lblOrderNoTitle2.Visible = False
        Else
            If Not StrComp(lblOrderNoTitle2.Tag, "HIDDEN") = 0 Then
                lblOrderNoTitle2.Visible = True
            End If
        End If

        If String.IsNullOrWhiteSpace(fldORDERNO3.Text) Then
            lblOrderNoTitle3.Visible = False
        Else
            If Not StrComp(lblOrderNoTitle3.Tag, "HIDDEN") = 0 Then
                lblOrderNoTitle3.Visible = True
            End If
        End If

        'インボイス対応 2023/06/23
        If Not String.IsNullOrWhiteSpace(fldInvoiceNo.Text) Then
            ' The registration-number caption is added only when the field has visible text, so a
            ' blank number prints nothing.
            fldInvoiceNo.Text = "適格請求書発行事業者登録番号:" & fldInvoiceNo.Text
        End If


    End Sub
End Class
