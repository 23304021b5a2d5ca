' Saves the customer side of an order. The orderer typed on the form and each named delivery
' address of the order become CUSTOMER rows, inserted or updated as CustomerCheck decides, and are
' then tied back to the order. UpdateCustomer first classifies the orderer and builds one INSERT
' or UPDATE. For DATA_REVERSE it instead copies the stored customer back onto the form and the
' CHUMON row. It executes that statement, then writes the resulting number into CHUMON and passes
' it to UpdateSeikyu and SetCustomerPermDMField. It then walks the CHUMON_Z delivery rows,
' classifies each as a kind-1 customer the same way, and records each orderer–recipient pair in
' DESTINATION; the orderer must be resolved first because the loop needs its number.
Imports PeltaTor.Model
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports GrapeCity.ActiveReports.Data
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.Printing
Imports Tortevex.Tsuhan.Data
Partial Public Class OrderDetail
	Inherits System.Windows.Window

	''' <summary>
	''' Each branch of the first Select only builds sql and sets funo; sql is executed once after
	''' the Select. A branch that leaves sql empty therefore writes nothing to CUSTOMER, and one
	''' that leaves funo at 0 keeps the order unlinked and skips every DESTINATION link in the
	''' delivery loop.
	''' </summary>
	Private Sub UpdateCustomer(id As Integer)
		Dim sql As String = String.Empty
		Dim smsTel As String = String.Empty
		Dim simei As String = String.Empty
		Dim yubin As String = String.Empty
		Dim jusyo As String = String.Empty
		Dim tel1 As String = String.Empty
		Dim souf_company As String = String.Empty
		Dim souf_division As String = String.Empty
		' Cst carries the form's orderer fields into CustomerCheck. Its UpdateMode and No, as left
		' by CheckCustomer or ShowSelectForm, drive every branch below. The variable is later
		' replaced by a fresh CustomerCheck for each named delivery row.
		Dim Cst As CustomerCheck = New CustomerCheck(_db, Me)
		Dim upd_flg As Boolean = False
		' DM区分1 to DM区分5 of every new orderer row come from this object, which is built from the
		' shop text selected in cboShop_id.
		Dim dmKbnInfo As New DMKbn(_db, Me.cboShop_id.Text)
		Dim funo As Integer = 0
		Dim soufFunoID As Integer = 0
		Dim prtel As String = String.Empty
		Dim pInfo As SeikyuInfo = Nothing
		' kbnTTS is never reassigned, so each orderer INSERT writes 0 into 担当者コード.
		Dim kbnTTS As Integer = 0

		' Column selectors returned by GetUpdateTelField and GetUpdateEmailField. Phone values 1
		' to 3 pick TEL番号, TEL番号2 or TEL番号3, and mail values 1 to 5 pick EMAIL to EMAIL5. Any
		' other value leaves those columns out of the UPDATE.
		Dim updtel As Integer
		Dim updmail As Integer

		smsTel = StringLib.PicupNum(Me.txtTel.Text)
		' The district code and name are looked up from the orderer's address here. TikuChk is
		' rerun with each delivery address in the loop below, overwriting TikuCd and TikuMei only
		' after the orderer statement has already run.
		Dim TikuChk As New TikuCheck(_db)
		TikuChk.Jusyo = Me.txtJusyo.Text
		TikuChk.Check()
		Dim TikuCd As Integer = TikuChk.TikuCd
		Dim TikuMei As String = TikuChk.TikuMei

		Cst.CustNo = Me.txtCustomer_id.Text
		Cst.Tel = Me.txtTel.Text
		Cst.Simei = Me.txtSimei.Text
		' Kana is narrowed to half-width for the check only; the INSERT and UPDATE statements
		' below store txtKana.Text as typed.
		Cst.Kana = StrConv(Me.txtKana.Text, VbStrConv.Narrow)
		Cst.Yubin = Me.txtYubin.Text
		Cst.Jusyo = Me.txtJusyo.Text
		Cst.Company = Me.txtCompany.Text
		Cst.Division = Me.txtDivision.Text
		Cst.Kbn = 0    ',通常会員

		' CheckCustomer sets UpdateMode and, for a matched record, No, which is the 顧客NO key used
		' in every WHERE below.
		Cst.CheckCustomer()
		Select Case Cst.UpdateMode
			Case CustomerCheck.CustomerUpdateMode.NO_OPE
				' Matched customer with nothing else to write: only 最終取引日 is set to the order
				' date, and only when CheckLastOrder returns True; funo becomes the matched key
				' either way.
				upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
				If upd_flg Then
					sql = <SQL>
						UPDATE [CUSTOMER] SET
							[最終取引日] = '<%= _db.Escape(Me.txtOrd_date.Text) %>'
						WHERE [顧客NO] = <%= Cst.No %>
					</SQL>.Value.Trim.Replace(vbTab, " ")
				End If
				funo = Cst.No
			' New orderer: the key is one more than GetLastCustNo returns, e.g. 1520 gives 1521.
			' funo is both the inserted 顧客NO and the number later written into CHUMON.
			Case CustomerCheck.CustomerUpdateMode.DATA_INSERT
				' New Customer info
				funo = GetLastCustNo() + 1
				' pInfo starts as Nothing and the INSERT reads pInfo.Tel and the other 請求者 values
				' right after, so this call must leave pInfo filled.
				GetSeikyuInfo(id, pInfo)
				' Columns and values line up one to one. 検索用TEL番号 gets the digits picked from the
				' phone by StringLib.PicupNum, 請求者電話番号 gets pInfo.Tel with hyphens removed, and
				' 作成日 is the server's GETDATE(). Each XML literal is reduced to its text, trimmed
				' and has tabs replaced by spaces before use.
				sql = <SQL>
					INSERT INTO [CUSTOMER](
						[顧客NO]
						,[顧客番号]
						,[顧客区分]
						,[顧客会社名]
						,[顧客所属]
						,[顧客名カナ]
						,[顧客名]
						,[郵便番号]
						,[住所]
						,[TEL番号]
						,[検索用TEL番号]
						,[EMAIL]
						,[請求者TEL番号]
						,[請求者会社名]
						,[請求者所属]
						,[請求者名]
						,[請求者郵便番号]
						,[請求者住所]
						,[作成日]
						,[最終取引日]
						,[請求者電話番号]
						,[地区コード]
						,[地区名]
						,[担当者コード]
						,[DM区分1]
						,[DM区分2]
						,[DM区分3]
						,[DM区分4]
						,[DM区分5]
					)VALUES(
						<%= funo %>
						,'<%= _db.Escape(Me.txtCustomer_id.Text) %>'
						,0
						,'<%= _db.Escape(Me.txtCompany.Text) %>'
						,'<%= _db.Escape(Me.txtDivision.Text) %>'
						,'<%= _db.Escape(Me.txtKana.Text) %>'
						,'<%= _db.Escape(Me.txtSimei.Text) %>'
						,'<%= _db.Escape(Me.txtYubin.Text) %>'
						,'<%= _db.Escape(Me.txtJusyo.Text) %>'
						,'<%= _db.Escape(Me.txtTel.Text) %>'
						,'<%= _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) %>'
						,'<%= _db.Escape(Me.txtEmail.Text) %>'
						,'<%= _db.Escape(pInfo.Tel) %>'
						,'<%= _db.Escape(pInfo.Company) %>'
						,'<%= _db.Escape(pInfo.Division) %>'
						,'<%= _db.Escape(pInfo.Simei) %>'
						,'<%= _db.Escape(pInfo.Yubin) %>'
						,'<%= _db.Escape(pInfo.Jusyo) %>'
						,GETDATE()
						,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
						,'<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
						,<%= TikuCd %>
						,'<%= _db.Escape(TikuMei) %>'
						,<%= kbnTTS %>
						,<%= dmKbnInfo.DMKbn1 %>
						,<%= dmKbnInfo.DMKbn2 %>
						,<%= dmKbnInfo.DMKbn3 %>
						,<%= dmKbnInfo.DMKbn4 %>
						,<%= dmKbnInfo.DMKbn5 %>
					)
					</SQL>.Value.Trim.Replace(vbTab, " ")
			' Matched customer that CustomerCheck lets update without asking. The whole UPDATE is
			' built only when CheckLastOrder returns True, so a False result also skips the name,
			' phone, mail and 請求者 changes while still linking the order.
			Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_NOASK
				upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
				If upd_flg Then
					' _prevInfo supplies the phone and email held before editing; the numbers
					' returned here pick which slot columns are appended below.
					updtel = GetUpdateTelField(Cst.No, Me.txtTel.Text, _prevInfo.Tel)
					updmail = GetUpdateEmailField(Cst.No, Me.txtEmail.Text, _prevInfo.EMail)

					GetSeikyuInfo(id, pInfo)
					sql = <SQL>
						UPDATE [CUSTOMER] SET
							[顧客番号]  ='<%= _db.Escape(Me.txtCustomer_id.Text) %>'
							,[顧客区分] = 0
							,[顧客会社名] = '<%= _db.Escape(Me.txtCompany.Text) %>'
							,[顧客所属] = '<%= _db.Escape(Me.txtDivision.Text) %>'
							,[顧客名カナ] = '<%= _db.Escape(Me.txtKana.Text) %>'
							,[顧客名] = '<%= _db.Escape(Me.txtSimei.Text) %>'
							,[郵便番号] = '<%= _db.Escape(Me.txtYubin.Text) %>'
							,[住所] = '<%= _db.Escape(Me.txtJusyo.Text) %>'
					 </SQL>.Value.Trim.Replace(vbTab, " ")
					' The head was trimmed and ends with a closing quote, so each appended
					' fragment starts with a comma to continue the SET list. Only slot 1 also
					' refreshes 検索用TEL番号.
					Select Case updtel
						Case 1
							sql += <SQL>
									,[TEL番号] = '<%= _db.Escape(Me.txtTel.Text) %>'
									,[検索用TEL番号] = '<%= _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) %>'
								   </SQL>.Value.Trim.Replace(vbTab, " ")
						Case 2
							sql += ",[TEL番号2] = '" + _db.Escape(Me.txtTel.Text) + "'"
						Case 3
							sql += ",[TEL番号3] = '" + _db.Escape(Me.txtTel.Text) + "'"
					End Select

					Select Case updmail
						Case 1
							sql += ",[EMAIL] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 2
							sql += ",[EMAIL2] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 3
							sql += ",[EMAIL3] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 4
							sql += ",[EMAIL4] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 5
							sql += ",[EMAIL5] = '" + _db.Escape(Me.txtEmail.Text) + "'"
					End Select

					' Closes the SET list with the 請求者 values, district and order date, then the
					' WHERE on the matched 顧客NO.
					sql += <SQL>
								,[請求者TEL番号] = '<%= _db.Escape(pInfo.Tel) %>'
								,[請求者会社名] = '<%= _db.Escape(pInfo.Company) %>'
								,[請求者所属] = '<%= _db.Escape(pInfo.Division) %>'
								,[請求者名] = '<%= _db.Escape(pInfo.Simei) %>'
								,[請求者郵便番号] = '<%= _db.Escape(pInfo.Yubin) %>'
								,[請求者住所] = '<%= _db.Escape(pInfo.Jusyo) %>'
								,[最終取引日] = '<%= _db.Escape(Me.txtOrd_date.Text) %>'
								,[請求者電話番号] = '<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
								,[地区コード] = <%= TikuCd %>
								,[地区名] = '<%= _db.Escape(TikuMei) %>'
							WHERE [顧客NO] = <%= Cst.No %>
							</SQL>.Value.Trim.Replace(vbTab, " ")
				End If
				' funo is set even when upd_flg is False, so the order is still linked to the
				' matched customer.
				funo = Cst.No
			' CustomerCheck found a record but wants the user to choose. ShowSelectForm opens the
			' dialog, and the inner Select dispatches on the UpdateMode it leaves behind.
			Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE
				' The arrow cursor is shown while the dialog is open, and whatever cursor was set
				' before is restored afterwards.
				Dim oc As Cursor = Me.Cursor
				Me.Cursor = Cursors.Arrow
				Cst.SelectFormCaption = "顧客情報"
				Cst.SelectFormLabel = Me.txtSimei.Text + "　様の更新先を指定して下さい。"
				' The 顧客番号 prefix is added only when a customer number is typed and
				' Cst.OldData_NoCustNo is 0.
				If Not String.IsNullOrEmpty(txtCustomer_id.Text) Then
					If Cst.OldData_NoCustNo = 0 Then
						Cst.SelectFormLabel = "顧客番号：" + txtCustomer_id.Text + " " + Cst.SelectFormLabel
					End If
				End If
				Cst.ShowSelectForm()
				Me.Cursor = oc

				Select Case Cst.UpdateMode
					Case CustomerCheck.CustomerUpdateMode.NO_OPE
						' Unlike the first NO_OPE branch, 最終取引日 is not touched here; only the
						' order link is made.
						sql = String.Empty
						funo = Cst.No
					' Same INSERT as the first DATA_INSERT branch, with a new key one past
					' GetLastCustNo.
					Case CustomerCheck.CustomerUpdateMode.DATA_INSERT
						' New Customer info
						funo = GetLastCustNo() + 1
						GetSeikyuInfo(id, pInfo)
						sql = <SQL>
							INSERT INTO [CUSTOMER](
								[顧客NO]
								,[顧客番号]
								,[顧客区分]
								,[顧客会社名]
								,[顧客所属]
								,[顧客名カナ]
								,[顧客名]
								,[郵便番号]
								,[住所]
								,[TEL番号]
								,[検索用TEL番号]
								,[EMAIL]
								,[請求者TEL番号]
								,[請求者会社名]
								,[請求者所属]
								,[請求者名]
								,[請求者郵便番号]
								,[請求者住所]
								,[作成日]
								,[最終取引日]
								,[請求者電話番号]
								,[地区コード]
								,[地区名]
								,[担当者コード]
								,[DM区分1]
								,[DM区分2]
								,[DM区分3]
								,[DM区分4]
								,[DM区分5]
							)VALUES(
								<%= funo %>
								,'<%= _db.Escape(Me.txtCustomer_id.Text) %>'
								,0
								,'<%= _db.Escape(Me.txtCompany.Text) %>'
								,'<%= _db.Escape(Me.txtDivision.Text) %>'
								,'<%= _db.Escape(Me.txtKana.Text) %>'
								,'<%= _db.Escape(Me.txtSimei.Text) %>'
								,'<%= _db.Escape(Me.txtYubin.Text) %>'
								,'<%= _db.Escape(Me.txtJusyo.Text) %>'
								,'<%= _db.Escape(Me.txtTel.Text) %>'
								,'<%= _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) %>'
								,'<%= _db.Escape(Me.txtEmail.Text) %>'
								,'<%= _db.Escape(pInfo.Tel) %>'
								,'<%= _db.Escape(pInfo.Company) %>'
								,'<%= _db.Escape(pInfo.Division) %>'
								,'<%= _db.Escape(pInfo.Simei) %>'
								,'<%= _db.Escape(pInfo.Yubin) %>'
								,'<%= _db.Escape(pInfo.Jusyo) %>'
								,GETDATE()
								,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
								,'<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
								,<%= TikuCd %>
								,'<%= _db.Escape(TikuMei) %>'
								,<%= kbnTTS %>
								,<%= dmKbnInfo.DMKbn1 %>
								,<%= dmKbnInfo.DMKbn2 %>
								,<%= dmKbnInfo.DMKbn3 %>
								,<%= dmKbnInfo.DMKbn4 %>
								,<%= dmKbnInfo.DMKbn5 %>
							)
						 </SQL>.Value.Trim.Replace(vbTab, " ")
					' Here the UPDATE is always built. CheckLastOrder only decides whether 最終取引日
					' takes the order date or is assigned to itself, which leaves it unchanged.
					Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE
						upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
						updtel = GetUpdateTelField(Cst.No, Me.txtTel.Text, _prevInfo.Tel)
						updmail = GetUpdateEmailField(Cst.No, Me.txtEmail.Text, _prevInfo.EMail)

						GetSeikyuInfo(id, pInfo)
						sql = <SQL>
							UPDATE [CUSTOMER] SET
								[顧客区分] = 0
								,[顧客番号] = '<%= _db.Escape(Me.txtCustomer_id.Text) %>'
								,[顧客会社名] = '<%= _db.Escape(Me.txtCompany.Text) %>'
								,[顧客所属] = '<%= _db.Escape(Me.txtDivision.Text) %>'
								,[顧客名カナ] = '<%= _db.Escape(Me.txtKana.Text) %>'
								,[顧客名] = '<%= _db.Escape(Me.txtSimei.Text) %>'
								,[郵便番号] = '<%= _db.Escape(Me.txtYubin.Text) %>'
								,[住所] = '<%= _db.Escape(Me.txtJusyo.Text) %>'
						  </SQL>.Value.Trim.Replace(vbTab, " ")

						Select Case updtel
							Case 1
								sql += ",[TEL番号] = '" + _db.Escape(Me.txtTel.Text) + "'"
								sql += ",[検索用TEL番号] = '" + _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) + "'"
							Case 2
								sql += ",[TEL番号2] = '" + _db.Escape(Me.txtTel.Text) + "'"
							Case 3
								sql += ",[TEL番号3] = '" + _db.Escape(Me.txtTel.Text) + "'"
						End Select

						Select Case updmail
							Case 1
								sql += ",[EMAIL] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 2
								sql += ",[EMAIL2] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 3
								sql += ",[EMAIL3] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 4
								sql += ",[EMAIL4] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 5
								sql += ",[EMAIL5] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						End Select

						' With upd_flg False the last assignment renders as [最終取引日] = [最終取引日];
						' with True it renders as the quoted, escaped order date.
						sql += <SQL>
									,[請求者会社名] = '<%= _db.Escape(pInfo.Company) %>'
									,[請求者所属] = '<%= _db.Escape(pInfo.Division) %>'
									,[請求者名] = '<%= _db.Escape(pInfo.Simei) %>'
									,[請求者郵便番号] = '<%= _db.Escape(pInfo.Yubin) %>'
									,[請求者TEL番号] = '<%= _db.Escape(pInfo.Tel) %>'
									,[請求者住所] = '<%= _db.Escape(pInfo.Jusyo) %>'
									,[請求者電話番号] = '<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
									,[地区コード] = <%= TikuCd %>
									,[地区名] = '<%= _db.Escape(TikuMei) %>'
									,[最終取引日] = <%= If(upd_flg, "'" + _db.Escape(Me.txtOrd_date.Text) + "'", "[最終取引日]") %>
								WHERE [顧客NO] = <%= Cst.No %>
								</SQL>.Value.Trim.Replace(vbTab, " ")
						funo = Cst.No
					' NO_UPDATE keeps the stored row as it is and only links the order to it.
					Case CustomerCheck.CustomerUpdateMode.NO_UPDATE
						sql = String.Empty
						funo = Cst.No
					' DATA_REVERSE works the other way round. The stored row is read back, its
					' values overwrite the form fields, and the CHUMON row of this order is
					' rewritten with them.
					Case CustomerCheck.CustomerUpdateMode.DATA_REVERSE
						sql = <SQL>
							SELECT
								[顧客番号]
								,[顧客会社名]
								,[顧客所属]
								,[顧客名カナ]
								,[顧客名]
								,[郵便番号]
								,[住所]
								,[EMAIL]
								,[TEL番号]
							FROM [CUSTOMER]
							WHERE [顧客NO] = <%= Cst.No %>
						</SQL>.Value.Trim.Replace(vbTab, " ")
						' If no row has this 顧客NO, sql is cleared so nothing runs, yet funo still
						' becomes Cst.No and the order is linked to it.
						Using dt As DataTable = _db.Read(sql)
							If 0 < dt.Rows.Count Then
								Dim dr As DataRow = dt.Rows(0)
								Me.txtCustomer_id.Text = StringLib.NullToEmpty(dr("顧客番号").ToString)
								Me.txtCompany.Text = StringLib.NullToEmpty(dr("顧客会社名").ToString)
								Me.txtDivision.Text = StringLib.NullToEmpty(dr("顧客所属").ToString)
								Me.txtSimei.Text = StringLib.NullToEmpty(dr("顧客名").ToString)
								Me.txtKana.Text = StringLib.NullToEmpty(dr("顧客名カナ").ToString)
								Me.txtYubin.Text = StringLib.NullToEmpty(dr("郵便番号").ToString)
								Me.txtJusyo.Text = StringLib.NullToEmpty(dr("住所").ToString)
								Me.txtTel.Text = StringLib.NullToEmpty(dr("TEL番号").ToString)
								Me.txtEmail.Text = StringLib.NullToEmpty(dr("EMAIL").ToString)

								' Built from the text boxes just reloaded, so CHUMON receives the
								' stored customer's data rather than what was typed.
								sql = <SQL>
									UPDATE [CHUMON] SET
										[顧客番号] = '<%= _db.Escape(Me.txtCustomer_id.Text) %>'
										,[会社名] = '<%= _db.Escape(Me.txtCompany.Text) %>'
										,[所属] = '<%= _db.Escape(Me.txtDivision.Text) %>'
										,[氏名] = '<%= _db.Escape(Me.txtSimei.Text) %>'
										,[氏名カナ] = '<%= _db.Escape(Me.txtKana.Text) %>'
										,[郵便番号] = '<%= _db.Escape(Me.txtYubin.Text) %>'
										,[住所] = '<%= _db.Escape(Me.txtJusyo.Text) %>'
										,[電話番号] = '<%= _db.Escape(Me.txtTel.Text) %>'
										,[メールアドレス] = '<%= _db.Escape(Me.txtEmail.Text) %>'
									WHERE [ID] = <%= id %>
						  </SQL>.Value.Trim.Replace(vbTab, " ")
							Else
								sql = String.Empty
							End If
						End Using
						funo = Cst.No
					' These results do nothing here: sql stays empty and funo stays 0, so the
					' order is not linked.
					Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_NOASK
					Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_CUST_NOASK
					Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_CUST
					Case CustomerCheck.CustomerUpdateMode.DATA_CUSTNO_SET
				End Select

			' Built like the DATA_UPDATE_NOASK branch: nothing is written unless CheckLastOrder
			' returns True, and then 最終取引日 is always set to the order date.
			Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_CUST_NOASK
				upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
				If upd_flg Then
					updtel = GetUpdateTelField(Cst.No, Me.txtTel.Text, _prevInfo.Tel)
					updmail = GetUpdateEmailField(Cst.No, Me.txtEmail.Text, _prevInfo.EMail)

					GetSeikyuInfo(id, pInfo)
					sql = <SQL>
						UPDATE [CUSTOMER] SET
							[顧客区分] = 0
							,[顧客番号] = '<%= _db.Escape(Me.txtCustomer_id.Text) %>'
							,[顧客会社名] = '<%= _db.Escape(Me.txtCompany.Text) %>'
							,[顧客所属] = '<%= _db.Escape(Me.txtDivision.Text) %>'
							,[顧客名カナ] = '<%= _db.Escape(Me.txtKana.Text) %>'
							,[顧客名] = '<%= _db.Escape(Me.txtSimei.Text) %>'
							,[郵便番号] = '<%= _db.Escape(Me.txtYubin.Text) %>'
							,[住所] = '<%= _db.Escape(Me.txtJusyo.Text) %>'
					 </SQL>.Value.Trim.Replace(vbTab, " ")
					Select Case updtel
						Case 1
							sql += ",[TEL番号] = '" + _db.Escape(Me.txtTel.Text) + "'"
							sql += ",[検索用TEL番号] = '" + _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) + "'"
						Case 2
							sql += ",[TEL番号2] = '" + _db.Escape(Me.txtTel.Text) + "'"
						Case 3
							sql += ",[TEL番号3] = '" + _db.Escape(Me.txtTel.Text) + "'"
					End Select

					Select Case updmail
						Case 1
							sql += ",[EMAIL] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 2
							sql += ",[EMAIL2] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 3
							sql += ",[EMAIL3] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 4
							sql += ",[EMAIL4] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						Case 5
							sql += ",[EMAIL5] = '" + _db.Escape(Me.txtEmail.Text) + "'"
					End Select

					sql += <SQL>
								,[請求者会社名] = '<%= _db.Escape(pInfo.Company) %>'
								,[請求者所属] = '<%= _db.Escape(pInfo.Division) %>'
								,[請求者名] = '<%= _db.Escape(pInfo.Simei) %>'
								,[請求者郵便番号] = '<%= _db.Escape(pInfo.Yubin) %>'
								,[請求者TEL番号] = '<%= _db.Escape(pInfo.Tel) %>'
								,[請求者住所] = '<%= _db.Escape(pInfo.Jusyo) %>'
								,[請求者電話番号] = '<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
								,[地区コード] = <%= TikuCd %>
								,[地区名] = '<%= _db.Escape(TikuMei) %>'
								,[最終取引日] = '<%= _db.Escape(Me.txtOrd_date.Text) %>'
							WHERE [顧客NO] = <%= Cst.No %>
							</SQL>.Value.Trim.Replace(vbTab, " ")
				End If
				funo = Cst.No

			' Like DATA_UPDATE, but the 顧客番号 prefix depends only on a number being typed, and Cst
			' is adjusted before the dialog opens.
			Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_CUST
				Dim oc As Cursor = Me.Cursor
				Me.Cursor = Cursors.Arrow
				Cst.SelectFormCaption = "顧客情報"
				Cst.SelectFormLabel = Me.txtSimei.Text + "　様の更新先を指定して下さい。"
				If Not String.IsNullOrEmpty(txtCustomer_id.Text) Then
					Cst.SelectFormLabel = "顧客番号：" + txtCustomer_id.Text + " " + Cst.SelectFormLabel
				End If
				' Company and Division are cleared on Cst before the dialog, and CustNo comes from
				' Cst.OldData_CustNo when that is set, otherwise from the form. The statements
				' built afterwards still write the form's company and division.
				Cst.Company = String.Empty
				Cst.Division = String.Empty
				If Not String.IsNullOrEmpty(Cst.OldData_CustNo) Then
					Cst.CustNo = Cst.OldData_CustNo
				Else
					Cst.CustNo = Me.txtCustomer_id.Text
				End If

				Cst.ShowSelectForm()
				Me.Cursor = oc

				' Dispatch mirrors the DATA_UPDATE branch without DATA_REVERSE or NO_UPDATE; any
				' other result leaves sql empty and funo 0.
				Select Case Cst.UpdateMode
					Case CustomerCheck.CustomerUpdateMode.NO_OPE
						sql = String.Empty
						funo = Cst.No
					Case CustomerCheck.CustomerUpdateMode.DATA_INSERT
						' New Customer info
						funo = GetLastCustNo() + 1
						GetSeikyuInfo(id, pInfo)
						sql = <SQL>
								INSERT INTO [CUSTOMER](
									[顧客NO]
									,[顧客番号]
									,[顧客区分]
									,[顧客会社名]
									,[顧客所属]
									,[顧客名カナ]
									,[顧客名]
									,[郵便番号]
									,[住所]
									,[TEL番号]
									,[検索用TEL番号]
									,[EMAIL]
									,[請求者TEL番号]
									,[請求者会社名]
									,[請求者所属]
									,[請求者名]
									,[請求者郵便番号]
									,[請求者住所]
									,[作成日]
									,[最終取引日]
									,[請求者電話番号]
									,[地区コード]
									,[地区名]
									,[担当者コード]
									,[DM区分1]
									,[DM区分2]
									,[DM区分3]
									,[DM区分4]
									,[DM区分5]
								)VALUES(
									<%= funo %>
									,'<%= _db.Escape(Me.txtCustomer_id.Text) %>'
									,0
									,'<%= _db.Escape(Me.txtCompany.Text) %>'
									,'<%= _db.Escape(Me.txtDivision.Text) %>'
									,'<%= _db.Escape(Me.txtKana.Text) %>'
									,'<%= _db.Escape(Me.txtSimei.Text) %>'
									,'<%= _db.Escape(Me.txtYubin.Text) %>'
									,'<%= _db.Escape(Me.txtJusyo.Text) %>'
									,'<%= _db.Escape(Me.txtTel.Text) %>'
									,'<%= _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) %>'
									,'<%= _db.Escape(Me.txtEmail.Text) %>'
									,'<%= _db.Escape(pInfo.Tel) %>'
									,'<%= _db.Escape(pInfo.Company) %>'
									,'<%= _db.Escape(pInfo.Division) %>'
									,'<%= _db.Escape(pInfo.Simei) %>'
									,'<%= _db.Escape(pInfo.Yubin) %>'
									,'<%= _db.Escape(pInfo.Jusyo) %>'
									,GETDATE()
									,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
									,'<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
									,<%= TikuCd %>
									,'<%= _db.Escape(TikuMei) %>'
									,<%= kbnTTS %>
									,<%= dmKbnInfo.DMKbn1 %>
									,<%= dmKbnInfo.DMKbn2 %>
									,<%= dmKbnInfo.DMKbn3 %>
									,<%= dmKbnInfo.DMKbn4 %>
									,<%= dmKbnInfo.DMKbn5 %>
								)
							  </SQL>.Value.Trim.Replace(vbTab, " ")
					' Same statement as the chosen-update branch under DATA_UPDATE, with 最終取引日
					' gated by upd_flg.
					Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE
						upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
						updtel = GetUpdateTelField(Cst.No, Me.txtTel.Text, _prevInfo.Tel)
						updmail = GetUpdateEmailField(Cst.No, Me.txtEmail.Text, _prevInfo.EMail)

						GetSeikyuInfo(id, pInfo)
						sql = <SQL>
								UPDATE [CUSTOMER] SET
									[顧客区分] = 0
									,[顧客番号] = '<%= _db.Escape(Me.txtCustomer_id.Text) %>'
									,[顧客会社名] = '<%= _db.Escape(Me.txtCompany.Text) %>'
									,[顧客所属] = '<%= _db.Escape(Me.txtDivision.Text) %>'
									,[顧客名カナ] = '<%= _db.Escape(Me.txtKana.Text) %>'
									,[顧客名] = '<%= _db.Escape(Me.txtSimei.Text) %>'
									,[郵便番号] = '<%= _db.Escape(Me.txtYubin.Text) %>'
									,[住所] = '<%= _db.Escape(Me.txtJusyo.Text) %>'
							  </SQL>.Value.Trim.Replace(vbTab, " ")

						Select Case updtel
							Case 1
								sql += ",[TEL番号] = '" + _db.Escape(Me.txtTel.Text) + "'"
								sql += ",[検索用TEL番号] = '" + _db.Escape(StringLib.PicupNum(Me.txtTel.Text)) + "'"
							Case 2
								sql += ",[TEL番号2] = '" + _db.Escape(Me.txtTel.Text) + "'"
							Case 3
								sql += ",[TEL番号3] = '" + _db.Escape(Me.txtTel.Text) + "'"
						End Select

						Select Case updmail
							Case 1
								sql += ",[EMAIL] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 2
								sql += ",[EMAIL2] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 3
								sql += ",[EMAIL3] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 4
								sql += ",[EMAIL4] = '" + _db.Escape(Me.txtEmail.Text) + "'"
							Case 5
								sql += ",[EMAIL5] = '" + _db.Escape(Me.txtEmail.Text) + "'"
						End Select

						sql += <SQL>
										,[請求者会社名] = '<%= _db.Escape(pInfo.Company) %>'
										,[請求者所属] = '<%= _db.Escape(pInfo.Division) %>'
										,[請求者名] = '<%= _db.Escape(pInfo.Simei) %>'
										,[請求者郵便番号] = '<%= _db.Escape(pInfo.Yubin) %>'
										,[請求者TEL番号] = '<%= _db.Escape(pInfo.Tel) %>'
										,[請求者住所] = '<%= _db.Escape(pInfo.Jusyo) %>'
										,[請求者電話番号] = '<%= _db.Escape(pInfo.Tel.Replace("-", String.Empty)) %>'
										,[地区コード] = <%= TikuCd %>
										,[地区名] = '<%= _db.Escape(TikuMei) %>'
										,[最終取引日] = <%= If(upd_flg, "'" + _db.Escape(Me.txtOrd_date.Text) + "'", "[最終取引日]") %>
									WHERE [顧客NO] = <%= Cst.No %>
									</SQL>.Value.Trim.Replace(vbTab, " ")
						funo = Cst.No
					Case CustomerCheck.CustomerUpdateMode.DATA_CUSTNO_SET
				End Select
			' DATA_CUSTNO_SET and modes not listed at this level write nothing and leave funo at
			' 0.
			Case CustomerCheck.CustomerUpdateMode.DATA_CUSTNO_SET
		End Select

		' The orderer statement runs once here, after its branch has fully built it.
		If Not String.IsNullOrEmpty(sql) Then
			_db.Execute(sql)
		End If
		' funo 0 means no customer was resolved, and the order's 顧客NO is then left as it was.
		If funo <> 0 Then
			_db.Execute("UPDATE [CHUMON] SET [顧客NO] = " + funo.ToString + " WHERE [ID] = " + id.ToString)
		End If

		' UpdateSeikyu and SetCustomerPermDMField are called even when funo is 0.
		UpdateSeikyu(funo)

		Cst = Nothing

		'----------------------------------------
		'顧客作成区分を変更する
		SetCustomerPermDMField(funo)

		' The label shows 0 when no customer was resolved.
		Me.lblCustNo.Content = funo.ToString

		'----------------------------------------
		' Make 先方 
		Dim no As Integer = 0

		' Delivery rows of this order in SOUF_NO order. The order matters because the running
		' position no is the key into _prevInfo.ZTel.
		sql = <SQL>
			SELECT
				[SOUF_COMPANY]
				,[SOUF_DIVISION]
				,[SOUF_SIMEI]
				,[SOUF_YUBIN]
				,[SOUF_JUSYO]
				,[SOUF_TEL]
			FROM [CHUMON_Z]
			WHERE [ID] =<%= id %>
			ORDER BY
				[SOUF_NO]
	  </SQL>.Value.Trim.Replace(vbTab, " ")
		Using dt As DataTable = _db.Read(sql)
			' soufFunoID is reset for each row, so a row that resolves no customer is not linked
			' under the previous row's number.
			For Each dr As DataRow In dt.Rows
				soufFunoID = 0
				simei = StringLib.NullToEmpty(dr("SOUF_SIMEI").ToString)
				yubin = StringLib.NullToEmpty(dr("SOUF_YUBIN").ToString)
				jusyo = StringLib.NullToEmpty(dr("SOUF_JUSYO").ToString)
				tel1 = StringLib.NullToEmpty(dr("SOUF_TEL").ToString)
				souf_company = StringLib.NullToEmpty(dr("SOUF_COMPANY").ToString)
				souf_division = StringLib.NullToEmpty(dr("SOUF_DIVISION").ToString)
				' no counts every row, including those skipped for an empty name, so it is the
				' row's 1-based position: the third row reads _prevInfo.ZTel(3), and a missing key
				' gives an empty previous phone.
				no += 1

				If (_prevInfo.ZTel.ContainsKey(no)) Then
					prtel = DirectCast(_prevInfo.ZTel(no), String)
				Else
					prtel = String.Empty
				End If

				' Rows without a name are skipped entirely: no CUSTOMER write and no DESTINATION
				' link.
				If Not String.IsNullOrEmpty(simei) Then
					TikuChk.Jusyo = jusyo
					TikuChk.Check()
					TikuCd = TikuChk.TikuCd
					TikuMei = TikuChk.TikuMei
					' A fresh CustomerCheck per row, given only the delivery row's phone, company,
					' division, name, postal code and address, with Kbn 1 and empty Kana and
					' CustNo.
					Cst = New CustomerCheck(_db, Me)
					Cst.Tel = tel1
					Cst.Company = souf_company
					Cst.Division = souf_division
					Cst.Simei = simei
					Cst.Kana = String.Empty
					Cst.Yubin = yubin
					Cst.Jusyo = jusyo
					Cst.Kbn = 1
					Cst.CustNo = String.Empty
					Cst.CheckCustomer()
					' sql still holds the CHUMON_Z query or the previous row's DESTINATION
					' statement. Clearing it keeps the Execute below from rerunning either when
					' this row builds nothing.
					sql = String.Empty
					Select Case Cst.UpdateMode
						Case CustomerCheck.CustomerUpdateMode.NO_OPE
							upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
							If upd_flg Then
								sql = <SQL>
										UPDATE [CUSTOMER] SET
											[最終取引日] = '<%= _db.Escape(Me.txtOrd_date.Text) %>'
										WHERE [顧客NO] = <%= Cst.No %>
									  </SQL>.Value.Trim.Replace(vbTab, " ")
							End If
							soufFunoID = Cst.No
						' New delivery customer with 顧客区分 1 and 担当者コード 0, and no kana, email or
						' 請求者 columns. The key is again one past GetLastCustNo.
						Case CustomerCheck.CustomerUpdateMode.DATA_INSERT
							soufFunoID = GetLastCustNo() + 1
							sql = <SQL>
									INSERT INTO [CUSTOMER](
										[顧客NO]
										,[顧客区分]
										,[顧客会社名]
										,[顧客所属]
										,[顧客名]
										,[郵便番号]
										,[住所]
										,[TEL番号]
										,[検索用TEL番号]
										,[作成日]
										,[最終取引日]
										,[地区コード]
										,[地区名]
										,[担当者コード]
									)VALUES(
										<%= soufFunoID %>
										,1
										,'<%= _db.Escape(souf_company) %>'
										,'<%= _db.Escape(souf_division) %>'
										,'<%= _db.Escape(simei) %>'
										,'<%= _db.Escape(yubin) %>'
										,'<%= _db.Escape(jusyo) %>'
										,'<%= _db.Escape(tel1) %>'
										,'<%= _db.Escape(StringLib.PicupNum(tel1)) %>'
										,GETDATE()
										,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
										,<%= TikuCd %>
										,'<%= _db.Escape(TikuMei) %>'
										,0
									)
								 </SQL>.Value.Trim.Replace(vbTab, " ")

						' For a delivery row the UPDATE is always built, and only 最終取引日 depends on
						' CheckLastOrder.
						Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE_NOASK
							upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
							' prtel, the previous phone at this position, plays the part
							' _prevInfo.Tel plays for the orderer.
							updtel = GetUpdateTelField(Cst.No, tel1, prtel)
							' The CASE lowers a kind above 1 to 1 and keeps 0 or 1, e.g. 2 becomes
							' 1 and 0 stays 0. An orderer reused as a delivery address therefore
							' stays kind 0. &lt; is how < is written inside the XML literal.
							sql = <SQL>
									UPDATE [CUSTOMER] SET
										[顧客区分] = CASE WHEN 1 &lt; [顧客区分] THEN 1 ELSE [顧客区分] END
										,[顧客会社名] = '<%= _db.Escape(souf_company) %>'
										,[顧客所属] = '<%= _db.Escape(souf_division) %>'
										,[顧客名] = '<%= _db.Escape(simei) %>'
										,[郵便番号] = '<%= _db.Escape(yubin) %>'
										,[住所] = '<%= _db.Escape(jusyo) %>'
								  </SQL>.Value.Trim.Replace(vbTab, " ")
							Select Case updtel
								Case 1
									sql += ",[TEL番号] = '" + _db.Escape(tel1) + "'"
									sql += ",[検索用TEL番号] = '" + _db.Escape(StringLib.PicupNum(tel1)) + "'"
								Case 2
									sql += ",[TEL番号2] = '" + _db.Escape(tel1) + "'"
								Case 3
									sql += ",[TEL番号3] = '" + _db.Escape(tel1) + "'"
							End Select
							sql += <SQL>
										,[地区コード] = <%= TikuCd %>
										,[地区名] = '<%= _db.Escape(TikuMei) %>'
										,[最終取引日] = <%= If(upd_flg, "'" + _db.Escape(Me.txtOrd_date.Text) + "'", "[最終取引日]") %>
									WHERE [顧客NO] = <%= Cst.No %>
									</SQL>.Value.Trim.Replace(vbTab, " ")
							soufFunoID = Cst.No
						' The user picks the target in a dialog captioned for delivery data; Kbn
						' and Kana are set again before it opens.
						Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE
							Dim oc As Cursor = Me.Cursor
							Me.Cursor = Cursors.Arrow
							Cst.SelectFormCaption = "届け先情報"
							Cst.SelectFormLabel = simei & " 様の更新先を指定して下さい。"
							Cst.Kbn = 1
							Cst.Kana = String.Empty
							Cst.ShowSelectForm()
							Me.Cursor = oc

							Select Case Cst.UpdateMode
								' NO_OPE leaves sql empty and soufFunoID 0, so this row gets no
								' DESTINATION link.
								Case CustomerCheck.CustomerUpdateMode.NO_OPE
									' Nothing to do
								Case CustomerCheck.CustomerUpdateMode.DATA_INSERT
									' Same INSERT as the DATA_INSERT delivery branch above.
									soufFunoID = GetLastCustNo() + 1
									sql = <SQL>
											INSERT INTO [CUSTOMER](
												[顧客NO]
												,[顧客区分]
												,[顧客会社名]
												,[顧客所属]
												,[顧客名]
												,[郵便番号]
												,[住所]
												,[TEL番号]
												,[検索用TEL番号]
												,[作成日]
												,[最終取引日]
												,[地区コード]
												,[地区名]
												,[担当者コード]
											)VALUES(
												<%= soufFunoID %>
												,1
												,'<%= _db.Escape(souf_company) %>'
												,'<%= _db.Escape(souf_division) %>'
												,'<%= _db.Escape(simei) %>'
												,'<%= _db.Escape(yubin) %>'
												,'<%= _db.Escape(jusyo) %>'
												,'<%= _db.Escape(tel1) %>'
												,'<%= _db.Escape(StringLib.PicupNum(tel1)) %>'
												,GETDATE()
												,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
												,<%= TikuCd %>
												,'<%= _db.Escape(TikuMei) %>'
												,0
											)
									 </SQL>.Value.Trim.Replace(vbTab, " ")

								' Same statement as the DATA_UPDATE_NOASK delivery branch,
								' including the 顧客区分 CASE.
								Case CustomerCheck.CustomerUpdateMode.DATA_UPDATE
									upd_flg = CheckLastOrder(Cst.No, Me.txtOrd_date.Text)
									updtel = GetUpdateTelField(Cst.No, tel1, prtel)
									sql = <SQL>
											UPDATE [CUSTOMER] SET
												[顧客区分] = CASE WHEN 1 &lt; [顧客区分] THEN 1 ELSE [顧客区分] END
												,[顧客会社名] = '<%= _db.Escape(souf_company) %>'
												,[顧客所属] = '<%= _db.Escape(souf_division) %>'
												,[顧客名] = '<%= _db.Escape(simei) %>'
												,[郵便番号] = '<%= _db.Escape(yubin) %>'
												,[住所] = '<%= _db.Escape(jusyo) %>'
										  </SQL>.Value.Trim.Replace(vbTab, " ")
									Select Case updtel
										Case 1
											sql += ",[TEL番号] = '" + _db.Escape(tel1) + "'"
											sql += ",[検索用TEL番号] = '" + _db.Escape(StringLib.PicupNum(tel1)) + "'"
										Case 2
											sql += ",[TEL番号2] = '" + _db.Escape(tel1) + "'"
										Case 3
											sql += ",[TEL番号3] = '" + _db.Escape(tel1) + "'"
									End Select
									sql += <SQL>
													,[地区コード] = <%= TikuCd %>
													,[地区名] = '<%= _db.Escape(TikuMei) %>'
													,[最終取引日] = <%= If(upd_flg, "'" + _db.Escape(Me.txtOrd_date.Text) + "'", "[最終取引日]") %>
												WHERE [顧客NO] = <%= Cst.No %>
												</SQL>.Value.Trim.Replace(vbTab, " ")
									soufFunoID = Cst.No
							End Select
					End Select

					' Executed before the DESTINATION check, so a newly inserted delivery customer
					' already exists when it is linked.
					If Not String.IsNullOrEmpty(sql) Then
						_db.Execute(sql)
					End If
					Cst = Nothing
					dmKbnInfo = Nothing

					' The pair is recorded only when both numbers are positive and differ, so an
					' orderer who is also the recipient gets no DESTINATION row.
					If 0 < funo AndAlso 0 < soufFunoID AndAlso funo <> soufFunoID Then
						sql = <SQL>
								SELECT
									[届け先顧客NO]
								FROM [DESTINATION]
								WHERE [顧客NO] = <%= funo %>
								 AND [届け先顧客NO] = <%= soufFunoID %>
							 </SQL>.Value.Trim.Replace(vbTab, " ")
						' Any DESTINATION row already holding this orderer and recipient pair
						' decides between moving its date and inserting a new row.
						Using dtDest As DataTable = _db.Read(sql)
							If 0 < dtDest.Rows.Count Then
								' 最終取引日 only moves forward. The stored date is turned into
								' yyyy/mm/dd text by CONVERT style 111 and compared as a string
								' with the form's order date, so that text must use the same
								' layout for the comparison to order correctly.
								sql = <SQL>
										UPDATE [DESTINATION] SET
											[最終取引日] = CASE WHEN CONVERT(NVARCHAR, [最終取引日], 111) &lt; '<%= _db.Escape(Me.txtOrd_date.Text) %>' THEN
												'<%= _db.Escape(Me.txtOrd_date.Text) %>'
											ELSE
												[最終取引日]
											END
										WHERE [顧客NO] = <%= funo %>
										 AND [届け先顧客NO] = <%= soufFunoID %>
								   </SQL>.Value.Trim.Replace(vbTab, " ")
							Else
								' New pair, inserted with this order's date as its first 最終取引日.
								sql = <SQL>
										INSERT INTO [DESTINATION](
											[顧客NO]
											,[届け先顧客NO]
											,[最終取引日]
										)VALUES(
											<%= funo %>
											,<%= soufFunoID %>
											,'<%= _db.Escape(Me.txtOrd_date.Text) %>'
										)
									 </SQL>.Value.Trim.Replace(vbTab, " ")
							End If
						End Using
						' Runs whichever of the two DESTINATION statements was chosen.
						_db.Execute(sql)
					End If
				End If
			Next
		End Using

	End Sub

End Class
