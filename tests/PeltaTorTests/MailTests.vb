Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports Tortevex.Mail
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Siwake
Imports Xunit

''' <summary>
''' The mail jobs of MailRecv and MailSend through the parts that run without WPF: an order mail sent
''' with SmtpClient and received with Pop3Client and MailParse from the servers of tests/MailTests,
''' the MAILDATA row, SiwakeProc, and the template, account and send-box file of MailSend.
''' </summary>
Public Class MailJobTests
    Implements IDisposable

    Private ReadOnly _db As Database = TestDatabase.CreateDatabase()
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Disconnect()
        Directory.Delete(_dir, True)
    End Sub

    <Fact>
    Public Sub OrderMailIsReceivedStoredAndSortedIntoChumon()
        Dim mail As New MailMessage With {
            .From = """通販ショップ"" <shop@example.com>",
            .To = "order@example.com",
            .Subject = "【通販ショップ】ご注文",
            .Body = "氏名=山田太郎" & vbCrLf & "住所=東京都千代田区" & vbCrLf}
        mail.AttachRfcFormat = True
        mail.MakeMailData()

        Dim mp As New MailParse With {.AttachPath = _dir}
        Using servers As New MailServers()
            ' MailSend.SendMail's steps for the send-box mail.
            Dim sc As New SmtpClient With {.Server = "127.0.0.1", .Port = servers.SmtpPort, .User = "", .Pass = "", .OverSsl = False}
            sc.Login()
            sc.Reset()
            sc.Encode = mail.Encode
            sc.Send(mail)
            sc.Logout()

            ' MailRecv.RecvMail's steps for one account with no UIDL stored yet: TOP gives the
            ' charset, RETR the mail, each reply parsed without its status line.
            Dim pc As New Pop3Client With {.Server = "127.0.0.1", .Port = servers.Pop3Port, .User = MailServers.User,
                .Password = MailServers.Password, .OverSsl = False, .UidlCheck = True, .PrevUidlString = String.Empty}
            Assert.Equal(0, pc.Login())
            pc.Stat()
            pc.Uidl()
            Assert.Equal(1, pc.MailCount)
            Assert.False(pc.IsReaded(1))
            pc.Top(1)
            mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf(vbCrLf) + 2)
            mp.Parse()
            Dim enc As Encoding
            Try
                enc = Encoding.GetEncoding(mp.Charset)
            Catch
                enc = Encoding.GetEncoding(932)
            End Try
            pc.Retrieve(1, enc)
            mp.ParseMail = pc.ResponseMsg.Substring(pc.ResponseMsg.IndexOf(vbCrLf) + 2)
            mp.Parse()
            pc.Logout()
        End Using

        ' The row MailRecv.InsertMailData writes from the parse.
        Dim id As String = _db.Read("SELECT NEWID()").Rows(0)(0).ToString()
        _db.Execute("INSERT INTO [MAILDATA] ([ID], [MESS_ID], [RECV_DATE], [FROM_NAME], [TO_NAME], [SUBJECT], [BODY], [ATTACH], [JRNL_FLG]) VALUES (@ID, @MESS_ID, @RECV_DATE, @FROM_NAME, @TO_NAME, @SUBJECT, @BODY, @ATTACH, 0)", {
            New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, id),
            New Database.Parameter("@MESS_ID", Database.ParameterTypeKind.NVarchar, mp.MessageId),
            New Database.Parameter("@RECV_DATE", Database.ParameterTypeKind.Datetime, CDate(mp.Date)),
            New Database.Parameter("@FROM_NAME", Database.ParameterTypeKind.NText, mp.From),
            New Database.Parameter("@TO_NAME", Database.ParameterTypeKind.NText, mp.To),
            New Database.Parameter("@SUBJECT", Database.ParameterTypeKind.NText, mp.Subject),
            New Database.Parameter("@BODY", Database.ParameterTypeKind.NText, mp.Body),
            New Database.Parameter("@ATTACH", Database.ParameterTypeKind.NText, mp.AttachFile)})

        ' A format as MailRecv.Siwake runs it for a SIWAKE row: mails from the shop address, "=" lines.
        AddField(1, "氏名", "氏名")
        AddField(2, "住所", "住所")
        AddField(3, SiwakeProc.RESERVED_FROM_ADDRESS, "メールアドレス")
        _db.Transaction = True
        Dim sp As New SiwakeProc(_db)
        sp.CrlfReplaceCharForCSV = vbTab
        sp.FMT_NAME = "注文"
        sp.DB_OR_CSV = Siwake.DBorCSVKind.Tsuhan
        sp.TBL_NAME = "CHUMON"
        sp.SPLIT_CHAR = "="
        sp.COND_FROM = "shop@example.com"
        sp.OPE_FROM = "*"
        sp.SiwakeSkipOverflowMsg = String.Empty
        sp.Execute()
        _db.Transaction = False

        Assert.Equal(1, sp.RecordCount)
        Dim order As DataRow = _db.Read("SELECT * FROM [CHUMON]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"山田太郎", "東京都千代田区", "shop@example.com"},
                     {order("氏名").ToString(), order("住所").ToString(), order("メールアドレス").ToString()})
        ' The list shows the mail as sorted (済み) from now on.
        Assert.Equal(CType(MailData.JrnlFlgKind.Done, Integer).ToString(),
                     _db.Read("SELECT [JRNL_FLG] FROM [MAILDATA]").Rows(0)(0).ToString())
    End Sub

    <Fact>
    Public Sub TemplateOfAnOrderGivesTheSendBoxMailToTheOrdersAddress()
        ' The new data file's template on the orders (4: つはん), with the account the user picks for it.
        _db.Execute("UPDATE [SENDTMPL] SET [ACCOUNT_ID] = @A WHERE [TEMPLATE_ID] = @T", {
            New Database.Parameter("@A", Database.ParameterTypeKind.NVarchar, "shop"),
            New Database.Parameter("@T", Database.ParameterTypeKind.NVarchar, "注文受付")})
        _db.Execute("INSERT INTO [ACCOUNT] ([ACCOUNT_ID], [ENABLED], [MODE], [SENDMAIL_ID], [SIMEI], [SMTP_SERVER], [SMTP_PORT]) VALUES ('shop', 1, 0, 'shop@example.com', '通販ショップ', '127.0.0.1', 25)")
        _db.Execute("INSERT INTO [CHUMON] ([氏名], [メールアドレス]) VALUES ('山田太郎', 'taro@example.com')")

        ' MailSend.GetTemplate, and IsValidTemplate's recipient of each order row.
        Dim template As New SendTmpl(_db, "注文受付")
        Dim account As Account = Account.GetData(_db, template.ACCOUNT_ID)
        Assert.Equal(SendTmpl.DBorCSVKind.BEFORE_DB, template.DB_OR_CSV)
        Dim dr As DataRow = _db.Read("SELECT * FROM [" & template.SEND_TABLE & "]").Rows(0)

        ' CreateMessageFile writes the send-box file; SendMail reads it back and sends its MailData.
        Dim mail As New MailMessage With {
            .From = """" & account.SIMEI & """ <" & account.SENDMAIL_ID & ">",
            .To = dr(template.TO_ITEM).ToString(),
            .Cc = template.CC_ADDRESS,
            .Bcc = template.BCC_ADDRESS,
            .ReplyTo = template.REPLY_ADDRESS,
            .Body = template.BODY,
            .HtmlMail = (template.HTML_MAIL <> 0),
            .Subject = template.SUBJECT}
        mail.AttachRfcFormat = True
        mail.MakeMailData()
        Dim file As String = Path.Combine(_dir, "sr_1.itb")
        Using fs As New FileStream(file, FileMode.Create)
            Call New BinaryFormatter().Serialize(fs, mail)
        End Using
        Using fs As New FileStream(file, FileMode.Open)
            mail = DirectCast(New BinaryFormatter().Deserialize(fs), MailMessage)
        End Using

        Dim mp As New MailParse With {.AttachPath = _dir}
        mp.ParseMail = mail.MailData & vbCrLf & "." & vbCrLf
        mp.Parse()
        Assert.Equal({"taro@example.com", "shop@example.com", "通販ショップ", "ご注文ありがとうございます"},
                     {mail.ToAddress, mp.FromAddress, mp.FromName, mp.Subject})
    End Sub

    <Fact>
    Public Sub NewDataFileHoldsTheFourFixedSendsOnChumon()
        ' OrderList's four send menus open MailSend with these names; GetTemplate must find each.
        For Each id As String In {"注文受付", "出荷案内", "入金確認", "督促"}
            Dim template As New SendTmpl(_db, id)
            Assert.Equal(id, template.TEMPLATE_ID)
            Assert.Equal(SendTmpl.DBorCSVKind.BEFORE_DB, template.DB_OR_CSV)
            ' Recipient, flag and extraction columns: the SELECT fails on a name CHUMON lacks.
            Dim columns = {template.TO_ITEM, template.SENT_FLD, template.EXTR_ITEM, template.EXTR_ITEM2}.Where(Function(c) c <> "")
            _db.Read("SELECT [" & String.Join("], [", columns) & "] FROM [" & template.SEND_TABLE & "]")
        Next
    End Sub

    Private Sub AddField(ord As Integer, itemName As String, dbItemName As String)
        _db.Execute("INSERT INTO [FIELD] ([FMT_NAME], [ORD], [ITEM_NAME], [DB_ITEM_NAME], [ITEM_TYPE], [MULTILINE], [OTHER_TABLE], [SECTION]) VALUES ('注文', @O, @N, @D, 1, 0, '', '#NOTHING#')", {
            New Database.Parameter("@O", Database.ParameterTypeKind.Int, ord),
            New Database.Parameter("@N", Database.ParameterTypeKind.NVarchar, itemName),
            New Database.Parameter("@D", Database.ParameterTypeKind.NVarchar, dbItemName)})
    End Sub

End Class
