/*
 * Starts the program as a user would. It optionally deletes the database file, resets the trial
 * flag and the static download table, then logs in as user01 while answering boxes. It takes the
 * newest MainForm from OpenForms and reads its private connection and DataSet by reflection. Seed
 * SQL runs after login, on that connection. Exec and Query then work on the same connection, and
 * Dispose closes Main. The assembly attribute runs tests one at a time, since sessions share the
 * database file, Settings.Default and static tables.
 */
extern alias FriendApp;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using FriendApp::Friend;
using FriendApp::Friend.Common;
using FriendApp::Friend.Properties;
using FriendApp::System.Data.OleDb;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace FriendTests
{
    /// <summary>
    /// The program as a user starts it: a new database, the login, the main window. The usage-period
    /// check runs as on a first start (trial mode follows), and no limit date is set.
    /// </summary>
    public sealed class Session : IDisposable
    {
        /// <summary>
        /// One database file for every session. Passing false for newDatabase reopens it with its
        /// data.
        /// </summary>
        public static readonly string Db = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JVDataTest.mdb");
        public readonly LoginForm Login;
        public readonly MainForm Main;
        public readonly OleDbConnection Cn;
        public readonly DataSet DS;
        public readonly List<string> Messages;

        public Session(params string[] seedSql) : this(true, seedSql)
        {
        }

        public Session(bool newDatabase, params string[] seedSql)
        {
            if (newDatabase) File.Delete(Db);
            // Cleared so each session starts outside trial mode; the viewer tests expect login to
            // set it again.
            Settings.Default.OtameshiM = false;
            // The table is static, so downloads recorded by earlier tests would otherwise still
            // count.
            ClickedDLedRaces.m_table.Clear();
            Login = new LoginForm();
            Login.Show();
            Ui.Get<TextBox>(Login, "textBoxUserId").Text = "user01";
            // Holds every box shown during login and main window load, as "caption|text".
            Messages = Ui.Answer(() => Ui.Click(Login, "buttonLogin_Click"));
            // Last takes the most recently opened main window if an earlier one is still open.
            Main = Application.OpenForms.OfType<MainForm>().Last();
            Cn = Ui.Get<OleDbConnection>(Main, "m_cn");
            DS = Ui.Get<DataSet>(Main, "m_MainFormDS");
            foreach (string sql in seedSql) Exec(sql);
        }

        public void Exec(string sql)
        {
            new OleDbCommand(sql, Cn).ExecuteNonQuery();
        }

        public DataTable Query(string sql)
        {
            var ds = new DataSet();
            // Filled into a new DataSet each time, so queries never share or append rows.
            new OleDbDataAdapter(sql, Cn).Fill(ds, "t");
            return ds.Tables["t"];
        }

        /// <summary>アプリケーション → 競馬の友: a new viewer window.</summary>
        public Friend OpenViewer(List<string> messages = null)
        {
            // The menu opens the viewer as an MDI child, so the last child is the new window.
            var texts = Ui.Answer(() => Ui.Click(Main, "FriendToolStripMenuItem_Click"));
            if (messages != null) messages.AddRange(texts);
            return (Friend)Main.MdiChildren.Last();
        }

        public void Dispose()
        {
            // Closes Main inside Answer so boxes shown on close are dismissed; Login is not
            // touched here.
            Ui.Answer(() => Main.Close());
        }
    }
}
