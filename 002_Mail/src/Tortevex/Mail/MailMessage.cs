/*
 * Builds the full text of an outgoing mail message, headers and body, with Japanese text carried
 * in ISO-2022-JP. Callers set addresses, subject, body and attachment paths through the
 * properties. Reading MailData then runs MakeMailData. MakeMailData writes the headers in a fixed
 * order and puts each header value through EncodeHeader or EncodeAddress for encoded-words and
 * line folding. It then sends either a single 7bit body or a multipart/mixed message whose
 * attachment parts hold base64 file contents. The date, Message-ID and boundary all come from the
 * clock, so every build produces different values.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Text;

namespace Tortevex.Mail
{
   /// <summary>
   /// メールメッセージを保持するクラス
   /// </summary>
   [Serializable]
   public class MailMessage
   {
      #region Fileds

      //---------
      //Field
      //----------
      private string mailFrom = string.Empty;
      private string mailTo = string.Empty;
      private string mailCc = string.Empty;
      private string mailBcc = string.Empty;
      private string mailSubject = string.Empty;
      private string mailXMailer = string.Empty;
      private string mailErrorsTo = string.Empty;
      private string mailReplyTo = string.Empty;
      private string mailReturnPath = string.Empty;
      private string mailBody = string.Empty;

      /// <summary>
      /// File paths of attachments. Entries that are empty strings are skipped when the message is
      /// built.
      /// </summary>
      private List<string> mailAttach = new List<string>();

      /// <summary>
      /// Bare addresses taken from the From, To and Cc setters by ParseAddress. Only
      /// mailFromAddress feeds the output, through the Message-ID.
      /// </summary>
      private string mailFromAddress = string.Empty;
      private string mailToAddress = string.Empty;
      private string mailCcAddress = string.Empty;

      /// <summary>
      /// Holds the text from the most recent MakeMailData call. It is cleared at the start of every
      /// call.
      /// </summary>
      private string mailData = string.Empty;

      private bool mailHtml = false;

      /// <summary>
      /// When true, attachment names use filename* parameters from RfcAttachFileName. When false,
      /// they are written as a quoted MIME-B encoded-word.
      /// </summary>
      private bool mailAttachRfcFormat = false;

      /// <summary>
      /// Set anew on every multipart build from the current time. It is reused for the opening,
      /// separating and closing delimiter lines.
      /// </summary>
      private string boundary = string.Empty;

      //---------
      //RFCメールヘッダーフィールド名
      //----------
      private const string MAIL_HEADER_FROM = "From: ";
      private const string MAIL_HEADER_TO = "To: ";
      private const string MAIL_HEADER_CC = "Cc: ";
      private const string MAIL_HEADER_BCC = "Bcc: ";
      private const string MAIL_HEADER_DATE = "Date: ";
      private const string MAIL_HEADER_SUBJECT = "Subject: ";
      private const string MAIL_HEADER_MESSAGEID = "Message-ID: ";
      private const string MAIL_HEADER_XMAILER = "X-Mailer: ";
      private const string MAIL_HEADER_CONTENTTYPE = "Content-Type: ";
      private const string MAIL_HEADER_CONTENTTRANSFERENCODING = "Content-Transfer-Encoding: ";
      private const string MAIL_HEADER_MIMEVERSION = "MIME-Version: 1.0";
      private const string MAIL_HEADER_ERRORSTO = "Errors-To: ";
      private const string MAIL_HEADER_REPLYTO = "Reply-To: ";
      private const string MAIL_HEADER_RETURNPATH = "Return-Path: ";

      /// <summary>
      /// Line-length limit used by EncodeAddress, CheckHeaderLength and RfcAttachFileName when
      /// choosing where to fold.
      /// </summary>
      private const int HEADER_LINE_LENGTH = 70;

      private const string MAIL_HEADER_PARAM_SEPARATOR = ";";
      private const string MAIL_HEADER_PARAM_NEXT_STRING = " ";

      private const string CRLF_STRING = "\r\n";
      private const char LF_CHAR = '\n';
      private const string LF_STRING = "\n";
      private const string TAB_STRING = "\t";

      private const string JIS_CHARSET = "ISO-2022-JP";
      private const string JIS_TRANSFERENCODING = "7bit";

      private const string TEXT_CONTENTTYPE = "text/plain; charset=";
      private const string HTML_CONTENTTYPE = "text/html; charset=";
      private const string MULTIPART_CONTENTTYPE = "multipart/mixed; boundary=";
      private const string APPLICATION_CONTENTTYPE = "application/octet-stream;";
      private const string APPLICATION_TRANSFERENCODING = "base64";
      private const string APPLICATION_CONTENTDISPOSITION = "Content-Disposition: attachment; filename=";
      private const string APPLICATION_CONTENTDISPOSITION_RFC = "Content-Disposition: attachment;";
      private const string FILENAME_RFC = "\tfilename*";
      private const string JAPANESE_CODE = "'ja'";

      private const string HEADER_ENCODED_START = "=?";
      private const string HEADER_CHARSET_END = "?";
      private const string HEADER_ENCODING_END = "?";
      private const string HEADER_ENCODED_END = "?=";
      private const string HEADER_ENCODING_BASE64 = "B";

      private const string MULTIPART_BOUNDARY_START = "--";
      private const string MULTIPART_BOUNDARY_END = "--";
      /// <summary>
      /// Each base64 line of an attachment is cut to this many characters before a CRLF.
      /// </summary>
      private const int BASE64_LINE_LENGTH = 76;
      #endregion

      #region Constructors

      //---------
      //Constructor
      //----------
      /// <summary>
      /// コンストラクタ
      /// </summary>
      public MailMessage()
      {
      }

      #endregion

      #region Methods

      /// <summary>
      /// リソースを解放するメソッド
      /// </summary>
      public void Dispose()
      {
         // Only empties the attachment list. Every other field keeps its value, so the object can
         // still build a message afterwards.
         mailAttach.Clear();
      }

      /// <summary>
      /// 送信用のメールデータを作成するメソッド
      /// </summary>
      public void MakeMailData()
      {
         // The output is rebuilt from scratch on each call, so repeated calls never append to an
         // earlier result.
         mailData = string.Empty;

         // Return-Path and Errors-To are stored by their setters already reduced to a bare
         // address, so here they are only wrapped in angle brackets.
         if (mailReturnPath.Length != 0)
         {
            //Return-Path
            mailData += MAIL_HEADER_RETURNPATH + "<" + mailReturnPath + ">" + CRLF_STRING;
         }

         if (mailErrorsTo.Length != 0)
         {
            //Errors-To
            mailData += MAIL_HEADER_ERRORSTO + "<" + mailErrorsTo + ">" + CRLF_STRING;
         }

         //To
         mailData += MAIL_HEADER_TO + EncodeAddress(mailTo) + CRLF_STRING;

         if (mailCc.Length != 0)
         {
            //Cc
            mailData += MAIL_HEADER_CC + EncodeAddress(mailCc) + CRLF_STRING;
         }

         //From
         mailData += MAIL_HEADER_FROM + EncodeAddress(mailFrom) + CRLF_STRING;

         // Reply-To is stored exactly as given and written with no encoding or folding.
         if (mailReplyTo.Length != 0)
         {
            //Reply-To
            mailData += MAIL_HEADER_REPLYTO + mailReplyTo + CRLF_STRING;
         }

         //Subject
         mailData += MAIL_HEADER_SUBJECT + EncodeHeader(mailSubject) + CRLF_STRING;

         //Date
         mailData += MAIL_HEADER_DATE + DateField() + CRLF_STRING;

         //Message-ID
         mailData += MAIL_HEADER_MESSAGEID + MessageIdField() + CRLF_STRING;

         // X-Mailer is written only when set. The Message-ID above still embeds its value, which
         // is empty when unset.
         if (mailXMailer.Length != 0)
         {
            //X-Mailer
            mailData += MAIL_HEADER_XMAILER + mailXMailer + CRLF_STRING;
         }

         bool mBoundary = false;


         // The choice depends only on the list's count. A list holding only empty strings still
         // produces a multipart message whose sole part is the body.
         if (mailAttach.Count == 0)
         {
            //ContentType・ContentTransferEncoding
            if (!mailHtml)
            {
               mailData += CheckHeaderLength(MAIL_HEADER_CONTENTTYPE + TEXT_CONTENTTYPE + "\"" + JIS_CHARSET + "\"") + CRLF_STRING;
            }
            else
            {
               mailData += CheckHeaderLength(MAIL_HEADER_CONTENTTYPE + HTML_CONTENTTYPE + "\"" + JIS_CHARSET + "\"") + CRLF_STRING;
            }
            mailData += MAIL_HEADER_CONTENTTRANSFERENCODING + JIS_TRANSFERENCODING + CRLF_STRING;

         }
         else
         {
            //ContentType
            mBoundary = true;

            boundary = MakeMultiPartBoundary();
            // The boundary is 34 characters long, so this line comes to 76 characters. That
            // exceeds 70, and CheckHeaderLength moves the boundary parameter onto a tab-indented
            // second line after "multipart/mixed;".
            mailData += CheckHeaderLength(MAIL_HEADER_CONTENTTYPE + MULTIPART_CONTENTTYPE + "\"" + boundary + "\"") + CRLF_STRING;
         }

         mailData += MAIL_HEADER_MIMEVERSION + CRLF_STRING;
         // The empty line ends the header block. The BodyEncoding call that follows writes the
         // converted text back into the mailBody field itself.
         mailData += CRLF_STRING;

         //本文をencodeします。
         BodyEncoding(ref mailBody);

         if (!mBoundary)
         {
            mailData += mailBody;
            return;
         }
         else
         {
            // The first delimiter opens the text part. It repeats the same Content-Type and 7bit
            // encoding that a single-part message carries in its main headers.
            mailData += MULTIPART_BOUNDARY_START + boundary + CRLF_STRING;

            //ContentType・ContentTransferEncoding
            if (!mailHtml)
            {
               mailData += CheckHeaderLength(MAIL_HEADER_CONTENTTYPE + TEXT_CONTENTTYPE + "\"" + JIS_CHARSET + "\"") + CRLF_STRING;
            }
            else
            {
               mailData += CheckHeaderLength(MAIL_HEADER_CONTENTTYPE + HTML_CONTENTTYPE + "\"" + JIS_CHARSET + "\"") + CRLF_STRING;
            }
            mailData += MAIL_HEADER_CONTENTTRANSFERENCODING + JIS_TRANSFERENCODING + CRLF_STRING;

            mailData += CRLF_STRING;
            mailData += mailBody + CRLF_STRING;
            mailData += CRLF_STRING;

            // Each non-empty path becomes its own part, written in list order.
            for (int i = 0; i < mailAttach.Count; i++)
            {

               if (mailAttach[i].Length != 0)
               {
                  //添付ファイルがあったら追加する
                  var sAttachFile = mailAttach[i];

                  // The contents are read through the full path before the path is cut to its last
                  // segment for the header. A missing file gives an empty part rather than an
                  // error.
                  string attachData = GetFileData(sAttachFile);
                  sAttachFile = GetFileName(sAttachFile);

                  //添付ファイルをMime-B形式に
                  if (!mailAttachRfcFormat)
                  {
                     // Encodes the whole name as one ISO-2022-JP base64 encoded-word with no
                     // folding of its own. The quoted result may still be folded by
                     // CheckHeaderLength.
                     sAttachFile = HEADER_ENCODED_START + JIS_CHARSET + HEADER_CHARSET_END + HEADER_ENCODING_BASE64 + HEADER_ENCODING_END + Convert.ToBase64String(Encoding.GetEncoding(JIS_CHARSET).GetBytes(sAttachFile)) + HEADER_ENCODED_END;
                  }
                  else
                  {
                     sAttachFile = RfcAttachFileName(sAttachFile);
                  }

                  mailData += MULTIPART_BOUNDARY_START + boundary + CRLF_STRING;
                  mailData += MAIL_HEADER_CONTENTTYPE + APPLICATION_CONTENTTYPE + CRLF_STRING;
                  mailData += MAIL_HEADER_CONTENTTRANSFERENCODING + APPLICATION_TRANSFERENCODING + CRLF_STRING;
                  if (!mailAttachRfcFormat)
                  {
                     mailData += CheckHeaderLength(APPLICATION_CONTENTDISPOSITION + "\"" + sAttachFile + "\"") + CRLF_STRING;
                  }
                  else
                  {
                     // RfcAttachFileName returns the complete Content-Disposition header with its
                     // own line breaks, so only the CRLF is added here.
                     mailData += sAttachFile + CRLF_STRING;
                  }
                  mailData += CRLF_STRING;
                  mailData += attachData + CRLF_STRING + CRLF_STRING;
               }
            }
            // The closing delimiter adds a trailing "--" to the boundary to end the multipart
            // body.
            mailData += MULTIPART_BOUNDARY_START + boundary + MULTIPART_BOUNDARY_END + CRLF_STRING;
         }



      }

      /// <summary>
      /// アドレスを解析して、メールドレスだけ返す。
      /// </summary>
      /// <param name="addressInString">アドレス</param>
      /// <returns>解析したメールドレス</returns>
      private string ParseAddress(string addressInString)
      {
         // Returns the text between "<" and the next ">", trimmed. If there is no ">", the whole
         // input is returned. Without "<", the text before "(" is used, and otherwise the input as
         // given. Example: "Name <box>" gives "box".
         string result = string.Empty;

         int iStart = addressInString.IndexOf("<");

         if (iStart > -1)
         {
            int iEnd = addressInString.IndexOf(">", iStart);
            if (iEnd > -1)
            {
               result = addressInString.Substring(iStart + 1, iEnd - iStart - 1).Trim();
            }
            else
            {
               result = addressInString;
            }
         }
         else
         {
            iStart = addressInString.IndexOf("(");
            if (iStart > -1)
            {
               // Takes the characters up to but not including the one just before "(", then trims.
               // For "box (Name)" the result is "box".
               result = addressInString.Substring(0, iStart - 1).Trim();
            }
            else
            {
               result = addressInString;
            }
         }

         return result;
      }

      /// <summary>
      /// テキストをmimeエンコードする
      /// </summary>
      /// <param name="headerString">ヘッダのテキスト部</param>
      /// <returns></returns>
      private string EncodeHeader(string headerString)
      {
         string encode_str = string.Empty;

         // The byte count under Encoding.Default differs from the character count only when at
         // least one character does not map to exactly one byte. That is the test for text needing
         // an encoded-word.
         if (Encoding.Default.GetByteCount(headerString) != headerString.Length)
         {
            //漢字が入ってる。

            byte[] encode_str_byte = Encoding.GetEncoding(JIS_CHARSET).GetBytes(headerString);

            encode_str = HEADER_ENCODED_START + JIS_CHARSET + HEADER_CHARSET_END + HEADER_ENCODING_BASE64 + HEADER_ENCODING_END + Convert.ToBase64String(encode_str_byte) + HEADER_ENCODED_END;

            Array.Clear(encode_str_byte, 0, encode_str_byte.Length);

            // The single encoded-word is kept only if it is 60 characters or shorter. Otherwise
            // the text is split and encoded again in pieces.
            if (encode_str.Length > 60)
            {
               //60バイト毎に改行を入れていく

               encode_str = string.Empty;
               string enc_str = string.Empty;
               string chk_str = string.Empty;
               // The fixed wrapper "=?", "ISO-2022-JP", "?", "B", "?" and "?=" adds up to 18
               // characters around each base64 payload.
               int baseLength = HEADER_ENCODED_START.Length + JIS_CHARSET.Length + HEADER_CHARSET_END.Length + HEADER_ENCODING_BASE64.Length + HEADER_ENCODING_END.Length + HEADER_ENCODED_END.Length;
               for (int i = 0; i < headerString.Length; i++)
               {
                  chk_str += headerString[i];
                  enc_str += headerString[i];

                  //エンコードする文字がなくなるまでLengthをかぞえる
                  encode_str_byte = Encoding.GetEncoding(JIS_CHARSET).GetBytes(enc_str);
                  // When the encoded size of the accumulated piece reaches 60, a line-feed marker
                  // is inserted into chk_str at index i. The next piece then restarts from the
                  // current character alone.
                  if ((Convert.ToBase64String(encode_str_byte).Length + baseLength) >= 60)
                  {
                     //エンコードした数が60を超えたら、折り返しいれる
                     chk_str = chk_str.Insert(i, LF_STRING);
                     enc_str = enc_str.Substring(enc_str.Length - 1, 1);
                  }
                  Array.Clear(encode_str_byte, 0, encode_str_byte.Length);
               }

               // Each piece between markers becomes its own encoded-word. The pieces after the
               // first are joined with CRLF plus tab, which folds the header.
               var strFullWords = chk_str.Split(LF_CHAR);

               encode_str_byte = Encoding.GetEncoding(JIS_CHARSET).GetBytes(strFullWords[0]);

               encode_str = HEADER_ENCODED_START + JIS_CHARSET + HEADER_CHARSET_END + HEADER_ENCODING_BASE64 + HEADER_ENCODING_END + Convert.ToBase64String(encode_str_byte) + HEADER_ENCODED_END;

               Array.Clear(encode_str_byte, 0, encode_str_byte.Length);

               for (int i = 1; i < strFullWords.Length; i++)
               {
                  encode_str_byte = Encoding.GetEncoding(JIS_CHARSET).GetBytes(strFullWords[i]);

                  encode_str += CRLF_STRING + TAB_STRING + HEADER_ENCODED_START + JIS_CHARSET + HEADER_CHARSET_END + HEADER_ENCODING_BASE64 + HEADER_ENCODING_END + Convert.ToBase64String(encode_str_byte) + HEADER_ENCODED_END;

                  Array.Clear(encode_str_byte, 0, encode_str_byte.Length);
               }
               Array.Clear(strFullWords, 0, strFullWords.Length);
            }
         }
         else
         {
            //漢字が入っていない
            if (headerString.Length > 60)
            {
               //60文字毎に改行を入れていく
               string chk_str = headerString;

               // For plain text the marker goes in at index 60, then every 62 index positions
               // while the string is still longer. Each resulting segment is joined with CRLF plus
               // tab.
               for (int i = 60; i < chk_str.Length; i += 60 + CRLF_STRING.Length)
               {
                  chk_str = chk_str.Insert(i, LF_STRING);
               }

               string[] strFullWords = chk_str.Split(LF_CHAR);
               encode_str = strFullWords[0];

               for (int i = 1; i < strFullWords.Length; i++)
               {
                  encode_str += CRLF_STRING + TAB_STRING + strFullWords[i];
               }
               Array.Clear(strFullWords, 0, strFullWords.Length);
            }
            else
            {
               //60文字以下は結合する
               encode_str = headerString;
            }
         }

         return encode_str;
      }

      /// <summary>
      /// アドレスをmimeエンコードする
      /// </summary>
      /// <param name="address">メールアドレス</param>
      /// <returns></returns>
      private string EncodeAddress(string address)
      {
         //アドレス文字列を操作する
         string result;

         int iAddressStart = address.IndexOf("<");
         // A "<" at index 0 or no "<" at all sends the whole string through EncodeHeader unchanged
         // in form.
         if (iAddressStart > 0)
         {
            // The name ends one character before "<", which drops the separator expected there.
            // For "Name <box>" the name is "Name".
            string sAddressName = address.Substring(0, iAddressStart - 1);

            string ename = EncodeHeader(sAddressName);

            string email = "<" + ParseAddress(address) + ">";

            // Only the last folded line of the encoded name counts toward the length test. It
            // starts at the final CRLF and includes that CRLF and the tab.
            int lastCrlf = ename.LastIndexOf(CRLF_STRING);

            string lastline = ename;

            if (lastCrlf > 0)
            {
               lastline = ename.Substring(lastCrlf);
            }

            // If the last line and the bracketed address together reach 70 characters, the address
            // moves to a new tab-indented line. Otherwise it follows after a single space.
            // Example: "Name" (4) plus "<box>" (5) gives 9, so the result is "Name <box>".
            if ((lastline.Length + email.Length) >= HEADER_LINE_LENGTH)
            {
               result = (ename + CRLF_STRING + TAB_STRING + email);
            }
            else
            {
               result = (ename + MAIL_HEADER_PARAM_NEXT_STRING + email);
            }
         }
         else
         {
            result = EncodeHeader(address);
         }

         return result;
      }

      //---------
      //Date Fieldを作成
      //----------
      /// <summary>
      /// Date Fieldを作成
      /// </summary>
      /// <returns>Date Field</returns>
      private string DateField()
      {
         //時差を取得（分）

         TimeSpan tTimeZone = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now);
         // The offset becomes hours*100+minutes with four digits. UTC+9 gives 900, then "0900",
         // then "+0900". A negative offset such as -3:30 gives -330, formatted as "-0330", which
         // already carries its sign.
         string zone = ((tTimeZone.Hours * 100) + tTimeZone.Minutes).ToString("0000");
         if (zone[0].CompareTo('-') != 0)
         {
            zone = "+" + zone;
         }

         return DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss ", System.Globalization.DateTimeFormatInfo.InvariantInfo) + zone;

      }

      //---------
      //Message-IDフィールドを作成
      //----------
      /// <summary>
      /// Message-IDフィールドを作成
      /// </summary>
      /// <returns></returns>
      private string MessageIdField()
      {
         // Built from a timestamp down to the seventh fractional-second digit, the X-Mailer value,
         // and the parsed From address with "@" turned into "-". From and XMailer must therefore
         // be set before building for them to appear.
         return "<" + DateTime.Now.ToString("yyMMddHHmmssfffffff") + "." + mailXMailer + "@" + mailFromAddress.Replace("@", "-") + ">";
      }

      //---------
      //ボディをencodeする
      //----------
      /// <summary>
      /// ボディのエンコード
      /// </summary>
      /// <param name="body">エンコードするボディ</param>
      private void BodyEncoding(ref string body)
      {
         // Null or empty bodies are left untouched.
         if (string.IsNullOrEmpty(body))
         {
            return;
         }

         // The body's bytes in Encoding.Default are converted to ISO-2022-JP and decoded back into
         // a string. The result is written through the ref parameter, and both byte arrays are
         // zeroed afterwards.
         byte[] beforeByte = Encoding.Default.GetBytes(body);
         byte[] afterByte = Encoding.Convert(Encoding.Default, Encoding.GetEncoding(JIS_CHARSET), beforeByte);

         body = Encoding.GetEncoding(JIS_CHARSET).GetString(afterByte);

         Array.Clear(beforeByte, 0, beforeByte.Length);
         Array.Clear(afterByte, 0, afterByte.Length);

      }

      //---------
      //Boundaryを作成する
      //----------
      private string MakeMultiPartBoundary()
      {
         //---------
         // 日付を取得
         //----------
         return "boundary_" + DateTime.Now.ToString("yyyy_MMdd_HHmm_ss.fffffff");
      }

      //---------
      //ファイル名と拡張子を取得する
      //----------
      private string GetFileName(string filePath)
      {
         // Splits only on backslash. A path using forward slashes is returned whole.
         int pos = filePath.LastIndexOf("\\");

         //見つからなければ元のまま
         if (pos == -1)
         {
            return filePath;
         }

         //切出して返す
         return filePath.Substring(pos + 1);
      }

      //---------
      //ファイルの中身を取得する
      //----------
      /// <summary>
      /// ファイルを実際に読み込んでBase64エンコードして返す
      /// </summary>
      /// <param name="filePath">ファイルのパス</param>
      /// <returns>エンコードされた中身</returns>
      private string GetFileData(string filePath)
      {

         // A path that does not exist gives an empty string, so its attachment part is still
         // written with no content.
         if (!File.Exists(filePath))
         {
            return string.Empty;
         }

         StringBuilder sbFiles = new StringBuilder();

         try
         {
            using (FileStream fsStream = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
               // The whole file is read into one buffer sized from the stream length. The buffer
               // is zeroed once its base64 text is copied.
               byte[] bFile = new byte[fsStream.Length];
               fsStream.Read(bFile, 0, (int)fsStream.Length);
               fsStream.Close();

               //中身をBase64にして返す
               sbFiles.Append(Convert.ToBase64String(bFile));
               Array.Clear(bFile, 0, bFile.Length);
            }

            //改行を入れる
            if (sbFiles.Length > BASE64_LINE_LENGTH)
            {
               // The step is 76 plus the 2 inserted CRLF characters, so every line stays exactly
               // 76 base64 characters. For 200 characters, breaks go at 76 and 154, leaving lines
               // of 76, 76 and 48.
               for (int i = BASE64_LINE_LENGTH; i < sbFiles.Length; i += BASE64_LINE_LENGTH + CRLF_STRING.Length)
               {
                  sbFiles.Insert(i, CRLF_STRING);
               }
            }
         }
         catch
         {
            throw;
         }

         return sbFiles.ToString();

      }

      //---------
      //各ヘッダの行が長すぎないかチェック
      //----------
      private string CheckHeaderLength(string headerLine)
      {
         // Only lines over 70 characters are folded, and only when they contain ";" after the
         // first character. Every "; " is then replaced by ";" plus CRLF and tab.
         if (headerLine.Length > HEADER_LINE_LENGTH)
         {
            //パラメータの位置を探す
            int pos = headerLine.IndexOf(MAIL_HEADER_PARAM_SEPARATOR);
            if (pos > 0)
            {
               return headerLine.Replace(MAIL_HEADER_PARAM_SEPARATOR + MAIL_HEADER_PARAM_NEXT_STRING, MAIL_HEADER_PARAM_SEPARATOR + CRLF_STRING + TAB_STRING);
            }

            return headerLine;
         }
         return headerLine;
      }

      //---------
      //添付ファイル名をencodeする(RFC2231)
      //----------
      private string RfcAttachFileName(string fileName)
      {
         string encodeFileName = string.Empty;

         //もしバイトと文字列長さが一緒なら日本語化していない
         if (Encoding.Default.GetByteCount(fileName) == fileName.Length)
         {
            // Plain single-byte names are written unescaped after the charset and "'ja'" language
            // prefixes. The total prefix is 26 characters.
            encodeFileName = FILENAME_RFC + "=" + JIS_CHARSET + JAPANESE_CODE + fileName;
            // Past 70 characters the value is split into numbered continuation parameters starting
            // at filename*0*=. Each ";CRLF\tfilename*N*=" is inserted at index 70 and then every
            // 72 positions.
            if (encodeFileName.Length > HEADER_LINE_LENGTH)
            {
               int num = 0;
               encodeFileName = FILENAME_RFC + num.ToString() + "*=" + JIS_CHARSET + JAPANESE_CODE + fileName;
               for (int i = HEADER_LINE_LENGTH; i < encodeFileName.Length; i += HEADER_LINE_LENGTH + CRLF_STRING.Length)
               {
                  num = ++num;
                  encodeFileName = encodeFileName.Insert(i, MAIL_HEADER_PARAM_SEPARATOR + CRLF_STRING + FILENAME_RFC + num.ToString() + "*=");
               }
            }
         }
         else
         {
            //バイナリエンコードしてhex指定する
            byte[] bAttachFileName = Encoding.GetEncoding(JIS_CHARSET).GetBytes(fileName);
            string hexAttachFileName = string.Empty;
            for (int i = 0; i < bAttachFileName.Length; i++)
            {
               // Each ISO-2022-JP byte is written as a "%XX" escape, so the name in the parameter
               // is pure ASCII.
               hexAttachFileName += Uri.HexEscape((char)bAttachFileName[i]);
            }
            Array.Clear(bAttachFileName, 0, bAttachFileName.Length);

            encodeFileName = FILENAME_RFC + "=" + JIS_CHARSET + JAPANESE_CODE + hexAttachFileName;
            if (encodeFileName.Length > HEADER_LINE_LENGTH)
            {
               int num = 0;
               encodeFileName = FILENAME_RFC + num.ToString() + "*=" + JIS_CHARSET + JAPANESE_CODE + hexAttachFileName;
               // Splitting works as in the plain branch, but the step between inserts is 73
               // positions.
               for (int i = HEADER_LINE_LENGTH; i < encodeFileName.Length; i += HEADER_LINE_LENGTH + CRLF_STRING.Length + TAB_STRING.Length)
               {
                  num = ++num;
                  encodeFileName = encodeFileName.Insert(i, MAIL_HEADER_PARAM_SEPARATOR + CRLF_STRING + FILENAME_RFC + num.ToString() + "*=");

               }
            }
         }
         // The header line ends at "attachment;", and the filename parameters follow on their own
         // tab-indented lines.
         return APPLICATION_CONTENTDISPOSITION_RFC + CRLF_STRING + encodeFileName;

      }
      #endregion
      #region Properties

      /// <summary>
      /// From:
      /// </summary>
      public string From
      {
         get
         {
            return mailFrom;
         }
         set
         {
            // The parsed bare address is stored next to the raw text. FromAddress and the
            // Message-ID both read it.
            mailFromAddress = this.ParseAddress(value);
            mailFrom = value;
         }
      }

      /// <summary>
      /// To:
      /// </summary>
      public string To
      {
         get { return mailTo; }
         set
         {
            mailToAddress = this.ParseAddress(value);
            mailTo = value;
         }
      }

      /// <summary>
      /// Cc:
      /// </summary>
      public string Cc
      {
         get
         {
            return mailCc;
         }
         set
         {
            mailCcAddress = this.ParseAddress(value);
            mailCc = value;
         }
      }

      /// <summary>
      /// Bcc:
      /// </summary>
      public string Bcc
      {
         get { return mailBcc; }
         set
         {
            // Only the parsed address is stored, and the raw value is not kept.
            mailBcc = this.ParseAddress(value);
         }
      }

      /// <summary>
      /// Errors-To:
      /// </summary>
      public string ErrorsTo
      {
         set
         {
            // Stored already reduced to a bare address. MakeMailData writes it inside angle
            // brackets.
            mailErrorsTo = this.ParseAddress(value);
         }
      }

      /// <summary>
      /// Reply-To:
      /// </summary>
      public string ReplyTo
      {
         get
         {
            return mailReplyTo;
         }
         set
         {
            mailReplyTo = value;
         }
      }

      /// <summary>
      /// Return-Path:
      /// </summary>
      public string ReturnPath
      {
         set
         {
            mailReturnPath = this.ParseAddress(value);
         }

      }

      /// <summary>
      /// Subject:
      /// </summary>
      public string Subject
      {
         get
         {
            return mailSubject;
         }
         set
         {
            mailSubject = value;
         }
      }

      /// <summary>
      /// X-Mailer
      /// </summary>
      public string XMailer
      {
         set
         {
            mailXMailer = value;
         }
      }

      /// <summary>
      /// 本文
      /// </summary>
      public string Body
      {
         get
         {
            return mailBody;
         }
         set
         {
            // A line holding only "." would end SMTP message data, so a space is added after such
            // a dot. A null value throws here.
            mailBody = value.Replace("\r\n.\r\n", "\r\n. \r\n");
         }
      }

      /// <summary>
      /// 添付ファイル
      /// </summary>
      public List<string> Attach
      {
         get
         {
            // Returns the live list, so callers add attachment paths to it directly.
            return mailAttach;
         }
      }

      /// <summary>
      /// Mail Fromアドレス解析結果
      /// </summary>
      public string FromAddress
      {
         get
         {
            return mailFromAddress;
         }
      }

      /// <summary>
      /// To アドレス解析結果
      /// </summary>
      public string ToAddress
      {
         get
         {
            return mailToAddress;
         }
      }

      /// <summary>
      /// CC アドレス解析結果
      /// </summary>
      public string CcAddress
      {
         get
         {
            return mailCcAddress;
         }
      }

      /// <summary>
      /// 作成したメールデータ
      /// </summary>
      public string MailData
      {
         get
         {
            // Every read rebuilds the message, giving new Date, Message-ID and boundary values
            // each time.
            this.MakeMailData();
            return mailData;
         }
      }

      public string Encode
      {
         get
         {
            // Reports the charset used for the body and the encoded headers.
            return JIS_CHARSET;
         }
      }

      public bool HtmlMail
      {
         set
         {
            // Switches the body's Content-Type from text/plain to text/html. The charset and 7bit
            // encoding stay the same.
            mailHtml = value;
         }
      }

      public bool AttachRfcFormat
      {
         set
         {
            // Chooses between filename* parameters and a quoted MIME-B encoded-word for attachment
            // names.
            mailAttachRfcFormat = value;
         }
      }

      #endregion

   }
}
