using System;
using System.Text;
using Tortevex.Mail;
using Xunit;

public class MailParseTests
{
    static string B64(string s, int codePage) => Convert.ToBase64String(Encoding.GetEncoding(codePage).GetBytes(s));

    [Fact]
    public void ParsesJisSubjectAndBase64Body()
    {
        string mail = "From: Shop <shop@example.com>\r\nTo: taro@example.com\r\n"
            + "Subject: =?ISO-2022-JP?B?" + B64("ご注文ありがとうございます", 50220) + "?=\r\n"
            + "Date: Mon, 14 Dec 2026 10:20:30 +0900\r\nMIME-Version: 1.0\r\n"
            + "Content-Type: text/plain; charset=\"ISO-2022-JP\"\r\nContent-Transfer-Encoding: base64\r\n\r\n"
            + B64("注文番号：1001\r\n商品：りんご", 50220) + "\r\n";
        var p = new MailParse { ParseMail = mail };
        p.Parse();
        Assert.Equal("ご注文ありがとうございます", p.Subject);
        Assert.Equal("shop@example.com", p.FromAddress);
        Assert.Contains("注文番号：1001", p.Body);
        Assert.Contains("商品：りんご", p.Body);
    }
}
