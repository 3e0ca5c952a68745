/*
 * Opens the program. The dialog requires a user ID and saves it to settings. It then opens two
 * connections to the database named by JVDataConnection, creates the tables when the database has
 * none, builds the main form's DataSet and calls ElectionRaces.SetDBData. Once all that succeeds,
 * it hides behind MainForm. When MainForm closes, ElectionRaces.SetUpdate runs before either
 * connection is closed, and then this form closes.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using Friend.Common;
using Friend.Properties;
using fenroza.Common;

namespace Friend
{
    /// <summary>
    /// ログイン画面。ユーザーＩＤを確認してJVDataデータベース（App.config の JVDataConnection）を開き、
    /// メイン画面に２つのコネクションとデータセットを渡す。メイン画面が閉じたら出目データを保存して終了する。
    /// </summary>
    public class LoginForm : Form
    {
        private Label label1;
        private TextBox textBoxUserId;
        private Button buttonLogin;
        private Button buttonCancel;

        /// <summary>
        /// Both connections point at the same database, are handed to MainForm and are closed only
        /// when MainForm closes.
        /// </summary>
        private OleDbConnection m_cn;
        private OleDbConnection m_cn2;
        /// <summary>
        /// Holds the T_Friend table built below and is passed to MainForm.
        /// </summary>
        private DataSet m_MainFormDS;

        public LoginForm()
        {
            InitializeComponent();
            // Prefills the ID saved by the last attempt that had a non-blank ID, even if that
            // attempt then failed to open the database.
            textBoxUserId.Text = Settings.Default.UserId;
        }

        private void buttonLogin_Click(object sender, EventArgs e)
        {
            // A blank or whitespace-only ID stops here, before anything is saved or opened.
            if (string.IsNullOrEmpty(textBoxUserId.Text.Trim()))
            {
                MessageBox.Show("ユーザーＩＤを入力してください。", "ログイン", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            Settings.Default.UserId = textBoxUserId.Text.Trim();
            Settings.Default.Save();

            try
            {
                string strConnection;
                using (AppConfiger ac = new AppConfiger())
                {
                    strConnection = ac.GetKeyData("JVDataConnection");
                }
                m_cn = new OleDbConnection(strConnection);
                m_cn.Open();
                m_cn2 = new OleDbConnection(strConnection);
                m_cn2.Open();
                // Must come after m_cn is opened, because it reads that connection's schema.
                CreateTables();

                m_MainFormDS = new DataSet("MainFormDS");
                m_MainFormDS.Tables.Add(CreateFriendTable());
                // When SetDBData returns false, the method returns here with no message of its own
                // and the login form stays shown.
                if (!ElectionRaces.SetDBData(m_cn))
                {
                    return;
                }
            }
            catch (Exception ex)
            {
                // Any exception in the steps above is logged and shown, and the form stays open
                // for another try.
                using (LogWriter lw = new LogWriter())
                {
                    lw.WriteLogFileSysError("LoginForm.cs:[buttonLogin_Click関数]" + Environment.NewLine + ex.ToString());
                }
                MessageBox.Show(ex.Message);
                return;
            }

            MainForm mainForm = new MainForm(m_cn, m_cn2, m_MainFormDS);
            // Subscribed before Show so that closing MainForm always reaches the handler below.
            mainForm.FormClosed += MainForm_FormClosed;
            // Hidden rather than closed, so the handler below can still close it after MainForm
            // closes.
            Hide();
            mainForm.Show();
        }

        private void MainForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            ElectionRaces.SetUpdate();
            m_cn.Close();
            m_cn2.Close();
            Close();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// 新しいデータベース（テーブルなし）には、プログラムのフォルダの JVData.sql でテーブルを作る
        /// </summary>
        private void CreateTables()
        {
            // The restrictions ask only for user tables; a count of zero is taken to mean a new
            // database.
            if (m_cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" }).Rows.Count == 0)
            {
                // JVData.sql is read from the program folder and run as a single command. A
                // missing file throws, and buttonLogin_Click catches it.
                string strSQL = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JVData.sql"));
                new OleDbCommand(strSQL, m_cn).ExecuteNonQuery();
            }
        }

        /// <summary>
        /// 友人データ（Friend_Data が取り込み、Friend が表示する）
        /// </summary>
        private static DataTable CreateFriendTable()
        {
            // Gives 15 columns: date, venue and R, then F00 to F10, then メッセージ.
            DataTable table = new DataTable("T_Friend");
            table.Columns.Add("年月日", typeof(DateTime));
            table.Columns.Add("催地", typeof(string));
            table.Columns.Add("R", typeof(int));
            // i runs from 0 to 10 inclusive, giving eleven two-digit columns F00 to F10.
            for (int i = 0; i <= 10; i++)
            {
                table.Columns.Add(string.Format("F{0:00}", i), typeof(string));
            }
            table.Columns.Add("メッセージ", typeof(string));
            return table;
        }

        private void InitializeComponent()
        {
            this.label1 = new Label();
            this.textBoxUserId = new TextBox();
            this.buttonLogin = new Button();
            this.buttonCancel = new Button();
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(20, 24);
            this.label1.Size = new System.Drawing.Size(90, 20);
            this.label1.Text = "ユーザーＩＤ：";
            this.textBoxUserId.Location = new System.Drawing.Point(115, 21);
            this.textBoxUserId.Name = "textBoxUserId";
            this.textBoxUserId.Size = new System.Drawing.Size(160, 19);
            this.textBoxUserId.TabIndex = 0;
            this.buttonLogin.Location = new System.Drawing.Point(115, 60);
            this.buttonLogin.Name = "buttonLogin";
            this.buttonLogin.Size = new System.Drawing.Size(75, 28);
            this.buttonLogin.TabIndex = 1;
            this.buttonLogin.Text = "ログイン";
            this.buttonLogin.Click += new EventHandler(this.buttonLogin_Click);
            this.buttonCancel.Location = new System.Drawing.Point(200, 60);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(75, 28);
            this.buttonCancel.TabIndex = 2;
            this.buttonCancel.Text = "終了";
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);
            this.AcceptButton = this.buttonLogin;
            this.ClientSize = new System.Drawing.Size(300, 105);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.textBoxUserId);
            this.Controls.Add(this.buttonLogin);
            this.Controls.Add(this.buttonCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "LoginForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "競馬の友（＾＾） ログイン";
            this.ResumeLayout(false);
        }
    }
}
