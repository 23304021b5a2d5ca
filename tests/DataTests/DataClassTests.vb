Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' The data classes 005 and 006 call (Chumon, Customer, Account, MailData), on a database made from the schema.
''' </summary>
Public Class DataClassTests

    ''' <summary>
    ''' Returns the number of rows the query gives.
    ''' </summary>
    Private Shared Function Count(db As Database, sql As String) As Integer
        Return db.Read(sql).Rows.Count
    End Function

    ''' <summary>An order of customer 7 with two item rows, a destination, a tax row and a lock row.</summary>
    Private Shared Function NewOrder(db As Database, seikyu As Decimal, nyukin As Decimal) As Integer
        db.Execute("INSERT INTO [CHUMON]([顧客NO], [請求額], [入金額]) VALUES(7, " & seikyu & ", " & nyukin & ")")
        ' The identity is read right after the CHUMON insert, before the child inserts that could
        ' change @@IDENTITY.
        Dim id As Integer = CInt(db.Read("SELECT @@IDENTITY").Rows(0)(0))
        db.Execute("INSERT INTO [CHUMON_D]([ID], [ITEM_NO]) VALUES(" & id & ", 1)")
        db.Execute("INSERT INTO [CHUMON_D]([ID], [ITEM_NO]) VALUES(" & id & ", 2)")
        db.Execute("INSERT INTO [CHUMON_Z]([ID], [SOUF_NO]) VALUES(" & id & ", 1)")
        db.Execute("INSERT INTO [CHUMON_T]([ID]) VALUES(" & id & ")")
        ' The lock row makes the test check that Delete also clears CHUMON_LOCK.
        db.Execute("INSERT INTO [CHUMON_LOCK]([ID], [CLIENT_NAME]) VALUES(" & id & ", 'PC1')")
        Return id
    End Function

    <Fact>
    Public Sub ChumonIsDeletedWithItsRowsAndItsAmountsLeaveTheCustomersTotals()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' The customer's totals are the sum of the two orders made below: 2000+3000 billed and
            ' 1000+2000 received.
            db.Execute("INSERT INTO [SEIKYU_H]([顧客NO], [請求額], [入金額]) VALUES(7, 5000, 3000)")
            Dim deleted As Integer = NewOrder(db, 2000, 1000)
            Dim kept As Integer = NewOrder(db, 3000, 2000)

            ' As OrderList's 削除 button calls it.
            Dim chumon As New Chumon(db)
            chumon.Delete(deleted)

            ' Each table is checked both ways, so Delete has to be limited to the deleted ID and
            ' leave the kept order's rows.
            For Each table As String In {"CHUMON", "CHUMON_D", "CHUMON_Z", "CHUMON_T", "CHUMON_LOCK"}
                Assert.Equal(0, Count(db, "SELECT * FROM [" & table & "] WHERE [ID] = " & deleted))
                Assert.NotEqual(0, Count(db, "SELECT * FROM [" & table & "] WHERE [ID] = " & kept))
            Next
            Dim totals As DataRow = db.Read("SELECT [請求額], [入金額] FROM [SEIKYU_H] WHERE [顧客NO] = 7").Rows(0)
            ' Deleting the 2000/1000 order from 5000/3000 should leave exactly the kept order's
            ' 3000/2000.
            Assert.Equal(3000D, CDec(totals("請求額")))
            Assert.Equal(2000D, CDec(totals("入金額")))
        Finally
            ' Disconnect runs in Finally, so a failed assertion still closes the database.
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub CustomerIsDeletedWithItsDeliveryLinksAndBillingTotals()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            For Each no As Integer In {1, 2, 3}
                db.Execute("INSERT INTO [CUSTOMER]([顧客NO], [顧客名]) VALUES(" & no & ", '顧客" & no & "')")
                db.Execute("INSERT INTO [SEIKYU_H]([顧客NO], [請求額], [入金額]) VALUES(" & no & ", 100, 0)")
            Next
            ' The links form a ring, 1 to 2, 3 to 1 and 2 to 3, so customer 1 appears once on each
            ' side.
            db.Execute("INSERT INTO [DESTINATION]([顧客NO], [届け先顧客NO]) VALUES(1, 2)")
            db.Execute("INSERT INTO [DESTINATION]([顧客NO], [届け先顧客NO]) VALUES(3, 1)")
            db.Execute("INSERT INTO [DESTINATION]([顧客NO], [届け先顧客NO]) VALUES(2, 3)")

            Dim cust As New Customer(db)
            cust.Delete(1)

            Assert.Equal(0, Count(db, "SELECT * FROM [CUSTOMER] WHERE [顧客NO] = 1"))
            Assert.Equal(2, Count(db, "SELECT * FROM [CUSTOMER]"))
            Assert.Equal(0, Count(db, "SELECT * FROM [SEIKYU_H] WHERE [顧客NO] = 1"))
            Assert.Equal(2, Count(db, "SELECT * FROM [SEIKYU_H]"))
            Dim links As DataTable = db.Read("SELECT [顧客NO], [届け先顧客NO] FROM [DESTINATION]")
            ' Both links that touch customer 1, as either side, must go, leaving only 2 to 3.
            Assert.Equal(1, links.Rows.Count)
            Assert.Equal("2", links.Rows(0)("顧客NO").ToString())
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub AccountsAreReadAsMailRecvAndMailSendReadThem()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Rows as SetteiAccountDetail and SetteiAccountList write them, with the enums' values.
            Dim sql As String = "INSERT INTO [ACCOUNT]([ACCOUNT_ID], [ENABLED], [MODE], [POP3_SERVER], [POP3_PORT], [LOGIN_NAME], [PASSWD], " &
                "[POP_OVER_SSL], [POP_BEFORE_SMTP], [SENDMAIL_ID], [SIMEI], [SMTP_SERVER], [SMTP_PORT], [SMTP_OVER_SSL], [SMTP_USER], [SMTP_PASSWD]) " &
                "VALUES(@ID, @ENABLED, @MODE, 'pop.example', 995, 'user', 'pass', 1, 0, 'shop@example', '店', 'smtp.example', '587', 0, 'suser', 'spass')"
            ' Four accounts: one per mode plus a disabled one; the enum values are stored through
            ' CInt.
            For Each account As Object() In New Object()() {
                    New Object() {"both", ENABLED.Enabled, AccountMode.POP3SMTP},
                    New Object() {"recv", ENABLED.Enabled, AccountMode.POP3Only},
                    New Object() {"send", ENABLED.Enabled, AccountMode.SMTPOnly},
                    New Object() {"off", ENABLED.Disabled, AccountMode.POP3SMTP}}
                db.Execute(sql, New Database.Parameter() {
                    New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, account(0)),
                    New Database.Parameter("@ENABLED", Database.ParameterTypeKind.Int, CInt(account(1))),
                    New Database.Parameter("@MODE", Database.ParameterTypeKind.Int, CInt(account(2)))})
            Next

            ' MailRecv's selection of the accounts it receives from.
            Dim recv As DataTable = db.Read("SELECT [ACCOUNT_ID] FROM [ACCOUNT] WHERE [ENABLED] = 1 AND [MODE] IN (0, 1) ORDER BY [ACCOUNT_ID]")
            ' The expected rows appear only if Enabled is 1, POP3SMTP and POP3Only have the values
            ' 0 and 1, and SMTPOnly has neither.
            Assert.Equal(2, recv.Rows.Count)
            Assert.Equal("both", recv.Rows(0)("ACCOUNT_ID").ToString())
            Assert.Equal("recv", recv.Rows(1)("ACCOUNT_ID").ToString())

            ' MailSend's account of a template.
            Dim acc As Account = Account.GetData(db, "send")
            Assert.Equal("send", acc.ACCOUNT_ID)
            Assert.Equal(1, acc.ENABLED)
            Assert.Equal("smtp.example", acc.SMTP_SERVER)
            ' SMTP_PORT was stored as the string '587', so GetData must give it back as the number
            ' 587.
            Assert.Equal(587, acc.SMTP_PORT)
            Assert.Equal("suser", acc.SMTP_USER)
            Assert.Equal("spass", acc.SMTP_PASSWD)
            Assert.Equal(995, acc.POP3_PORT)
            Assert.Equal(1, acc.POP_OVER_SSL)
            Assert.Equal("shop@example", acc.SENDMAIL_ID)
            Assert.Equal(0, Account.GetData(db, "off").ENABLED)
            ' An unknown ID must give back an object with an empty ACCOUNT_ID; Nothing would make
            ' this line throw.
            Assert.Equal(String.Empty, Account.GetData(db, "none").ACCOUNT_ID)

            Dim deleting As New Account(db)
            deleting.Delete("recv")
            ' Four rows were inserted, so the delete must remove exactly one.
            Assert.Equal(3, Count(db, "SELECT * FROM [ACCOUNT]"))
            Assert.Equal(String.Empty, Account.GetData(db, "recv").ACCOUNT_ID)
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>A received mail whose one attachment is saved in attachPath, as MailParse lists it.</summary>
    Private Shared Function NewMail(db As Database, attachPath As String, received As Date, fileName As String) As String
        ' Upper-case GUID text, used as the MAILDATA key.
        Dim id As String = Guid.NewGuid().ToString().ToUpperInvariant()
        Dim file As String = IO.Path.Combine(attachPath, fileName)
        ' The file's content is only its own name; the test needs the file to exist.
        IO.File.WriteAllText(file, fileName)
        ' ATTACH holds the saved path and the file name, separated by a semicolon.
        db.Execute("INSERT INTO [MAILDATA]([ID], [RECV_DATE], [JRNL_FLG], [ATTACH]) VALUES(@ID, @RECV_DATE, 0, @ATTACH)",
            New Database.Parameter() {
                New Database.Parameter("@ID", Database.ParameterTypeKind.Uniqueidentifier, id),
                New Database.Parameter("@RECV_DATE", Database.ParameterTypeKind.Datetime, received),
                New Database.Parameter("@ATTACH", Database.ParameterTypeKind.NText, file & ";" & fileName)})
        Return id
    End Function

    <Fact>
    Public Sub MailsOlderThanTheDaysAreDeletedWithTheirFiles()
        ' A fresh directory for each run keeps this test's files apart from any other.
        Dim attachPath As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(attachPath)
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Ages of 31 and 29 days sit on either side of the 30-day limit without touching it
            ' exactly.
            NewMail(db, attachPath, Date.Today.AddDays(-31), "old.txt")
            Dim kept As String = NewMail(db, attachPath, Date.Today.AddDays(-29), "new.txt")

            ' As OrderList's automatic delete with the setting "A30".
            Dim mail As New MailData(db, attachPath)
            mail.Delete(30)

            Dim rows As DataTable = db.Read("SELECT [ID] FROM [MAILDATA]")
            Assert.Equal(1, rows.Rows.Count)
            ' Compared ignoring case, as the database may return the GUID in another case than it
            ' was written.
            Assert.Equal(kept, rows.Rows(0)("ID").ToString(), StringComparer.OrdinalIgnoreCase)
            Assert.False(IO.File.Exists(IO.Path.Combine(attachPath, "old.txt")))
            Assert.True(IO.File.Exists(IO.Path.Combine(attachPath, "new.txt")))
        Finally
            db.Disconnect()
            ' The directory and whatever files remain are removed after the database is closed.
            IO.Directory.Delete(attachPath, True)
        End Try
    End Sub

    <Fact>
    Public Sub SiwakeFlagIsSetAndClearedByTheMailIdTheListReads()
        ' No attachment files are written in this test, so the shared temp path is used.
        Dim attachPath As String = IO.Path.GetTempPath()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            db.Execute("INSERT INTO [MAILDATA]([ID], [JRNL_FLG]) VALUES(@ID, 0)",
                New Database.Parameter() {New Database.Parameter("@ID", Database.ParameterTypeKind.Uniqueidentifier, Guid.NewGuid().ToString().ToUpperInvariant())})
            ' MailRecv passes the ID its list read; SiwakeProc picks the mails still 未仕訳.
            Dim id As String = db.Read("SELECT [ID] FROM [MAILDATA]").Rows(0)("ID").ToString()
            ' Builds the unsorted filter from the enum's value, just as the value is stored.
            Dim unsorted As String = "SELECT * FROM [MAILDATA] WHERE [JRNL_FLG] = " & CType(MailData.JrnlFlgKind.未仕訳, Integer).ToString()
            Dim md As New MailData(db, attachPath)

            ' Done must move the mail out of the unsorted set.
            md.UpdateSiwakeFlg(id, MailData.JrnlFlgKind.Done)
            Assert.Equal(0, Count(db, unsorted))
            ' The count returns to 1 only if None stores the same value as 未仕訳.
            md.UpdateSiwakeFlg(id, MailData.JrnlFlgKind.None)
            Assert.Equal(1, Count(db, unsorted))
        Finally
            db.Disconnect()
        End Try
    End Sub

End Class
