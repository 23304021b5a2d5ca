namespace Tortevex.Tsuhan.Common
{
    /// <summary>
    /// 定数クラス
    /// </summary>
    public class Constant
    {
        /// <summary>
        /// 日付フォーマット(年月日)
        /// </summary>
        public const string FORMAT_YMD = "yyyy/MM/dd";

        /// <summary>
        /// 日付フォーマット(年月日)
        /// </summary>
        public const string FORMAT_YMD_NOSEP = "yyyyMMdd";

        /// <summary>
        /// 日付フォーマット(年月日時分秒)
        /// </summary>
        public const string FORMAT_YMDTIME = "yyyy/MM/dd HH:mm:ss";

        /// <summary>
        /// 添付ファイル保管ディレクトリ名
        /// </summary>
        public const string DIR_NAME_ATTACH = "Attach";

        /// <summary>
        /// ログ保管ディレクトリ名
        /// </summary>
        public const string DIR_NAME_LOG = "Log";

        /// <summary>
        /// 送信メールデータ保管ディレクトリ名
        /// </summary>
        public const string DIR_NAME_SENDBOX = "SendBox";

        /// <summary>
        /// コマンドラインオプション(受信メール取込ログ)
        /// </summary>
        public const string COMMANDLINE_OPTION_RECVMAILLOG = "-rl";

        /// <summary>
        /// コマンドラインオプション(送信メール送信ログ)
        /// </summary>
        public const string COMMANDLINE_OPTION_SENDMAILLOG = "-sl";

    }
}
