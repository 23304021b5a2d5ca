/*
 * Feeds MailParse raw messages built as text and checks the decoded results. The cases are an
 * ISO-2022-JP subject and base64 body, attachments in nested multiparts, and a long attachment
 * name written by MailMessage itself. B64 builds the encoded pieces in a chosen code page, so the
 * expected Japanese text appears in the test source in plain form.
 */
using System;
using System.Text;
using Tortevex.Mail;
using Xunit;

public class MailParseTests
{
    /// <summary>
    /// Encodes the text in the given Windows code page and then as base64; 50220 is the ISO-2022-JP
    /// code page the headers declare.
    /// </summary>
    static string B64(string s, int codePage) => Convert.ToBase64String(Encoding.GetEncoding(codePage).GetBytes(s));

    [Fact]
    public void ParsesJisSubjectAndBase64Body()
    {
        // The display name is a UTF-8 Q-encoded word, so FromName only matches if MailParse
        // decodes encoded words in From as well as in Subject.
        string mail = "From: =?UTF-8?Q?=E9=80=9A=E8=B2=A9?= <shop@example.com>\r\nTo: taro@example.com\r\n"
            + "Subject: =?ISO-2022-JP?B?" + B64("ご注文ありがとうございます", 50220) + "?=\r\n"
            + "Date: Mon, 14 Dec 2026 10:20:30 +0900\r\nMIME-Version: 1.0\r\n"
            + "Content-Type: text/plain; charset=\"ISO-2022-JP\"\r\nContent-Transfer-Encoding: base64\r\n\r\n"
            + B64("注文番号：1001\r\n商品：りんご", 50220) + "\r\n";
        var p = new MailParse { ParseMail = mail };
        p.Parse();
        Assert.Equal("ご注文ありがとうございます", p.Subject);
        Assert.Equal("shop@example.com", p.FromAddress);
        Assert.Equal("通販", p.FromName);
        Assert.Contains("注文番号：1001", p.Body);
        Assert.Contains("商品：りんご", p.Body);
    }

    [Fact]
    public void NestedPartsKeepEveryAttachmentNameWhole()
    {
        string mail = "From: shop@example.com\r\nTo: taro@example.com\r\n"
            + "MIME-Version: 1.0\r\n"
            + "Content-Type: multipart/mixed; boundary=\"outer\"\r\n\r\n"
            + "--outer\r\nContent-Type: multipart/related; boundary=\"inner\"\r\n\r\n"
            + "--inner\r\nContent-Type: text/plain; charset=\"ISO-2022-JP\"\r\n\r\nbody\r\n"
            + "--inner\r\nContent-Type: image/png\r\nContent-Transfer-Encoding: base64\r\n"
            + "Content-Disposition: inline; filename=\"logo.png\"; size=3\r\n\r\nQUJD\r\n"
            + "--inner--\r\n"
            + "--outer\r\nContent-Type: application/octet-stream\r\nContent-Transfer-Encoding: base64\r\n"
            + "Content-Disposition: attachment; filename*=UTF-8''%E6%B3%A8%E6%96%87.csv\r\n\r\nQUJD\r\n"
            + "--outer--\r\n";
        var p = new MailParse { ParseMail = mail };
        p.Parse();
        // Each attachment adds a name pair to the semicolon list, here with no AttachPath set. The
        // inline logo inside multipart/related counts too, and the second name comes from an RFC
        // 2231 filename* value, percent-encoded UTF-8 after the charset and empty language.
        Assert.Equal("logo.png;logo.png;注文.csv;注文.csv", p.AttachFile);
    }

    [Fact]
    public void LongAsciiAttachmentNameInRfcFormatParsesBackWhole()
    {
        // The name is longer than a header line, so it tests that whatever form AttachRfcFormat
        // writes it in parses back to the same name.
        string name = "order_list_2026_12_14_for_every_shop_and_every_customer_with_destinations_and_items.csv";
        var mail = new MailMessage { From = "shop@example.com", To = "taro@example.com", Subject = "csv", Body = "body" };
        // Only the file name after the last backslash is expected back, not the folder.
        mail.Attach.Add("C:\\export\\" + name);
        mail.AttachRfcFormat = true;
        var p = new MailParse { ParseMail = mail.MailData };
        p.Parse();
        Assert.Equal(name + ";" + name, p.AttachFile);
    }
}
