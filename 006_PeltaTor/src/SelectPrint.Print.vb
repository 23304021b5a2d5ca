Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class SelectPrint

    ''' <summary>
    ''' プレビュー／CSV出力: the ticked rows of the list go to this report's data file, or are queued in
    ''' WK_PRINT (orders) or WK_CUSTOMER (customers) for the report PreviewForm runs. Data files are
    ''' recorded in PRINTED; printed reports are recorded by PreviewForm when they are printed.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' GetCheckedList reads whichever grid is visible, so the list holds either customers or
        ' orders, never both.
        Dim outputList As List(Of OutputData) = GetCheckedList()
        If outputList.Count = 0 Then
            MessageBoxEx.Show(Me, "出力するデータを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            ' Report numbers 93, 94, 98, 99 and 103 write to a configured file, 96, 97, 101 and
            ' 102 use writer classes, the listed numbers are refused, and any other number is
            ' printed through PreviewForm.
            Select Case dbRep.Report_no
                Case 93
                    ' GetOutputPath throws when no destination is stored; the Catch below shows
                    ' its message, and no file or PRINTED update follows.
                    OutputNPUriage(GetOutputPath("NPUriagePath"), outputList)
                Case 94
                    OutputNPSyuka(GetOutputPath("NPSyukkaPath"), outputList)
                Case 98
                    OutputABUriage(GetOutputPath("ABUriagePath"), outputList)
                Case 99
                    OutputABSyuka(GetOutputPath("ABSyukkaPath"), outputList)
                Case 103
                    OutputCusList(GetOutputPath("CusCsvPath"), outputList)
                Case 97
                    Dim b2 As New OutputB2V6(_db)
                    ' Each writer gets the report through SetterReport before Output; only B2 also
                    ' takes the printOption flag for leaving out the delivery date.
                    b2.SetterReport(dbRep)
                    b2.IsNoOutputDeliverDate = printOption.IsNoOutputDeliverDate
                    b2.Output(outputList)
                Case 96
                    Dim ehiden As New OutputEHiden2(_db)
                    ehiden.SetterReport(dbRep)
                    ehiden.Output(outputList)
                Case 102
                    Dim yupack As New OutputYupackR(_db)
                    yupack.SetterReport(dbRep)
                    yupack.Output(outputList)
                Case 101
                    Dim amazon As New OutputAmazon(_db)
                    amazon.SetterReport(dbRep)
                    amazon.Output(outputList)
                Case 89, 90, 91, 92, 95, 104
                    ' These data files have no writer in this program.
                    MessageBoxEx.Show(Me, "この帳票は出力できません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    ' Returning inside the Try still runs Finally, so the cursor is restored.
                    Return
                Case Else
                    ' The work table must be filled first: PreviewForm reads this computer's
                    ' WK_PRINT rows, for example when recording prints.
                    WriteWorkTable(outputList)
                    Dim preview As New PreviewForm(_db, _loginInfo)
                    preview.Owner = Me
                    preview.SetterReport(dbRep)
                    preview.SetterPrintOption(printOption)
                    preview.ShowDialog()
                    ' ShowDialog blocks until the preview closes; the Return skips
                    ' UpdateICatsPrinted and the "出力しました" message.
                    Return
            End Select

            ' Reached only after a data file was written; if this throws, the error message is
            ' shown instead of the success message.
            UpdateICatsPrinted(outputList)
            MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try
    End Sub

    ''' <summary>
    ''' The ticked rows of the grid shown (orders or customers).
    ''' </summary>
    Private Function GetCheckedList() As List(Of OutputData)
        ' Fields a branch does not set keep the OutputData defaults, so customer rows carry no
        ' order ID and order rows no CUSNO.
        Dim result As New List(Of OutputData)
        If grdCustomer.Visibility = Visibility.Visible Then
            For Each row As DataRow In customerData.Rows
                If Not CBool(row(CustomerColumnName.ISCHECKED)) Then Continue For
                Dim data As New OutputData
                data.COMPANY = row(CustomerColumnName.COMPANY).ToString
                data.SIMEI = row(CustomerColumnName.SIMEI).ToString
                data.JUSYO = row(CustomerColumnName.JUSYO).ToString
                data.TEL = row(CustomerColumnName.TEL).ToString
                ' The customer number goes through EmptyToZeroI, so a blank NO becomes 0.
                data.CUSNO = StringLib.EmptyToZeroI(row(CustomerColumnName.NO).ToString)
                data.YUBIN = row(CustomerColumnName.YUBIN).ToString
                result.Add(data)
            Next
        Else
            For Each row As DataRow In listData.Rows
                If Not CBool(row(ListColumnName.ISCHECKED)) Then Continue For
                Dim data As New OutputData
                data.ID = StringLib.EmptyToZeroI(row(ListColumnName.ID).ToString)
                data.SOUFUNO = StringLib.EmptyToZeroI(row(ListColumnName.SOUFUNO).ToString)
                data.COMPANY = row(ListColumnName.COMPANY).ToString
                data.SIMEI = row(ListColumnName.SIMEI).ToString
                data.ORDDATE = row(ListColumnName.ORDDATE).ToString
                ' A null planned ship date leaves SYUYOTEIDATE unset; any other value becomes
                ' yyyy/MM/dd text.
                If Not IsDBNull(row(ListColumnName.SYUYOTEIDATE)) Then
                    data.SYUYOTEIDATE = CDate(row(ListColumnName.SYUYOTEIDATE)).ToString("yyyy/MM/dd")
                End If
                data.BIKO1 = row(ListColumnName.BIKO1).ToString
                data.BIKO2 = row(ListColumnName.BIKO2).ToString
                data.BIKO3 = row(ListColumnName.BIKO3).ToString
                data.ITEMID = row(ListColumnName.ITEMID).ToString
                data.SEIGAKU = StringLib.EmptyToZeroD(row(ListColumnName.SEIGAKU).ToString)
                data.EMAIL = row(ListColumnName.EMAIL).ToString
                data.TEL = row(ListColumnName.TEL).ToString
                data.YUBIN = row(ListColumnName.YUBIN).ToString
                data.UCHIZEI = StringLib.EmptyToZeroD(row(ListColumnName.UCHIZEI).ToString)
                ' The stamp-duty flag becomes 1 or 0, and WriteWorkTable later stores it in
                ' WK_PRINT as the text "1" or "0".
                data.INSHIZEI = If(CBool(row(ListColumnName.INSHIZEI)), 1, 0)
                result.Add(data)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' The file chosen with 出力先 for this report (see btnPath_Click).
    ''' </summary>
    Private Function GetOutputPath(ByVal key As String) As String
        ' The value is read under the RegNoSelect key with the report's own name, such as
        ' "NPUriagePath"; an empty value is treated as not set and throws.
        Dim path As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, key)
        If String.IsNullOrEmpty(path) Then
            Throw New ApplicationException("出荷データ出力先が設定されていません。")
        End If
        Return path
    End Function

    ''' <summary>
    ''' Replaces this computer's rows of WK_PRINT (one per order) or WK_CUSTOMER with the ticked rows.
    ''' </summary>
    Private Sub WriteWorkTable(ByVal outputList As List(Of OutputData))
        ' One client parameter serves every statement, so only this computer's rows are deleted
        ' and refilled, and other computers' queues stay untouched.
        Dim client As New Database.Parameter("@CLIENT_NAME", Database.ParameterTypeKind.NVarchar, Common.GetComputerName())
        ' The delete and all inserts belong to one transaction, so a failure leaves the previous
        ' work rows in place.
        _db.Transaction = True
        Try
            ' A case-insensitive match on CUSTOMER queues customers; any other table name queues
            ' orders.
            If String.Compare(dbRep.Other_tbl_name, "CUSTOMER", True) = 0 Then
                _db.Execute("DELETE FROM [WK_CUSTOMER] WHERE [CLIENT_NAME] = @CLIENT_NAME", {client})
                For Each data As OutputData In outputList
                    _db.Execute("INSERT INTO [WK_CUSTOMER]([CLIENT_NAME],[CUSTOMER_NO],[SIMEI]) VALUES(@CLIENT_NAME,@CUSTOMER_NO,@SIMEI)",
                                {client,
                                 New Database.Parameter("@CUSTOMER_NO", Database.ParameterTypeKind.Int, data.CUSNO),
                                 New Database.Parameter("@SIMEI", Database.ParameterTypeKind.NVarchar, data.SIMEI)})
                Next
            Else
                _db.Execute("DELETE FROM [WK_PRINT] WHERE [CLIENT_NAME] = @CLIENT_NAME", {client})
                ' An order ticked on several destination rows is queued once, with its first row's
                ' values: rows with IDs 5, 5 and 7 insert 5 and 7.
                Dim ids As New List(Of Integer)
                For Each data As OutputData In outputList
                    If ids.Contains(data.ID) Then Continue For
                    ids.Add(data.ID)
                    ' UCHIZEI is converted with CInt, which rounds halves to even, so 2.5 gives 2
                    ' and 3.5 gives 4.
                    _db.Execute("INSERT INTO [WK_PRINT]([CLIENT_NAME],[ID],[COMPANY],[SIMEI],[ORD_DATE],[DATE],[BIKO1],[BIKO2],[BIKO3]" &
                                ",[ITEM_ID1],[SEK_GAKU],[EMAIL],[TEL],[YUBIN],[TAX],[INSHI])" &
                                " VALUES(@CLIENT_NAME,@ID,@COMPANY,@SIMEI,@ORD_DATE,@DATE,@BIKO1,@BIKO2,@BIKO3" &
                                ",@ITEM_ID1,@SEK_GAKU,@EMAIL,@TEL,@YUBIN,@TAX,@INSHI)",
                                {client,
                                 New Database.Parameter("@ID", Database.ParameterTypeKind.Int, data.ID),
                                 New Database.Parameter("@COMPANY", Database.ParameterTypeKind.NVarchar, data.COMPANY),
                                 New Database.Parameter("@SIMEI", Database.ParameterTypeKind.NVarchar, data.SIMEI),
                                 New Database.Parameter("@ORD_DATE", Database.ParameterTypeKind.NVarchar, data.ORDDATE),
                                 New Database.Parameter("@DATE", Database.ParameterTypeKind.NVarchar, data.SYUYOTEIDATE),
                                 New Database.Parameter("@BIKO1", Database.ParameterTypeKind.NVarchar, data.BIKO1),
                                 New Database.Parameter("@BIKO2", Database.ParameterTypeKind.NVarchar, data.BIKO2),
                                 New Database.Parameter("@BIKO3", Database.ParameterTypeKind.NVarchar, data.BIKO3),
                                 New Database.Parameter("@ITEM_ID1", Database.ParameterTypeKind.NVarchar, data.ITEMID),
                                 New Database.Parameter("@SEK_GAKU", Database.ParameterTypeKind.Money, data.SEIGAKU),
                                 New Database.Parameter("@EMAIL", Database.ParameterTypeKind.NVarchar, data.EMAIL),
                                 New Database.Parameter("@TEL", Database.ParameterTypeKind.NVarchar, data.TEL),
                                 New Database.Parameter("@YUBIN", Database.ParameterTypeKind.NVarchar, data.YUBIN),
                                 New Database.Parameter("@TAX", Database.ParameterTypeKind.Int, CInt(data.UCHIZEI)),
                                 New Database.Parameter("@INSHI", Database.ParameterTypeKind.NVarchar, data.INSHIZEI.ToString)})
                Next
            End If
            ' Reached only after every statement has run; an exception skips it and goes to the
            ' rollback.
            _db.Transaction = False
        Catch
            ' The rollback is followed by a rethrow, so btnPrint_Click shows the error and never
            ' opens the preview on a half-written table.
            _db.RollBack()
            Throw
        End Try
    End Sub

End Class
