' Backs an order detail window by keeping related database tables in step with the screen:
' SEIKYU_H holds per-customer billing totals, CUSTOMER holds DM permission, phone and email
' fields, CHUMON supplies billing-party data, and CHUMON_LOCK holds a per-order lock keyed by
' computer name. Every statement is built as an XML literal with embedded values, then trimmed,
' with tabs replaced by spaces. It is then passed to _db.Read, which returns a DataTable, or to
' _db.Execute. Text values go through _db.Escape and are quoted, while integers are embedded
' directly. Several methods read form controls such as txtSeiGaku, txtOrd_date and chkPermDM, so
' the screen must already hold the order's values when they are called.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Windows

Partial Public Class OrderDetail
    Inherits System.Windows.Window

#Region " プライベート領域 "

#End Region

    ''' <summary>
    ''' 指定された顧客NOの顧客に対して直近で行われた売上情報を参照し、売上情報が存在しない場合は売上情報を新規登録、存在する場合は更新を行います。
    ''' </summary>
    ''' <param name="custNo">顧客NO</param>
    Private Sub UpdateSeikyu(ByVal custNo As Integer)

        ' reg selects INSERT when the customer has no SEIKYU_H row and UPDATE otherwise.
        Dim reg As Boolean = False

        '売上情報を参照
        Dim sqlText As String = <SQL>
			SELECT
				COUNT(*)
			FROM [SEIKYU_H]
			WHERE [顧客NO] = <%= custNo %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using ds As DataTable = _db.Read(sqlText)
            If ds.Rows.Count = 0 Then
                reg = True
            Else
                ' COUNT(*) normally returns one row, so the no-row branch above is only a
                ' fallback; a converted count of 0 also selects the insert.
                If StringLib.EmptyToZeroD(ds.Rows(0)(0).ToString()) = 0 Then
                    reg = True
                End If
            End If
        End Using
        ' On insert, the amounts come straight from the text boxes, and an empty date box becomes
        ' SQL null rather than a quoted empty string.
        If reg Then
            '売上情報が存在しない場合は登録

            sqlText = <SQL>
					INSERT INTO [SEIKYU_H](
						[顧客NO]
						,[請求額]
						,[入金額]
						,[最終請求日]
						,[最終入金日]
					)VALUES(
						<%= custNo %>
						,<%= StringLib.EmptyToZeroD(txtSeiGaku.Text) %>
						,<%= StringLib.EmptyToZeroD(txtNyu_gaku.Text) %>
						,<%= If(String.IsNullOrEmpty(txtSei_date.Text), "null", "'" & _db.Escape(txtSei_date.Text) & "'") %>
						,<%= If(String.IsNullOrEmpty(txtNyu_date.Text), "null", "'" & _db.Escape(txtNyu_date.Text) & "'") %>
					)
				  </SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Else
            '売上情報が存在する場合は更新

            sqlText = <SQL>
				UPDATE [SEIKYU_H] SET
					[請求額] = [請求額] + <%= StringLib.EmptyToZeroD(txtSeiGaku.Text) %>
					,[入金額] = [入金額] + <%= StringLib.EmptyToZeroD(txtNyu_gaku.Text) %>
					,[最終請求日] = CASE WHEN [最終請求日] IS NULL THEN
						<%= If(String.IsNullOrEmpty(txtSei_date.Text), "null", "'" & _db.Escape(txtSei_date.Text) & "'") %>
					WHEN CONVERT(NVARCHAR, [最終請求日], 111) &lt; '<%= _db.Escape(txtSei_date.Text) %>' THEN
						'<%= _db.Escape(txtSei_date.Text) %>'
					ELSE
						[最終請求日]
					END
					,[最終入金日] = CASE WHEN [最終入金日] IS NULL THEN
						<%= If(String.IsNullOrEmpty(txtNyu_date.Text), "null", "'" & _db.Escape(txtNyu_date.Text) & "'") %>
					WHEN CONVERT(NVARCHAR, [最終入金日], 111) &lt; '<%= _db.Escape(txtNyu_date.Text) %>' THEN
						'<%= _db.Escape(txtNyu_date.Text) %>'
					ELSE
						[最終入金日]
					END
				WHERE [顧客NO] = <%= custNo %>
			  </SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        End If

        ' The UPDATE adds this order's amounts to the stored totals, so stored 請求額 5000 plus a box
        ' value of 1200 gives 6200. A stored date that is null takes the entered date, or null.
        ' Otherwise the stored date, formatted by CONVERT style 111 as yyyy/mm/dd, is compared as
        ' text with the entered text and replaced only when it sorts lower, so this textual
        ' comparison orders correctly only when the entry uses the same form.
        _db.Execute(sqlText)
    End Sub

    ''' <summary>
    ''' 顧客のDM送信許可フィールドの状態を更新します。
    ''' </summary>
    ''' <param name="custNo">顧客NO</param>
    Private Sub SetCustomerPermDMField(ByVal custNo As Integer)
        ' updated decides whether the CUSTOMER row is rewritten at all.
        Dim updated As Boolean = False     '更新したかフラグ
        ' When insertedPermDMDay stays False, the UPDATE writes DM送信許可日 back to itself.
        Dim insertedPermDMDay As Boolean = False   'DM送信許可日を上げたかフラグ
        ' checkedPermDMDay is True only when the stored permission date is null, and only then can
        ' the order date become the new permission date.
        Dim checkedPermDMDay As Boolean    'DM送信許可日の必要があるかフラグ

        Dim orderDate As Date
        ' If parsing fails, orderDate stays Date.MinValue, so a stored update date never compares
        ' as older and the row is updated only when that date is null.
        Date.TryParse(txtOrd_date.Text, orderDate)

        '顧客を参照
        Dim sqlText As String = <SQL>
			SELECT
				[DM送信許可]
				,[DM送信許可日]
				,[DM送信許可更新日]
			FROM [CUSTOMER]
			WHERE [顧客NO] = <%= custNo %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using ds As DataTable = _db.Read(sqlText)
            If 0 < ds.Rows.Count Then
                With ds.Rows(0)
                    ' 既存の更新日付がない、またはDM送信許可更新日付が注文日付と同じか古い
                    If Not .IsNull("DM送信許可更新日") Then
                        ' A stored update date later than the order date means a newer change is
                        ' already recorded, so an older order does not overwrite it.
                        If CDate(.Item("DM送信許可更新日")) <= orderDate Then
                            updated = True
                        End If
                    Else
                        updated = True
                    End If
                    If updated Then
                        ' DM送信許可日が設定されていない場合のフラグ
                        If .IsNull("DM送信許可日") Then
                            checkedPermDMDay = True
                        End If

                        ' The cases are as follows: stored off and now checked touches the date;
                        ' stored on and now unchecked touches it (to null); on and still on
                        ' touches it only when the stored date is null or later than the order
                        ' date. Off and still off leaves it alone. IsChecked is nullable, so
                        ' Nothing matches neither True nor False.
                        If StringLib.EmptyToZeroI(.Item("DM送信許可").ToString()) = 0 AndAlso chkPermDM.IsChecked = True Then
                            ' 更新前の許可フラグが不許可で、今回更新内容が許可の場合、許可日を更新
                            insertedPermDMDay = True
                        ElseIf StringLib.EmptyToZeroI(.Item("DM送信許可").ToString()) <> 0 AndAlso chkPermDM.IsChecked = False Then
                            insertedPermDMDay = True
                        ElseIf StringLib.EmptyToZeroI(.Item("DM送信許可").ToString()) <> 0 AndAlso chkPermDM.IsChecked = True Then
                            ' DM送信許可日が存在しない場合は更新
                            If Not .IsNull("DM送信許可日") Then
                                ' 自身より大きい場合は更新(値があれば比較)
                                If orderDate < CDate(.Item("DM送信許可日")) Then
                                    insertedPermDMDay = True
                                End If
                            Else
                                insertedPermDMDay = True
                            End If
                        End If
                    End If
                End With
            End If
        End Using

        ' Traced through the IIf-style expression: stored flag 0 with a null date, now checked,
        ' gives the order date text. Unchecked with the flag touched gives null. Checked with a
        ' non-null stored date keeps the stored value. DM送信許可更新日 always becomes the order date, so
        ' later calls compare against it.
        If updated Then

            ' DM送信許可承諾日が今回の更新で追加されるケースは
            ' 更新前の許可フラグが不許可で、今回更新内容が許可の場合と
            ' 更新前の許可フラグが許可で、許可日の更新をしたい場合
            sqlText = <SQL>
				UPDATE [CUSTOMER] SET
					[DM送信許可] = <%= If(chkPermDM.IsChecked, 1, 0) %>
					,[DM送信許可日] = <%= If(Not insertedPermDMDay, "[DM送信許可日]", If(chkPermDM.IsChecked, If(checkedPermDMDay, "'" & _db.Escape(txtOrd_date.Text) & "'", "[DM送信許可日]"), "null")) %>
					,[DM送信許可更新日] = '<%= _db.Escape(txtOrd_date.Text) %>'
				WHERE [顧客NO] = <%= custNo %>
			</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
            _db.Execute(sqlText)
        End If
    End Sub

    ''' <summary>
    ''' 顧客の最終取引日を更新します。
    ''' </summary>
    ''' <param name="cusNo">更新に使用する顧客番号</param>
    ''' <param name="orderDate">注文日付</param>
    ''' <returns>更新結果を返します。[True:更新した、または更新する必要がない][False:注文日付の方が新しいので更新できなかった]</returns>
    Private Function CheckLastOrder(ByVal cusNo As Integer, ByVal orderDate As String) As Boolean
        ' ret starts True, so a missing customer or a null 最終取引日 never blocks the caller.
        Dim ret As Boolean = True

        Dim sqlText As String = <SQL>
			SELECT
				[最終取引日]
			FROM [CUSTOMER]
			WHERE [顧客NO] = <%= cusNo %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using ds As DataTable = _db.Read(sqlText)
            ' Only the date parts are compared, so an order on the same day as the stored last
            ' trade date still returns True. CDate throws if orderDate is not parseable text.
            If 0 < ds.Rows.Count Then
                '最終取引日が設定されている
                If Not ds.Rows(0).IsNull("最終取引日") Then
                    '取り込んだデータの注文日付が最終取引日より古い場合
                    If CDate(orderDate).Date < CDate(ds.Rows(0)("最終取引日")).Date Then
                        ret = False
                    End If
                End If
            End If
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' 最後の顧客NOを返します
    ''' </summary>
    Public Function GetLastCustNo() As Integer
        ' MAX returns NULL on an empty table, and lastNo stays 0 when no row comes back. UPDLOCK
        ' keeps the read lock until any surrounding transaction ends, which matters only when the
        ' caller has opened one.
        Dim lastNo As Integer = 0
        Dim sqlText As String = <SQL>
			SELECT
				MAX(顧客NO)
			FROM [CUSTOMER] WITH (UPDLOCK)
		 </SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using dt As DataTable = _db.Read(sqlText)
            If 0 < dt.Rows.Count Then
                lastNo = StringLib.EmptyToZeroI(dt.Rows(0)(0).ToString())
            End If
        End Using
        Return lastNo
    End Function

    ''' <summary>更新する顧客のTEL番号フィールドを返します。</summary>
    ''' <returns>どこのフィールドか返します。[1-3: TEL番号1-3] [0: なし]</returns>
    Private Function GetUpdateTelField(ByVal cusNo As Integer, ByVal tel As String, ByVal prevTel As String) As Integer
        ' The result is 0 only when the customer row is missing. Otherwise matching runs in this
        ' order: the current tel against slots 1 to 3, then prevTel against slots 1 to 3, then the
        ' first empty slot, and finally slot 1. A tel or prevTel that is empty skips its matching
        ' step. For example, if TEL番号 holds another number, TEL番号2 is empty and nothing matches,
        ' the result is 2.
        Dim ret As Integer = 0

        '顧客を取得
        Dim sqlText As String = <SQL>
			SELECT
				[TEL番号]
				,[TEL番号2]
				,[TEL番号3]
			FROM [CUSTOMER]
			WHERE [顧客NO] = <%= cusNo %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using ds As DataTable = _db.Read(sqlText)
            If 0 < ds.Rows.Count Then
                With ds.Rows(0)
                    If Not String.IsNullOrEmpty(tel) AndAlso StringLib.CompareText(.Item("TEL番号").ToString(), tel) = 0 Then
                        '今回の取込と一致するTEL番号があれば更新する
                        ret = 1
                    ElseIf Not String.IsNullOrEmpty(tel) AndAlso StringLib.CompareText(.Item("TEL番号2").ToString(), tel) = 0 Then
                        ret = 2
                    ElseIf Not String.IsNullOrEmpty(tel) AndAlso StringLib.CompareText(.Item("TEL番号3").ToString(), tel) = 0 Then
                        ret = 3
                    ElseIf Not String.IsNullOrEmpty(prevTel) AndAlso StringLib.CompareText(.Item("TEL番号").ToString(), prevTel) = 0 Then
                        '前回のデータと一致するTEL番号があれば更新する
                        ret = 1
                    ElseIf Not String.IsNullOrEmpty(prevTel) AndAlso StringLib.CompareText(.Item("TEL番号2").ToString(), prevTel) = 0 Then
                        ret = 2
                    ElseIf Not String.IsNullOrEmpty(prevTel) AndAlso StringLib.CompareText(.Item("TEL番号3").ToString(), prevTel) = 0 Then
                        ret = 3
                    ElseIf String.IsNullOrEmpty(.Item("TEL番号").ToString()) Then
                        '1番最初の項目が空なら更新する
                        ret = 1
                    ElseIf String.IsNullOrEmpty(.Item("TEL番号2").ToString()) Then
                        '2番目の項目が空なら更新する
                        ret = 2
                    ElseIf String.IsNullOrEmpty(.Item("TEL番号3").ToString()) Then
                        '3番目の項目が空なら更新する
                        ret = 3
                    Else
                        '全部アサインされていた場合は上書き
                        ret = 1
                    End If
                End With
            End If
        End Using

        Return ret
    End Function

    ''' <summary>更新する顧客のEmailフィールドを返します。</summary>
    ''' <returns>どこのフィールドか返します。[1-5: EMAIL1-5] [0: なし]</returns>
    Private Function GetUpdateEmailField(ByVal cusNo As Integer, ByVal eMail As String, ByVal prevEMail As String) As Integer
        ' The order here differs from the TEL version: prevEMail is matched before eMail.
        ' Empty-slot filling covers EMAIL to EMAIL5, and the fallback overwrites EMAIL when all are
        ' filled.
        Dim ret As Integer = 0

        '顧客を取得
        Dim sqlText As String = <SQL>
			SELECT
				[EMAIL]
				,[EMAIL2]
				,[EMAIL3]
				,[EMAIL4]
				,[EMAIL5]
			FROM [CUSTOMER]
			WHERE [顧客NO] = <%= cusNo %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        ' The result is 0 only when no row returns. For example, a prevEMail found in EMAIL3
        ' returns 3 even when eMail equals EMAIL, because the previous value is checked first.
        Using ds As DataTable = _db.Read(sqlText)

            ' 通常は１レコードのみヒットする想定
            If 0 < ds.Rows.Count Then
                With ds.Rows(0)
                    If Not String.IsNullOrEmpty(prevEMail) AndAlso StringLib.CompareText(.Item("EMAIL").ToString(), prevEMail) = 0 Then
                        ret = 1
                    ElseIf Not String.IsNullOrEmpty(prevEMail) AndAlso StringLib.CompareText(.Item("EMAIL2").ToString(), prevEMail) = 0 Then
                        ret = 2
                    ElseIf Not String.IsNullOrEmpty(prevEMail) AndAlso StringLib.CompareText(.Item("EMAIL3").ToString(), prevEMail) = 0 Then
                        ret = 3
                    ElseIf Not String.IsNullOrEmpty(prevEMail) AndAlso StringLib.CompareText(.Item("EMAIL4").ToString(), prevEMail) = 0 Then
                        ret = 4
                    ElseIf Not String.IsNullOrEmpty(prevEMail) AndAlso StringLib.CompareText(.Item("EMAIL5").ToString(), prevEMail) = 0 Then
                        ret = 5
                    ElseIf StringLib.CompareText(.Item("EMAIL").ToString(), eMail) = 0 Then
                        '今回の取込と一致するメールがあれば更新する
                        ret = 1
                    ElseIf StringLib.CompareText(.Item("EMAIL2").ToString(), eMail) = 0 Then
                        ret = 2
                    ElseIf StringLib.CompareText(.Item("EMAIL3").ToString(), eMail) = 0 Then
                        ret = 3
                    ElseIf StringLib.CompareText(.Item("EMAIL4").ToString(), eMail) = 0 Then
                        ret = 4
                    ElseIf StringLib.CompareText(.Item("EMAIL5").ToString(), eMail) = 0 Then
                        ret = 5
                    ElseIf String.IsNullOrEmpty(.Item("EMAIL").ToString()) Then
                        '1番最初の項目が空なら更新する
                        ret = 1
                    ElseIf String.IsNullOrEmpty(.Item("EMAIL2").ToString()) Then
                        '2番目の項目が空なら更新する
                        ret = 2
                    ElseIf String.IsNullOrEmpty(.Item("EMAIL3").ToString()) Then
                        '3番目の項目が空なら更新する
                        ret = 3
                    ElseIf String.IsNullOrEmpty(.Item("EMAIL4").ToString()) Then
                        ret = 4
                    ElseIf String.IsNullOrEmpty(.Item("EMAIL5").ToString()) Then
                        ret = 5
                    Else
                        '全部アサインされていた場合は上書き
                        ret = 1
                    End If
                End With
            End If
        End Using

        Return ret
    End Function

    ''' <summary>
    ''' 請求先情報の取得
    ''' </summary>
    Private Sub GetSeikyuInfo(ByVal id As Integer, ByRef info As SeikyuInfo)
        '情報をクリア
        info.Clear()

        '請求先情報を取得
        Dim sqlText As String = <SQL>
			SELECT
				[請求先会社名]
				,[請求先所属]
				,[請求先氏名]
				,[請求先郵便番号]
				,[請求先住所]
				,[請求先電話番号]
				,[請求先検索用電話番号]
			FROM [CHUMON]
			WHERE [ID] = <%= id %>
		</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        ' info is cleared before the query, so an ID with no CHUMON row leaves it empty. Of the
        ' selected columns, 請求先検索用電話番号 is the only one not copied into info.
        Using ds As DataTable = _db.Read(sqlText)
            If 0 < ds.Rows.Count Then
                Dim r = ds.Rows(0)
                info.Company = StringLib.NullToEmpty(r("請求先会社名").ToString())
                info.Division = StringLib.NullToEmpty(r("請求先所属").ToString())
                info.Simei = StringLib.NullToEmpty(r("請求先氏名").ToString())
                info.Yubin = StringLib.NullToEmpty(r("請求先郵便番号").ToString())
                info.Jusyo = StringLib.NullToEmpty(r("請求先住所").ToString())
                info.Tel = StringLib.NullToEmpty(r("請求先電話番号").ToString())
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Removes every lock row held by this computer, whatever its ID, so all orders this machine
    ''' has open are released at once.
    ''' </summary>
    Private Sub DeleteChumonLock()
        Dim sqlText = <SQL>
								DELETE FROM [CHUMON_LOCK]
								WHERE [CLIENT_NAME] = '<%= _db.Escape(Common.GetComputerName()) %>'
							</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        _db.Execute(sqlText)
    End Sub

    ''' <summary>
    ''' The table-level exclusive lock makes the check-then-insert atomic: two computers cannot both
    ''' find no row and both insert. The first reader becomes the holder.
    ''' </summary>
    Private Sub CheckChumonLock(ByVal id As Integer)
        Try
            _db.Transaction = True

            '排他テーブルをチェック
            Dim sqlText As String = <SQL>
									SELECT
										CLIENT_NAME
									FROM [CHUMON_LOCK] WITH (XLOCK, TABLOCK)
									WHERE [ID] = <%= id %>
								</SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
            Dim clientName As String = String.Empty
            ' With no row present, this computer registers itself as the holder. Otherwise the
            ' existing holder's name is read for display.
            Using ds As DataTable = _db.Read(sqlText)
                If ds.Rows.Count = 0 Then
                    sqlText = <SQL>
								INSERT INTO [CHUMON_LOCK](
									[ID]
									,[CLIENT_NAME]
								)VALUES(
									<%= id %>
									,'<%= _db.Escape(Common.GetComputerName()) %>'
								)
						  </SQL>.Value.Replace(vbTab, " ")     'タブの置き換え
                    _db.Execute(sqlText)
                Else
                    clientName = StringLib.NullToEmpty(ds.Rows(0)("CLIENT_NAME").ToString())
                End If
            End Using

            ' The transaction flag is cleared before the label is touched, so the lock scope
            ' covers only the check and the insert.
            _db.Transaction = False

            If Not String.IsNullOrEmpty(clientName) Then
                ' The warning label is shown only when another computer holds the order. A lock
                ' held by this computer, or one just inserted, hides it.
                If String.Compare(clientName, Common.GetComputerName()) <> 0 Then
                    lblLock.Content = Common.RemoveSessionNameFromComputerName(clientName) & " が開いています"
                    lblLock.Visibility = Windows.Visibility.Visible

                Else
                    lblLock.Content = String.Empty
                    lblLock.Visibility = Windows.Visibility.Hidden
                End If
            Else
                lblLock.Content = String.Empty
                lblLock.Visibility = Windows.Visibility.Hidden
            End If


        Catch
            ' Any failure, including one from the label updates, rolls back and then rethrows to
            ' the caller.
            _db.RollBack()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 削除ボタンのハンドル
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
        ' An empty ID means no order is displayed, so there is nothing to delete.
        If String.IsNullOrEmpty(txtID.Text) Then
            MessageBoxEx.Show(Me, "削除する注文を表示して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' The default button is No, so pressing Enter does not delete.
        If MessageBoxEx.Show(Me, "ID:" & txtID.Text & " を削除しますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        Dim originalCursor As Windows.Input.Cursor = Me.Cursor

        Try
            Me.Cursor = Windows.Input.Cursors.Wait

            ' 伝票削除
            Dim iChumon As New Chumon(_db)
            iChumon.Delete(StringLib.EmptyToZeroI(txtID.Text))

            ' The lock rows are released only after the delete succeeds; a throw from Delete skips
            ' both this and ClearScreen.
            DeleteChumonLock()

            ' 画面クリア
            ClearScreen()

        Catch ex As Exception
            ' Errors are shown rather than rethrown, so the list refresh after the Try block runs
            ' whether or not the delete succeeded.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' The cursor is restored in Finally, so a failed delete does not leave the wait cursor
            ' showing.
            Me.Cursor = originalCursor
        End Try

        ' 一覧再取得
        _listWindow.AutoSearch(Me)

    End Sub

    ''' <summary>
    ''' Looks up the address by order number. On a hit, it fills txtEmail and checks chkMobile; with
    ''' no row, both controls keep their current values.
    ''' </summary>
    Private Sub GetMailAddress(ByVal orderNo As String)
        Dim sqlText As String = <SQL>
			SELECT
				[メールアドレス]
			FROM [メールアドレス]
			WHERE [受注番号] = '<%= _db.Escape(orderNo) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")     'タブの置き換え
        Using dt As DataTable = _db.Read(sqlText)
            If 0 < dt.Rows.Count Then
                txtEmail.Text = StringLib.NullToEmpty(dt.Rows(0)("メールアドレス").ToString())
                chkMobile.IsChecked = True
            End If
        End Using
    End Sub

    ''' <summary>顧客情報ボタンのクリック</summary>
    Private Sub btnCustEnt_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCustEnt.Click

        ' 顧客情報がない場合処理を抜ける
        If StringLib.EmptyToZeroI(DirectCast(lblCustNo.Content, String)) = 0 Then
            ' A label that is empty or 0 means no customer is linked. lblCustNo.Content must be a
            ' String or Nothing for the DirectCast.
            Exit Sub
        End If

        '顧客情報を開く
        Dim cust As New CustomerDetail(_db, _loginInfo)
        cust.No = StringLib.EmptyToZeroI(DirectCast(lblCustNo.Content, String))
        cust.Owner = Me
        ' ShowDialog with this window as Owner keeps the order screen blocked until the customer
        ' window closes.
        cust.ShowDialog()
    End Sub

End Class
