/*
 * Acts as the MDI parent window that hosts Friend child windows. The constructor keeps two OleDb
 * connections and a DataSet supplied by the caller. On load, the form sets its size, attaches the
 * Window menu to the MDI child list, and fills the five site menu items from application settings.
 * It then removes the work tables T_m1kk and T_M2cu if F_ShowTableList finds them, and opens the
 * first Friend child. Each later child receives the same connections and DataSet and gets a
 * running number in its title.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using fenroza.Common;

namespace Friend
{
    public partial class MainForm : Form
    {
        //自分が所属するMDI子フォーム化の固有のIDを表す型(Unique ID:UID)
        int m_iWIndowNumMH;

        //データベースコネクション(ver104 2016-08-11)
        private OleDbConnection m_cn;
        /// <summary>
        /// Nothing in this form uses this connection directly; it is only handed on to each Friend
        /// child.
        /// </summary>
        private OleDbConnection m_cn2;

        // データセット(ver104 MH used内部使用データセット 2011-10-02)
        private DataSet m_MainFormDS;


        /// <summary>
        /// Nothing here opens or disposes the connections, so m_cn must already be open when Load
        /// runs, because both the schema query and DROP TABLE need an open connection.
        /// </summary>
        public MainForm(OleDbConnection cn, OleDbConnection cn2, DataSet MainFormDS)
        {
            InitializeComponent();

            m_cn = cn;
            m_cn2 = cn2;
            m_MainFormDS = MainFormDS;
        }

        //ロード時の処理
        private void MainForm_Load(object sender, EventArgs e)
        {
            //ウィンドウサイズを調整する。
            this.ClientSize = new System.Drawing.Size(798, 650);

            //初期化
            m_iWIndowNumMH = 0;

            //ウィンドウメニューの初期化
            this.menuStrip1.MdiWindowListItem = this.windowToolStripMenuItem;

            //Friend起動可能とする
            this.FriendToolStripMenuItem.Enabled = true;


            //重要サイト名と重要サイトアドレス
            this.toolStripMenuItem_00.Text = global::Friend.Properties.Settings.Default.Site0_Title;
            // A null or empty title setting ends up here as empty text. Such an item shows the
            // placeholder and is disabled, so its click handler can never fire. A title made only
            // of spaces is not caught and leaves an enabled item with blank text.
            if (string.IsNullOrEmpty(this.toolStripMenuItem_00.Text))
            {
                this.toolStripMenuItem_00.Text = "未使用";
                this.toolStripMenuItem_00.Enabled = false;
            }
            this.toolStripMenuItem_01.Text = global::Friend.Properties.Settings.Default.Site1_Title;
            if (string.IsNullOrEmpty(this.toolStripMenuItem_01.Text))
            {
                this.toolStripMenuItem_01.Text = "未使用";
                this.toolStripMenuItem_01.Enabled = false;
            }
            this.toolStripMenuItem_02.Text = global::Friend.Properties.Settings.Default.Site2_Title;
            if (string.IsNullOrEmpty(this.toolStripMenuItem_02.Text))
            {
                this.toolStripMenuItem_02.Text = "未使用";
                this.toolStripMenuItem_02.Enabled = false;
            }
            this.toolStripMenuItem_03.Text = global::Friend.Properties.Settings.Default.Site3_Title;
            if (string.IsNullOrEmpty(this.toolStripMenuItem_03.Text))
            {
                this.toolStripMenuItem_03.Text = "未使用";
                this.toolStripMenuItem_03.Enabled = false;
            }
            this.toolStripMenuItem_04.Text = global::Friend.Properties.Settings.Default.Site4_Title;
            if (string.IsNullOrEmpty(this.toolStripMenuItem_04.Text))
            {
                this.toolStripMenuItem_04.Text = "未使用";
                this.toolStripMenuItem_04.Enabled = false;
            }

            //テーブルチェック＆削除(ver104 2016-08-05)
            Check_and_Drop_Table();

            //MDIウィンドウを表示
            ShowMDIWindow();

        }//end of MainForm_Load
        /// <summary>
        /// テーブルチェック＆削除
        /// </summary>
        private void Check_and_Drop_Table()
        {
            //JRAVANの場合は、JV-Linkの仕様で、終了時、残っている場合があるため
            //一度チェックし、あれば除去するような仕組みにしている。
            if (F_ShowTableList("T_m1kk") == 0)
            {
                // Only the DROP is guarded here; if the check returned 9 (absent) or -1 (error),
                // no drop is attempted.
                try
                {
                    OleDbCommand oCmd = new OleDbCommand();
                    //削除処理としてDROP TABLE　文にて削除
                    oCmd.Connection = m_cn;//コネクションの設定
                    oCmd.CommandText = "DROP TABLE T_m1kk";
                    // Each table has its own try block, so if this DROP fails, the failure is
                    // logged and shown and the check for T_M2cu still runs.
                    oCmd.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    using (LogWriter lw = new LogWriter())
                    {
                        lw.WriteLogFileSysError("MainForm.cs:[Check_and_Drop_Table関数]->1" + System.Environment.NewLine + ex.ToString());
                    }
                    System.Windows.Forms.MessageBox.Show(ex.Message);
                }
            }

            //JRAVANの場合は、JV-Linkの仕様で、終了時、残っている場合があるため
            //一度チェックし、あれば除去するような仕組みにしている。
            if (F_ShowTableList("T_M2cu") == 0)
            {
                try
                {
                    OleDbCommand oCmd = new OleDbCommand();
                    //削除処理としてDROP TABLE　文にて削除
                    oCmd.Connection = m_cn;//コネクションの設定
                    oCmd.CommandText = "DROP TABLE T_M2cu";
                    oCmd.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    using (LogWriter lw = new LogWriter())
                    {
                        lw.WriteLogFileSysError("MainForm.cs:[Check_and_Drop_Table関数]->2" + System.Environment.NewLine + ex.ToString());
                    }
                    System.Windows.Forms.MessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// チェック関数
        /// </summary>
        private int F_ShowTableList(string tableName)
        {
            // Returns 0 when the table exists, 9 when it does not, and -1 after logging and
            // showing a schema error. Callers test only for 0, so an error is treated the same as
            // an absent table.
            string table_name = string.Empty;

            //テーブルを列挙するのに使用するＤａｔａＴａｂｌｅを定義
            DataTable schemaTable = null;
            //GetOleDbSchemaTable()を使用する用件として
            //DataReaderも使用し、ＤＢ上のテーブルを列挙しリストアップ

            try
            {
                //テーブルを列挙
                schemaTable = m_cn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" });
                // The restriction array limits the OLE DB TABLES schema rowset to plain tables,
                // and column index 2 of that rowset is TABLE_NAME. An empty list skips the loop
                // and returns 9.
                for (int i = 0; i < schemaTable.Rows.Count; i++)
                {
                    //リストアップしたテーブルを1件づつ
                    table_name = schemaTable.Rows[i].ItemArray[2].ToString();

                    // Table names are compared ignoring case, so "t_m1kk" in the schema still
                    // counts as a match for "T_m1kk".
                    //テーブルが見つかったら終了
                    if (string.Equals(table_name, tableName, StringComparison.OrdinalIgnoreCase))
                    {
                        return 0;
                    }
                }
                return 9;
            }
            catch (Exception ex)
            {
                using (LogWriter lw = new LogWriter())
                {
                    lw.WriteLogFileSysError("MainForm.cs:[F_ShowTableList関数]" + System.Environment.NewLine + ex.ToString());
                }

                System.Windows.Forms.MessageBox.Show(ex.Message);
                // The message box is modal, so Load pauses here until the user dismisses it and
                // then carries on with a not-found result.
                return -1;
            }
        }
        //バージョン情報
        private void versionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            VersionForm vForm = new VersionForm();
            vForm.ShowDialog();
        }

        //アプリ終了
        private void appCloseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            //ここで競馬MHマスターを終了させる
            this.Close();
        }

        //上下に並べて表示
        private void horizontalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // LayoutMdi arranges only this form's MDI children and has no visible effect when none
            // are open.
            this.LayoutMdi(MdiLayout.TileHorizontal);
        }

        //横に並べて表示
        private void verticalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.LayoutMdi(MdiLayout.TileVertical);
        }

        //重ねて表示
        private void cascadeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.LayoutMdi(MdiLayout.Cascade);
        }

        //JRA VAN のページに移動する
        private void jRAVANPToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Passing a URL to Process.Start hands it to the shell, which opens it in the default
            // browser.
            System.Diagnostics.Process.Start("http://jra-van.jp/");
        }

        //オプションフォーム表示
        private void optionSToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The options dialog receives only the first connection, not the second connection or
            // the shared DataSet.
            OptionForm od = new OptionForm(m_cn);//ver104 2011-10-30
            od.ShowDialog();
        }

        //重要サイト 01
        private void toolStripMenuItem_00_Click(object sender, EventArgs e)
        {
            string url = Properties.Settings.Default.Site0_URL;
            // An address made only of spaces counts as unset, as an empty one does.
            if (!string.IsNullOrWhiteSpace(url))
            {
                System.Diagnostics.Process.Start(url.Trim());
            }
        }
        //重要サイト 02
        private void toolStripMenuItem_01_Click(object sender, EventArgs e)
        {
            string url = Properties.Settings.Default.Site1_URL;
            if (!string.IsNullOrWhiteSpace(url))
            {
                System.Diagnostics.Process.Start(url.Trim());
            }
        }
        //重要サイト 03
        private void toolStripMenuItem_02_Click(object sender, EventArgs e)
        {
            string url = Properties.Settings.Default.Site2_URL;
            if (!string.IsNullOrWhiteSpace(url))
            {
                System.Diagnostics.Process.Start(url.Trim());
            }
        }
        //重要サイト 04
        private void toolStripMenuItem_03_Click(object sender, EventArgs e)
        {
            string url = Properties.Settings.Default.Site3_URL;
            if (!string.IsNullOrWhiteSpace(url))
            {
                System.Diagnostics.Process.Start(url.Trim());
            }
        }
        //重要サイト 05
        private void toolStripMenuItem_04_Click(object sender, EventArgs e)
        {
            string url = Properties.Settings.Default.Site4_URL;
            // Only this fifth site also treats the text "0" as an unset address, and does not open
            // it; the other four check only for null, empty or spaces.
            if (!string.IsNullOrWhiteSpace(url) && url != "0")
            {
                // The "0" test runs before Trim. " 0 " therefore passes the check and is then
                // started as "0".
                System.Diagnostics.Process.Start(url.Trim());
            }
        }

        //Friendクリック時
        private void FriendToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Every click opens one more child window, numbered after the previous ones.
            ShowMDIWindow();
        }

        //Friend(旧:MH)を表示する
        private void ShowMDIWindow()
        {
            //Friendを新たなウィンドウとして開く 
            m_iWIndowNumMH++;
            // The counter goes up before the child is created, and Load reset it to 0, so the
            // first window is titled [1]. Closing a child never lowers the counter, so numbers
            // keep growing. Because the DataSet field is passed by ref, a constructor that assigns
            // to that parameter also replaces this form's field, and later children would get the
            // new set.
            Friend Friend_f = new Friend(m_cn, m_cn2, ref m_MainFormDS);
            //Friendフォームタイトル
            Friend_f.Text = "競馬の友（＾＾）[" + m_iWIndowNumMH.ToString() + "]";
            //MDIの制御にするため、NULLでは、MDI形式が成立しなくなる。
            Friend_f.MdiParent = this;
            //MainFormのMDIスペースに沿って全画面表示させる
            Friend_f.WindowState = FormWindowState.Maximized;
            // Show is non-modal and returns at once. Update then makes the new child paint
            // immediately, before control returns to the message loop.
            Friend_f.Show();
            Friend_f.Update();
        }
    }
}
