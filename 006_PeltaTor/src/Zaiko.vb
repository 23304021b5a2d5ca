' Keeps the ZAIKO stock table in step with stock movements, one row per shop, warehouse code and
' item. UpdateZaiko takes one ZaikoUpdateData and works in steps. For a cancellation it first
' looks up the latest matching NYUSYUKO date. It then checks whether the stock row exists and
' builds one INSERT or UPDATE that adjusts QTY, HIKIQTY and the last-date column for the movement
' kind. The Database passed to the constructor is held in _db and used for every read and execute.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Text
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common


Friend Class Zaiko

    Private _db As Database = Nothing

    Public Sub New(ByRef db As Database)
        _db = db
    End Sub

    ''' <summary>
    ''' データ更新
    ''' </summary>
    ''' <param name="chumonId"></param>
    ''' <remarks></remarks>
    Public Sub UpdateChumon(ByVal chumonId As Integer)
        ' Header and detail rows are joined on the shared ID, so each row is one detail line
        ' carrying its header's SHOP_ID, in ITEM_NO order.
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("SELECT")
        sSql.Append(" [CHUMON].[SHOP_ID]")
        sSql.Append(",[CHUMON_D].[SOU_CD]")
        sSql.Append(",[CHUMON_D].[ITEM_ID]")
        sSql.Append(",[CHUMON_D].[QTY]")
        sSql.Append(" FROM [CHUMON]")
        sSql.Append(" INNER JOIN [CHUMON_D]")
        sSql.Append(" ON [CHUMON_D].[ID] = [CHUMON].[ID]")
        sSql.AppendFormat(" WHERE [CHUMON].[ID] = {0}", chumonId)
        sSql.Append(" ORDER BY")
        sSql.Append(" [CHUMON_D].[ITEM_NO]")
        Using dt As DataTable = _db.Read(sSql.ToString)
            For Each dr As DataRow In dt.Rows
                '処理なし
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The numeric values are written as integers into the KBN column of NYUSYUKO, so they have to
    ''' match the values stored there.
    ''' </summary>
    Public Enum KbnKind As Integer
        Nyuko = 1
        Syuko = 2
        Tanaorosi = 9
    End Enum

    ''' <summary>
    ''' Describes one stock movement. Qty is added to QTY as given, so its sign sets the direction.
    ''' A non-zero ChumonId also moves HIKIQTY. TorYmd feeds the last-date columns, and IsCancel
    ''' makes those columns take a recomputed value instead.
    ''' </summary>
    Public Structure ZaikoUpdateData
        Public Kbn As KbnKind
        Public ChumonId As Integer
        Public TorYmd As DateTime?
        Public ShopId As String
        Public SouCd As String
        Public ItemId As String
        Public Qty As Decimal
        Public IsCancel As Boolean
    End Structure

    ''' <summary>
    ''' 在庫データ更新
    ''' </summary>
    ''' <param name="data">パラメータ</param>
    ''' <remarks></remarks>
    Public Sub UpdateZaiko(ByVal data As ZaikoUpdateData)
        Dim sSql As StringBuilder = New StringBuilder
        Dim bl As Boolean = False
        '最終出・入庫日付
        Dim lastNyu As DateTime? = Nothing
        Dim lastSyu As DateTime? = Nothing
        Dim lastTana As DateTime? = Nothing
        ' For a cancellation the new last date is the latest TORYMD among non-deleted NYUSYUKO
        ' rows with the same shop, warehouse, item and KBN. If there are none, MAX returns NULL
        ' and the local date stays Nothing, which later writes NULL into the column.
        If data.IsCancel Then
            'キャンセル時
            'キャンセルした出荷数を取り消すため、出荷データの最大値とする
            sSql.Length = 0
            sSql.Append("SELECT")
            sSql.Append(" MAX(TORYMD) AS MAXYMD")
            sSql.Append(" FROM [NYUSYUKO]")
            sSql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(data.ShopId))
            sSql.AppendFormat(" AND [SOU_CD] = '{0}'", _db.Escape(data.SouCd))
            sSql.AppendFormat(" AND [ITEM_ID] = '{0}'", _db.Escape(data.ItemId))
            sSql.AppendFormat(" AND [KBN] = {0}", CInt(data.Kbn))
            sSql.Append(" AND [DELFLG] = 0")
            Using dt As DataTable = _db.Read(sSql.ToString)
                If 0 < dt.Rows.Count Then
                    If Not dt.Rows(0).IsNull("MAXYMD") Then
                        Select Case data.Kbn
                            Case KbnKind.Nyuko
                                lastNyu = CDate(dt.Rows(0).Item("MAXYMD"))
                            Case KbnKind.Syuko
                                lastSyu = CDate(dt.Rows(0).Item("MAXYMD"))
                            Case KbnKind.Tanaorosi
                                lastTana = CDate(dt.Rows(0).Item("MAXYMD"))
                        End Select
                    End If
                End If
            End Using
        End If
        '
        sSql.Length = 0
        sSql.Append("SELECT")
        sSql.Append(" 1")
        sSql.Append(" FROM [ZAIKO]")
        sSql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(data.ShopId))
        sSql.AppendFormat(" AND [SOU_CD] = '{0}'", _db.Escape(data.SouCd))
        sSql.AppendFormat(" AND [ITEM_ID] = '{0}'", _db.Escape(data.ItemId))
        ' Only existence matters here: any returned row sets bl and selects the UPDATE branch.
        Using dt As DataTable = _db.Read(sSql.ToString)
            If 0 < dt.Rows.Count Then
                bl = True
            End If
        End Using
        '
        sSql.Length = 0
        If Not bl Then
            'INSERT
            sSql.Append("INSERT INTO [ZAIKO](")
            sSql.Append("[SHOP_ID]")
            sSql.Append(",[SOU_CD]")
            sSql.Append(",[ITEM_ID]")
            sSql.Append(",[QTY]")
            sSql.Append(",[HIKIQTY]")
            sSql.Append(",[LASTSYUYMD]")
            sSql.Append(",[LASTNYUYMD]")
            sSql.Append(",[TANAYMD]")
            sSql.Append(",[UPDDATE]")
            sSql.Append(")VALUES(")
            sSql.AppendFormat("'{0}'", _db.Escape(data.ShopId))
            sSql.AppendFormat(",'{0}'", _db.Escape(data.SouCd))
            sSql.AppendFormat(",'{0}'", _db.Escape(data.ItemId))
            sSql.AppendFormat(",{0}", data.Qty)
            ' For order-linked movements HIKIQTY starts as the negation of Qty. For example, Qty
            ' -5 with a ChumonId inserts QTY -5 and HIKIQTY 5. Otherwise HIKIQTY starts at 0.
            If data.ChumonId <> 0 Then
                '発注データから作成された出荷データであれば引当てを行った場合
                sSql.AppendFormat(",{0}", data.Qty * -1)
            Else
                sSql.Append(",0")
            End If
            ' Only the date column matching Kbn receives TorYmd; the other two, and all three when
            ' TorYmd is empty, are inserted as NULL, in the same order as the column list above.
            If data.Kbn = KbnKind.Syuko AndAlso data.TorYmd.HasValue Then
                sSql.AppendFormat(",CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
            Else
                sSql.Append(",NULL")
            End If
            If data.Kbn = KbnKind.Nyuko AndAlso data.TorYmd.HasValue Then
                sSql.AppendFormat(",CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
            Else
                sSql.Append(",NULL")
            End If
            If data.Kbn = KbnKind.Tanaorosi AndAlso data.TorYmd.HasValue Then
                sSql.AppendFormat(",CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
            Else
                sSql.Append(",NULL")
            End If
            sSql.Append(",GETDATE()")
            sSql.Append(")")
        Else
            'UPDATE
            sSql.Append("UPDATE [ZAIKO] SET")
            ' QTY and HIKIQTY move by the same amount in opposite directions. With Qty -3 on an
            ' order-linked movement, QTY drops by 3 and HIKIQTY rises by 3.
            sSql.AppendFormat(" [QTY] = [QTY] + {0}", data.Qty)
            If data.ChumonId <> 0 Then
                '発注データから作成された出荷データであれば引当てを行った場合
                sSql.AppendFormat(",[HIKIQTY] = [HIKIQTY] - {0}", data.Qty)
            End If
            If data.Kbn = KbnKind.Syuko Then
                ' A cancellation overwrites the date with the recomputed maximum or NULL. A normal
                ' movement uses a CASE so the stored date only moves forward, and a TorYmd older
                ' than the stored one leaves it unchanged. With no TorYmd and no cancellation, the
                ' column is not touched.
                If data.IsCancel Then
                    If lastSyu.HasValue Then
                        sSql.AppendFormat(",[LASTSYUYMD] = CONVERT(DATETIME, '{0}')", lastSyu.Value.ToString("yyyy/MM/dd"))
                    Else
                        sSql.Append(",[LASTSYUYMD] = NULL")
                    End If
                ElseIf data.TorYmd.HasValue Then
                    sSql.Append(",[LASTSYUYMD] =")
                    sSql.AppendFormat(" CASE WHEN [LASTSYUYMD] IS NULL OR [LASTSYUYMD] <= CONVERT(DATETIME, '{0}') THEN", data.TorYmd.Value.ToString("yyyy/MM/dd"))
                    sSql.AppendFormat(" CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
                    sSql.Append(" ELSE")
                    sSql.Append(" [LASTSYUYMD]")
                    sSql.Append(" END")
                End If
            ElseIf data.Kbn = KbnKind.Nyuko Then
                If data.IsCancel Then
                    If lastNyu.HasValue Then
                        sSql.AppendFormat(",[LASTNYUYMD] = CONVERT(DATETIME, '{0}')", lastNyu.Value.ToString("yyyy/MM/dd"))
                    Else
                        sSql.Append(",[LASTNYUYMD] = NULL")
                    End If
                ElseIf data.TorYmd.HasValue Then
                    sSql.Append(",[LASTNYUYMD] =")
                    sSql.AppendFormat(" CASE WHEN [LASTNYUYMD] IS NULL OR [LASTNYUYMD] <= CONVERT(DATETIME, '{0}') THEN", data.TorYmd.Value.ToString("yyyy/MM/dd"))
                    sSql.AppendFormat(" CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
                    sSql.Append(" ELSE")
                    sSql.Append(" [LASTNYUYMD]")
                    sSql.Append(" END")
                End If
            ElseIf data.Kbn = KbnKind.Tanaorosi Then
                ' Unlike the in and out dates, a stocktake date without cancellation is
                ' overwritten unconditionally, even by an earlier date.
                If data.IsCancel Then
                    If lastTana.HasValue Then
                        sSql.AppendFormat(",[TANAYMD] = CONVERT(DATETIME, '{0}')", lastTana.Value.ToString("yyyy/MM/dd"))
                    Else
                        sSql.Append(",[TANAYMD] = NULL")
                    End If
                ElseIf data.TorYmd.HasValue Then
                    sSql.AppendFormat(",[TANAYMD] = CONVERT(DATETIME, '{0}')", data.TorYmd.Value.ToString("yyyy/MM/dd"))
                End If
            End If
            ' The WHERE clause uses the same three keys as the existence check, so it targets the
            ' rows that check found.
            sSql.Append(",[UPDDATE] = GETDATE()")
            sSql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(data.ShopId))
            sSql.AppendFormat(" AND [SOU_CD] = '{0}'", _db.Escape(data.SouCd))
            sSql.AppendFormat(" AND [ITEM_ID] = '{0}'", _db.Escape(data.ItemId))
        End If
        _db.Execute(sSql.ToString)
    End Sub
End Class
