/*
 * Parses one raw mail message, held as a CRLF-delimited string, into header values and a readable
 * body, and can write MIME attachments to disk. The caller sets ParseMail, and optionally
 * AttachPath and NoAttach, then calls Parse and reads the results through the properties. Parse
 * splits the header from the body at the first blank line and reads each field through ParseHeader
 * and GetHeaderRow. It resolves type, charset and boundary in ParseContentType, decodes
 * encoded-words with DecodeHeader, and walks multipart bodies in ParseMultiPart before DecodeBody.
 * Text is decoded by converting bytes to code page 932 and reading them back as a string.
 * ParseMultiPart temporarily puts each part's header into mailHeader, because ParseHeader reads
 * only that field, and Decode_QuotedPrintable reads mailCharset. Calls on one instance must
 * therefore not overlap.
 */
using System;
using System.Text;
using System.IO;
using System.Collections;
namespace Tortevex.Mail;

/// <summary>
/// Holds all parse results in instance fields. Parse resets most of them on each call, so one
/// instance can be reused for successive messages.
/// </summary>
public class MailParse
{
	// 定数
	//--------------------------------------------
	private const string CRLF_STRING					= "\r\n";
	/// <summary>
	/// The blank line that ends the header block. Parse splits at its first occurrence, and the
	/// base64 cleanups in the decoders remove or collapse it.
	/// </summary>
	private const string MAIL_HEADER_BODY_SEPARATOR		= CRLF_STRING + CRLF_STRING;
	private const string MAIL_HEADER_FROM				= "From:";
	private const string MAIL_HEADER_SENDER				= "Sender:";
	private const string MAIL_HEADER_TO					= "To:";
	private const string MAIL_HEADER_SUBJECT			= "Subject:";
	private const string MAIL_HEADER_DATE				= "Date:";
	private const string MAIL_HEADER_CONTENTTYPE		= "Content-Type:";
	/// <summary>
	/// Matched case-insensitively inside the Content-Type value by ParseContentType. The value runs
	/// to the next ';' or to the end.
	/// </summary>
	private const string MAIL_HEADER_CHARSET			= "charset=";
	private const string MAIL_HEADER_CONTENTTRANSFERENCODING = "Content-Transfer-Encoding:";
	private const string MAIL_HEADER_MIMEVERSION		= "MIME-Version:";
	private const string MAIL_HEADER_RECIEVED			= "Received:";
	private const string MAIL_HEADER_REPLYTO			= "Reply-To:";
	private const string MAIL_HEADER_MESSAGEID			= "Message-ID:";
	public const string MAIL_HEADER_XMAILER				= "X-Mailer:";
	private const string MAIL_PART_HEADER_CONTENTDISPOSITION = "Content-Disposition:";
	private const string MAIL_PART_FILENAME				= "filename=";
	/// <summary>
	/// RFC 2184 parameter forms such as filename*=charset'lang'%XX or filename*0*=.
	/// InternationalFileName decodes them when no plain filename= or name= is found.
	/// </summary>
	private const string MAIL_PART_FILENAME_INTERNATIONAL = "filename*";
	private const string MAIL_CONTENT_TYPE_NAME			= "name=";
	private const string MAIL_CONTENT_TYPE_NAME_INTERNATIONAL = "name*";
	private const string CHARSET_USASCII				= "us-ascii";
	private const string CHARSET_JIS					= "iso-2022-jp";
	private const string CHARSET_SHIFTJIS				= "Shift_JIS";
	private const string CHARSET_UTF8					= "UTF-8";
	private const string CONTENTTRANSFERENCODING_7BIT	= "7bit";
	private const string CONTENTTRANSFERENCODING_8BIT	= "8bit";
	private const string CONTENTTRANSFERENCODING_BASE64	= "base64";
	private const string CONTENTTRANSFERENCODING_QUOTEDPRINTABLE = "quoted-printable";
	/// <summary>
	/// Encoded-word delimiters. DecodeHeader finds "=?", then the "?" after the charset, the "?"
	/// after the encoding letter and the closing "?=", each searched after the previous one.
	/// </summary>
	private const string HEADER_ENCODED_START			= "=?";
	private const string HEADER_CHARSET_END				= "?";
	private const string HEADER_ENCODING_END			= "?";
	private const string HEADER_ENCODED_END				= "?=";
	private const string HEADER_ENCODING_BASE64			= "B";
	private const string HEADER_ENCODING_QUOTED_PRINTABLE = "Q";
	private const string CONTENT_TYPE_TEXTPLAIN			= "text/plain";
	private const string CONTENT_TYPE_TEXTHTML			= "text/html";
	private const string CONTENT_TYPE_MULTIPART			= "multipart";
	private const string CONTENT_TYPE_MULTIPARTALTERNATIVE = "multipart/alternative";
	private const string MULTIPART_BOUNDARY				= "boundary=";
	private const string BOUNDARY_ADD_STRING			= "--";
	/// <summary>
	/// Used both as the quoted-printable escape character and as the base64 padding character
	/// appended by the decoders.
	/// </summary>
	private const string QUOTEDPRINTABLE_KEYWORD		= "=";
	/// <summary>
	/// A quoted-printable soft line break. Decode_QuotedPrintable removes it so the two lines join.
	/// </summary>
	private const string QUOTEDPRINTABLE_NEXTLINE		= "=\r\n";
	/// <summary>
	/// Month tokens for the manual fallback in ParseDate, compared against lowercased text, so
	/// "Jan" and "JAN" both match.
	/// </summary>
	private const string MONTH_SHORT_NAME_1				= "jan";
	private const string MONTH_SHORT_NAME_2				= "feb";
	private const string MONTH_SHORT_NAME_3				= "mar";
	private const string MONTH_SHORT_NAME_4				= "apr";
	private const string MONTH_SHORT_NAME_5				= "may";
	private const string MONTH_SHORT_NAME_6				= "jun";
	private const string MONTH_SHORT_NAME_7				= "jul";
	private const string MONTH_SHORT_NAME_8				= "aug";
	private const string MONTH_SHORT_NAME_9				= "sep";
	private const string MONTH_SHORT_NAME_10			= "oct";
	private const string MONTH_SHORT_NAME_11			= "nov";
	private const string MONTH_SHORT_NAME_12			= "dec";
	/// <summary>
	/// Code page 932 is Shift_JIS, and every decoded header and body passes through it. On .NET
	/// Core and later, GetEncoding(932) works only after CodePagesEncodingProvider has been
	/// registered.
	/// </summary>
	private const int	SHIFTJIS_CODEPAGE				= 932;
	/// <summary>
	/// Stored in From or To when that header is missing. Because it contains '&lt;' and '&gt;',
	/// FromAddress and FromName both return "no address" for it: ParseAddress takes the text
	/// between the brackets, and ParseName takes the index-0 '&lt;' branch.
	/// </summary>
	private const string NO_ADDRESS_STRING				= "<no address>";

	/// <summary>
	/// attachFile is a flat list joined with this character, in pairs of saved path then original
	/// name, for example "C:\tmp\a[1].txt;a.txt".
	/// </summary>
	public const string ATTACH_SEPARATOR_STRING			= ";";


	// メンバ変数
	//--------------------------------------------
	// プロパティ
	private string mail;
	private string mailHeader;
	private string mailBody;
	private string mailFrom;
	private string mailSender;
	private string mailTo;
	private string mailSubject;
	private string mailDate;
	private string mailContentType;
	private string mailCharset;
	private string mailContentTransferEncoding;
	private string mailMimeVersion;
	private string mailReceived;
	private string mailReplyTo;
	private string mailMessageId;
	// 内部データ
	private string mailBoundary;
	/// <summary>
	/// Either empty or ending in a backslash, because the setter appends one. It is concatenated
	/// directly with file names in SaveAttach and NewAttachFileName.
	/// </summary>
	private string attachPath;
	private string attachFile;
	/// <summary>
	/// Zero means SaveAttach writes files; any other value only computes the names. The field
	/// defaults to 0, so files are written unless the caller sets NoAttach.
	/// </summary>
	private int noAttach;
	// HTML対策
	private bool   isChangedHeader;
	/// <summary>
	/// Set by ParseMultiPart once it has decoded a text/plain part, so that Parse skips charset
	/// guessing and DecodeBody for that body.
	/// </summary>
	private bool   isAlreadyDecode;


	/// <summary>Parseするメール</summary>
	public string ParseMail
	{
		// Only stores the text; nothing is parsed until Parse is called.
		set {
			mail = value;
		}
	}

	/// <summary>パースしたヘッダ部</summary>
	public string Header
	{
		get {
			return mailHeader;
		}
	}

	/// <summary>パースしたボディ部</summary>
	public string Body
	{
		get {
			return mailBody;
		}
	}


	/// <summary>添付ファイルの格納パス</summary>
	public string AttachPath
	{
		get {
			return attachPath;
		}
		// Normalises to a trailing backslash; for example "C:\tmp" becomes "C:\tmp\". An empty
		// value disables writing attachments in ParseMultiPart. A null value throws on the Length
		// access.
		set {
			if ( value.Length == 0 ) {
				attachPath = string.Empty;
			} else {
				if ( value[value.Length - 1].CompareTo('\\') != 0 ) {
					attachPath = value + "\\";
				} else {
					attachPath = value;
				}
			}
		}
	}


	/// <summary>送信者</summary>
	public string From
	{
		get {
			return mailFrom;
		}
		set {
			mailFrom = value;
		}
	}

	/// <summary>送信者メールアドレス</summary>
	public string FromAddress
	{
		get {
			// Computed on each read from mailFrom, so it follows later changes made through the
			// From setter.
			return ParseAddress( mailFrom );
		}
	}

	/// <summary>送信者名</summary>
	public string FromName
	{
		get {
			// See ParseName for the forms recognised, such as "Name" <addr>, <addr> and addr
			// (Name).
			return ParseName( mailFrom );
		}
	}


	/// <summary>送信したサーバ</summary>
	public string Sender
	{
		get {
			return mailSender;
		}
	}

	/// <summary>送信したサーバのメールアドレス</summary>
	public string SenderAddress
	{
		get {
			// Sender is not given the placeholder, so a missing Sender header yields an empty
			// string here.
			return ParseAddress( mailSender );
		}
	}


	/// <summary>受信者</summary>
	public string To
	{
		get {
			return mailTo;
		}
		set {
			mailTo = value;
		}
	}

	/// <summary>受信者メールアドレス</summary>
	public string ToAddress
	{
		get {
			return ParseAddress( mailTo );
		}
	}

	/// <summary>受信者名</summary>
	public string ToName
	{
		get {
			return ParseName( mailTo );
		}
	}


	/// <summary>返信先</summary>
	public string ReplyTo
	{
		get {
			return mailReplyTo;
		}
	}


	/// <summary>件名</summary>
	public string Subject
	{
		get {
			return mailSubject;
		}
	}


	/// <summary>日付</summary>
	public string Date
	{
		get {
			return mailDate;
		}
	}


	/// <summary>コンテントタイプ</summary>
	public string ContentType
	{
		get {
			return mailContentType;
		}
	}


	/// <summary>キャラクタセット</summary>
	public string Charset
	{
		get {
			return mailCharset;
		}
	}


	/// <summary>コンテンツトランスファーエンコーディング</summary>
	public string ContentTransferEncoding
	{
		get {
			return mailContentTransferEncoding;
		}
	}


	/// <summary>MIMEバージョン</summary>
	public string MimeVersion
	{
		get {
			return mailMimeVersion;
		}
	}


	/// <summary>受信者アドレス</summary>
	public string Recieved
	{
		// Holds the value of the first Received line only, because ParseHeader returns the first
		// match.
		get {
			return mailReceived;
		}
	}


	/// <summary>添付ファイル</summary>
	public string AttachFile
	{
		get {
			// After Parse this has no leading separator. It is empty when no part carried a file
			// name.
			return attachFile;
		}
	}


	/// <summary>メッセージID</summary>
	public string MessageId {
		get {
			return mailMessageId;
		}
	}


	/// <summary>添付ファイルを展開するか否か</summary>
	/// <param>添付ファイルを展開する場合は0,展開しない場合は0以外</param>
	public int NoAttach
	{
		// Read only by SaveAttach. It must be set before Parse to take effect.
		set {
			noAttach = value;
		}
	}


	// 静的メソッド
	// なし

	// コンストラクター
	public MailParse() 
	{
	}


	// メソッド
	//--------------------------------------------
	/// <summary>パースする</summary>
	public void Parse()
	{
		// ローカル変数の初期化
		mailHeader						= string.Empty;
		// Results are reset so values from a previous message are not carried over.
		// isChangedHeader is not reset here.
		mailBody						= string.Empty;
		mailFrom						= string.Empty;
		mailSender						= string.Empty;
		mailTo							= string.Empty;
		mailSubject						= string.Empty;
		mailDate						= string.Empty;
		mailContentType					= string.Empty;
		mailCharset						= string.Empty;
		mailContentTransferEncoding		= string.Empty;
		mailMimeVersion					= string.Empty;
		mailReceived					= string.Empty;
		mailReplyTo						= string.Empty;
		mailBoundary					= string.Empty;
		mailMessageId					= string.Empty;
		attachFile						= string.Empty;
		isAlreadyDecode					= false;

		// With no input every property stays empty, and From and To do not receive the
		// placeholder.
		if ( mail == null || mail.Length == 0 )
			return;

		// For example, "Subject: a\r\n\r\nbody" gives the header "Subject: a" and the body "body".
		// The header loses its final CRLF, so GetHeaderRow must handle a last line with no
		// terminator.
		int sepIndex = mail.IndexOf( MAIL_HEADER_BODY_SEPARATOR );
		if ( sepIndex == -1 ) {
			// ヘッダー部のみ
			mailHeader = mail;
		} else {
			// ヘッダ部とボディ部
			mailHeader = mail.Substring(0, sepIndex );
			mailBody = mail.Substring( sepIndex + MAIL_HEADER_BODY_SEPARATOR.Length );
		}

		// Undoes dot-stuffing before any decoding, so base64 or quoted-printable text sees the
		// original characters.
		AdjustDotFromBody( ref mailBody );

		// メールアドレスなどの取得
		mailFrom	= ParseHeader( MAIL_HEADER_FROM );
		if ( mailFrom.Length == 0 )
			mailFrom= NO_ADDRESS_STRING;

		mailSender	= ParseHeader( MAIL_HEADER_SENDER );

		mailTo		= ParseHeader( MAIL_HEADER_TO );
		if ( mailTo.Length == 0 )
			mailTo = NO_ADDRESS_STRING;

		// 件名の取得
		mailSubject	= ParseHeader( MAIL_HEADER_SUBJECT );

		// 日付の取得
		mailDate	= ParseDate( ParseHeader( MAIL_HEADER_DATE ) );
		// When the Date header is missing or unparsable, the date is taken from the first Received
		// line, or from the current time.
		if ( mailDate.Length == 0 )
			mailDate	= mailReceivedDate();	// 日付の取得がうまくいかないときは、recieve日付を取得

		// ReplyTo
		mailReplyTo	= ParseHeader( MAIL_HEADER_REPLYTO );

		// MessageID
		mailMessageId = ParseHeader( MAIL_HEADER_MESSAGEID );
		if ( mailMessageId.Length == 0 ) {
			// A synthesised ID from the local clock with one-second resolution. Two messages that
			// both lack an ID and are parsed in the same second get the same value.
			mailMessageId = "<" + DateTime.Now.ToString( "yyyyMMddHHmmss" ) + "@localhost>";
		}


		// コンテントタイプの取得
		mailContentType = ParseHeader( MAIL_HEADER_CONTENTTYPE );
		// Must run before the encoding default below and before ParseMultiPart, because it sets
		// mailCharset and mailBoundary and strips the parameters from mailContentType.
		ParseContentType();

		// Content-Transfer-Encoding
		mailContentTransferEncoding = ParseHeader( MAIL_HEADER_CONTENTTRANSFERENCODING );
		// With no encoding header, a Shift_JIS body is treated as 8bit and any other charset as
		// 7bit. This choice selects the branch in DecodeBody.
		if ( mailContentTransferEncoding.Length == 0 ) {
			if ( String.Compare( mailCharset, CHARSET_SHIFTJIS, true ) != 0 ) {
				mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
			} else {
				mailContentTransferEncoding = CONTENTTRANSFERENCODING_8BIT;
			}
		}

		// MimeVersion
		mailMimeVersion = ParseHeader( MAIL_HEADER_MIMEVERSION );

		// Received
		mailReceived = ParseHeader( MAIL_HEADER_RECIEVED );

		// ヘッダ読み込みここまで．
		// ここより、日本語コードをデコードします

		// Headerブロック内の日本語コードのデコード
		DecodeHeader( ref mailFrom );
		// Only the display fields are decoded. Date, Message-ID, Received and Content-Type keep
		// their raw text.
		DecodeHeader( ref mailSender );
		DecodeHeader( ref mailTo );
		DecodeHeader( ref mailSubject );
		DecodeHeader( ref mailReplyTo );


		// ボディー部の解析
		if ( mailBody.Length != 0 ) {
			// マルチパートの場合は、マルチ解析
			ParseMultiPart();

			if ( !isAlreadyDecode ) {
				// "us-ascii" is both the default for a missing or unknown charset and an explicit
				// value. In both cases the body is sniffed: the JIS escape pair ESC $ B and ESC (
				// B means iso-2022-jp.
				if ( mailCharset.ToLower().CompareTo( CHARSET_USASCII ) == 0 ) {
					// JISらしきものを探す
					if ( mailBody.IndexOf("\x001b$B") != -1 && mailBody.IndexOf("\x001b(B") != -1 ) {
						mailCharset = CHARSET_JIS;
						mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
					} else {
						// Charsetが指定されてないときは半角で来た場合は、上位バイト検索
						byte[] wordsArr = Encoding.GetEncoding(SHIFTJIS_CODEPAGE).GetBytes( mailBody );
						mailCharset = CheckCharset(ref wordsArr);
					}
				} else {
					// うそのJISを修正
					if ( mailCharset.ToLower().CompareTo( CHARSET_JIS ) == 0 ) {
						// A body labelled iso-2022-jp that has no JIS escapes and no transfer
						// encoding is relabelled as 8bit Shift_JIS. DecodeBody then encodes it
						// with Shift_JIS instead of JIS.
						if ( mailBody.IndexOf("\x001b$B") == -1 && mailBody.IndexOf("\x001b(B") == -1 ) {
							if ( string.Compare( mailContentTransferEncoding, CONTENTTRANSFERENCODING_BASE64, true ) != 0 &&
								 string.Compare( mailContentTransferEncoding, CONTENTTRANSFERENCODING_QUOTEDPRINTABLE, true ) != 0 ) {
								mailCharset = CHARSET_SHIFTJIS;
								mailContentTransferEncoding = CONTENTTRANSFERENCODING_8BIT;
							}
						}
					}
				}

				// Body部内の日本語コードをデコード
				DecodeBody();

				// The first decode can itself produce raw JIS, for example base64 that hides
				// escape sequences. In that case the body is decoded once more as 7bit
				// iso-2022-jp.
				if ( mailBody.IndexOf("\x001b$B") != -1 && mailBody.IndexOf("\x001b(B") != -1 ) {
					mailCharset = CHARSET_JIS;
					mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
					// もいちどデコード
					DecodeBody();
				}
			}
		}

		// Bare LF line ends are turned into CRLF only when the body has no CRLF at all. A body
		// with mixed line ends is left as it is.
		if ( mailBody.Length == 0 || mailBody.IndexOf(CRLF_STRING) > -1 ) {
			// そのまま
		} else if ( mailBody.IndexOf("\n") > -1 ) {
			mailBody = mailBody.Replace( "\n", CRLF_STRING );
		}
	}


	/// <summary>Header部より、指定された情報を得る</summary>
	/// <param name="keyword">ヘッダ部</param>
	/// <returns>指定されたヘッダ部の情報</returns>
	public string ParseHeader( string keyword )
	{
		// Matches the keyword case-insensitively at the start of a header line, because CRLF must
		// come before it. Only the first match is used. Since "To:" must follow a CRLF or begin
		// the header, a search for "To:" does not match inside "Reply-To:".
		int start = mailHeader.ToLower().IndexOf( CRLF_STRING + keyword.ToLower() );
		if ( start != -1 ) {
			start += CRLF_STRING.Length;
		} else {
			int checkLen = keyword.Length;
			try {
				// The first header line has no CRLF before it, so it is compared directly. A
				// header shorter than the keyword makes Substring throw, and the catch returns
				// empty.
				if ( mailHeader.ToLower().Substring(0,checkLen).CompareTo( keyword.ToLower() ) == 0 ) {
					start = 0;
				} else {
					return string.Empty;
				}
			} catch {
				return string.Empty;
			}
		}

		// Returns the value after the keyword, trimmed at both ends. Folded continuations stay
		// inside as CRLF plus whitespace; DecodeHeader removes these only for the fields it is
		// given.
		return GetHeaderRow( start ).Substring( keyword.Length ).Trim();
	}


	/// <summary>Header部より、指定された行を得る</summary>
	/// <param name="start">行取得開始地点</param>
	/// <returns></returns>
	private string GetHeaderRow( int start )
	{
		// Returns the logical header line that starts at start, including its folded continuation
		// lines. For example, "Subject: a\r\n b\r\nTo: x" from 0 gives "Subject: a\r\n b": the
		// first CRLF at 10 is followed by a space, and the next one, at 14, is followed by 'T'.
		int end = mailHeader.IndexOf( CRLF_STRING, start );
		if ( end == -1 )
			return mailHeader.Substring(start);

		string nextOneWord = null;
		int fixedEndPosition = 0;

		while ( end != -1 ) {
			fixedEndPosition = end;
			// A CRLF at the very end of the header has no following character to test, so the line
			// ends there.
			if ( mailHeader.Length <= end + CRLF_STRING.Length )
				break;

			nextOneWord = mailHeader.Substring( end + CRLF_STRING.Length, 1);
			if ( nextOneWord.CompareTo( "\t" ) != 0 && nextOneWord.CompareTo( " " ) != 0 ) {
				break;
			}

			end = mailHeader.IndexOf( CRLF_STRING, fixedEndPosition + CRLF_STRING.Length );
			// A folded line that runs to the end of the header without a CRLF takes the rest of
			// the header.
			if ( end == -1 ) {
				fixedEndPosition = mailHeader.Length;
			}
		}

		return mailHeader.Substring(start, fixedEndPosition - start );
	}



	/// <summary>コンテントタイプをパースする</summary>
	private void ParseContentType()
	{
		// A missing Content-Type is treated as text/plain in us-ascii, which later makes Parse
		// sniff the real charset.
		if ( mailContentType.Length == 0 ) {
			mailContentType		= CONTENT_TYPE_TEXTPLAIN;
			mailCharset			= CHARSET_USASCII;
			mailBoundary		= string.Empty;

			return;
		}

		// Unfolds the value so that parameter searches do not stop at a line break.
		mailContentType = mailContentType.Replace( CRLF_STRING, string.Empty );
		mailContentType = mailContentType.Replace( "\t", " " );

		int index = 0;
		int index2 = 0;
		// Any type containing "multipart" is set to UTF-8 here. Each text part then sets its own
		// charset when ParseMultiPart calls this method again with the part's type.
		if ( mailContentType.ToLower().IndexOf( CONTENT_TYPE_MULTIPART ) != -1 ) {
			// マルチパート
			mailCharset = CHARSET_UTF8;

			index = mailContentType.ToLower().IndexOf( MULTIPART_BOUNDARY.ToLower() );
			if ( index == -1 ) {
				// boundaryがない。
				mailBoundary = string.Empty;
			} else {
				// For example, `multipart/mixed; boundary="abc"` gives the boundary `abc` once the
				// quotes are stripped. The type becomes `multipart/mixed;`, and its trailing ';'
				// is removed at the end of the method.
				mailBoundary	= mailContentType.Substring( index + MULTIPART_BOUNDARY.Length, mailContentType.Length - index - MULTIPART_BOUNDARY.Length );
				index2 = mailBoundary.IndexOf(";");
				if ( index2 > 1 ) {
					mailBoundary = mailBoundary.Substring(0, index2);
				}

				if ( mailBoundary[0].CompareTo('"') == 0 ) {
					if ( mailBoundary[mailBoundary.Length - 1].CompareTo('"') == 0 ) {
						mailBoundary = mailBoundary.Substring(1, mailBoundary.Length - 2 );
					}
				}
				mailContentType = mailContentType.Substring( 0, index ).Trim();
			}
		} else {
			// マルチパート以外
			index = mailContentType.ToLower().IndexOf( MAIL_HEADER_CHARSET.ToLower() );
			if ( index == -1 ) {
				mailCharset = CHARSET_USASCII;
			} else {
				mailCharset = mailContentType.Substring( index + MAIL_HEADER_CHARSET.Length ).Trim();
				index2 = mailCharset.IndexOf(";");
				if ( index2 > 1 ) {
					mailCharset	= mailCharset.Substring(0, index2 ).Trim();
				}

				if ( mailCharset[0].CompareTo('"') == 0 ) {
					if ( mailCharset[mailCharset.Length-1].CompareTo('"') == 0 ) {
						mailCharset = mailCharset.Substring(1, mailCharset.Length - 2 );
					}
				}

				try {
					// An encoding name the platform does not know falls back to us-ascii, so Parse
					// sniffs the body instead of failing later in GetEncoding.
					System.Text.Encoding.GetEncoding( mailCharset );
				} catch {
					mailCharset = CHARSET_USASCII;
				}

				mailContentType = mailContentType.Substring( 0, index ).Trim();
			}

			mailBoundary = string.Empty;
			// Any other parameters, such as format=flowed, are dropped so that only the media type
			// remains for comparisons in DecodeBody.
			if ( mailContentType.IndexOf(";") > -1 ) {
				mailContentType = mailContentType.Substring( 0, mailContentType.IndexOf(";") ).Trim();
			}
		}

		if ( mailContentType[mailContentType.Length-1].CompareTo(';') == 0 )
			mailContentType = mailContentType.Substring(0, mailContentType.Length - 1);
		return;
	}


	/// <summary>日付をパースする</summary>
	/// <param name="dateString">日付の解析前文字列</param>
	/// <returns>yyyy/MM/dd HH:mm:ss型で返す</returns>
	private string ParseDate( string dateString )
	{
		// Returns "yyyy/MM/dd HH:mm:ss", or empty when neither parser succeeds.
		// DateTimeOffset.Parse is tried first, and the manual token parse is the fallback.
		if ( dateString.Length == 0 )
			return string.Empty;

		int	year;
		int	month	= 0;
		int	day		= 0;
		int	hour	= 0;
		int	minute	= 0;
		int	second	= 0;
		int	start	= 0;
		int	end		= 0;
		string monthWord	= string.Empty;
		string retStr;

		int bracketIndex;

		// 解析は一旦DateTimeOffsetによって行い、解析できなかった場合のみ、以下の処理を実行する。
		try {
			// Dateの日付に(曜日)のような括弧書きがある場合、不要な情報であるため除去し認識させる。
			bracketIndex = dateString.IndexOf("(");
			if ( bracketIndex > -1 ) {
				// Cuts one character before "(", which is normally the separating space, then
				// trims. For example, "Tue, 1 Jul 2003 10:52:37 +0200 (CEST)" becomes "Tue, 1 Jul
				// 2003 10:52:37 +0200".
				dateString = dateString.Substring(0, bracketIndex - 1).TrimEnd();
			}

			DateTimeOffset date1 = DateTimeOffset.Parse( dateString );
			// Converts to the machine's local time zone, so the same header gives different
			// strings on machines in different zones.
			DateTimeOffset date2 = TimeZoneInfo.ConvertTime( date1, TimeZoneInfo.Local );
			DateTime date3 = date2.DateTime;
			retStr = date3.ToString("yyyy/MM/dd HH:mm:ss");

		} catch {

		try {
			// dayname (曜日)を切る
			start = dateString.IndexOf(",");
			// A date that begins with a digit and has no comma keeps start at -1, so the +1 below
			// begins at index 0 and the whole string is read.
			if ( start == -1 && !char.IsNumber( dateString, 0 ) ) {
				start	= dateString.IndexOf(" ");
				dateString = dateString.Substring( start );
			}

			// 日付部を取得
			start	= start + 1;
			dateString = dateString.Substring( start ).Trim();

			// 日を取得する。
			end = dateString.IndexOf(" ");
			// Int32.Parse throws on a non-numeric token, and the outer catch then returns empty.
			// The explicit throws for values at or below zero lead to the same result.
			day = Int32.Parse( dateString.Substring( 0, end ) );
			if ( day <= 0 ) {
				throw new Exception(string.Empty);
			}

			// 月を取得する。
			start	= end + 1;
			end	= dateString.IndexOf(" ", start );
			monthWord = dateString.Substring( start , end - start ).ToLower();
			if ( monthWord.CompareTo( MONTH_SHORT_NAME_1 ) == 0 ) {
				month = 1;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_2 ) == 0 ) {
				month = 2;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_3 ) == 0 ) {
				month = 3;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_4 ) == 0 ) {
				month = 4;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_5 ) == 0 ) {
				month = 5;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_6 ) == 0 ) {
				month = 6;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_7 ) == 0 ) {
				month = 7;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_8 ) == 0 ) {
				month = 8;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_9 ) == 0 ) {
				month = 9;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_10 ) == 0 ) {
				month = 10;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_11 ) == 0 ) {
				month = 11;
			} else if ( monthWord.CompareTo( MONTH_SHORT_NAME_12 ) == 0 ) {
				month = 12;
			} else {
				throw new Exception(string.Empty);
			}

			// 年を取得する。
			start	= end + 1;
			end	= dateString.IndexOf(" ", start );
			if ( end == -1 ) {
				// ここに来るデータはありえない。

				// 年だけ
				year = Int32.Parse( dateString.Substring( start ) );
				if ( year <= 0 ) {
					throw new Exception(string.Empty);
				}

				// 時間分秒は初期化しておく
				hour	= 0;
				minute	= 0;
				second	= 0;

			} else {
				// 年
				year = Int32.Parse( dateString.Substring( start , end - start ) );
				if ( year <= 0 ) {
					throw new Exception(string.Empty);
				}

				// 時間を取得する。
				start	= end + 1;
				end		= dateString.IndexOf(":", start );
				if ( end == -1 ) {
					// ここに来るデータはありえない。

					// 時分秒は初期化
					hour	= 0;
					minute	= 0;
					second	= 0;

				} else {
					hour = Int32.Parse( dateString.Substring( start , end - start ) );
					if ( hour < 0 ) {
						throw new Exception(string.Empty);
					}

					// 分を取得する。
					start	= end + 1;
					end		= dateString.IndexOf(":", start );
					if ( end == -1 ) {
						// 狂っていない日付ではこのパスは通らないはず。
						// 分
						minute = Int32.Parse( dateString.Substring( start ) );
						if ( minute < 0 ) {
							throw new Exception(string.Empty);
						}

						// 秒は初期化
						second	= 0;

					} else {
						// 分
						minute = Int32.Parse( dateString.Substring( start , end - start ) );
						if ( minute < 0 ) {
							throw new Exception(string.Empty);
						}

						// 秒を取得する
						start	= end + 1;
						end		= dateString.IndexOf(" ", start );
						if ( end == -1 ) {
							// 秒
							second = Int32.Parse( dateString.Substring( start ) );
							if ( second < 0 ) {
								throw new Exception(string.Empty);
							}
						} else {
							second = Int32.Parse( dateString.Substring( start , end - start ) );
							if ( second < 0 ) {
								throw new Exception(string.Empty);
							}
						}
					}
				}
			}

			// The DateTime constructor rejects impossible values such as day 31 in February or
			// hour 25, and the catch turns that into an empty string.
			retStr = new DateTime( year, month, day, hour, minute, second ).ToString( "yyyy/MM/dd HH:mm:ss" );

		} catch {
			retStr = string.Empty;
		}

		}
		
		return retStr;
	}


	/// <summary>日本語コードのデコード</summary>
	/// <param name="encoded">デコードする文字列</param>
	private void DecodeHeader( ref string encoded )
	{
		// EG. "=?ISO-2022-JP?B?MDAwMTAwMTEwMTExX3Rlc3QuY3N2?="
		// 部分文字列 前      "=?ISO-2022-JP?B"
		//				    コードセット      "ISO-2022-JP"
		//					拡張タイプ        "B"
		//					ブランク          "?"
		//					後                "?="
		//					エンコードされたメッセージ  encodingindexとencodingendindexの間の文字列

		int encodingindex = 0;
		// Repeatedly finds the first remaining "=?charset?X?text?=" and replaces it with its
		// decoded text, searching again from the start each time. For example, "=?UTF-8?B?44GC?="
		// decodes to the bytes E3 81 82 and becomes the single hiragana character U+3042.
		int charsetEnd = 0;
		int encodetypeindex = 0;
		int encodetypeindex2 = 0;
		string encsettype = null;
		string encodetype = null;
		string encoded2 = null;
		byte[] wordsArr;
		byte[] wordsArr2;
		string decodestr = null;
		string decodestrlast = null;
		while ( encodingindex != -1 ) {
			encodingindex = encoded.IndexOf( HEADER_ENCODED_START );
			if ( encodingindex == -1 ) {
				break;
			}
			charsetEnd = encoded.IndexOf( HEADER_CHARSET_END, encodingindex + HEADER_ENCODED_START.Length );
			if ( charsetEnd == -1) {
				break;
			}
			encodetypeindex = encoded.IndexOf( HEADER_ENCODING_END, charsetEnd + HEADER_CHARSET_END.Length );
			if ( encodetypeindex == -1 ) {
				break;
			}
			encodetypeindex2 = encoded.IndexOf( HEADER_ENCODED_END, encodetypeindex + HEADER_ENCODING_END.Length );
			if ( encodetypeindex2 == -1 ) {
				break;
			}

			encsettype	= encoded.Substring( encodingindex + HEADER_ENCODED_START.Length, charsetEnd - encodingindex - HEADER_ENCODED_START.Length );
			encodetype	= encoded.Substring( charsetEnd + HEADER_CHARSET_END.Length, encodetypeindex - charsetEnd - HEADER_CHARSET_END.Length );
			encoded2		= encoded.Substring( encodetypeindex + HEADER_CHARSET_END.Length, encodetypeindex2 - encodetypeindex - HEADER_CHARSET_END.Length);

			decodestrlast = encoded2;

			if ( encodetype.ToUpper().CompareTo( HEADER_ENCODING_BASE64 ) == 0 ) {
				// Before base64 decoding: blank lines are collapsed, everything after the last '='
				// is cut, CRLFs are removed and the length is padded to a multiple of four. For
				// example, text of length 6 gets "==" appended, giving length 8.
				encoded2 = encoded2.Trim().Replace(MAIL_HEADER_BODY_SEPARATOR, CRLF_STRING );
				if ( encoded2.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) != -1 ) {
					encoded2 = encoded2.Substring( 0, encoded2.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) + 1 );
				}
				encoded2 = encoded2.Replace( CRLF_STRING, string.Empty );
				switch ( encoded2.Length % 4 ) {
					case 1:
						encoded2 = encoded2 + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
						break;
					case 2:
						encoded2 = encoded2 + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
						break;
					case 3:
						encoded2 = encoded2 + QUOTEDPRINTABLE_KEYWORD;
						break;
					case 0:
					default:
						break;
				}
				try	{
					// Invalid base64 ends the loop, so this encoded-word and any later ones stay
					// as raw text.
					wordsArr	= Convert.FromBase64String( encoded2 );
				} catch {
					// デコードに失敗した場合は、Base64で認識できないものであるため、処理を抜ける
					break;
				}

			} else if ( encodetype.ToUpper().CompareTo( HEADER_ENCODING_QUOTED_PRINTABLE ) == 0 ) {
				// Decode_QuotedPrintable reads mailCharset for its final conversion, so the word's
				// charset is swapped in for the call and the body charset is restored afterwards.
				string bodyCharset = mailCharset;
				mailCharset = encsettype;
				Decode_QuotedPrintable( ref encoded2 );
				mailCharset = bodyCharset;
				// Re-encodes the decoded string in its own charset so that the conversion below
				// can treat the B and Q results alike.
				wordsArr	= Encoding.GetEncoding( encsettype ).GetBytes( encoded2 );
			} else {
				// 特に認識できないものであるため、拡張タイプは無視する
				break;
			}

			try {
				// An unknown charset name falls back to treating the bytes as ASCII, and non-ASCII
				// bytes then become replacement characters.
				wordsArr2	= Encoding.Convert( Encoding.GetEncoding( encsettype ), Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
			} catch {
				wordsArr2	= Encoding.Convert( Encoding.ASCII, Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
			}
			// ASCII文字以外の文字が混じっていたとき回避
			decodestr	= Encoding.GetEncoding(SHIFTJIS_CODEPAGE).GetString( wordsArr2 );

			// Rebuilds the exact original token from its pieces, so every identical occurrence of
			// it in the value is replaced in one step.
			encoded	= encoded.Replace( HEADER_ENCODED_START + encsettype + HEADER_CHARSET_END + encodetype + HEADER_CHARSET_END + decodestrlast + HEADER_ENCODED_END, decodestr );
		}

		// Subjectなどに含まれる改行コードを除去する
		if ( encoded.IndexOf(CRLF_STRING + "\t") > -1 )
			encoded = encoded.Replace(CRLF_STRING + "\t", string.Empty);

		if ( encoded.IndexOf(CRLF_STRING + " ") > -1 )
			encoded = encoded.Replace(CRLF_STRING + " ", string.Empty);

		// Raw JIS with escape sequences, outside any encoded-word, is converted from iso-2022-jp.
		// The bytes come from Encoding.Default, which is UTF-8 on .NET Core and the system ANSI
		// code page on .NET Framework.
		if ( encoded.IndexOf("\x001b$B") != -1 && encoded.IndexOf("\x001b(B") != -1 ) {
			wordsArr	= Encoding.Default.GetBytes( encoded );
			try {
				wordsArr2	= Encoding.Convert( Encoding.GetEncoding( CHARSET_JIS ), Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
			} catch {
				wordsArr2	= Encoding.Convert( Encoding.ASCII, Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
			}
			encoded	= Encoding.GetEncoding(SHIFTJIS_CODEPAGE).GetString( wordsArr2 );
		}
	}



	/// <summary>ボディー部の日本語コードをデコードする</summary>
	private void DecodeBody()
	{
		// Only text/plain and text/html bodies are decoded here; any other type leaves mailBody
		// unchanged. Each branch produces bytes in mailCharset, and the common conversion below
		// turns them into text.
		if ( mailContentType.ToLower().CompareTo( CONTENT_TYPE_TEXTPLAIN ) == 0 || mailContentType.ToLower().CompareTo( CONTENT_TYPE_TEXTHTML ) == 0 ) {
			byte[] wordsArr;
			if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_7BIT ) == 0 ) {
				wordsArr = System.Text.Encoding.Default.GetBytes( mailBody );
			} else if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_BASE64 ) == 0 ) {
				// "\r\n.\r\n"があったとき消す
				if ( mailBody.EndsWith("\r\n.\r\n") ) {
					// Removes a trailing SMTP end-of-data line, which is not valid base64.
					mailBody = mailBody.Substring(0, mailBody.Length - "\r\n.\r\n".Length);
				}
				mailBody = mailBody.Trim();
				mailBody = mailBody.Replace( MAIL_HEADER_BODY_SEPARATOR, string.Empty );
				if ( mailBody.Length == 0 )
					return;
				try {
					// On invalid base64 the method returns and leaves mailBody as the trimmed raw
					// text.
					wordsArr = Convert.FromBase64String( mailBody );
				} catch {
					return;
				}
			} else if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_QUOTEDPRINTABLE ) == 0 ) {
				Decode_QuotedPrintable( ref mailBody );
				try {
					// After quoted-printable decoding the string is already text in mailCharset,
					// so it is encoded back into bytes for the conversion below.
					wordsArr = System.Text.Encoding.GetEncoding( mailCharset ).GetBytes( mailBody );
				} catch {
					wordsArr = System.Text.Encoding.ASCII.GetBytes( mailBody );
				}
			} else {
				try {
					wordsArr = System.Text.Encoding.GetEncoding( mailCharset ).GetBytes( mailBody );
				} catch {
					wordsArr = System.Text.Encoding.ASCII.GetBytes( mailBody );
				}
			}

			try {
				// Characters that code page 932 cannot represent are replaced during
				// Encoding.Convert, so the result can lose characters.
				byte[] wordsArr2 = System.Text.Encoding.Convert( System.Text.Encoding.GetEncoding( mailCharset ), System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
				mailBody = System.Text.Encoding.GetEncoding(SHIFTJIS_CODEPAGE).GetString( wordsArr2 );
			} catch {
				byte[] wordsArr2 = System.Text.Encoding.Convert( System.Text.Encoding.ASCII, System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), wordsArr );
				mailBody = System.Text.Encoding.GetEncoding(SHIFTJIS_CODEPAGE).GetString( wordsArr2 );
			}
		}
		return;
	}


	/// <summary>QuotedPrintableのデコード</summary>
	/// <param name="words">デコードする文字列</param>
	private void Decode_QuotedPrintable( ref string words )
	{
		// Decodes "=XX" escapes in place and joins soft line breaks, then reads the bytes back
		// with mailCharset. For example, "a=3Db" becomes the bytes a 0x3D b, and the search
		// resumes after index 1, so the decoded '=' is not treated as a new escape.
		if ( words == null )
			return;

		// =が入ってない場合は、デコード不要
		if (words.IndexOf( QUOTEDPRINTABLE_KEYWORD ) == -1 )
			return;

		// word = "=\r\nword"のときwordにして、つなげる
		words = words.Replace(QUOTEDPRINTABLE_NEXTLINE, string.Empty);

		int index = words.IndexOf(QUOTEDPRINTABLE_KEYWORD);
		string code = string.Empty;

		// byte arrayでデコードしておく
		byte[] wordsArr = System.Text.Encoding.Default.GetBytes( words );

		// 安全のためにTry-Catch
		try	{
			while ( index != -1 ) {
				// 2文字を16進に変換
				code = char.ToString( words[index+1] ) + char.ToString( words[index+2] );
				// 1バイトに戻して格納
				wordsArr[index] = Convert.ToByte( System.Uri.FromHex(code[0]) * 16 + System.Uri.FromHex(code[1]) );
				// =XXのXXを削除する
				wordsArr = RemoveIndexArray( ref wordsArr, index+1, 2 );

				// 変換中の文字列を残す
				words = System.Text.Encoding.ASCII.GetString( wordsArr );

				index = words.IndexOf(QUOTEDPRINTABLE_KEYWORD, index + 1);
			}
			// 所属のキャラクタセットを使って文字列に戻す
			words = System.Text.Encoding.GetEncoding( mailCharset ).GetString( wordsArr );

		} catch {
		}
	}


	/// <summary>16進数文字列を文字に変換する</summary>
	/// <param name="hex">16進数文字列</param>
	/// <returns>文字コードに変換された文字列</returns>
	private string HexToString( string hex )
	{
		// Turns two hex digits into the character with that code; for example, "41" becomes "A".
		// Any other length is returned unchanged.
		if ( hex.Length != 2 ) {
			return hex;
		}

		int i = 0;
		return char.ToString( System.Uri.HexUnescape("%" + hex, ref i) );
	}



	/// <summary>Multipartメールをパースする</summary>
	private void ParseMultiPart()
	{
		// Without a boundary, or without a "--boundary" line followed by CRLF, the body is left
		// whole for DecodeBody.
		if ( mailBoundary.Length == 0 )
			return;

		// Collects the text between consecutive delimiter lines. For example,
		// "--b\r\nH\r\n\r\nX\r\n--b--" yields the single part "H\r\n\r\nX\r\n", and the closing
		// "--b--" ends the loop because no delimiter follows it.
		int boundaryStart = mailBody.IndexOf( BOUNDARY_ADD_STRING + mailBoundary + CRLF_STRING );
		if ( boundaryStart == -1 )
			return;

		int boundaryEnd = mailBody.IndexOf( BOUNDARY_ADD_STRING + mailBoundary, boundaryStart + 1 );
		if ( boundaryEnd == -1 )
			return;

		ArrayList multiPartList	= new ArrayList();
		string dashBoundary	= BOUNDARY_ADD_STRING + mailBoundary;
		while( boundaryStart != -1 && boundaryEnd != -1 ) {
			// Zero-length parts are skipped.
			if ( boundaryEnd - boundaryStart - dashBoundary.Length - CRLF_STRING.Length > 0 )
				multiPartList.Add( mailBody.Substring( boundaryStart + dashBoundary.Length + CRLF_STRING.Length, boundaryEnd - boundaryStart - dashBoundary.Length - CRLF_STRING.Length ) );

			boundaryStart = boundaryEnd;
			boundaryEnd = mailBody.IndexOf( dashBoundary, boundaryStart + 1 );
		}

		// The message header is saved because ParseHeader is pointed at each part's header in
		// turn, and it is restored after the loop.
		string headerWork					= mailHeader;
		string partContentType				= null;
		string partContentTransferEncoding	= null;
		string partContentDisposition		= null;
		string partFileName					= string.Empty;
		string dataPart						= null;
		string saveName						= string.Empty;
		byte textFlag;
		byte[] dataArr;

		textFlag = 0;
		// mailBody is rebuilt from the parts. Only a text part, or an HTML part when no plain part
		// was seen, becomes the body.
		mailBody = string.Empty;
		foreach ( string partString in multiPartList ) {
			boundaryStart = partString.IndexOf(MAIL_HEADER_BODY_SEPARATOR);
			if ( boundaryStart == -1 )
				continue;

			// The CRLF is appended so the part's last header line ends like the others for
			// GetHeaderRow.
			mailHeader = partString.Substring(0, boundaryStart) + CRLF_STRING;

			partContentType = ParseHeader( MAIL_HEADER_CONTENTTYPE );

			// Treated as the body only when it is text/plain with no name or file-name parameter.
			// The "name=" test also matches "filename=". When several plain parts qualify, the
			// last one wins.
			if ( partContentType.IndexOf( CONTENT_TYPE_TEXTPLAIN ) != -1 && 
				 mailHeader.ToLower().IndexOf( MAIL_CONTENT_TYPE_NAME ) == -1 &&
				 mailHeader.ToLower().IndexOf( MAIL_PART_FILENAME ) == -1 &&
				 mailHeader.ToLower().IndexOf( MAIL_CONTENT_TYPE_NAME_INTERNATIONAL ) == -1 &&
				 mailHeader.ToLower().IndexOf( MAIL_PART_FILENAME_INTERNATIONAL ) == -1 ) {
				isChangedHeader = true;
				// プレーンテキストの場合は通常メールと処理が一緒なので、再度処理しなおし
				mailContentType = partContentType;
				// Re-parsing with the part's type sets mailCharset to the part's charset, which
				// the decoding below depends on.
				ParseContentType();

				mailContentTransferEncoding = ParseHeader( MAIL_HEADER_CONTENTTRANSFERENCODING );
				if ( mailContentTransferEncoding.Length == 0 ) {
					// A part without an encoding header defaults to 7bit. Such a part is left for
					// Parse to decode with DecodeBody, because isAlreadyDecode stays false.
					mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
				}

				mailBody = partString.Substring(boundaryStart + CRLF_STRING.Length * 2);
				if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_BASE64 ) == 0 ) {
					// "\r\n.\r\n"があったとき消す
					if ( mailBody.EndsWith("\r\n.\r\n") ) {
						mailBody = mailBody.Substring(0, mailBody.Length - "\r\n.\r\n".Length);
					}
					mailBody = mailBody.Trim();

					if ( mailBody.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) != -1 ) {
						mailBody = mailBody.Substring( 0, mailBody.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) + 1 );
					}

					if ( mailBody.Length != 0 ) {
						mailBody = mailBody.Replace( CRLF_STRING, string.Empty );
						switch ( mailBody.Length % 4 ) {
							case 1:
								mailBody = mailBody + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
								break;
							case 2:
								mailBody = mailBody + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
								break;
							case 3:
								mailBody = mailBody + QUOTEDPRINTABLE_KEYWORD;
								break;
							case 0:
							default:
								break;
						}
						try {
							dataArr = System.Convert.FromBase64String( mailBody );
						} catch {
							// デコードに失敗した場合でも何もしていないのが悪いと思うので、何かやっておく
							dataArr = System.Text.Encoding.ASCII.GetBytes( partString.Substring( boundaryStart + CRLF_STRING.Length * 2 ) );
						}
					} else {
						dataArr = System.Text.Encoding.ASCII.GetBytes( partString.Substring( boundaryStart + CRLF_STRING.Length * 2 ) );
					}

					try {
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.GetEncoding( mailCharset ), System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					} catch {
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.ASCII, System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					}
					// Stops Parse from running charset detection and DecodeBody again on text that
					// is already decoded.
					isAlreadyDecode = true;
				} else if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_QUOTEDPRINTABLE ) == 0 ) {
					Decode_QuotedPrintable(ref mailBody);
					try {
						dataArr = System.Text.Encoding.GetEncoding( mailCharset ).GetBytes( mailBody );
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.GetEncoding( mailCharset ), System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					} catch {
						dataArr = System.Text.Encoding.ASCII.GetBytes( mailBody );
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.ASCII, System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					}
					isAlreadyDecode = true;
				} else if ( mailContentTransferEncoding.ToLower().CompareTo( CONTENTTRANSFERENCODING_8BIT ) == 0 ) {
					try {
						dataArr = System.Text.Encoding.GetEncoding( mailCharset ).GetBytes( mailBody );
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.GetEncoding( mailCharset ), System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					} catch {
						dataArr = System.Text.Encoding.ASCII.GetBytes( mailBody );
						dataArr = System.Text.Encoding.Convert( System.Text.Encoding.ASCII, System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ), dataArr );
						mailBody = System.Text.Encoding.GetEncoding( SHIFTJIS_CODEPAGE ).GetString( dataArr );
					}
					isAlreadyDecode = true;
				}

				// Records that a plain-text body was found, so HTML parts later in the loop do not
				// replace it.
				textFlag = 1;

			} else if ( partContentType.IndexOf( CONTENT_TYPE_TEXTHTML ) != -1 
					 && mailContentType.ToLower().IndexOf( CONTENT_TYPE_MULTIPARTALTERNATIVE ) != -1
					 && partContentType.ToLower().IndexOf( MAIL_CONTENT_TYPE_NAME ) == 0 ) {
				if ( textFlag == 0 ) {
					isChangedHeader = true;
					mailContentType = partContentType;
					ParseContentType();

					mailContentTransferEncoding = ParseHeader( MAIL_HEADER_CONTENTTRANSFERENCODING );
					if ( mailContentTransferEncoding.Length == 0 ) {
						mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
					}

					mailBody = partString.Substring(boundaryStart + CRLF_STRING.Length * 2);
				}

			} else if ( partContentType.IndexOf( CONTENT_TYPE_MULTIPART ) != -1 ) {
				// A nested multipart is parsed by recursion with its own boundary. The outer
				// boundary is restored afterwards, and the outer type is restored unless the
				// nested call picked a body part.
				string tempBoundary		= mailBoundary;
				string tempContentType	= mailContentType;
				isChangedHeader = false;

				// The recursive call clears mailBody and rebuilds it, so a body taken from an
				// earlier part at this level is replaced.
				mailBody = partString.Substring(boundaryStart + CRLF_STRING.Length * 2);
				mailContentType = ParseHeader( MAIL_HEADER_CONTENTTYPE );
				ParseContentType();
				ParseMultiPart();

				if ( !isChangedHeader ) {
					mailContentType = tempContentType;
				}

				mailBoundary = tempBoundary;
			} else {
				// 各パートにおいて、さらにネストしたファイルかどうか
				partContentTransferEncoding = ParseHeader( MAIL_HEADER_CONTENTTRANSFERENCODING );

				partContentDisposition = ParseHeader( MAIL_PART_HEADER_CONTENTDISPOSITION );
				partFileName = string.Empty;
				if ( partContentDisposition.ToLower().IndexOf( MAIL_PART_FILENAME ) != -1 ) {
					partFileName = partContentDisposition.Substring(partContentDisposition.ToLower().IndexOf( MAIL_PART_FILENAME ) + MAIL_PART_FILENAME.Length);
				} else if ( partContentType.ToLower().IndexOf( MAIL_CONTENT_TYPE_NAME ) != -1 ) {
					partFileName = partContentType.Substring(partContentType.ToLower().IndexOf( MAIL_CONTENT_TYPE_NAME ) + MAIL_CONTENT_TYPE_NAME.Length);
				}
				// A quoted value runs to its closing quote, otherwise to the next ';'. For
				// example, `attachment; filename="a b.txt"; size=3` gives `"a b.txt"`, and the
				// quotes are stripped below.
				int paramEnd = partFileName.StartsWith("\"") ? partFileName.IndexOf('"', 1) + 1 : partFileName.IndexOf(';');
				if ( paramEnd > 0 ) {
					partFileName = partFileName.Substring(0, paramEnd).Trim();
				}

				// 発見できなかった場合は、仕切りなおし
				if ( partFileName.Length == 0 ) {
					InternationalFileName( MAIL_PART_FILENAME_INTERNATIONAL, ref partContentDisposition, ref partFileName );
					if ( partFileName.Length == 0 ) {
						InternationalFileName( MAIL_CONTENT_TYPE_NAME_INTERNATIONAL, ref partContentType, ref partFileName );
					}
				}

				if ( partFileName.Length != 0 ) {
					if ( partFileName[0].CompareTo('"') == 0 ) {
						if ( partFileName[partFileName.Length - 1].CompareTo('"') == 0 ) {
							partFileName = partFileName.Substring(1, partFileName.Length - 2 );
						}
					}
					// File names can be encoded-words, so they are decoded like header fields.
					DecodeHeader( ref partFileName );

					// 添付ファイルを作り出す場合
					if ( attachPath != null && attachPath.Length != 0 ) {
						dataPart = partString.Substring( boundaryStart + CRLF_STRING.Length * 2 );
		
						if ( partContentTransferEncoding.ToLower().CompareTo(CONTENTTRANSFERENCODING_BASE64) == 0 ) {
							dataPart = dataPart.Trim().Replace(MAIL_HEADER_BODY_SEPARATOR, CRLF_STRING );
							if ( dataPart.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) != -1 ) {
								dataPart = dataPart.Substring( 0, dataPart.LastIndexOf( QUOTEDPRINTABLE_KEYWORD ) + 1 );
							}

							if ( dataPart.Length != 0 ) {
								dataPart = dataPart.Replace( CRLF_STRING, string.Empty );
								switch ( dataPart.Length % 4 ) {
									case 1:
										dataPart = dataPart + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
										break;
									case 2:
										dataPart = dataPart + QUOTEDPRINTABLE_KEYWORD + QUOTEDPRINTABLE_KEYWORD;
										break;
									case 3:
										dataPart = dataPart + QUOTEDPRINTABLE_KEYWORD;
										break;
									case 0:
									default:
										break;
								}

								try {
									dataArr = System.Convert.FromBase64String( dataPart );
								} catch {
									// エンコードの結果がBase64で取得できないものに関しては、単に無視する
									mailBody = partString.Substring(boundaryStart + CRLF_STRING.Length * 2 );
									continue;
								}
							} else {
								// Empty base64 data gives a null array, and SaveAttach then
								// creates an empty file.
								dataArr = null;
							}
						} else if ( partContentTransferEncoding.ToLower().CompareTo(CONTENTTRANSFERENCODING_QUOTEDPRINTABLE) == 0 ) {
							Decode_QuotedPrintable( ref dataPart );
							// Quoted-printable and all other encodings are written as the
							// Encoding.Default bytes of the text.
							dataArr = System.Text.Encoding.Default.GetBytes( dataPart );
						} else {
							dataArr = System.Text.Encoding.Default.GetBytes( dataPart );
						}
		
						saveName = SaveAttach( partFileName, ref dataArr );
					} else {
						saveName		= partFileName;
					}

					// When SaveAttach fails, saveName is empty, and the entry becomes the bare
					// directory followed by the original name.
					attachFile		= attachFile + ATTACH_SEPARATOR_STRING + attachPath + saveName + ATTACH_SEPARATOR_STRING + partFileName;
				} else {
					// 発見できなかった場合
					if ( partContentType.ToLower().IndexOf( CONTENT_TYPE_TEXTHTML ) != -1 && textFlag == 0 ) {
						isChangedHeader = true;
						mailContentType = partContentType;
						ParseContentType();

						mailContentTransferEncoding = ParseHeader( MAIL_HEADER_CONTENTTRANSFERENCODING );
						if ( mailContentTransferEncoding.Length == 0 ) {
							mailContentTransferEncoding = CONTENTTRANSFERENCODING_7BIT;
						}

						mailBody = partString.Substring(boundaryStart + CRLF_STRING.Length * 2);
					}

				}
			}
		}

		multiPartList.Clear();
		mailHeader = headerWork;

		if ( attachFile.Length != 0 ) {
			// Each entry was added with a leading separator, so only the first one needs to be
			// removed.
			if ( attachFile.StartsWith( ATTACH_SEPARATOR_STRING ) )
				attachFile = attachFile.Substring(1);
		} else {
			attachFile = string.Empty;
		}

		return;
	}


	/// <summary>添付ファイルの出力</summary>
	/// <param name="fileName">ファイル名</param>
	/// <param name="fileDataArr">保存するファイルデータ配列</param>
	/// <returns>保存したファイル名</returns>
	private string SaveAttach( string fileName, ref byte[] fileDataArr )
	{
		// Returns the name actually used, or empty on any failure. Path.GetFileName keeps only the
		// last path segment, so directory parts in the name are dropped.
		string retFileName	= string.Empty;
		try {
			fileName = Path.GetFileName( fileName );
			if ( File.Exists( attachPath + fileName ) ) {
				// 既に存在するファイル
				NewAttachFileName( ref fileName );
			}

			if ( noAttach == 0 ) {
				FileInfo  fi = new FileInfo( attachPath + fileName );
				// CreateNew throws if the file appeared after the existence check; the catch then
				// returns an empty name.
				using ( FileStream fs = fi.Open(FileMode.CreateNew, FileAccess.Write, FileShare.None) ) {
					if ( fileDataArr != null )
						fs.Write(fileDataArr, 0, fileDataArr.Length );
					fs.Close();
					retFileName	= fileName;
				}
			} else {
				// With NoAttach set, the free name is still computed, but no file is created.
				retFileName	= fileName;
			}

		} catch {
		}
		return retFileName;
	}



	/// <summary>カレントのディレクトリ上に存在しない新しい名前のファイル名を取得する</summary>
	/// <param name="fileName">検索を始めるファイル名 ex) test.dat</param>
	private void NewAttachFileName( ref string fileName )
	{
		string tempName = null;
		string tempExt	= null;

		// ファイル名と拡張名を分ける
		int	extIndex = fileName.LastIndexOf(".");
		switch ( extIndex ) {
			case -1:
				tempName = fileName;
				tempExt	= string.Empty;
				break;
			case 0:
				tempName = string.Empty;
				tempExt	= fileName;
				break;
			default:
				tempName = fileName.Substring(0, extIndex);
				tempExt	= fileName.Substring( extIndex + 1 );
				break;
		}

		// 同じ名前のファイルが存在しなくなるまで、繰り返し検索
		bool Exists = true;
		int NameNo	= 1;
		do {
			// Strips an existing "[digits]" suffix before adding the next number. For example,
			// "test.dat" tries "test[1].dat", then "test[2].dat", and an existing "test[3].dat"
			// first tries "test[1].dat".
			if ( tempName[tempName.Length-1].CompareTo(']') == 0 ) {
				extIndex = tempName.LastIndexOf( "[" );
				if ( extIndex != -1 ) {
					string temp = tempName.Substring( extIndex + 1, tempName.Length - extIndex - 2 );
					try {
						int.Parse( temp );
						tempName = tempName.Substring( 0, extIndex );
					} catch {
					}
				}
			}

			tempName = tempName + "[" + NameNo.ToString() + "]";

			Exists = File.Exists( attachPath + tempName + "." + tempExt );
			NameNo = NameNo + 1;
		} while ( Exists );

		// ファイル名を整えなおす
		fileName = tempName + "." + tempExt;
	}



	/// <summary>byte配列Indexの、指定のLength分を削除する</summary>
	/// <param name="dataArr">ソース配列</param>
	/// <param name="index">削除開始Index</param>
	/// <param name="length">削除するIndex長</param>
	/// <returns>配列Indexを詰めた結果のbyte配列</returns>
	private byte[] RemoveIndexArray( ref byte[] dataArr, int index, int length )
	{
		// Builds a new array shorter by length; the ref argument itself is not changed. For
		// example, [a,b,c,d,e] with index 1 and length 2 gives [a,d,e].
		byte[] retBytes = new byte[dataArr.Length - length];
		System.Array.Copy( dataArr, 0, retBytes, 0, index );
		System.Array.Copy( dataArr, index + length, retBytes, index, dataArr.Length - index - length );
		return retBytes;
	}



	/// <summary>RFC2184に準拠した、日本語添付ファイルのデコード</summary>
	/// <param name="keyword">探す新しい添付ファイルの名前種 filename* OR name*</param>
	/// <param name="row">探す行</param>
	/// <param name="fileName">見つかったファイル名</param>
	private void InternationalFileName( string keyword, ref string row, ref string fileName )
	{
		// Decodes RFC 2184 values, either the single filename*=charset'lang'%XX form or the
		// numbered continuations filename*0*=, filename*1*=. charsetName is set only when a
		// charset prefix was found.
		if ( row.ToLower().IndexOf( keyword ) == -1 )
			return;

		string work	= null;
		string charsetName = null;
		int startIndex = row.ToLower().IndexOf( keyword );
		
		// filename== だったとき
		if ( row.IndexOf( keyword + QUOTEDPRINTABLE_KEYWORD ) != -1 ) {
			// For example, `filename*=UTF-8''%E3%81%82.txt` gives the charset "UTF-8" and the text
			// "%E3%81%82.txt".
			work = row.Substring( startIndex + keyword.Length + 1 );
			startIndex = work.IndexOf("'");
			if ( startIndex == -1 )
				return;
			charsetName = work.Substring( 0, startIndex );

			startIndex = work.IndexOf("'", startIndex + 1 );
			if ( startIndex == -1 )
				return;

			work = work.Substring( startIndex+1 );

			fileName = string.Empty;
			int cnt = 0;
			while( cnt < work.Length ) {
				// Uri.HexUnescape turns "%XX" into the character with code XX and advances cnt by
				// three; any other character is copied and cnt advances by one. Each character
				// therefore holds one byte value.
				fileName = fileName + System.Uri.HexUnescape( work, ref cnt );
			}

		} else if ( char.IsNumber( row, startIndex+keyword.Length ) ) {
			// filename=#LWSP* 及び filename*0* 両方に対応
			work	= row.Substring( startIndex ) + CRLF_STRING;
			ArrayList headerPartList = new ArrayList();
			// Starts at minus the CRLF length so the first Substring begins at index 0.
			int keywordIndex1 = 0 - CRLF_STRING.Length;
			int keywordIndex2 = work.IndexOf( CRLF_STRING );
			while ( keywordIndex1 != -1 && keywordIndex2 != -1 ) {
				headerPartList.Add( work.Substring( keywordIndex1 + CRLF_STRING.Length, keywordIndex2 - keywordIndex1 - CRLF_STRING.Length ) );
				keywordIndex1 = keywordIndex2;
				keywordIndex2 = work.IndexOf( CRLF_STRING, keywordIndex1 + 1 );
			}

			fileName = string.Empty;
			byte titleFlag = 0;
			int cnt;
			foreach ( string eachPart in headerPartList) {
				startIndex = eachPart.IndexOf( QUOTEDPRINTABLE_KEYWORD );
				work = eachPart.Substring( startIndex + 1);
				// Only the first piece carries the charset'lang' prefix; the later pieces are
				// plain percent-encoded text.
				if ( titleFlag == 0 ) {
					startIndex = work.IndexOf("'");
					if ( startIndex == -1 )
						break;
					charsetName = work.Substring( 0, startIndex );

					startIndex = work.IndexOf("'", startIndex + 1 );
					if ( startIndex == -1 )
						break;
					work = work.Substring( startIndex+1 );
					titleFlag++;
				}

				if ( work[work.Length-1].CompareTo(';') == 0 ) {
					work = work.Substring(0, work.Length-1);
				}

				cnt = 0;
				while( cnt < work.Length ) {
					fileName = fileName + System.Uri.HexUnescape( work, ref cnt );
				}
			}

			headerPartList.Clear();
		}

		if ( charsetName != null ) {
			try {
				// ISO-8859-1 maps characters 0–255 back to the same byte values, so the collected
				// bytes are decoded in the declared charset. In the example, E3 81 82 then reads
				// as U+3042 in UTF-8.
				fileName = Encoding.GetEncoding( charsetName ).GetString( Encoding.GetEncoding( "iso-8859-1" ).GetBytes( fileName ) );
			} catch {
			}
		}
	}

	/// <summary>byte配列から、Charsetを自力で検索する</summary>
	/// <param name="wordsArr">byte配列されたWord列</param>
	/// <returns>stringで返却される</returns>
	private string CheckCharset( ref byte[] wordsArr )
	{
		// Maps CheckChar results: 1 gives iso-2022-jp and 3 gives x-euc-jp. Everything else,
		// including 2, -1, 0 and an exception, gives Shift_Jis.
		string charset = string.Empty;
		try {
			switch ( CheckChar( ref wordsArr ) ) {
				case 1:
					charset = "iso-2022-jp";
					break;
				case 3:
					charset = "x-euc-jp";
					break;
				case 4:
					charset = "Shift_Jis";
					break;
				case 0:
				default:
					charset = "Shift_Jis";
					break;
			}
		} catch {
			charset = "Shift_Jis";
		}
		return charset;
	}

	/// <summary>byte配列から、Characterを自力で判定する </summary>
	/// <param name="buf">byte配列</param>
	/// <returns>単純にBytecodeを判定して、intで返却。本来はこっちが、Charset判定すべきと思っている</returns>
	private int CheckChar( ref byte[] buf )
	{
		// Scans the bytes with a small state machine and returns at the first decisive byte. It
		// returns -1 for unsupported control bytes, 2 for 0x80–0x8D or 0x90–0xA0, 3 for 0xFE, and
		// 1 for ESC followed by $@, $B, (B, (J or (I. Otherwise it returns 0, or 4 once another
		// high byte or an ESC has been seen.
		int state = 0;
		int ret = 0;
		byte ch;

		for(int i=0; i<buf.GetUpperBound(0); i++ ) {
			ch = buf[i];
			switch (state) {
				case 0:
					if ( ch >= 0x20 && ch <= 0x7e ) {
						// 表示可能なASCII文字なので何もしない。
					} else if ( ch <= 0x06 || ch == 0x7f || ch == 0xff) {
						// サポート外の文字
						ret = -1;
						return ret;
					} else if ( ch == 0x1b) {
						// ISO-2022-JP
						state = 1;
						// An ESC alone is provisionally 4; only the next two bytes can upgrade it
						// to 1. For example, 1B 24 42 moves through states 1 and 2 and returns 1.
						ret = 4;
					} else if (ch >= 0x07 && ch <= 0x0d ) {
						// 制御コード
					} else if (ch >= 0x0e && ch <= 0x1f) {
						// サポート外の制御コード
						ret = -1;
						return ret;
					} else if ((ch >= 0x80 && ch <= 0x8d) || (ch >= 0x90 && ch <= 0xa0)) {
						// Shift_JIS系
						ret = 2;
						return ret;
					} else if (ch == 0xfe) {
						// x-euc-jp
						ret = 3;
						return ret;
					} else {
						// その他
						ret = 4;
					}
					break;
				case 1:
					if (ch == '$') {
						state = 2;
					} else if (ch == '(') {
						state = 3;
					} else {
						state = 0;
					}
					break;
				case 2:
					state = 0;
					if (ch == '@' || ch == 'B') {
						ret = 1;
						return ret;
					}
					break;
				case 3:
					state = 0;
					if (ch == 'B' || ch == 'J' || ch == 'I') {
						ret = 1;
						return ret;
					}
					break;
			}
		}
		return ret;
	}


	// メールデータのReceiveのときlast 
	private string mailReceivedDate()
	{
		// Uses the text after the last ';' of the first Received line, which is where that header
		// carries its timestamp. Without a ';' the current local time is returned. An unparsable
		// date yields an empty string.
		string retDate = ParseHeader( MAIL_HEADER_RECIEVED );
		int index = retDate.LastIndexOf(";");
		if ( index != -1 ) {
			retDate = ParseDate( retDate.Substring( index+1 ) );
		} else {
			retDate = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
		}
		return retDate;
	}

	private string ParseAddress( string address )
	{
		// Takes the text between the last '<' and the next '>'. For example, `"Name" <addr>` gives
		// `addr`. Text without '<', or with no '>' after it, is returned unchanged.
		if ( address.IndexOf("<") >= 0 ) {
			int startPosition	= address.LastIndexOf( "<" );
			int endPosition		= address.IndexOf( ">", startPosition );
			if ( endPosition < 0 ) {
				return address;
			} else {
				return address.Substring( startPosition + 1, endPosition - startPosition - 1 );
			}
		}
		return address;
	}

	private string ParseName( string address )
	{
		// Handles three forms: `"Name" <addr>` gives Name, `<addr>` gives addr, and `addr (Name)`
		// gives Name. A quoted empty name such as `"" <addr>` falls back to the address, and an
		// unquoted name is returned trimmed. Any other shape, or an exception, returns the input.
		int index = 0;
		string retStr = string.Empty;
		try {
			index = address.IndexOf('<');
			if ( index != -1 && address.Substring(address.Length-1,1).CompareTo(">") == 0 ) {
				// 名前とアドレスの場合 ( 送信者名 <アドレス> )
				if ( index > 0 ) {
					retStr = address.Substring(0, index ).Trim();
					if ( retStr.StartsWith("\"") && retStr.EndsWith("\"") ) {
						if ( retStr.Length > 2 ) {
							retStr = retStr.Substring(1,retStr.Length-2);
						} else {
							retStr = ParseAddress(address);
						}
					} else if ( retStr.StartsWith("'") && retStr.EndsWith("'") ) {
						if ( retStr.Length > 2 ) {
							retStr = retStr.Substring(1,retStr.Length-2);
						} else {
							retStr = ParseAddress(address);
						}
					}
				} else {
					// アドレスの場合 ( <アドレス> )
					if ( address.Length > 2 ) {
						retStr = address.Substring(1,address.Length-2);
					} else {
						retStr = address;
					}
				}
			} else {
				// 名前の場合( アドレス (送信者名) )
				index = address.IndexOf('(');
				if ( index != -1 && address.Substring(address.Length-1,1).CompareTo(")") == 0 ) {
					if ( address.Length - index - 1 > 0 ) {
						retStr = address.Substring(index+1, address.Length-index-2);
					}
				} else {
					// アドレスもぶっとんでいる場合は、せんないのでそのまま
					retStr = address;
				}
			}
		} catch {
			retStr = address;
		}

		return retStr;
	}

	// bodyの行頭の ".." を "." にする。
	private void AdjustDotFromBody( ref string body )
	{
		// Reverses dot-stuffing: a body line that begins with ".." loses one dot, so "\r\n..x"
		// becomes "\r\n.x". Only lines that follow a CRLF are matched, so the first line of the
		// body is not changed.
		body = body.Replace( CRLF_STRING + "..", CRLF_STRING + "." );
	}
}
