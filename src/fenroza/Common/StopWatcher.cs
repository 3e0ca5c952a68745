/*
 * Times work with one Stopwatch that is never reset. Each Start-to-End pair adds to the running
 * total, and OutputElapsed returns that total as a TimeSpan string.
 */
using System.Diagnostics;

namespace fenroza.Common
{
    /// <summary>
    /// 処理時間の計測クラス。StopwatchStart から StopwatchEnd までの時間を積算する
    /// </summary>
    public class StopWatcher
    {
        private readonly Stopwatch m_sw = new Stopwatch();

        public void StopwatchStart()
        {
            m_sw.Start();
        }

        public void StopwatchEnd()
        {
            m_sw.Stop();
        }

        public string OutputElapsed
        {
            get { return m_sw.Elapsed.ToString(); }
        }
    }
}
