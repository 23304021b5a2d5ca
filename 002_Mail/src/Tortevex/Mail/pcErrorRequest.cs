using System.Net.Sockets;
using System.Security.Cryptography;

namespace Tortevex.Mail
{
	/// <summary>
	/// Popの接続エラー
	/// </summary>
	public enum pcErrorRequest :int
	{
		/// <summary> 最後のコマンドが無い </summary>
		NO_REQUEST = 0 ,

		/// <summary> 最後のコマンドが CONNECT でエラーが発生 </summary>
		CONNECT = 1 ,
		
		/// <summary> 最後のコマンドが LOGIN でエラーが発生 </summary>
		LOGIN = 2 ,

		/// <summary> 最後のコマンドが LOGOUT でエラーが発生 </summary>
		LOGOUT = 3,

		/// <summary> 最後のコマンドが STAT でエラーが発生 </summary>
		STAT = 4 ,

		/// <summary> 最後のコマンドが TOP でエラーが発生 </summary>
		TOP  = 5 ,

		/// <summary> 最後のコマンドが RETR でエラーが発生 </summary>
		RETR = 6 ,

		/// <summary> 最後のコマンドが DELE でエラーが発生 </summary>
		DELE = 7 ,

		/// <summary> 最後のコマンドが RSET でエラーが発生 </summary>
		RSET = 8 ,

		/// <summary> 最後のコマンドが NOOP でエラーが発生 </summary>
		NOOP = 9 ,

		/// <summary> 最後のコマンドが UIDL でエラーが発生 </summary>
		UIDL = 10,

		/// <summary> 最後のコマンドが LIST でエラーが発生 </summary>
		LIST = 11
	}


}
