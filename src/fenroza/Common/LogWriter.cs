/*
 * Appends one line, stamped with the local time, to SysError.log in the program folder, encoded as
 * UTF-8. Dispose does nothing, so the using blocks that callers put around it only scope the
 * object.
 */
using System;
using System.IO;
using System.Text;

namespace fenroza.Common
{
    /// <summary>
    /// システムエラーをログファイル（プログラムのフォルダの SysError.log）へ追記するクラス
    /// </summary>
    public class LogWriter : IDisposable
    {
        public void Dispose()
        {
        }

        public void WriteLogFileSysError(string strMessage)
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SysError.log");
            File.AppendAllText(path, DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + " " + strMessage + Environment.NewLine, Encoding.UTF8);
        }
    }
}
