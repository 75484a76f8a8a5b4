using System;
using System.IO;
using System.Linq;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    /// <summary>
    /// Shared logging settings are static; instances only hold a writer that the static write
    /// methods never use.
    /// </summary>
    public class CM_Log
    {
        /// <summary>ログきろくのレベルです</summary>
        public struct Level
        {
            /// <summary>
            /// Level tags are padded to equal width so that the message text lines up in the log
            /// file.
            /// </summary>
            public const string Inf = "[ INFO  ]";
            public const string Wrn = "[ WARN  ]";
            public const string Err = "[ ERROR ]";
        }

        /// <summary>The error level under the name some callers use.</summary>
        public const string ERR_STATMENT = Level.Err;

        private static string m_出力フォルダ名;

        public static string 出力フォルダ名
        {
            get
            {
                return m_出力フォルダ名;
            }
            set
            {
                m_出力フォルダ名 = value;
            }
        }

        private static string m_出力ファイル名;

        public static string 出力ファイル名
        {
            get
            {
                return m_出力ファイル名;
            }
            set
            {
                m_出力ファイル名 = value;
            }
        }

        private static Encoding m_文字エンコード;

        public static Encoding 文字エンコード
        {
            get
            {
                return m_文字エンコード;
            }
            set
            {
                m_文字エンコード = value;
            }
        }

        private static bool m_ログ時分秒出力;

        public static bool ログ時分秒出力
        {
            get
            {
                return m_ログ時分秒出力;
            }
            set
            {
                m_ログ時分秒出力 = value;
            }
        }

        private StreamWriter sw = null;

        /// <summary>
        /// The static defaults are fixed once per process, so the file name keeps the start-up
        /// date; a run that passes midnight keeps writing to that day's file.
        /// </summary>
        static CM_Log()
        {
            // The folder is taken from the current directory at first use, and it ends with a
            // backslash because the file name is appended directly.
            出力フォルダ名 = (Environment.CurrentDirectory + "\\log\\");
            // For example, a start on the fifth of March 2024 gives "log_20240305.log".
            出力ファイル名 = ("log_" + DateAndTime.Now.ToString("yyyyMMdd") + ".log");
            文字エンコード = Encoding.UTF8;
            ログ時分秒出力 = true;
        }

        public CM_Log()
        {
            sw = null;
        }

        /// <summary>シンプルな書き込みです</summary>
        /// <param name="str内容">内容</param>
        public static void Write(string str内容)
        {
            // This call creates a missing folder and file first, and has no catch.
            ChkCreate_LogDirFile();
            using(StreamWriter sw = new StreamWriter(出力フォルダ名 + 出力ファイル名, append: true, encoding:文字エンコード))
            {
                sw.WriteLine(str内容);
            }
        }

        /// <summary>ログに書き込みします</summary>
        /// <param name="strレベル">ログのレベル()</param>
        /// <param name="str内容">内容</param>
        public static void WriteFormat(string strレベル, string str内容)
        {
            // The first write may fail because the folder or file is missing. The catch then
            // creates them and writes once more.
            try
            {
                using (StreamWriter sw = new StreamWriter(出力フォルダ名 + 出力ファイル名, append: true, encoding: 文字エンコード))
                {
                    sw.WriteLine(DateAndTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + Strings.Space(1) + strレベル + Strings.Space(1) + str内容);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Write creates the folder and file and writes once more; if creating or writing
                // throws, that exception leaves the catch block.
                Write(DateAndTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + Strings.Space(1) + strレベル + Strings.Space(1) + str内容);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// The longer form some callers use: the class and method names, when given, go in front of
        /// the text as "[class.method]". The last two places take nothing and are ignored.
        /// </summary>
        public static void WriteFormat(string strレベル, string strクラス名 = null, string strメソッド名 = null, string str内容 = null, object 予備1 = null, object 予備2 = null)
        {
            string 場所 = string.Join(".", new[] { strクラス名, strメソッド名 }.Where(s => !string.IsNullOrEmpty(s)));
            WriteFormat(strレベル, (場所 == "" ? "" : "[" + 場所 + "] ") + str内容);
        }

        /// <summary>ログを書き出すフォルダとファイルを作成する</summary>
        /// <returns>常に true</returns>
        private static bool ChkCreate_LogDirFile()
        {
            if (Directory.Exists(出力フォルダ名) == false)
                Directory.CreateDirectory(出力フォルダ名);

            // Create returns an open stream, so it is disposed at once to let the following append
            // open the file.
            if (File.Exists(出力フォルダ名 + 出力ファイル名) == false)
                File.Create(出力フォルダ名 + 出力ファイル名).Dispose();

            return true;
        }

        /// <summary>
        /// アンロードの準備
        /// </summary>
        public void Dispose()
        {
            // Calling this more than once is harmless, because the writer is cleared to null after
            // closing.
            if (sw == null)
                return;

            sw.Close();
            sw.Dispose();
            sw = null;
        }
    }
}
