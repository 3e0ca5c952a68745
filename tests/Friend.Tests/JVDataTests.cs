/*
 * Drives the PELDETRO download form through its schedule list, race selection, schedule update and
 * data-get flows, with a new database for each test. Each test seeds T25 rows with T25. It writes
 * JV-Data record files through Records and picks through WriteCsv, then opens the form on a
 * Session. Handlers are invoked by reflection through Ui, and every message box is answered so
 * nothing blocks. Results are read back from the form's log box and list boxes, from SQL on the
 * session connection, and from the shared DataSet and the static ClickedDLedRaces table. Tests
 * that depend on record files call Records.Clear first, so files left by earlier tests are not
 * read.
 */
extern alias FriendApp;
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Xunit;
using FriendApp::Friend;
using FriendApp::Friend.Common;
using FriendApp::Friend.PELDETRO;

namespace FriendTests
{
    public class JVDataTests
    {
        /// <summary>
        /// Yesterday, fixed when the class loads. The tests rely on it being near today: the
        /// 60-day-old records in the no-files test are expected to be refused.
        /// </summary>
        static readonly DateTime Day = DateTime.Today.AddDays(-1);
        /// <summary>
        /// The picks CSV location, which falls back to the current directory when FRIEND_FTP_DIR is
        /// unset. Tests overwrite or delete this one file.
        /// </summary>
        static readonly string Csv = Path.Combine(Environment.GetEnvironmentVariable("FRIEND_FTP_DIR") ?? ".", "friend.csv");

        /// <summary>
        /// Builds an INSERT for one meeting with 開催回 fixed at 5 and 開催日目 at 3. 開催月日 is the MMdd
        /// text parsed as an integer, so "0309" is stored as 309 and the leading zero is dropped.
        /// </summary>
        static string T25(string kubun, string venue, DateTime day, string youbi)
        {
            return "INSERT INTO T25_開催スケジュール (データ区分, 開催年, 開催月日, 競馬場コード, 開催回, 開催日目, 曜日コード) VALUES ('"
                + kubun + "', " + day.Year + ", " + int.Parse(day.ToString("MMdd")) + ", '" + venue + "', 5, 3, '" + youbi + "')";
        }

        static void WriteCsv(string text)
        {
            // Writes the text as code page 932 bytes so the Japanese header and messages are not
            // UTF-8.
            File.WriteAllBytes(Csv, Encoding.GetEncoding(932).GetBytes(text));
        }

        static string Row(string venue, int race, string f00, string message)
        {
            // Builds one 15-field CSV line: the date as yyyy/MM/dd, the venue name, the race, F00,
            // fixed values 3 to 12, then the message, ending in CRLF. The message is appended as
            // is, so a caller that needs quoting passes an already quoted field.
            return Day.ToString("yyyy/MM/dd") + "," + venue + "," + race + "," + f00 + ",3,4,5,6,7,8,9,10,11,12," + message + "\r\n";
        }

        static PELDETROMainForm Open(Session s)
        {
            // Copied to a local because the constructor takes the DataSet by ref, and a readonly
            // field cannot be passed by ref here.
            DataSet ds = s.DS;
            var dlg = new PELDETROMainForm(s.Cn, ref ds);
            // Show runs inside Answer so any box raised while the form loads gets OK instead of
            // blocking the test.
            Ui.Answer(() => dlg.Show());
            return dlg;
        }

        static string Log(PELDETROMainForm dlg)
        {
            return Ui.Get<RichTextBox>(dlg, "rtbData").Text;
        }

        /// <summary>
        /// Expects two scheduled days, oldest first, with yesterday preselected. The kubun "0" row
        /// for venue 08 is not listed among yesterday's meetings. Choosing the older day lists only
        /// its one meeting.
        /// </summary>
        [Fact]
        public void LoadListsTheScheduleWithThisWeeksDayChosenAndItsMeetings()
        {
            Records.Clear();
            using (var s = new Session(T25("1", "05", Day, "2"), T25("1", "09", Day, "2"), T25("1", "06", Day.AddDays(-14), "1"), T25("0", "08", Day, "2")))
            {
                var dlg = Open(s);
                var days = Ui.Get<ListBox>(dlg, "_listBoxSchedule");
                Assert.Equal(new[] { Day.AddDays(-14).ToString("yyyy年 MM月 dd日") + "(予定)", Day.ToString("yyyy年 MM月 dd日") + "(予定)" }, days.Items.Cast<string>());
                Assert.Equal(1, days.SelectedIndex);
                var meetings = Ui.Get<ListBox>(dlg, "_listBoxSelectedRace").Items.Cast<string>().ToList();
                // 開催05回 and 03日目 come from the fixed 5 and 3 that T25 inserts, zero-padded to two
                // digits.
                Assert.Equal(Day.ToString("yyyy年 MM月 dd日 ") + "東京 開催05回 03日目 (日)", meetings[0]);
                Assert.Equal(2, meetings.Count);

                days.SelectedIndex = 0;
                // Changing SelectedIndex does not raise Click, so the click handler is invoked
                // directly to refresh the meetings.
                Ui.Click(dlg, "_listBoxSchedule_Click");
                Assert.StartsWith(Day.AddDays(-14).ToString("yyyy年 MM月 dd日 ") + "中山", Ui.Get<ListBox>(dlg, "_listBoxSelectedRace").Items.Cast<string>().Single());
                dlg.Close();
            }
        }

        [Fact]
        public void SelectButtonsSetAndClearAllMeetingsAndTwelveRaces()
        {
            using (var s = new Session(T25("1", "05", Day, "2"), T25("1", "09", Day, "2")))
            {
                var dlg = Open(s);
                var meetings = Ui.Get<ListBox>(dlg, "_listBoxSelectedRace");
                var races = Ui.Get<CheckedListBox>(dlg, "m_checkedlistBoxRaceNo");
                Ui.Click(dlg, "_buttonAllSelect_Click");
                Assert.Equal(2, meetings.SelectedItems.Count);
                Assert.Equal(12, races.CheckedItems.Count);
                Ui.Click(dlg, "_button12Cancellation_Click");
                Assert.Equal(0, races.CheckedItems.Count);
                Assert.Equal(2, meetings.SelectedItems.Count);
                Ui.Click(dlg, "_button12Select_Click");
                Ui.Click(dlg, "_buttonAllCancellation_Click");
                Assert.Equal(0, meetings.SelectedItems.Count);
                Assert.Equal(0, races.CheckedItems.Count);

                // Single also asserts that exactly one box was shown. Answer returns
                // "caption|text", so Contains matches against the text part.
                Assert.Contains("競馬場が選択されていません", Ui.Answer(() => Ui.Click(dlg, "_buttonDataGet_Click")).Single());
                meetings.SetSelected(0, true);
                Assert.Contains("レース番号が選択されていません", Ui.Answer(() => Ui.Click(dlg, "_buttonDataGet_Click")).Single());
                dlg.Close();
            }
        }

        [Fact]
        public void ScheduleUpdateMergesYsAndRaRecordsAndAddsTheSubstituteMeeting()
        {
            Records.Clear();
            Records.Write("YSCH", "YSCH1.txt", Records.YS("2", Day, "05", "2"), Records.YS("1", Day, "09", "2"), Records.YS("0", Day.AddDays(1), "06", "4"));
            Records.Write("RACE", "RACE1.txt", Records.RA(Day, "05", 1, "016", "23", "1", "3"), Records.RA(Day, "05", 2, "010", "11", "2", "0"),
                Records.RA(Day, "08", 1, "005", "17", "1", "0"));
            using (var s = new Session(T25("1", "05", Day, "2")))
            {
                var dlg = Open(s);
                // Yes answers the confirmation; any later box gets OK.
                Ui.Answer(() => Ui.Click(dlg, "_buttonSchedule_Click"), DialogResult.Yes);
                string log = Log(dlg);
                // The whole log is passed as the failure message, so a failed run prints it.
                Assert.True(log.Contains("1件の代替開催データを取込みました。"), log);
                Assert.Contains("1件のデータ更新をしました。", log);
                Assert.Contains("2件のデータを新規追加しました。", log);
                Assert.Contains("中止されたレース受信", log);

                var t25 = s.Query("SELECT 競馬場コード, データ区分, 競走名本題_1 FROM T25_開催スケジュール ORDER BY 開催月日, 競馬場コード");
                // Ordered by 開催月日, then by venue. Yesterday's 05 (updated to kubun 2), 08 (added)
                // and 09 come first, then tomorrow's 06 with kubun 0.
                Assert.Equal(new[] { "05:2", "08:2", "09:1", "06:0" }, t25.Rows.Cast<DataRow>().Select(r => r[0] + ":" + r[1]));
                // The race name comes from the race block that Records.YS pads into each YS
                // record.
                Assert.StartsWith("有馬記念", t25.Rows[0][2].ToString());

                var t02 = s.Query("SELECT 競馬場コード, レース番号, 競走条件コード, 芝ダ区分, 馬場状態コード FROM T02_レース詳細 ORDER BY 競馬場コード, レース番号");
                // These strings pin what the import stores from each RA record's condition code,
                // turf/dirt flags and track field.
                Assert.Equal(new[] { "05 1 015 ダ 3", "05 2 009 芝 2", "08 1 005 芝 1" },
                    t02.Rows.Cast<DataRow>().Select(r => string.Join(" ", r.ItemArray)));
                // The meeting list is refreshed after the update: 05, 08 and 09 for yesterday.
                Assert.Equal(3, Ui.Get<ListBox>(dlg, "_listBoxSelectedRace").Items.Count);
                dlg.Close();
            }
        }

        [Fact]
        public void ScheduleUpdateWithoutFilesReportsNoDataAndRaceRecordsFarFromTodayAreNotSaved()
        {
            Records.Clear();
            var old = DateTime.Today.AddDays(-60);
            Records.Write("RACE", "RACE1.txt", Records.RA(old, "05", 1, "016", "23", "1", "3"), Records.RA(old, "05", 2, "010", "11", "2", "0"));
            using (var s = new Session())
            {
                var dlg = Open(s);
                var messages = Ui.Answer(() => Ui.Click(dlg, "_buttonSchedule_Click"), DialogResult.Yes);
                Assert.Contains(messages, m => m.Contains("指定された新しいデータがサーバーに存在しません"));
                Assert.Contains("パソコンの日付設定がおかしいようです", Log(dlg));
                Assert.Equal(0, s.Query("SELECT * FROM T02_レース詳細").Rows.Count);
                dlg.Close();
            }
        }

        [Fact]
        public void DataGetStoresPicksThenOddsOfEachChosenRaceOnceAndRecordsTheDownload()
        {
            Records.Clear();
            Records.Write("RACE", "RACE1.txt", Records.RA(Day, "05", 1, "016", "23", "1", "3"), Records.RA(Day, "05", 2, "010", "11", "2", "0"));
            // The date as yyyyMMdd plus the venue code. The odds file name adds the two-digit race
            // number, and ClickedDLedRaces rows split the key and race this way.
            string key = Day.ToString("yyyyMMdd") + "05";
            Records.Write("0B41", key + "01.txt", Records.O1(Day, "05", 1, "1000", 3), Records.O1(Day, "05", 1, "1100", 2));
            WriteCsv("年月日,催地,R,F00,F01,F02,F03,F04,F05,F06,F07,F08,F09,F10,メッセージ\r\n" + Row("東京", 1, "A", "0") + Row("東京", 2, "B", "\"本命, \"\"堅い\"\"\r\n注意\""));
            using (var s = new Session(T25("1", "05", Day, "2")))
            {
                var dlg = Open(s);
                Ui.Get<ListBox>(dlg, "_listBoxSelectedRace").SetSelected(0, true);
                var races = Ui.Get<CheckedListBox>(dlg, "m_checkedlistBoxRaceNo");
                // Items are race numbers as text, so they are found by text rather than by
                // position.
                races.SetItemChecked(races.Items.IndexOf("1"), true);
                races.SetItemChecked(races.Items.IndexOf("2"), true);
                Ui.Answer(() => Ui.Click(dlg, "_buttonDataGet_Click"), DialogResult.Yes);

                Assert.Equal(new[] { "A:0", "B:本命, \"堅い\"\r\n注意" }, s.DS.Tables["T_Friend"].Rows.Cast<DataRow>().Select(r => r["F00"] + ":" + r["メッセージ"]));
                var odds = s.Query("SELECT 発表月日時分, 馬番, 単勝オッズ, 複勝最高オッズ FROM T_速報オッズ単複 ORDER BY 発表月日時分, 馬番");
                Assert.Equal(5, odds.Rows.Count);
                // The first row in time and horse order is the 1000 announcement for horse 1. Win
                // odds "0025" and top place "0018" come from Records.O1.
                Assert.Equal(Day.ToString("MMdd") + "1000 1 0025 0018", string.Join(" ", odds.Rows[0].ItemArray));
                Assert.Contains("...のデータは取得できませんでした。", Log(dlg));
                Assert.Equal(new[] { key + ":01", key + ":02" }, ClickedDLedRaces.m_table.Rows.Cast<DataRow>().Select(r => r[0] + ":" + r[1]));

                // A second run finds the races already recorded and adds no odds rows.
                Ui.Answer(() => Ui.Click(dlg, "_buttonDataGet_Click"), DialogResult.Yes);
                Assert.Contains("データ3件は既に取得済み", Log(dlg));
                Assert.Equal(5, s.Query("SELECT * FROM T_速報オッズ単複").Rows.Count);
                dlg.Close();

                // The viewer is opened after the download form closes, on the same session and
                // DataSet.
                var viewer = s.OpenViewer();
                Ui.Get<ListBox>(viewer, "listBox1").SelectedIndex = 0;
                var venue = Ui.Get<TreeView>(viewer, "treeView1").Nodes[0].Nodes[0];
                // Selected inside Answer because the viewer may show boxes. The venue node is the
                // first venue of the first day, and its first child is race 01.
                Ui.Answer(() => Ui.Get<TreeView>(viewer, "treeView1").SelectedNode = venue.Nodes[0]);
                Assert.Equal("選出されました！", Ui.Get<RichTextBox>(viewer, "richTextBox1").Text);
            }
        }

        [Fact]
        public void DataGetStopsWhenNoPicksSourceAnswers()
        {
            Records.Clear();
            File.Delete(Csv);
            using (var s = new Session(T25("1", "05", Day, "2")))
            {
                var dlg = Open(s);
                Ui.Get<ListBox>(dlg, "_listBoxSelectedRace").SetSelected(0, true);
                Ui.Get<CheckedListBox>(dlg, "m_checkedlistBoxRaceNo").SetItemChecked(0, true);
                Ui.Answer(() => Ui.Click(dlg, "_buttonDataGet_Click"), DialogResult.Yes);
                Assert.Contains("ＪＶデータを取得、失敗①", Log(dlg));
                Assert.Equal(0, ClickedDLedRaces.m_table.Rows.Count);
                dlg.Close();
            }
        }

        [Fact]
        public void PicksUpdateTheOneMatchingRowAddNewOnesAndAShortLineFailsTheSource()
        {
            using (var s = new Session())
            {
                DataSet ds = s.DS;
                ds.Tables["T_Friend"].Rows.Add(Day, "東京", 1, "old", "", "", "", "", "", "", "", "", "", "", "古い");
                ds.Tables["T_Friend"].Rows.Add(Day, "中山", 1, "x", "", "", "", "", "", "", "", "", "", "", "");
                ds.Tables["T_Friend"].Rows.Add(Day, "中山", 1, "y", "", "", "", "", "", "", "", "", "", "", "");
                WriteCsv("header\r\n" + Row("東京", 1, "A", "新しい") + Row("中山", 1, "Z", "") + Row("阪神", 3, "C", "") + "2026/01/01,東京,5\r\n");
                // Passed by ref as the method requires; the test does not check their values.
                int length = 0, count = 0;
                // False because of the short line, yet the rows read before it are still applied.
                Assert.False(new Friend_Data(s.Cn).DataSet_Friend(ref ds, ref length, ref count));
                Assert.Equal(new[] { "東京1A新しい", "中山1x", "中山1y", "阪神3C" },
                    ds.Tables["T_Friend"].Rows.Cast<DataRow>().Select(r => "" + r["催地"] + r["R"] + r["F00"] + r["メッセージ"]));
            }
        }
    }
}
