' Builds the flat table that feeds this picking-list report, with one row per printed page of each
' order and destination pair. MakeWorkTable reads the orders that this computer queued in
' WK_PRINT, joined to the order header and destination tables. For each pair, GetDetail loads the
' item lines and SetHeaderData copies the header fields. Items are packed twenty to a row, and
' larger orders continue on extra rows that repeat the header with a rising PAGE value. DetailData
' carries one item line from GetDetail into that packing loop.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Xml.Linq
Imports System.Data
Imports System.Text
Partial Public Class rptPickingListSyuYmd
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' ワークテーブルを作成する
    ''' </summary>
    Private Function MakeWorkTable() As System.Data.DataTable


        ' The schema has fixed header columns, then twenty numbered groups of item columns, then
        ' the gift-destination columns. Every name written later by SetHeaderData and the packing
        ' loop must exist here.
        Dim dt As New DataTable

        '宛先情報
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("SOUF_NO", GetType(Integer))
        dt.Columns.Add("PAGE", GetType(Integer))
        'ご注文者欄
        dt.Columns.Add("顧客NO", GetType(Integer))
        dt.Columns.Add("会社名", GetType(String))
        dt.Columns.Add("所属", GetType(String))
        dt.Columns.Add("氏名", GetType(String))
        dt.Columns.Add("郵便番号", GetType(String))
        dt.Columns.Add("住所", GetType(String))
        dt.Columns.Add("電話番号", GetType(String))
        dt.Columns.Add("メールアドレス", GetType(String))
        dt.Columns.Add("受注日", GetType(String))
        dt.Columns.Add("支払方法", GetType(String))
        dt.Columns.Add("電子決済受付No", GetType(String))
        dt.Columns.Add("意見", GetType(String))
        dt.Columns.Add("返信（出荷）", GetType(String))
        dt.Columns.Add("商品代金", GetType(Decimal))
        dt.Columns.Add("送料", GetType(Decimal))
        dt.Columns.Add("決済手数料", GetType(Decimal))
        dt.Columns.Add("消費税", GetType(Decimal))
        dt.Columns.Add("ポイント利用", GetType(Decimal))
        dt.Columns.Add("クーポン利用", GetType(Decimal))
        dt.Columns.Add("請求額", GetType(Decimal))
        dt.Columns.Add("出荷日", GetType(String))
        dt.Columns.Add("出荷予定日", GetType(String))
        dt.Columns.Add("宅配業者", GetType(String))

        '詳細明細
        For i As Integer = 1 To 20
            ' Each pass adds one slot, suffixed 1 to 20 (e.g. 商品ID1 … 商品ID20). The page-break
            ' check in the packing loop relies on this count being 20; a write to a slot 21 would
            ' fail because no such column exists.
            dt.Columns.Add("商品ID" & i.ToString, GetType(String))
            dt.Columns.Add("商品名" & i.ToString, GetType(String))
            dt.Columns.Add("商品カラー" & i.ToString, GetType(String))
            dt.Columns.Add("商品サイズ" & i.ToString, GetType(String))
            dt.Columns.Add("単価" & i.ToString, GetType(Decimal))
            dt.Columns.Add("注文数量" & i.ToString, GetType(Decimal))
            dt.Columns.Add("小計" & i.ToString, GetType(Decimal))
        Next
        '贈答先欄
        dt.Columns.Add("贈答先会社名", GetType(String))
        dt.Columns.Add("贈答先所属", GetType(String))
        dt.Columns.Add("贈答先氏名", GetType(String))
        dt.Columns.Add("贈答先郵便番号", GetType(String))
        dt.Columns.Add("贈答先住所", GetType(String))
        dt.Columns.Add("贈答先電話番号", GetType(String))
        dt.Columns.Add("のし", GetType(String))
        dt.Columns.Add("のしコメント", GetType(String))
        'ショップID
        dt.Columns.Add("ショップID", GetType(String))

        '検索SQLを作成
        Dim sql As New StringBuilder
        sql.Append("SELECT")
        sql.Append(" [CHUMON].[ID] AS [ID]")
        sql.Append(",[CHUMON_Z].[SOUF_NO]")
        sql.Append(",[顧客NO]")
        sql.Append(",[会社名]")
        sql.Append(",[所属]")
        sql.Append(",[氏名]")
        sql.Append(",[郵便番号]")
        sql.Append(",[住所]")
        sql.Append(",[電話番号]")
        sql.Append(",[メールアドレス]")
        sql.Append(",[受注日]")
        sql.Append(",[支払方法]")
        sql.Append(",[電子決済受付No]")
        sql.Append(",[意見]")
        sql.Append(",[返信（出荷）]")
        sql.Append(",[商品代金]")
        sql.Append(",[送料]")
        sql.Append(",[決済手数料]")
        sql.Append(",[消費税]")
        sql.Append(",[ポイント利用]")
        sql.Append(",[クーポン利用]")
        sql.Append(",[請求額]")
        sql.Append(",[出荷日]")
        sql.Append(",[出荷予定日]")
        sql.Append(",[SOUF_TRANSFER]")
        sql.Append(",[SOUF_COMPANY]")
        sql.Append(",[SOUF_DIVISION]")
        sql.Append(",[SOUF_SIMEI]")
        sql.Append(",[SOUF_YUBIN]")
        sql.Append(",[SOUF_JUSYO]")
        sql.Append(",[SOUF_TEL]")
        sql.Append(",[SOUF_NOSHI]")
        sql.Append(",[SOUF_NOSHITEXT]")
        sql.Append(",[ショップID]")
        sql.Append(" FROM [WK_PRINT]")
        sql.Append(" INNER JOIN [CHUMON]")
        sql.Append(" ON [CHUMON].[ID] = [WK_PRINT].[ID]")
        ' The outer join keeps orders that have no destination row. For those rows SOUF_NO and the
        ' SOUF_* columns come back as DBNull, whose ToString is an empty string.
        sql.Append(" LEFT OUTER JOIN [CHUMON_Z]")
        sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
        ' Only rows queued under this machine's name are read, so clients sharing WK_PRINT each
        ' print their own selection. The name is passed through _db.Escape before it is embedded
        ' between quotes.
        sql.AppendFormat(" WHERE [WK_PRINT].[CLIENT_NAME] = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName))
        sql.Append(" ORDER BY")
        ' Sorting by order ID and then by destination number keeps all pages of one order together
        ' and prints destinations in number order.
        sql.Append(" [CHUMON].[ID]")
        sql.Append(",[CHUMON_Z].[SOUF_NO]")

        Using dtOrderData As DataTable = _db.Read(sql.ToString)

            '検索結果から詳細を追加
            Dim newDr As DataRow = Nothing
            Dim detailList As List(Of DetailData) = Nothing
            Dim detailCount As Integer = 0
            Dim pageNo As Integer = 0

            ' Each result row is one order and destination pair, so the slot counter and page
            ' number restart here.
            For Each dr As DataRow In dtOrderData.Rows
                detailCount = 0
                pageNo = 1
                '明細を取得
                detailList = GetDetail(StringLib.EmptyToZeroI(dr("ID").ToString), StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
                'ヘッダーをセット
                newDr = dt.NewRow
                ' The first page's header is set before any item is placed, so a pair with no
                ' items still gets a complete header row.
                Call SetHeaderData(dr, newDr, pageNo)

                '明細をセット
                For Each dDr As DetailData In detailList
                    ' The break is checked before an item is placed, and only when all twenty
                    ' slots are full. With 45 items the rows get 20, 20 and 5 items with PAGE 1, 2
                    ' and 3. With exactly 20 items there is a single row and no empty second page.
                    If 20 <= detailCount Then
                        dt.Rows.Add(newDr)
                        newDr = dt.NewRow
                        detailCount = 0
                        pageNo = pageNo + 1
                        'ヘッダーをセット
                        Call SetHeaderData(dr, newDr, pageNo)
                    End If
                    detailCount = detailCount + 1
                    ' detailCount has just been incremented, so slots are filled from 1 upward in
                    ' the order GetDetail returned them.
                    newDr("商品ID" & detailCount.ToString) = dDr.Id
                    newDr("商品名" & detailCount.ToString) = dDr.Name
                    newDr("商品カラー" & detailCount.ToString) = dDr.Color
                    newDr("商品サイズ" & detailCount.ToString) = dDr.Size
                    newDr("単価" & detailCount.ToString) = dDr.Tanka
                    newDr("注文数量" & detailCount.ToString) = dDr.Suryo
                    newDr("小計" & detailCount.ToString) = dDr.SubTotal
                Next

                ' This commits the last or only row of the pair; earlier rows were added at each
                ' page break.
                dt.Rows.Add(newDr)

            Next

        End Using

        Return dt

    End Function

    ''' <summary>
    ''' ヘッダーデータをセットする
    ''' </summary>
    Private Sub SetHeaderData(ByRef dr As DataRow, ByRef newDr As DataRow, ByVal pageNo As Integer)

        ' This is called once per page row, so every page of a pair repeats the same customer,
        ' totals and destination data; only PAGE changes. ID, SOUF_NO and 顧客NO go through
        ' EmptyToZeroI, money columns through EmptyToZeroD, and text through NullToEmpty.
        newDr("ID") = StringLib.EmptyToZeroI(dr("ID").ToString)
        newDr("SOUF_NO") = StringLib.EmptyToZeroI(dr("SOUF_NO").ToString)
        newDr("PAGE") = pageNo
        'ご注文者欄
        newDr("顧客NO") = StringLib.EmptyToZeroI(dr("顧客NO").ToString)
        newDr("会社名") = StringLib.NullToEmpty(dr("会社名").ToString)
        newDr("所属") = StringLib.NullToEmpty(dr("所属").ToString)
        newDr("氏名") = StringLib.NullToEmpty(dr("氏名").ToString)
        newDr("郵便番号") = StringLib.NullToEmpty(dr("郵便番号").ToString)
        newDr("住所") = StringLib.NullToEmpty(dr("住所").ToString)
        newDr("電話番号") = StringLib.NullToEmpty(dr("電話番号").ToString)
        newDr("メールアドレス") = StringLib.NullToEmpty(dr("メールアドレス").ToString)
        newDr("受注日") = StringLib.NullToEmpty(dr("受注日").ToString)
        newDr("支払方法") = StringLib.NullToEmpty(dr("支払方法").ToString)
        newDr("電子決済受付No") = StringLib.NullToEmpty(dr("電子決済受付No").ToString)
        newDr("意見") = StringLib.NullToEmpty(dr("意見").ToString)
        newDr("返信（出荷）") = StringLib.NullToEmpty(dr("返信（出荷）").ToString)
        newDr("商品代金") = StringLib.EmptyToZeroD(dr("商品代金").ToString)
        newDr("送料") = StringLib.EmptyToZeroD(dr("送料").ToString)
        newDr("決済手数料") = StringLib.EmptyToZeroD(dr("決済手数料").ToString)
        newDr("消費税") = StringLib.EmptyToZeroD(dr("消費税").ToString)
        newDr("ポイント利用") = StringLib.EmptyToZeroD(dr("ポイント利用").ToString)
        newDr("クーポン利用") = StringLib.EmptyToZeroD(dr("クーポン利用").ToString)
        newDr("請求額") = StringLib.EmptyToZeroD(dr("請求額").ToString)
        newDr("出荷日") = StringLib.NullToEmpty(dr("出荷日").ToString)
        newDr("出荷予定日") = StringLib.NullToEmpty(dr("出荷予定日").ToString)
        ' The carrier and the gift-destination fields come from CHUMON_Z's SOUF_* columns under
        ' report-side names.
        newDr("宅配業者") = StringLib.NullToEmpty(dr("SOUF_TRANSFER").ToString)
        newDr("贈答先会社名") = StringLib.NullToEmpty(dr("SOUF_COMPANY").ToString)
        newDr("贈答先所属") = StringLib.NullToEmpty(dr("SOUF_DIVISION").ToString)
        newDr("贈答先氏名") = StringLib.NullToEmpty(dr("SOUF_SIMEI").ToString)
        newDr("贈答先郵便番号") = StringLib.NullToEmpty(dr("SOUF_YUBIN").ToString)
        newDr("贈答先住所") = StringLib.NullToEmpty(dr("SOUF_JUSYO").ToString)
        newDr("贈答先電話番号") = StringLib.NullToEmpty(dr("SOUF_TEL").ToString)
        newDr("のし") = StringLib.NullToEmpty(dr("SOUF_NOSHI").ToString)
        newDr("のしコメント") = StringLib.NullToEmpty(dr("SOUF_NOSHITEXT").ToString)
        'ショップID
        newDr("ショップID") = StringLib.NullToEmpty(dr("ショップID").ToString)

    End Sub


    ''' <summary>
    ''' 明細レコードを取得する
    ''' </summary>
    Private Function GetDetail(ByVal id As Integer, ByVal soufNo As Integer) As List(Of DetailData)

        Dim ret As New List(Of DetailData)
        ' The XML literal holds the query text. Its embedded expressions insert id and soufNo as
        ' Integer values, so only numbers enter the SQL. The ORDER BY on ITEM_NO fixes which item
        ' lands in which slot.
        Dim sql As XElement = <SQL>
SELECT
	[ITEM_ID]
	,[ITEM_MEI]
	,[ITEM_COLOR]
	,[ITEM_SIZE]
	,[ITEM_TANKA]
	,[ITEM_QTY]
	,[ITEM_PRICE]
FROM [CHUMON_D]
WHERE [ID] = <%= id %>
AND [ITEM_DESTNO] = <%= soufNo %>
ORDER BY
	[ITEM_NO]
							</SQL>
        ' Value returns the element's text content, and Trim removes the line breaks and
        ' indentation that come from the literal's layout.
        Dim cmdText As String = sql.Value.Trim
        Using dtDetail As DataTable = _db.Read(cmdText)
            ' One DetailData is built per detail row, keeping the query order. Blank numeric
            ' values go through EmptyToZeroD before they reach the Decimal properties.
            For Each dr As DataRow In dtDetail.Rows
                With ret
                    .Add(New DetailData() With _
                     {.Id = StringLib.NullToEmpty(dr("ITEM_ID").ToString), _
                      .Name = StringLib.NullToEmpty(dr("ITEM_MEI").ToString), _
                      .Color = StringLib.NullToEmpty(dr("ITEM_COLOR").ToString), _
                      .Size = StringLib.NullToEmpty(dr("ITEM_SIZE").ToString), _
                      .Tanka = StringLib.EmptyToZeroD(dr("ITEM_TANKA").ToString), _
                      .Suryo = StringLib.EmptyToZeroD(dr("ITEM_QTY").ToString), _
                      .SubTotal = StringLib.EmptyToZeroD(dr("ITEM_PRICE").ToString) _
                     })
                End With
            Next
        End Using

        ' When no line matches the order and destination, the list is empty and the caller adds a
        ' row holding only the header.
        Return ret
    End Function

    ''' <summary>
    ''' 明細データ
    ''' </summary>
    Private Class DetailData
        ''' <summary>
        ''' Strings default to empty. Assigning Nothing to a Decimal property gives 0, so unset
        ''' amounts read as zero.
        ''' </summary>
        Public Property Id As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property Color As String = String.Empty
        Public Property Size As String = String.Empty
        Public Property Tanka As Decimal = Nothing
        Public Property Suryo As Decimal = Nothing
        Public Property SubTotal As Decimal = Nothing
    End Class

End Class
