Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class PreviewForm

    ''' <summary>
    ''' 印刷履歴: each order this computer queued in WK_PRINT gets a PRINTED row for this report, CNT 0
    ''' the first time and one more on each reprint, with the date as yyyyMMdd (as SelectPrint records
    ''' its data files). WK_PRINT holds no destination, so SOUF_NO is 0.
    ''' </summary>
    Private Sub InsertPrinted()
        Dim client As New Database.Parameter("@CLIENT_NAME", Database.ParameterTypeKind.NVarchar, Common.GetComputerName())
        Dim reportNo As New Database.Parameter("@REPORT_NO", Database.ParameterTypeKind.Int, CInt(dbRep.Report_no))
        Dim today As New Database.Parameter("@UPDATE", Database.ParameterTypeKind.Int, CInt(Date.Now.ToString("yyyyMMdd")))

        _db.Transaction = True
        Try
            Using ids As DataTable = _db.Read("SELECT DISTINCT [ID] FROM [WK_PRINT] WHERE [CLIENT_NAME] = @CLIENT_NAME", {client})
                For Each row As DataRow In ids.Rows
                    Dim id As New Database.Parameter("@ID", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(row("ID").ToString))
                    Dim params As Database.Parameter() = {id, reportNo, today}
                    Dim exists As Boolean
                    Using dt As DataTable = _db.Read("SELECT [ID] FROM [PRINTED] WHERE [ID] = @ID AND [SOUF_NO] = 0 AND [REPORT_NO] = @REPORT_NO", params)
                        exists = 0 < dt.Rows.Count
                    End Using
                    If exists Then
                        _db.Execute("UPDATE [PRINTED] SET [UPDATE] = @UPDATE, [CNT] = [CNT] + 1 WHERE [ID] = @ID AND [SOUF_NO] = 0 AND [REPORT_NO] = @REPORT_NO", params)
                    Else
                        _db.Execute("INSERT INTO [PRINTED]([ID],[SOUF_NO],[REPORT_NO],[UPDATE],[CNT]) VALUES(@ID,0,@REPORT_NO,@UPDATE,0)", params)
                    End If
                Next
            End Using
            _db.Transaction = False
        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error)
        End Try
    End Sub

End Class
