/*
 * Tests login, cleanup of leftover tables at main load, and the Friend viewer: the day list, the
 * venue and race tree, picks display, hiding of future days and storage of picks in T02_ER across
 * sessions. T25 and Odds seed rows with 開催回 5 and 開催日目 3. AddPicks writes into T_Friend in the
 * session DataSet the viewer reads. Race selects a day in listBox1 and finds a race node by venue
 * and race text.
 */
extern alias FriendApp;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using FriendApp::Friend;
using FriendApp::Friend.Common;
using FriendApp::Friend.Properties;
using FriendApp::System.Data.OleDb;
using FriendApp::fenroza.Common;

namespace FriendTests
{
    public class ViewerTests
    {
        static readonly DateTime Day = DateTime.Today.AddDays(-1);
        /// <summary>
        /// MonthDay is parsed as an integer for 開催月日, and used as text at the start of 発表月日時分.
        /// </summary>
        static readonly string Year = Day.ToString("yyyy"), MonthDay = Day.ToString("MMdd");

        /// <summary>
        /// Same as the download tests' T25, except that 曜日コード is fixed at '1'.
        /// </summary>
        static string T25(string kubun, string venue, DateTime day)
        {
            return "INSERT INTO T25_開催スケジュール (データ区分, 開催年, 開催月日, 競馬場コード, 開催回, 開催日目, 曜日コード) VALUES ('"
                + kubun + "', " + day.ToString("yyyy") + ", " + int.Parse(day.ToString("MMdd")) + ", '" + venue + "', 5, 3, '1')";
        }

        static string Odds(string venue, int race)
        {
            // One odds row for horse 1 at MonthDay plus "1000"; the tests use it to give a race
            // odds.
            return "INSERT INTO T_速報オッズ単複 (開催年, 開催月日, 競馬場コード, 開催回, 開催日目, レース番号, 馬番, 発表月日時分) VALUES ("
                + Year + ", " + int.Parse(MonthDay) + ", '" + venue + "', 5, 3, " + race + ", 1, '" + MonthDay + "1000')";
        }

        static void AddPicks(DataSet ds, DateTime day, string venue, int race, string message)
        {
            // Fills F00 to F05 with "A", "3", "x", "5", "7" and "19". The tests expect the viewer
            // to show "A" and "3", and an empty F2 box.
            ds.Tables["T_Friend"].Rows.Add(day, venue, race, "A", "3", "x", "5", "7", "19", "", "", "", "", "", message);
        }

        static TreeNode Race(Friend viewer, int dayIndex, string venue, string race)
        {
            Ui.Get<ListBox>(viewer, "listBox1").SelectedIndex = dayIndex;
            var root = Ui.Get<TreeView>(viewer, "treeView1").Nodes[0];
            // Setting the day rebuilds the tree. Single throws if a venue or race text matches no
            // node or more than one.
            return root.Nodes.Cast<TreeNode>().Single(n => n.Text == venue).Nodes.Cast<TreeNode>().Single(n => n.Text == race);
        }

        [Fact]
        public void StartLogsInAndSwitchesToTrialAfterTheUsagePeriodError()
        {
            // The expected login result is a usage-period error box, no MDI child, the trial flag
            // set and the user id saved. The viewer then shows trial labels.
            using (var s = new Session())
            {
                Assert.Contains(s.Messages, m => m.Contains("使用期限解析エラー"));
                Assert.Empty(s.Main.MdiChildren);
                Assert.True(Settings.Default.OtameshiM);
                Assert.Equal("user01", Settings.Default.UserId);

                var viewer = s.OpenViewer();
                Assert.Equal("お試しモードです。", Ui.Get<Label>(viewer, "labelLimitDate").Text);
                Assert.Equal("お試しユーザー", Ui.Get<Label>(viewer, "lblUserID").Text);
            }
        }

        [Fact]
        public void LeftoverTablesAreDroppedWhenTheMainWindowLoads()
        {
            using (var s = new Session("CREATE TABLE T_m1kk (a TEXT)", "CREATE TABLE T_M2cu (a TEXT)"))
            {
                var main = new MainForm(s.Cn, s.Cn, s.DS);
                Ui.Answer(() => main.Show());
                // Reads the table names from sqlite_master to check that both leftover tables were
                // dropped when the new MainForm loaded.
                var names = s.Query("SELECT name FROM sqlite_master").Rows.Cast<DataRow>().Select(r => r[0].ToString()).ToList();
                Assert.DoesNotContain("T_m1kk", names);
                Assert.DoesNotContain("T_M2cu", names);
                Ui.Answer(() => main.Close());
            }
        }

        [Fact]
        public void EmptyUserIdIsRefused()
        {
            var login = new LoginForm();
            login.Show();
            // A whitespace-only id counts as empty, and the login form stays open.
            Ui.Get<TextBox>(login, "textBoxUserId").Text = "  ";
            var messages = Ui.Answer(() => Ui.Click(login, "buttonLogin_Click"));
            Assert.Contains(messages, m => m.Contains("ユーザーＩＤを入力してください"));
            Assert.True(login.Visible);
            login.Close();
        }

        [Fact]
        public void ViewerListsRaceDaysThenVenuesAndRacesOfTheChosenDay()
        {
            // Kubun 1 rows for yesterday at 09 and 05, kubun 0 for the day before and kubun 2 for
            // tomorrow. Only yesterday and tomorrow are expected in the list, with the venues
            // ordered by code and races 01Ｒ to 12Ｒ.
            using (var s = new Session(T25("1", "09", Day), T25("1", "05", Day), T25("0", "06", Day.AddDays(-1)), T25("2", "05", Day.AddDays(1))))
            {
                var viewer = s.OpenViewer();
                var days = Ui.Get<ListBox>(viewer, "listBox1");
                Assert.Equal(new[] { Day.ToString("yyyy年 MM月 dd日"), Day.AddDays(1).ToString("yyyy年 MM月 dd日") }, days.Items.Cast<string>());

                days.SelectedIndex = 0;
                var root = Ui.Get<TreeView>(viewer, "treeView1").Nodes.Cast<TreeNode>().Single();
                Assert.Equal(Day.ToString("yyyy年 MM月 dd日"), root.Text);
                Assert.Equal(new[] { "東京[05]", "阪神[09]" }, root.Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.Equal(Enumerable.Range(1, 12).Select(i => i.ToString("00") + "Ｒ"), root.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
            }
        }

        [Fact]
        public void RaceWithoutOddsSaysSoAndRaceWithOddsShowsThePicks()
        {
            // Only race 2 has odds: race 1 should give a no-data box, and race 2 should show its
            // picks.
            using (var s = new Session(T25("1", "05", Day), Odds("05", 2)))
            {
                var viewer = s.OpenViewer();
                AddPicks(s.DS, Day, "東京", 2, "0");
                var tree = Ui.Get<TreeView>(viewer, "treeView1");

                var none = Ui.Answer(() => tree.SelectedNode = Race(viewer, 0, "東京[05]", "01Ｒ"));
                Assert.Contains(none, m => m.Contains("選択レースのデータがありませんでした"));

                Ui.Answer(() => tree.SelectedNode = Race(viewer, 0, "東京[05]", "02Ｒ"));
                Assert.Equal("A", Ui.Get<TextBox>(viewer, "textBox_F0").Text);
                Assert.Equal("3", Ui.Get<TextBox>(viewer, "textBox_F1").Text);
                Assert.Equal("", Ui.Get<TextBox>(viewer, "textBox_F2").Text);
                Assert.Equal("", Ui.Get<TextBox>(viewer, "textBox_F5").Text);
                Assert.Equal("選出されました！", Ui.Get<RichTextBox>(viewer, "richTextBox1").Text);
                Assert.Equal(Day.ToString("yyyy年 MM月 dd日") + " 東京 02Ｒ", Ui.Get<Label>(viewer, "labelRaceNumber").Text);
            }
        }

        [Fact]
        public void LetterChecksRejectAnEmptyInput()
        {
            var check = new Validation();
            Assert.False(check.IsLetter(""));
            Assert.False(check.IsLetterOrOptionstr("", "-"));
        }

        [Fact]
        public void PicksOfAFutureRaceDayAreNotShown()
        {
            // Two days ahead. Even with odds and picks present, the viewer is expected to show
            // nothing and select no race.
            var future = DateTime.Today.AddDays(2);
            using (var s = new Session(T25("1", "05", future),
                "INSERT INTO T_速報オッズ単複 (開催年, 開催月日, 競馬場コード, 開催回, 開催日目, レース番号, 馬番, 発表月日時分) VALUES ("
                + future.Year + ", " + int.Parse(future.ToString("MMdd")) + ", '05', 5, 3, 1, 1, '01011000')"))
            {
                var viewer = s.OpenViewer();
                AddPicks(s.DS, future, "東京", 1, "本命");
                Ui.Answer(() => Ui.Get<TreeView>(viewer, "treeView1").SelectedNode = Race(viewer, 0, "東京[05]", "01Ｒ"));
                Assert.Equal("", Ui.Get<TextBox>(viewer, "textBox_F0").Text);
                Assert.Equal("", Ui.Get<RichTextBox>(viewer, "richTextBox1").Text);
                Assert.Equal(0, ElectionRaces.m_table.Rows.Count);
            }
        }

        [Fact]
        public void StoredPicksStayUntilTheRaceIsDownloadedAgainAndAreSavedAtExitThenPurgedAfterFourDays()
        {
            // Not in a using block: the test exits through the menu, then opens new sessions on
            // the same file.
            var s = new Session(T25("1", "05", Day), Odds("05", 1));
            var viewer = s.OpenViewer();
            var tree = Ui.Get<TreeView>(viewer, "treeView1");
            var rank = Ui.Get<TextBox>(viewer, "textBox_F0");
            AddPicks(s.DS, Day, "東京", 1, "0");
            var picks = s.DS.Tables["T_Friend"].Rows[0];

            Ui.Answer(() => tree.SelectedNode = Race(viewer, 0, "東京[05]", "01Ｒ"));
            Assert.Equal("A", rank.Text);

            // Changed after the first display. The viewer keeps showing "A" until the race is
            // recorded as downloaded again.
            picks["F00"] = "B";
            var races = new CheckedListBox();
            races.Items.Add("1", true);
            // Marks race 1 at venue 05 on yesterday as downloaded, using the same key form as a
            // real download.
            ClickedDLedRaces.AddData(new Dictionary<int, string> { { 0, Day.ToString("yyyyMMdd") + "050503" } }, new List<int> { 0 }, races);
            System.Threading.Thread.Sleep(1100);
            // Cleared first so that selecting the same node again counts as a new selection.
            tree.SelectedNode = null;
            Ui.Answer(() => tree.SelectedNode = Race(viewer, 0, "東京[05]", "01Ｒ"));
            Assert.Equal("B", rank.Text);

            picks["F00"] = "C";
            tree.SelectedNode = null;
            // No new download since the last one, so "C" is expected not to appear.
            Ui.Answer(() => tree.SelectedNode = Race(viewer, 0, "東京[05]", "01Ｒ"));
            Assert.Equal("B", rank.Text);

            Assert.Empty(Ui.Answer(() => Ui.Click(s.Main, "appCloseToolStripMenuItem_Click")));
            Assert.True(s.Login.IsDisposed);
            // Reopens without deleting the file; T02_ER is expected to hold the one pick saved at
            // exit.
            using (var again = new Session(false))
            {
                var stored = again.Query("SELECT レース年月日, レース番号, F00 FROM T02_ER");
                Assert.Equal(new[] { Day.ToString("yyyyMMdd") + "05 01 B" }, stored.Rows.Cast<DataRow>().Select(r => string.Join(" ", r.ItemArray)));
                // Backdates the selection time by four days so the next start should purge the
                // row.
                again.Exec("UPDATE T02_ER SET 選出年月日時分秒 = '" + DateTime.Now.AddDays(-4).ToString("yyyy-MM-dd HH:mm:ss") + "'");
            }
            new Session(false).Dispose();
            var left = new DataSet();
            // Read through a new connection after the session has closed; Fill opens and closes
            // it.
            new OleDbDataAdapter("SELECT * FROM T02_ER", new OleDbConnection("Data Source=" + Session.Db)).Fill(left, "er");
            Assert.Equal(0, left.Tables["er"].Rows.Count);
        }
    }
}
