' Saves the OrderDetail window's order into the CHUMON table. When the given id is 0 it inserts a
' new row; otherwise it updates the row with that ID. Values come from the window's text boxes,
' combo boxes, check boxes and status buttons, plus the shop record held in _shop. They are
' spliced into one SQL string through XML-literal embedded expressions, with text passed through
' _db.Escape and amounts through StringLib.EmptyToZeroD. After _db.Execute runs the statement, an
' insert reads the identity back into the ByRef id, so the caller's variable then holds the new
' row's key.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class OrderDetail
	Inherits System.Windows.Window

	''' <summary>
	''' id is both input and output: 0 selects the INSERT path, any other value names the row to
	''' UPDATE, and after an insert it is overwritten with the identity the database assigned.
	''' </summary>
	Private Sub UpdateChumon(ByRef id As Integer)

		' The seven shp_ values start from the txtS boxes and end up in the 請求先 columns of either
		' statement.
		Dim shp_company As String = txtSCompany.Text
		Dim shp_division As String = txtSDivision.Text
		Dim shp_name As String = txtSSimei.Text
		Dim shp_namek As String = txtSKana.Text
		Dim shp_yubin As String = txtSYubin.Text
		Dim shp_address As String = txtSJusyo.Text
		Dim shp_tel As String = txtSTel.Text
		' Fallback applies only when every one of the seven txtS boxes is empty; then all 請求先
		' values copy the main customer fields. If even one has text, all seven txtS values are
		' used as they stand. For example, with only txtSTel filled, 請求先電話番号 gets that number
		' while 請求先会社名 and the rest are written from the empty txtS boxes.
		If String.IsNullOrEmpty(txtSCompany.Text) _
			AndAlso String.IsNullOrEmpty(txtSDivision.Text) _
			AndAlso String.IsNullOrEmpty(txtSSimei.Text) _
			AndAlso String.IsNullOrEmpty(txtSKana.Text) _
			AndAlso String.IsNullOrEmpty(txtSYubin.Text) _
			AndAlso String.IsNullOrEmpty(txtSJusyo.Text) _
			AndAlso String.IsNullOrEmpty(txtSTel.Text) Then

			shp_company = txtCompany.Text
			shp_division = txtDivision.Text
			shp_name = txtSimei.Text
			shp_namek = txtKana.Text
			shp_yubin = txtYubin.Text
			shp_address = txtJusyo.Text
			shp_tel = txtTel.Text
		End If

		Dim sql As String

		' For an existing order, Chumon.DeleteSeikyu runs with its id before the row is rewritten.
		' A new order has no id yet, so this call is skipped.
		If id <> 0 Then
			Dim chumon As New Chumon(_db)
			chumon.DeleteSeikyu(id)
		End If

		If id = 0 Then
			' The INSERT writes fixed values for three columns: 顧客NO and 出力区分 are 0 and 電子決済受付No2
			' is null. 登録日時 is today's date from the client clock as yyyy/MM/dd. The ポイント利用 and
			' クーポン利用 totals are the sums of the two matching boxes, while the split columns take
			' them apart. With txtUsePoint 300 and txtUsePoint10 200, the total gets 500,
			' ポイント利用１０％ gets 200 and ポイント利用８％ gets 300. The mail columns are not in button order:
			' btnStatus6 and btnStatus7 feed the 予備 columns and btnStatus5 feeds フォローメール送信.
			sql = <SQL>
					INSERT INTO [CHUMON](
						[顧客NO]
						,[受注方法]
						,[顧客番号]
						,[会社名]
						,[所属]
						,[氏名]
						,[氏名カナ]
						,[郵便番号]
						,[住所]
						,[電話番号]
						,[検索用電話番号]
						,[メールアドレス]
						,[携帯フラグ]
						,[受注日]
						,[キャンセル日]
						,[支払方法]
						,[電子決済受付No]
						,[電子決済受付No2]
						,[意見]
						,[返信（注文）]
						,[返信（出荷）]
						,[返信（入金）]
						,[督促]
						,[メモ]
						,[メモ2]
						,[メモ3]
						,[請求日]
						,[入金日]
						,[入金額]
						,[商品代金]
						,[送料]
						,[決済手数料]
						,[消費税]
						,[ポイント利用]
						,[クーポン利用]
						,[請求額]
						,[出荷予定日]
						,[出荷日]
						,[出荷区分]
						,[注文受付送信]
						,[出荷案内送信]
						,[入金確認送信]
						,[督促送信]
						,[メール送信予備1]
						,[メール送信予備2]
						,[フォローメール送信]
						,[請求先会社名]
						,[請求先所属]
						,[請求先氏名]
						,[請求先氏名カナ]
						,[請求先郵便番号]
						,[請求先住所]
						,[請求先電話番号]
						,[請求先検索用電話番号]
						,[ショップ名]
						,[ショップ郵便番号]
						,[ショップ住所]
						,[ショップ電話番号]
						,[ショップFAX]
						,[ショップURL]
						,[ショップ問合せメールアドレス]
						,[ショップ注文メールアドレス]
						,[DM送信許可]
						,[出力区分]
						,[登録日時]
						,[ショップID]
						,[ポイント利用１０％]
						,[ポイント利用８％]
						,[クーポン利用１０％]
						,[クーポン利用８％]
					)VALUES(
						0
						,'<%= _db.Escape(GetComboBoxText(cboSource)) %>'
						,'<%= _db.Escape(txtCustomer_id.Text) %>'
						,'<%= _db.Escape(txtCompany.Text) %>'
						,'<%= _db.Escape(txtDivision.Text) %>'
						,'<%= _db.Escape(txtSimei.Text) %>'
						,'<%= _db.Escape(txtKana.Text) %>'
						,'<%= _db.Escape(txtYubin.Text) %>'
						,'<%= _db.Escape(txtJusyo.Text) %>'
						,'<%= _db.Escape(txtTel.Text) %>'
						,'<%= _db.Escape(StringLib.PicupNum(txtTel.Text)) %>'
						,'<%= _db.Escape(txtEmail.Text) %>'
						,<%= IIf(chkMobile.IsChecked.Value, 1, 0) %>
						,'<%= _db.Escape(txtOrd_date.Text) %>'
						,'<%= _db.Escape(txtCan_date.Text) %>'
						,'<%= _db.Escape(GetComboBoxText(cboPayment)) %>'
						,'<%= _db.Escape(txtUkeno.Text) %>'
						,null
						,'<%= _db.Escape(txtIken.Text) %>'
						,'<%= _db.Escape(txtReplyOrder.Text) %>'
						,'<%= _db.Escape(txtReplySyuka.Text) %>'
						,'<%= _db.Escape(txtReplyNyukin.Text) %>'
						,'<%= _db.Escape(txtReplyTokusoku.Text) %>'
						,'<%= _db.Escape(txtReplyMemo1.Text) %>'
						,'<%= _db.Escape(txtReplyMemo2.Text) %>'
						,'<%= _db.Escape(txtReplyMemo3.Text) %>'
						,'<%= _db.Escape(txtSei_date.Text) %>'
						,'<%= _db.Escape(txtNyu_date.Text) %>'
						,<%= StringLib.EmptyToZeroD(txtNyu_gaku.Text) %>
						,<%= StringLib.EmptyToZeroD(txtGok_gaku.Text) %>
						,<%= StringLib.EmptyToZeroD(txtShipping.Text) %>
						,<%= StringLib.EmptyToZeroD(txtHandling.Text) %>
						,<%= StringLib.EmptyToZeroD(txtTax.Text) %>
						,<%= StringLib.EmptyToZeroD(txtUsePoint.Text) + StringLib.EmptyToZeroD(txtUsePoint10.Text) %>
						,<%= StringLib.EmptyToZeroD(txtUseCoupon.Text) + StringLib.EmptyToZeroD(txtUseCoupon10.Text) %>
						,<%= StringLib.EmptyToZeroD(txtSeiGaku.Text) %>
						,'<%= _db.Escape(txtPlan_date.Text) %>'
						,'<%= _db.Escape(txtSyu_date.Text) %>'
						,<%= IIf(IsSyukaKbn, 1, 0) %>
						,<%= GetMailStatus(btnStatus1) %>
						,<%= GetMailStatus(btnStatus2) %>
						,<%= GetMailStatus(btnStatus3) %>
						,<%= GetMailStatus(btnStatus4) %>
						,<%= GetMailStatus(btnStatus6) %>
						,<%= GetMailStatus(btnStatus7) %>
						,<%= GetMailStatus(btnStatus5) %>
						,'<%= _db.Escape(shp_company) %>'
						,'<%= _db.Escape(shp_division) %>'
						,'<%= _db.Escape(shp_name) %>'
						,'<%= _db.Escape(shp_namek) %>'
						,'<%= _db.Escape(shp_yubin) %>'
						,'<%= _db.Escape(shp_address) %>'
						,'<%= _db.Escape(shp_tel) %>'
						,'<%= _db.Escape(StringLib.PicupNum(shp_tel)) %>'
						,'<%= _db.Escape(_shop.Shop_name) %>'
						,'<%= _db.Escape(_shop.Yubin_no) %>'
						,'<%= _db.Escape(_shop.Jusyo1 + _shop.Jusyo2) %>'
						,'<%= _db.Escape(_shop.Tel) %>'
						,'<%= _db.Escape(_shop.Fax) %>'
						,'<%= _db.Escape(_shop.Url) %>'
						,'<%= _db.Escape(_shop.E_mail_info) %>'
						,'<%= _db.Escape(_shop.E_mail_order) %>'
						,<%= IIf(chkPermDM.IsChecked.Value, 1, 0) %>
						,0
						,'<%= Date.Now.ToString("yyyy/MM/dd") %>'
						,'<%= _db.Escape(_shop.Shop_id) %>'
						,<%= StringLib.EmptyToZeroD(txtUsePoint10.Text) %>
						,<%= StringLib.EmptyToZeroD(txtUsePoint.Text) %>
						,<%= StringLib.EmptyToZeroD(txtUseCoupon10.Text) %>
						,<%= StringLib.EmptyToZeroD(txtUseCoupon.Text) %>
					)
				</SQL>.Value.Trim().Replace(vbTab, " ")
		Else
			' The UPDATE mirrors the INSERT column for column, with the same total and split point
			' and coupon sums and the same status-button mapping, so a change to one statement
			' needs the same change in the other. It never writes 出力区分, so that column keeps its
			' stored value. 登録日時 is kept when already set; only a NULL is filled with the server
			' date in CONVERT style 111 (yyyy/mm/dd). Trim and the tab replace turn the literal's
			' indentation tabs into spaces, and any tab inside entered text becomes a space too.
			sql = <SQL>
						UPDATE [CHUMON] SET
							[顧客NO] = 0
							,[受注方法] = '<%= _db.Escape(GetComboBoxText(cboSource)) %>'
							,[顧客番号] = '<%= _db.Escape(txtCustomer_id.Text) %>'
							,[会社名] = '<%= _db.Escape(txtCompany.Text) %>'
							,[所属] = '<%= _db.Escape(txtDivision.Text) %>'
							,[氏名] = '<%= _db.Escape(txtSimei.Text) %>'
							,[氏名カナ] = '<%= _db.Escape(txtKana.Text) %>'
							,[郵便番号] = '<%= _db.Escape(txtYubin.Text) %>'
							,[住所] = '<%= _db.Escape(txtJusyo.Text) %>'
							,[電話番号] = '<%= _db.Escape(txtTel.Text) %>'
							,[検索用電話番号] = '<%= _db.Escape(StringLib.PicupNum(txtTel.Text)) %>'
							,[メールアドレス] = '<%= _db.Escape(txtEmail.Text) %>'
							,[携帯フラグ] = <%= If(chkMobile.IsChecked.Value, 1, 0) %>
							,[受注日] = '<%= _db.Escape(txtOrd_date.Text) %>'
							,[キャンセル日] = '<%= _db.Escape(txtCan_date.Text) %>'
							,[支払方法] = '<%= _db.Escape(GetComboBoxText(cboPayment)) %>'
							,[電子決済受付No] = '<%= _db.Escape(txtUkeno.Text) %>'
							,[電子決済受付No2] = null
							,[意見] = '<%= _db.Escape(txtIken.Text) %>'
							,[返信（注文）] = '<%= _db.Escape(txtReplyOrder.Text) %>'
							,[返信（出荷）] = '<%= _db.Escape(txtReplySyuka.Text) %>'
							,[返信（入金）] = '<%= _db.Escape(txtReplyNyukin.Text) %>'
							,[督促] = '<%= _db.Escape(txtReplyTokusoku.Text) %>'
							,[メモ] = '<%= _db.Escape(txtReplyMemo1.Text) %>'
							,[メモ2] = '<%= _db.Escape(txtReplyMemo2.Text) %>'
							,[メモ3] = '<%= _db.Escape(txtReplyMemo3.Text) %>'
							,[請求日] = '<%= _db.Escape(txtSei_date.Text) %>'
							,[入金日] = '<%= _db.Escape(txtNyu_date.Text) %>'
							,[入金額] = <%= StringLib.EmptyToZeroD(txtNyu_gaku.Text) %>
							,[商品代金] = <%= StringLib.EmptyToZeroD(txtGok_gaku.Text) %>
							,[送料] = <%= StringLib.EmptyToZeroD(txtShipping.Text) %>
							,[決済手数料] = <%= StringLib.EmptyToZeroD(txtHandling.Text) %>
							,[消費税] = <%= StringLib.EmptyToZeroD(txtTax.Text) %>
							,[ポイント利用] = <%= StringLib.EmptyToZeroD(txtUsePoint.Text) + StringLib.EmptyToZeroD(txtUsePoint10.Text) %>
							,[クーポン利用] = <%= StringLib.EmptyToZeroD(txtUseCoupon.Text) + StringLib.EmptyToZeroD(txtUseCoupon10.Text) %>
							,[請求額] = <%= StringLib.EmptyToZeroD(txtSeiGaku.Text) %>
							,[出荷予定日] = '<%= _db.Escape(txtPlan_date.Text) %>'
							,[出荷日] = '<%= _db.Escape(txtSyu_date.Text) %>'
							,[出荷区分] = <%= If(IsSyukaKbn, 1, 0) %>
							,[注文受付送信] = <%= GetMailStatus(btnStatus1) %>
							,[出荷案内送信] = <%= GetMailStatus(btnStatus2) %>
							,[入金確認送信] = <%= GetMailStatus(btnStatus3) %>
							,[督促送信] = <%= GetMailStatus(btnStatus4) %>
							,[メール送信予備1] = <%= GetMailStatus(btnStatus6) %>
							,[メール送信予備2] = <%= GetMailStatus(btnStatus7) %>
							,[フォローメール送信] = <%= GetMailStatus(btnStatus5) %>
							,[請求先会社名] = '<%= _db.Escape(shp_company) %>'
							,[請求先所属] = '<%= _db.Escape(shp_division) %>'
							,[請求先氏名] = '<%= _db.Escape(shp_name) %>'
							,[請求先氏名カナ] = '<%= _db.Escape(shp_namek) %>'
							,[請求先郵便番号] = '<%= _db.Escape(shp_yubin) %>'
							,[請求先住所] = '<%= _db.Escape(shp_address) %>'
							,[請求先電話番号] = '<%= _db.Escape(shp_tel) %>'
							,[請求先検索用電話番号] = '<%= _db.Escape(StringLib.PicupNum(shp_tel)) %>'
							,[ショップ名] = '<%= _db.Escape(_shop.Shop_name) %>'
							,[ショップ郵便番号] = '<%= _db.Escape(_shop.Yubin_no) %>'
							,[ショップ住所] = '<%= _db.Escape(_shop.Jusyo1 + _shop.Jusyo2) %>'
							,[ショップ電話番号] = '<%= _db.Escape(_shop.Tel) %>'
							,[ショップFAX] = '<%= _db.Escape(_shop.Fax) %>'
							,[ショップURL] = '<%= _db.Escape(_shop.Url) %>'
							,[ショップ問合せメールアドレス] = '<%= _db.Escape(_shop.E_mail_info) %>'
							,[ショップ注文メールアドレス] = '<%= _db.Escape(_shop.E_mail_order) %>'
							,[DM送信許可] = <%= If(chkPermDM.IsChecked.Value, 1, 0) %>
							,[登録日時] = CASE WHEN [登録日時] IS NOT NULL THEN [登録日時] ELSE CONVERT(NVARCHAR, GETDATE(), 111) END
							,[ショップID] = '<%= _db.Escape(_shop.Shop_id) %>'
							,[ポイント利用１０％] = <%= StringLib.EmptyToZeroD(txtUsePoint10.Text) %>
							,[ポイント利用８％] = <%= StringLib.EmptyToZeroD(txtUsePoint.Text) %>
							,[クーポン利用１０％] = <%= StringLib.EmptyToZeroD(txtUseCoupon10.Text) %>
							,[クーポン利用８％] = <%= StringLib.EmptyToZeroD(txtUseCoupon.Text) %>
						WHERE [ID] = <%= id %>
					</SQL>.Value.Trim().Replace(vbTab, " ")
		End If

		' A single execute covers both paths; the identity read below depends on this statement
		' having run first.
		_db.Execute(sql)

		' Only an insert needs the new key; an update already knows its id and leaves it
		' unchanged.
		If id = 0 Then
			sql = <SQL>
						SELECT @@IDENTITY
				  </SQL>.Value.Trim().Replace(vbTab, " ")

			' SELECT @@IDENTITY is sent as its own statement through _db.Read, after the insert.
			Using dr = _db.Read(sql)
				' When the result has no rows, id stays 0, so the caller would still treat the
				' order as unsaved.
				If 0 < dr.Rows.Count Then
					' The identity comes back as an object, so it goes through ToString and
					' EmptyToZeroI to become the Integer written back to the caller's variable.
					id = StringLib.EmptyToZeroI(dr.Rows(0).Item(0).ToString())
				End If
			End Using
		End If

	End Sub

End Class
