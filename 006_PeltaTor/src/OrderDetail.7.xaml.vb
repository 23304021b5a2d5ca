' Rewrites an order's child rows in two tables by deleting every row for the order ID and
' inserting fresh ones from the window's in-memory state. UpdateCumonZ rebuilds CHUMON_Z from the
' _soufuInfo entries from index 1 onward. UpdateCumonD rebuilds CHUMON_D from the detailData rows
' that have a product ID. Both build SQL from XML literals, replace tabs with spaces and run each
' statement through _db.Execute. Numbering restarts at 1 on each call, so the stored sequence
' numbers stay contiguous.
Imports Tortevex.Tsuhan

Partial Public Class OrderDetail
    Inherits System.Windows.Window

    Private Sub UpdateCumonZ(id As Integer)
        ' Clears all existing destination rows for the order first, so the inserts below can reuse
        ' numbers from 1 without colliding. The integer id is embedded directly as a number.
        Dim sql = (<SQL>
					  DELETE FROM [CHUMON_Z] WHERE [ID] = <%= id %>
				  </SQL>).Value.Trim.Replace(vbTab, " ")
        _db.Execute(sql)

        Dim cnt = 0
        Dim soufuInfo As SoufuInfo = Nothing
        ' Only when exactly one destination follows index 0 (Length 2) and all six of its contact
        ' fields are empty, those fields are filled from the form's text boxes. A single blank
        ' destination therefore takes the on-screen address.
        If _soufuInfo.Length = 2 Then
            soufuInfo = _soufuInfo(1)
            If String.IsNullOrEmpty(soufuInfo.Company) AndAlso
                String.IsNullOrEmpty(soufuInfo.Division) AndAlso
                String.IsNullOrEmpty(soufuInfo.Simei) AndAlso
                String.IsNullOrEmpty(soufuInfo.Yubin) AndAlso
                String.IsNullOrEmpty(soufuInfo.Jusyo) AndAlso
                String.IsNullOrEmpty(soufuInfo.Tel) Then
                soufuInfo.Company = txtCompany.Text
                soufuInfo.Division = txtDivision.Text
                soufuInfo.Simei = txtSimei.Text
                soufuInfo.Yubin = txtYubin.Text
                soufuInfo.Jusyo = txtJusyo.Text
                soufuInfo.Tel = txtTel.Text
            End If
        End If

        ' Index 0 is never inserted. cnt becomes SOUF_NO, so entries 1, 2 and 3 are stored as
        ' numbers 1, 2 and 3. With a Length of 1 or less, no rows are written after the delete.
        For i As Integer = 1 To _soufuInfo.Length - 1
            soufuInfo = _soufuInfo(i)

            cnt += 1

            ' Text values go through _db.Escape inside single quotes. SOUF_TRANSFERURL is not read
            ' from the entry but derived from its Transfer value by GetTransferUrl.
            sql = (<SQL>
					INSERT INTO [CHUMON_Z](
						[ID]
						,[SOUF_NO]
						,[SOUF_COMPANY]
						,[SOUF_DIVISION]
						,[SOUF_SIMEI]
						,[SOUF_YUBIN]
						,[SOUF_JUSYO]
						,[SOUF_TEL]
						,[SOUF_NOSHI]
						,[SOUF_NOSHITEXT]
						,[SOUF_HDELIDATE]
						,[SOUF_HDELITIME]
						,[SOUF_DELIDATE]
						,[SOUF_DELITIME]
						,[SOUF_TRANSFER]
						,[SOUF_TRANSFERURL]
						,[SOUF_TRANSFERNO]
						,[SOUF_TRANSFERKBN]
					)VALUES(
						<%= id %>
						,<%= cnt %>
						,'<%= _db.Escape(soufuInfo.Company) %>'
						,'<%= _db.Escape(soufuInfo.Division) %>'
						,'<%= _db.Escape(soufuInfo.Simei) %>'
						,'<%= _db.Escape(soufuInfo.Yubin) %>'
						,'<%= _db.Escape(soufuInfo.Jusyo) %>'
						,'<%= _db.Escape(soufuInfo.Tel) %>'
						,'<%= _db.Escape(soufuInfo.Noshi) %>'
						,'<%= _db.Escape(soufuInfo.NoshiText) %>'
						,'<%= _db.Escape(soufuInfo.HDeliveryDate) %>'
						,'<%= _db.Escape(soufuInfo.HDeliveryTime) %>'
						,'<%= _db.Escape(soufuInfo.DeliveryDate) %>'
						,'<%= _db.Escape(soufuInfo.DeliveryTime) %>'
						,'<%= _db.Escape(soufuInfo.Transfer) %>'
						,'<%= _db.Escape(GetTransferUrl(soufuInfo.Transfer)) %>'
						,'<%= _db.Escape(soufuInfo.OkuriNo) %>'
						,'<%= _db.Escape(soufuInfo.TransferKbn) %>'
					)
				  </SQL>).Value.Trim.Replace(vbTab, " ")
            _db.Execute(sql)
        Next
    End Sub

    Private Sub UpdateCumonD(id As Integer)
        ' The order's item rows are deleted before reinsertion, as in UpdateCumonZ.
        Dim sql = (<SQL>
					  DELETE FROM [CHUMON_D] WHERE [ID] = <%= id %>
				  </SQL>).Value.Trim.Replace(vbTab, " ")
        _db.Execute(sql)

        Dim cnt = 0
        For Each row As DataRow In detailData.Rows
            ' Rows with an empty 商品ID are skipped without consuming a number. With rows A, blank
            ' and B, the items get ITEM_NO 1 and 2.
            If Not String.IsNullOrEmpty(row("商品ID").ToString) Then
                cnt += 1
                ' ITEM_TAX is 2 only when 税区分 equals ZEIKBN_INCLUDE. Any other value, blank
                ' included, is stored as 1. Numeric columns are written unquoted.
                sql = (<SQL>
							INSERT INTO [CHUMON_D](
								[ID]
								,[ITEM_NO]
								,[ITEM_ID]
								,[ITEM_MEI]
								,[ITEM_GENKA]
								,[ITEM_TANKA]
								,[ITEM_QTY]
								,[ITEM_PRICE]
								,[ITEM_TAX]
								,[ITEM_COLOR]
								,[ITEM_SIZE]
								,[ITEM_SYUKKA]
								,[ITEM_SYUDATE]
								,[ITEM_MEMO]
								,[ITEM_DESTNO]
								,[ITEM_RECNO]
								,[REDUCEDKBN]
								,[TAXRATE]
							)VALUES(
								<%= id %>
								,<%= cnt %>
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("商品ID").ToString)) %>'
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("商品名").ToString)) %>'
								,<%= Common.StringLib.EmptyToZeroD(row("原価").ToString) %>
								,<%= Common.StringLib.EmptyToZeroD(row("単価").ToString) %>
								,<%= Common.StringLib.EmptyToZeroD(row("数量").ToString) %>
								,<%= Common.StringLib.EmptyToZeroD(row("金額").ToString) %>
								,<%= If(row("税区分").ToString = ZEIKBN_INCLUDE, 2, 1) %>
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("カラー").ToString)) %>'
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("サイズ").ToString)) %>'
								,<%= Common.StringLib.EmptyToZeroI(row("出荷区分").ToString) %>
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("出荷日").ToString)) %>'
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("メモ").ToString)) %>'
								,<%= Common.StringLib.EmptyToZeroI(row("送付先").ToString) %>
								,'<%= _db.Escape(Common.StringLib.NullToEmpty(row("レコードNo").ToString)) %>'
								,<%= Common.StringLib.EmptyToZeroI(row("軽減区分").ToString) %>
								,<%= Common.StringLib.EmptyToZeroD(row("税率").ToString) %>
							)
						  </SQL>).Value.Trim.Replace(vbTab, " ")
                _db.Execute(sql)
            End If
        Next
    End Sub

End Class
