// Stand-in for the JV-Link ActiveX control (AxJVDTLabLib.AxJVLink): there is no COM here.
// It serves JV-Data record files (Shift_JIS lines ending in CR LF) kept in the folder that
// the appSettings key "JVLinkDataFolder" names: <folder>/<dataspec>/* for JVOpen and
// <folder>/0B41/<key>* for JVRTOpen, files in name order, with JV-Link's return codes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace AxJVDTLabLib
{
    public class AxJVLink : Control, ISupportInitialize
    {
        private static readonly Encoding ShiftJis = Encoding.GetEncoding(932);
        private string[] _files = new string[0];
        private int _fileIndex;
        private Queue<byte[]> _records = new Queue<byte[]>();

        public AxHost.State OcxState { get; set; }

        /// <summary>Time stamp (yyyyMMddHHmmss) of the file being read.</summary>
        public string m_CurrentFileTimeStamp { get; private set; }

        private string DataFolder
        {
            get
            {
                return Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
                    ConfigurationManager.AppSettings["JVLinkDataFolder"] ?? "JVLinkData");
            }
        }

        public void BeginInit() { }
        public void EndInit() { }

        public int JVInit(string sid)
        {
            if (string.IsNullOrEmpty(sid)) return -101;
            if (ShiftJis.GetByteCount(sid) > 64) return -102;
            if (sid[0] == ' ') return -103;
            return 0;
        }

        /// <summary>Shows the folder being served; OK gives 0, Cancel -100.</summary>
        public int JVSetUIProperties()
        {
            // Only shows a message box naming the data folder; the real JVSetUIProperties opens
            // JV-Link's settings dialog.
            return MessageBox.Show("JV-Link (stand-in)\r\nData folder: " + DataFolder, "JV-Link",
                MessageBoxButtons.OKCancel) == DialogResult.OK ? 0 : -100;
        }

        /// <summary>Opens the files of the dataspec written at or after fromtime (yyyyMMddHHmmss).</summary>
        public int JVOpen(string dataspec, string fromtime, int option, ref int readcount, ref int downloadcount, out string lastfiletimestamp)
        {
            string dir = Path.Combine(DataFolder, dataspec);
            string[] files = Directory.Exists(dir) ? Directory.GetFiles(dir) : new string[0];
            var kept = files.Where(f => string.CompareOrdinal(Stamp(f), fromtime.PadRight(14, '0').Substring(0, 14)) >= 0);
            lastfiletimestamp = kept.Select(Stamp).DefaultIfEmpty(string.Empty).Max();
            // Nothing is downloaded here, so downloadcount is always 0, unlike the real JVOpen,
            // which reports how many files it must fetch from the server.
            downloadcount = 0;
            readcount = Open(kept);
            return readcount > 0 ? 0 : -1;
        }

        public int JVRTOpen(string dataspec, string key)
        {
            string dir = Path.Combine(DataFolder, dataspec);
            string[] files = Directory.Exists(dir) ? Directory.GetFiles(dir, key + "*") : new string[0];
            return Open(files) > 0 ? 0 : -1;
        }

        public int JVRead(out string buff, out int size, out string filename)
        {
            byte[] record;
            int ret = Next(out record, out filename);
            buff = ret > 0 ? ShiftJis.GetString(record) : string.Empty;
            size = ret > 0 ? ret : 0;
            return ret;
        }

        public int JVGets(ref object buff, int size, out string filename)
        {
            byte[] record;
            int ret = Next(out record, out filename);
            buff = ret > 0 ? record : new byte[0];
            return ret;
        }

        /// <summary>Leaves the rest of the current file unread.</summary>
        public int JVSkip()
        {
            _records.Clear();
            return 0;
        }

        /// <summary>
        /// Returns the number of files opened, as if all were already downloaded; the real JVStatus
        /// reports how many files have finished downloading so far.
        /// </summary>
        public int JVStatus() { return _files.Length; }

        public int JVFiledelete(string filename)
        {
            string path = _files.FirstOrDefault(f => Path.GetFileName(f) == filename);
            if (path == null) return -1;
            File.Delete(path);
            return 0;
        }

        public int JVClose()
        {
            _files = new string[0];
            _records.Clear();
            return 0;
        }

        private int Open(IEnumerable<string> files)
        {
            _files = files.OrderBy(f => f, StringComparer.Ordinal).ToArray();
            _fileIndex = -1;
            _records.Clear();
            if (_files.Length > 0) Load(0);
            return _files.Length;
        }

        private void Load(int index)
        {
            _fileIndex = index;
            m_CurrentFileTimeStamp = Stamp(_files[index]);
            byte[] data = File.ReadAllBytes(_files[index]);
            int start = 0;
            for (int i = 0; i + 1 < data.Length; i++)
            {
                if (data[i] == '\r' && data[i + 1] == '\n')
                {
                    _records.Enqueue(data.Skip(start).Take(i + 2 - start).ToArray());
                    start = i + 2;
                }
            }
        }

        /// <summary>A record gives its length, the end of a file -1, the end of all files 0.</summary>
        private int Next(out byte[] record, out string filename)
        {
            record = null;
            filename = _fileIndex >= 0 && _fileIndex < _files.Length ? Path.GetFileName(_files[_fileIndex]) : string.Empty;
            if (_records.Count > 0)
            {
                record = _records.Dequeue();
                return record.Length;
            }
            if (_fileIndex + 1 < _files.Length)
            {
                Load(_fileIndex + 1);
                return -1;
            }
            return 0;
        }

        private static string Stamp(string file)
        {
            return File.GetLastWriteTime(file).ToString("yyyyMMddHHmmss");
        }
    }
}
