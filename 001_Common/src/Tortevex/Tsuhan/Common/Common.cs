using System;
using System.IO;
using System.Reflection;
using System.Windows.Threading;
using Microsoft.VisualBasic.CompilerServices;

// Common is a namespace holding a VB module, not a class: callers write Common.GetComputerName under
// Imports Tortevex.Tsuhan.Common, and Common.StringLib / Common.Common.DoEvents under Imports
// Tortevex.Tsuhan, which a class named Common would hide.
namespace Tortevex.Tsuhan.Common.Common
{
    /// <summary>
    /// 共通関数
    /// </summary>
    [StandardModule]
    public static class CommonLib
    {
        /// <summary>
        /// Separates the session name that GetComputerName appends.
        /// </summary>
        private const string SESSION_SEPARATOR = "\\";

        /// <summary>
        /// コンピュータ名
        /// The key of this workstation's work table rows and LOGMON row. A remote desktop session adds
        /// its session name, so two sessions on one machine do not share rows.
        /// </summary>
        public static string GetComputerName()
        {
            string sessionName = Environment.GetEnvironmentVariable("SESSIONNAME");
            if (string.IsNullOrEmpty(sessionName))
            {
                return Environment.MachineName;
            }
            return Environment.MachineName + SESSION_SEPARATOR + sessionName;
        }

        /// <summary>
        /// GetComputerName の値からセッション名を除く
        /// </summary>
        public static string RemoveSessionNameFromComputerName(string computerName)
        {
            int pos = computerName.IndexOf(SESSION_SEPARATOR, StringComparison.Ordinal);
            return pos < 0 ? computerName : computerName.Substring(0, pos);
        }

        /// <summary>
        /// アプリケーションパス
        /// </summary>
        public static string GetStartupPath()
        {
            return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
        }

        /// <summary>
        /// Runs the dispatcher until the work queued above Background priority is done, so the
        /// screen updates during a long loop. Call it on the UI thread only.
        /// </summary>
        public static void DoEvents()
        {
            DispatcherFrame frame = new DispatcherFrame();
            Dispatcher.CurrentDispatcher.BeginInvoke(DispatcherPriority.Background,
                new DispatcherOperationCallback(f =>
                {
                    ((DispatcherFrame)f).Continue = false;
                    return null;
                }), frame);
            Dispatcher.PushFrame(frame);
        }
    }
}
