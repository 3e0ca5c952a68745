/*
 * Builds fixed-width YS, RA and O1 record text and writes it as code page 932 files under
 * JVLinkTest/<spec> in the test output folder. Clear deletes that whole tree so a test sees only
 * the files it writes itself. Field widths count characters. W pads text fields with full-width
 * spaces (U+3000), and Z gives runs of zeros. Each record ends in CRLF so several can be
 * concatenated into one file.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace FriendTests
{
    /// <summary>JV-Data record files laid out as SetData_YS, SetData_RA and SetData_O1 read them.</summary>
    public static class Records
    {
        static readonly Encoding Sjis = Encoding.GetEncoding(932);
        /// <summary>
        /// The JVLinkTest folder in the test output directory, where Write puts record files and
        /// Clear deletes them.
        /// </summary>
        public static readonly string Folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JVLinkTest");

        public static void Write(string spec, string name, params string[] records)
        {
            string dir = Path.Combine(Folder, spec);
            Directory.CreateDirectory(dir);
            // Each record already ends in CRLF, so plain concatenation gives one record per line.
            // An existing file of the same name is overwritten.
            File.WriteAllBytes(Path.Combine(dir, name), Sjis.GetBytes(string.Concat(records)));
        }

        public static void Clear()
        {
            if (Directory.Exists(Folder)) Directory.Delete(Folder, true);
        }

        static string Z(int n) { return new string('0', n); }
        /// <summary>
        /// PadRight leaves a string longer than n unchanged; it never truncates.
        /// </summary>
        static string W(string s, int n) { return s.PadRight(n, '　'); }

        static string Id(string kubun, DateTime day, string venue)
        {
            // The kubun, today's date, the race day (both yyyyMMdd), the venue code and a fixed
            // "0503". O1 and RA records share this prefix.
            return kubun + DateTime.Today.ToString("yyyyMMdd") + day.ToString("yyyyMMdd") + venue + "0503";
        }

        public static string YS(string kubun, DateTime day, string venue, string youbi)
        {
            // One race block with the 有馬記念 title padded to 30 characters; each YS record repeats
            // it three times.
            string race = "0000" + W("有馬記念", 30) + W("", 10) + W("", 6) + W("", 3) + "000" + " " + "00" + "000" + " " + "0000" + "00";
            return "YS" + Id(kubun, day, venue) + youbi + race + race + race + "\r\n";
        }

        public static string RA(DateTime day, string venue, int race, string j6, string track, string siba, string dirt)
        {
            // RA kubun is fixed at "2". The race number is two digits, and j6, track, siba and
            // dirt are placed at their offsets. Every other field is blanks or zeros.
            return "RA" + Id("2", day, venue) + race.ToString("00") + "2" + "0000" + W("", 30) + W("", 30) + W("", 30)
                + new string(' ', 360) + W("", 10) + W("", 6) + W("", 3) + " " + "000" + " " + " " + "00" + "000" + " "
                + "000000000000" + j6 + W("", 30) + "1600" + "0000" + track + "00" + "  " + "  "
                + Z(8 * 20) + "1015" + "0000" + "16" + "16" + "00" + "1" + siba + dirt
                + Z(75) + "0000" + "000" + "000" + "000" + "000" + string.Concat(Enumerable.Repeat("10" + new string(' ', 70), 4)) + "0" + "\r\n";
        }

        /// <summary>An O1 announcement at hhmm with the given horses (odds 0025, place 0012-0018).</summary>
        public static string O1(DateTime day, string venue, int race, string hhmm, int horses)
        {
            // The announcement time is the race day's MMdd followed by hhmm.
            var text = new StringBuilder("O1" + Id("1", day, venue) + race.ToString("00") + day.ToString("MMdd") + hhmm + "16" + "16" + "7773");
            // 28 win slots of 8 characters: the horse number, "0025" and the horse number again.
            // Slots beyond horses are 8 spaces.
            for (int i = 1; i <= 28; i++) text.Append(i <= horses ? i.ToString("00") + "0025" + i.ToString("00") : "        ");
            // 28 place slots of 12 characters: the horse number, "0012", "0018" and the horse
            // number.
            for (int i = 1; i <= 28; i++) text.Append(i <= horses ? i.ToString("00") + "00120018" + i.ToString("00") : "            ");
            text.Append(new string(' ', 36 * 9)).Append("00000012345").Append("00000054321").Append("00000000000").Append("\r\n");
            return text.ToString();
        }
    }
}
