/*
 * Edits five site names and addresses kept in settings under keys Site0_Title and Site0_URL
 * through Site4_Title and Site4_URL. The constructor loads them into text boxes that
 * InitializeComponent builds. OK writes all ten values back, saves them and closes with
 * DialogResult.OK, while Cancel closes without saving.
 */
using System;
using System.Data.OleDb;
using System.Windows.Forms;
using Friend.Properties;

namespace Friend
{
    /// <summary>
    /// 全般的なオプション設定：重要サイト 0～4 の名前とアドレス。ＯＫで保存し、次回起動時のメニューに反映される
    /// </summary>
    public class OptionForm : Form
    {
        private OleDbConnection m_cn;
        private TextBox[] m_textTitle = new TextBox[5];
        private TextBox[] m_textURL = new TextBox[5];
        private Button buttonOK;
        private Button buttonCancel;

        public OptionForm(OleDbConnection cn)
        {
            m_cn = cn;
            // Must run before the loop, because it creates the text boxes the loop fills.
            InitializeComponent();
            for (int i = 0; i < 5; i++)
            {
                // Settings must define all ten keys as strings; a missing key makes the indexer
                // throw.
                m_textTitle[i].Text = (string)Settings.Default["Site" + i + "_Title"];
                m_textURL[i].Text = (string)Settings.Default["Site" + i + "_URL"];
            }
        }

        private void buttonOK_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < 5; i++)
            {
                Settings.Default["Site" + i + "_Title"] = m_textTitle[i].Text;
                Settings.Default["Site" + i + "_URL"] = m_textURL[i].Text;
            }
            Settings.Default.Save();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            for (int i = 0; i < 5; i++)
            {
                Label label = new Label();
                label.Location = new System.Drawing.Point(12, 40 + i * 28);
                label.Size = new System.Drawing.Size(80, 20);
                label.Text = "重要サイト " + i;
                m_textTitle[i] = new TextBox();
                m_textTitle[i].Name = "textBoxTitle" + i;
                m_textTitle[i].Location = new System.Drawing.Point(95, 37 + i * 28);
                m_textTitle[i].Size = new System.Drawing.Size(150, 19);
                m_textURL[i] = new TextBox();
                m_textURL[i].Name = "textBoxURL" + i;
                m_textURL[i].Location = new System.Drawing.Point(255, 37 + i * 28);
                m_textURL[i].Size = new System.Drawing.Size(250, 19);
                this.Controls.Add(label);
                this.Controls.Add(m_textTitle[i]);
                this.Controls.Add(m_textURL[i]);
            }
            Label header = new Label();
            header.Location = new System.Drawing.Point(95, 12);
            header.Size = new System.Drawing.Size(400, 20);
            header.Text = "サイト名　　　　　　　　　　　アドレス";
            this.buttonOK = new Button();
            this.buttonOK.Location = new System.Drawing.Point(340, 185);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(75, 28);
            this.buttonOK.Text = "ＯＫ";
            this.buttonOK.Click += new EventHandler(this.buttonOK_Click);
            this.buttonCancel = new Button();
            this.buttonCancel.Location = new System.Drawing.Point(430, 185);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(75, 28);
            this.buttonCancel.Text = "キャンセル";
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);
            this.Controls.Add(header);
            this.Controls.Add(this.buttonOK);
            this.Controls.Add(this.buttonCancel);
            this.ClientSize = new System.Drawing.Size(520, 225);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "OptionForm";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "全般的なオプション設定";
            this.ResumeLayout(false);
        }
    }
}
