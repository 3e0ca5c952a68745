/*
 * Shows the stored pick data for one race: the user chooses a meeting date in the list, then a
 * racecourse and race in the tree, and the matching row is written into a fixed set of text boxes
 * and a message box. On load it first compares the usage limit in application settings with today,
 * then colours and fills the limit label, and may switch the settings into trial mode. It then
 * clears the display and fills the date list through RaceCommon. Picking a race node parses the
 * node path into the Nen/Getsu/Hi/Gappi/RacetrackCD/RaceNum fields, checks that odds rows exist
 * for that race, gates on date and time, and reads the T_Friend table of the DataSet shared with
 * the caller. The parse must run first, because the count, the lookup and the time check all read
 * those fields.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Data.OleDb;

using Friend;
using Friend.Common;
using Friend.PELDETRO;
using Friend.Properties;
using Friend.ECRACE;
using fenroza.Common;

namespace Friend
{
  /// <summary>
  /// The form keeps two OLE DB connections and a DataSet supplied by its creator, and does its own
  /// lookups through the first connection.
  /// </summary>
  public class Friend : Form
  {
    #region ----- 宣言部 -----

    private System.ComponentModel.IContainer components = null;
    private System.Windows.Forms.ListBox listBox1;
    private System.Windows.Forms.Label labelLimitDate;
    private System.Windows.Forms.Label label2;
    private System.Windows.Forms.TreeView treeView1;
    private System.Windows.Forms.Label label1;
    private System.Windows.Forms.Button btnJVDataF_Boot;
    private System.Windows.Forms.Label labelRaceNumber;
    private System.Windows.Forms.Label label15;
    private System.Windows.Forms.Label lblUserID;
    private System.Windows.Forms.Label label16;
    private System.Windows.Forms.Label label3;
    private System.Windows.Forms.TextBox textBox_F10;
    private System.Windows.Forms.TextBox textBox_F9;
    private System.Windows.Forms.TextBox textBox_F8;
    private System.Windows.Forms.TextBox textBox_F7;
    private System.Windows.Forms.TextBox textBox_F6;
    private System.Windows.Forms.Label label5;
    private System.Windows.Forms.TextBox textBox_F5;
    private System.Windows.Forms.TextBox textBox_F4;
    private System.Windows.Forms.TextBox textBox_F3;
    private System.Windows.Forms.RichTextBox richTextBox1;
    private System.Windows.Forms.Label label6;
    private System.Windows.Forms.Label label17;
    private System.Windows.Forms.Label label7;
    private System.Windows.Forms.Label label10;
    private System.Windows.Forms.Label label12;
    private System.Windows.Forms.TextBox textBox_F1;
    private System.Windows.Forms.Label label22;
    private System.Windows.Forms.TextBox textBox_F0;
    private System.Windows.Forms.TextBox textBox_F2;

    /// <summary>
    /// m_cn serves the schedule list, the tree, the racecourse code table and the odds count.
    /// </summary>
    private OleDbConnection m_cn;
    private OleDbConnection m_cn2;
    /// <summary>
    /// Both are replaced on every race click by SetClickInfoData, which loads the racecourse code
    /// table into them.
    /// </summary>
    private DataSet m_dataset;
    private OleDbDataAdapter m_da;
    private YsStrings m_YsStrings;
    /// <summary>
    /// Shared with the creator and passed by ref to the data-fetch dialog; Check_FriendData expects
    /// a T_Friend table with the columns 年月日, 催地, R, F00 to F10 and メッセージ.
    /// </summary>
    private DataSet m_MainFormDS;

    /// <summary>
    /// These hold the selected race as text cut from the tree path; Gappi is month plus day, e.g.
    /// "04" and "18" give "0418", which later parses to 418.
    /// </summary>
    private string m_Nen = string.Empty;
    private string m_Getsu = string.Empty;
    private string m_Hi = string.Empty;
    private string m_Gappi = string.Empty;
    private string m_RacetrackCD = string.Empty;
    private string m_RacetrackName = string.Empty;
    private string m_RaceNum = string.Empty;

    public string Nen
    {
        get { return m_Nen; }
        set { m_Nen = value; }
    }

    public string Getsu
    {
        get { return m_Getsu; }
        set { m_Getsu = value; }
    }

    public string Hi
    {
        get { return m_Hi; }
        set { m_Hi = value; }
    }

    public string Gappi
    {
        get { return m_Gappi; }
        set { m_Gappi = value; }
    }

    public string RacetrackCD
    {
        get { return m_RacetrackCD; }
        set { m_RacetrackCD = value; }
    }

    public string RacetrackName
    {
        get { return m_RacetrackName; }
        set { m_RacetrackName = value; }
    }

    public string RaceNum
    {
        get { return m_RaceNum; }
        set { m_RaceNum = value; }
    }

    #endregion


    #region ----- 初期化-----    
    /// <summary>
    /// InitializeComponent runs before the fields are set, so every control exists before Load can
    /// fire.
    /// </summary>
    public Friend(OleDbConnection cn, OleDbConnection cn2, ref DataSet dataset)
    {
      InitializeComponent();
      m_cn = cn;
      m_cn2 = cn2;
      m_YsStrings = new YsStrings();
      m_MainFormDS = dataset;
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Besides the layout, this wires the list, tree, button and Load handlers; the sample texts it
    /// sets are cleared by DeleteMessage during Load.
    /// </summary>
    private void InitializeComponent()
    {
      this.listBox1 = new System.Windows.Forms.ListBox();
      this.labelLimitDate = new System.Windows.Forms.Label();
      this.label2 = new System.Windows.Forms.Label();
      this.treeView1 = new System.Windows.Forms.TreeView();
      this.label1 = new System.Windows.Forms.Label();
      this.btnJVDataF_Boot = new System.Windows.Forms.Button();
      this.labelRaceNumber = new System.Windows.Forms.Label();
      this.label15 = new System.Windows.Forms.Label();
      this.lblUserID = new System.Windows.Forms.Label();
      this.label16 = new System.Windows.Forms.Label();
      this.label3 = new System.Windows.Forms.Label();
      this.textBox_F10 = new System.Windows.Forms.TextBox();
      this.textBox_F9 = new System.Windows.Forms.TextBox();
      this.textBox_F8 = new System.Windows.Forms.TextBox();
      this.textBox_F7 = new System.Windows.Forms.TextBox();
      this.textBox_F6 = new System.Windows.Forms.TextBox();
      this.label5 = new System.Windows.Forms.Label();
      this.textBox_F5 = new System.Windows.Forms.TextBox();
      this.textBox_F4 = new System.Windows.Forms.TextBox();
      this.textBox_F3 = new System.Windows.Forms.TextBox();
      this.richTextBox1 = new System.Windows.Forms.RichTextBox();
      this.label6 = new System.Windows.Forms.Label();
      this.label17 = new System.Windows.Forms.Label();
      this.label7 = new System.Windows.Forms.Label();
      this.label10 = new System.Windows.Forms.Label();
      this.label12 = new System.Windows.Forms.Label();
      this.textBox_F1 = new System.Windows.Forms.TextBox();
      this.label22 = new System.Windows.Forms.Label();
      this.textBox_F0 = new System.Windows.Forms.TextBox();
      this.textBox_F2 = new System.Windows.Forms.TextBox();
      this.SuspendLayout();
      // 
      // listBox1
      // 
      this.listBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left)));
      this.listBox1.FormattingEnabled = true;
      this.listBox1.ItemHeight = 12;
      this.listBox1.Location = new System.Drawing.Point(16, 105);
      this.listBox1.Name = "listBox1";
      this.listBox1.Size = new System.Drawing.Size(138, 472);
      this.listBox1.TabIndex = 0;
      this.listBox1.SelectedIndexChanged += new System.EventHandler(this.listBox1_SelectedIndexChanged);
      // 
      // labelLimitDate
      // 
      this.labelLimitDate.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.labelLimitDate.ForeColor = System.Drawing.Color.Blue;
      this.labelLimitDate.Location = new System.Drawing.Point(361, 4);
      this.labelLimitDate.Name = "labelLimitDate";
      this.labelLimitDate.Size = new System.Drawing.Size(405, 37);
      this.labelLimitDate.TabIndex = 10;
      this.labelLimitDate.Text = "使用期限は 2010/05/30 迄です。残り 110日 です";
      this.labelLimitDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // label2
      // 
      this.label2.ForeColor = System.Drawing.Color.Black;
      this.label2.Location = new System.Drawing.Point(14, 87);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(134, 14);
      this.label2.TabIndex = 12;
      this.label2.Text = "[開催日リスト]";
      this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // treeView1
      // 
      this.treeView1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left)));
      this.treeView1.HideSelection = false;
      this.treeView1.Location = new System.Drawing.Point(160, 104);
      this.treeView1.Name = "treeView1";
      this.treeView1.Size = new System.Drawing.Size(187, 473);
      this.treeView1.TabIndex = 13;
      this.treeView1.AfterCollapse += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterCollapse);
      this.treeView1.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterSelect);
      // 
      // label1
      // 
      this.label1.ForeColor = System.Drawing.Color.Black;
      this.label1.Location = new System.Drawing.Point(158, 87);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(187, 14);
      this.label1.TabIndex = 14;
      this.label1.Text = "[開催地レース番号選択]";
      this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // btnJVDataF_Boot
      // 
      this.btnJVDataF_Boot.BackColor = System.Drawing.SystemColors.Control;
      this.btnJVDataF_Boot.Location = new System.Drawing.Point(16, 43);
      this.btnJVDataF_Boot.Name = "btnJVDataF_Boot";
      this.btnJVDataF_Boot.Size = new System.Drawing.Size(138, 40);
      this.btnJVDataF_Boot.TabIndex = 33;
      this.btnJVDataF_Boot.Text = "JVデータ取得";
      this.btnJVDataF_Boot.UseVisualStyleBackColor = false;
      this.btnJVDataF_Boot.Click += new System.EventHandler(this.btnJVDataF_Boot_Click);
      // 
      // labelRaceNumber
      // 
      this.labelRaceNumber.BackColor = System.Drawing.Color.White;
      this.labelRaceNumber.Font = new System.Drawing.Font("MS UI Gothic", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.labelRaceNumber.ForeColor = System.Drawing.SystemColors.ActiveCaption;
      this.labelRaceNumber.Location = new System.Drawing.Point(360, 44);
      this.labelRaceNumber.Name = "labelRaceNumber";
      this.labelRaceNumber.Size = new System.Drawing.Size(406, 39);
      this.labelRaceNumber.TabIndex = 40;
      this.labelRaceNumber.Text = "１レース";
      this.labelRaceNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // label15
      // 
      this.label15.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label15.ForeColor = System.Drawing.Color.White;
      this.label15.Location = new System.Drawing.Point(14, 9);
      this.label15.Name = "label15";
      this.label15.Size = new System.Drawing.Size(90, 26);
      this.label15.TabIndex = 68;
      this.label15.Text = "ユーザーＩＤ：";
      this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // lblUserID
      // 
      this.lblUserID.AutoSize = true;
      this.lblUserID.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.lblUserID.ForeColor = System.Drawing.Color.Blue;
      this.lblUserID.Location = new System.Drawing.Point(99, 14);
      this.lblUserID.Name = "lblUserID";
      this.lblUserID.Size = new System.Drawing.Size(84, 16);
      this.lblUserID.TabIndex = 69;
      this.lblUserID.Text = "ユーザーＩＤ：";
      this.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // label16
      // 
      this.label16.BackColor = System.Drawing.Color.Yellow;
      this.label16.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label16.ForeColor = System.Drawing.Color.Black;
      this.label16.Location = new System.Drawing.Point(358, 469);
      this.label16.Name = "label16";
      this.label16.Size = new System.Drawing.Size(413, 50);
      this.label16.TabIndex = 75;
      this.label16.Text = "\u3000操作時間：９：３０、１１：００、１４：００（各指定時間以降に操作）";
      this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // label3
      // 
      this.label3.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label3.ForeColor = System.Drawing.Color.Black;
      this.label3.Location = new System.Drawing.Point(371, 245);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(114, 25);
      this.label3.TabIndex = 92;
      this.label3.Text = "メッセージ";
      this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // textBox_F10
      // 
      this.textBox_F10.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F10.Location = new System.Drawing.Point(719, 200);
      this.textBox_F10.Multiline = true;
      this.textBox_F10.Name = "textBox_F10";
      this.textBox_F10.Size = new System.Drawing.Size(45, 26);
      this.textBox_F10.TabIndex = 88;
      this.textBox_F10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F9
      // 
      this.textBox_F9.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F9.Location = new System.Drawing.Point(673, 200);
      this.textBox_F9.Multiline = true;
      this.textBox_F9.Name = "textBox_F9";
      this.textBox_F9.Size = new System.Drawing.Size(45, 26);
      this.textBox_F9.TabIndex = 87;
      this.textBox_F9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F8
      // 
      this.textBox_F8.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F8.Location = new System.Drawing.Point(627, 200);
      this.textBox_F8.Multiline = true;
      this.textBox_F8.Name = "textBox_F8";
      this.textBox_F8.Size = new System.Drawing.Size(45, 26);
      this.textBox_F8.TabIndex = 86;
      this.textBox_F8.Text = "C";
      this.textBox_F8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F7
      // 
      this.textBox_F7.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F7.Location = new System.Drawing.Point(581, 200);
      this.textBox_F7.Multiline = true;
      this.textBox_F7.Name = "textBox_F7";
      this.textBox_F7.Size = new System.Drawing.Size(45, 26);
      this.textBox_F7.TabIndex = 85;
      this.textBox_F7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F6
      // 
      this.textBox_F6.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F6.Location = new System.Drawing.Point(535, 200);
      this.textBox_F6.Multiline = true;
      this.textBox_F6.Name = "textBox_F6";
      this.textBox_F6.Size = new System.Drawing.Size(45, 26);
      this.textBox_F6.TabIndex = 84;
      this.textBox_F6.Text = "A";
      this.textBox_F6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // label5
      // 
      this.label5.ForeColor = System.Drawing.Color.Black;
      this.label5.Location = new System.Drawing.Point(358, 202);
      this.label5.Name = "label5";
      this.label5.Size = new System.Drawing.Size(38, 26);
      this.label5.TabIndex = 83;
      this.label5.Text = "馬番";
      this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // textBox_F5
      // 
      this.textBox_F5.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F5.Location = new System.Drawing.Point(489, 200);
      this.textBox_F5.Multiline = true;
      this.textBox_F5.Name = "textBox_F5";
      this.textBox_F5.Size = new System.Drawing.Size(45, 26);
      this.textBox_F5.TabIndex = 79;
      this.textBox_F5.Text = "４";
      this.textBox_F5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F4
      // 
      this.textBox_F4.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F4.Location = new System.Drawing.Point(443, 200);
      this.textBox_F4.Multiline = true;
      this.textBox_F4.Name = "textBox_F4";
      this.textBox_F4.Size = new System.Drawing.Size(45, 26);
      this.textBox_F4.TabIndex = 78;
      this.textBox_F4.Text = "３";
      this.textBox_F4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F3
      // 
      this.textBox_F3.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F3.Location = new System.Drawing.Point(397, 200);
      this.textBox_F3.Multiline = true;
      this.textBox_F3.Name = "textBox_F3";
      this.textBox_F3.Size = new System.Drawing.Size(45, 26);
      this.textBox_F3.TabIndex = 77;
      this.textBox_F3.Text = "１１";
      this.textBox_F3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // richTextBox1
      // 
      this.richTextBox1.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.richTextBox1.Location = new System.Drawing.Point(359, 273);
      this.richTextBox1.Name = "richTextBox1";
      this.richTextBox1.ReadOnly = true;
      this.richTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical;
      this.richTextBox1.Size = new System.Drawing.Size(409, 175);
      this.richTextBox1.TabIndex = 76;
      this.richTextBox1.Text = "選出されました！";
      // 
      // label6
      // 
      this.label6.BackColor = System.Drawing.Color.LightGreen;
      this.label6.Font = new System.Drawing.Font("MS UI Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label6.ForeColor = System.Drawing.Color.Black;
      this.label6.Location = new System.Drawing.Point(361, 93);
      this.label6.Name = "label6";
      this.label6.Size = new System.Drawing.Size(405, 36);
      this.label6.TabIndex = 93;
      this.label6.Text = "\u3000■ 資金配分をしてもトリマイの場合は見送り。";
      this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // label17
      // 
      this.label17.ForeColor = System.Drawing.Color.Black;
      this.label17.Location = new System.Drawing.Point(160, 50);
      this.label17.Name = "label17";
      this.label17.Size = new System.Drawing.Size(187, 26);
      this.label17.TabIndex = 99;
      this.label17.Text = "\u3000←JRA-VANからデータ取得";
      this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // label7
      // 
      this.label7.BackColor = System.Drawing.Color.DarkGreen;
      this.label7.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label7.ForeColor = System.Drawing.Color.White;
      this.label7.Location = new System.Drawing.Point(359, 540);
      this.label7.Name = "label7";
      this.label7.Size = new System.Drawing.Size(56, 36);
      this.label7.TabIndex = 100;
      this.label7.Text = "補足";
      this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // label10
      // 
      this.label10.BackColor = System.Drawing.Color.Beige;
      this.label10.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.label10.ForeColor = System.Drawing.Color.Black;
      this.label10.Location = new System.Drawing.Point(421, 540);
      this.label10.Name = "label10";
      this.label10.Size = new System.Drawing.Size(350, 36);
      this.label10.TabIndex = 103;
      this.label10.Text = "\u3000メッセージ欄のコメントにご注意下さい。";
      this.label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // label12
      // 
      this.label12.ForeColor = System.Drawing.Color.Black;
      this.label12.Location = new System.Drawing.Point(356, 155);
      this.label12.Name = "label12";
      this.label12.Size = new System.Drawing.Size(41, 26);
      this.label12.TabIndex = 106;
      this.label12.Text = "軸馬";
      this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // textBox_F1
      // 
      this.textBox_F1.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F1.Location = new System.Drawing.Point(397, 154);
      this.textBox_F1.Multiline = true;
      this.textBox_F1.Name = "textBox_F1";
      this.textBox_F1.Size = new System.Drawing.Size(45, 26);
      this.textBox_F1.TabIndex = 107;
      this.textBox_F1.Text = "B";
      this.textBox_F1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // label22
      // 
      this.label22.ForeColor = System.Drawing.Color.Black;
      this.label22.Location = new System.Drawing.Point(668, 155);
      this.label22.Name = "label22";
      this.label22.Size = new System.Drawing.Size(48, 26);
      this.label22.TabIndex = 113;
      this.label22.Text = "ランク";
      this.label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // textBox_F0
      // 
      this.textBox_F0.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F0.Location = new System.Drawing.Point(719, 155);
      this.textBox_F0.Multiline = true;
      this.textBox_F0.Name = "textBox_F0";
      this.textBox_F0.Size = new System.Drawing.Size(45, 26);
      this.textBox_F0.TabIndex = 114;
      this.textBox_F0.Text = "B";
      this.textBox_F0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // textBox_F2
      // 
      this.textBox_F2.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
      this.textBox_F2.Location = new System.Drawing.Point(443, 154);
      this.textBox_F2.Multiline = true;
      this.textBox_F2.Name = "textBox_F2";
      this.textBox_F2.Size = new System.Drawing.Size(45, 26);
      this.textBox_F2.TabIndex = 115;
      this.textBox_F2.Text = "B";
      this.textBox_F2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // Friend
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.BackColor = System.Drawing.Color.PaleGoldenrod;
      this.ClientSize = new System.Drawing.Size(778, 596);
      this.Controls.Add(this.textBox_F2);
      this.Controls.Add(this.textBox_F0);
      this.Controls.Add(this.label22);
      this.Controls.Add(this.textBox_F1);
      this.Controls.Add(this.label12);
      this.Controls.Add(this.label10);
      this.Controls.Add(this.label7);
      this.Controls.Add(this.label17);
      this.Controls.Add(this.label6);
      this.Controls.Add(this.label3);
      this.Controls.Add(this.textBox_F10);
      this.Controls.Add(this.textBox_F9);
      this.Controls.Add(this.textBox_F8);
      this.Controls.Add(this.textBox_F7);
      this.Controls.Add(this.textBox_F6);
      this.Controls.Add(this.label5);
      this.Controls.Add(this.textBox_F5);
      this.Controls.Add(this.textBox_F4);
      this.Controls.Add(this.textBox_F3);
      this.Controls.Add(this.richTextBox1);
      this.Controls.Add(this.label16);
      this.Controls.Add(this.lblUserID);
      this.Controls.Add(this.label15);
      this.Controls.Add(this.labelRaceNumber);
      this.Controls.Add(this.btnJVDataF_Boot);
      this.Controls.Add(this.label1);
      this.Controls.Add(this.treeView1);
      this.Controls.Add(this.label2);
      this.Controls.Add(this.labelLimitDate);
      this.Controls.Add(this.listBox1);
      this.Name = "Friend";
      this.Text = "Friend";
      this.Load += new System.EventHandler(this.Friend_Load);
      this.ResumeLayout(false);
      this.PerformLayout();
    }

    /// <summary>
    /// Runs once when the form loads: it handles the usage limit or trial mode, then clears the
    /// display and loads the schedule; any exception is logged and shown instead of being rethrown.
    /// </summary>
    private void Friend_Load(object sender, EventArgs e)
    {
      try
        {
          // The trial flag is also set further down when the limit has passed, so the next load
          // takes the else branch.
          if (!Settings.Default.OtameshiM)
          {
            //お試しモードではない
            DateTime dt;
            DateTime dtToday;
            string strLimitDate;

            //今日の日付取得
            dtToday = System.DateTime.Today;

            //利用期限を取得
            strLimitDate = string.Format("{0:yyyy/MM/dd}", Settings.Default.LimitDateTime);

            // Formatting the setting and parsing it back leaves dt at midnight of the limit day.
            if (!DateTime.TryParse(strLimitDate, out dt))
            {
              MessageBox.Show("使用期限解析エラー" + Environment.NewLine + "申し訳ございませんがアプリケーションを終了します。",
                   "システムエラー",
                   MessageBoxButtons.OK,
                   MessageBoxIcon.Error);

              // Closed once Load has returned: Mono cannot close an MDI child while Show is still creating it.
              this.BeginInvoke(new MethodInvoker(this.Close));
            }

            // Both dates are at midnight, so Days is a whole day count; a limit 15 days ahead
            // gives 15 and turns the label red, 16 days ahead gives the normal colour.
            var limitDate = dt.Subtract(dtToday);

            //利用期限が今日のものを含めて１５日以内なら警告メッセージ表示（0日は本日有効、－１日は使用不可能）
            if (int.Parse(limitDate.Days.ToString()) <= 15)
            {
              labelLimitDate.ForeColor = System.Drawing.Color.Red;

              // Zero means the limit is today and is still usable; only PaymentClass 0 sees the
              // text, any other class gets an empty label.
              if (limitDate.Days.ToString() == "0")
              {
                  //有効会員様は日付表示しない
                  if (Settings.Default.PaymentClass == 0)
                  {
                      labelLimitDate.Text = "使用期限は " + strLimitDate + " 迄です。今日で使用期限が切れます。";
                  }
                  else
                  {
                      labelLimitDate.Text = string.Empty;
                  }
              }
              else if (int.Parse(limitDate.Days.ToString()) < 0)
              {
                // A value of -3 reads as 3 days past, and the trial flag is saved so it persists
                // beyond this session.
                labelLimitDate.Text = "使用期限が " + (int.Parse(limitDate.Days.ToString()) * -1).ToString() + " 日 過ぎている為 お試しモードです。";
                Settings.Default.OtameshiM = true;
                Settings.Default.Save();
              }
              else
              {
                  //有効会員様は日付表示しない
                  if (Settings.Default.PaymentClass == 0)
                  {
                      labelLimitDate.Text = "使用期限は " + strLimitDate + " 迄です。" + Environment.NewLine + "残り " + limitDate.Days.ToString() + " 日で使用期限が切れます。";
                  }
                  else
                  {
                      labelLimitDate.Text = string.Empty;
                  }                  
              }
            }
            else
            {
                //有効会員様は日付表示しない
                if (Settings.Default.PaymentClass == 0)
                {

                    // More than 15 days remain, so the label is shown in the calmer colour, again
                    // only for PaymentClass 0.
                    labelLimitDate.ForeColor = System.Drawing.Color.YellowGreen;

                    labelLimitDate.Text = "使用期限は " + strLimitDate + " 迄です。残り " + limitDate.Days.ToString() + " 日です";

                }
                else
                {
                    labelLimitDate.Text = string.Empty;
                }
            }

            // The user id is shown only outside trial mode; trial mode shows a fixed placeholder
            // instead.
            lblUserID.Text = Settings.Default.UserId;
          }
          else
          {
            //お試しモードの場合
            labelLimitDate.ForeColor = System.Drawing.Color.Red;
            labelLimitDate.Text = "お試しモードです。";
            lblUserID.Text = "お試しユーザー";
          }

          // Clears the sample values the designer placed in the boxes before any race is chosen.
          DeleteMessage();

          GetSchedule();
        }
       catch(Exception ex)
        {
          using (LogWriter lw = new LogWriter())
          {
            lw.WriteLogFileSysError("Friend.cs:[Friend_Load関数]" + Environment.NewLine + ex.ToString());
          }

          MessageBox.Show(ex.Message);
        }
    }

    /// <summary>
    /// RaceCommon fills listBox1 from m_cn; failure is reported by the false return value and a
    /// message, not by an exception.
    /// </summary>
    private void GetSchedule()
    {
        RaceCommon raceco = new RaceCommon(m_cn);

          if (raceco.GetSchedule(listBox1) == false)
          {
              MessageBox.Show("スケジュールの取得に失敗しました。" + Environment.NewLine + "システムエラーなので開発者に連絡してください",
                    "スケジュールの取得に失敗",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information);
          }
    }
    #endregion


    /// <summary>
    /// The dialog gets the shared DataSet by ref; after it closes the schedule is reloaded so newly
    /// fetched dates show up.
    /// </summary>
    private void btnJVDataF_Boot_Click(object sender, EventArgs e)
    {
        PELDETROMainForm dlg = new PELDETROMainForm(m_cn, ref m_MainFormDS);
        dlg.ShowDialog();
        // ShowDialog does not dispose the form, so it is disposed explicitly here.
        dlg.Dispose();

        //スケジュール再描画
        GetSchedule();
    }

    // スケジュールの日付データが選択された
    private void listBox1_SelectedIndexChanged(object sender, EventArgs e)
    {
        // strYMD keeps the display text while strSCDate drops 年, 月, 日 and spaces, so a
        // "YYYY年MM月DD日" entry becomes "YYYYMMDD"; both forms go to RefreshTreeView.
        string strYMD = string.Empty;
        string strSCDate = listBox1.Text;

        if (string.IsNullOrEmpty(strSCDate) == false)
        {
            strYMD = strSCDate;
            strSCDate = strSCDate.Replace("年", "");
            strSCDate = strSCDate.Replace("月", "");
            strSCDate = strSCDate.Replace("日", "");
            strSCDate = strSCDate.Replace(" ", "");
            strSCDate = strSCDate.Trim();

            RaceCommon raceco = new RaceCommon(m_cn);

            if (raceco.RefreshTreeView(strSCDate,
                strYMD,
                treeView1,
                "Magic") == false)
            {
                MessageBox.Show("スケジュールからの開催地取得に失敗しました。" + Environment.NewLine + "システムエラーなので開発者に連絡してください",
                        "スケジュールからの開催地取得に失敗に失敗",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information);
            }
        }
    }

    /// <summary>
    /// Selecting an expanded node collapses it instead; a node whose text ends in the full-width Ｒ
    /// is a race, and anything else is expanded.
    /// </summary>
    private void treeView1_AfterSelect(object sender, TreeViewEventArgs e)
    {
        string s = string.Empty;

        if (e.Node.IsExpanded)
        {
            e.Node.Collapse(false);
            return;
        }
        else
        {
            //Rで終わっているものはレースナンバー
            s = e.Node.Text;
            if (s.Substring(s.Length - 1, 1) == "Ｒ")
            {
                // The race number is expected as two leading digits, so "11Ｒ" yields 11.
                string strRaceSu = s.Substring(0, 2);

                GetFriendResult(e.Node.FullPath,
                    int.Parse(strRaceSu));

                return;
            }
            e.Node.Expand();
            return;
        }
    }

    /// <summary>
    /// Clearing the selection after a collapse lets the same node be selected again, since
    /// AfterSelect fires only when the selection changes.
    /// </summary>
    private void treeView1_AfterCollapse(object sender, TreeViewEventArgs e)
    {
        treeView1.SelectedNode = null;
    }

    #region -- GetFriendResult    友人データ取得 --
    // 友人データ選出
    private void GetFriendResult(string strTreeViewFullPath, int iRaceNumber)
    {
        // The steps run in order and stop early: parse the path, confirm odds data exist, then
        // fill the display.
        if (string.IsNullOrEmpty(strTreeViewFullPath) == false)
        {
            Cursor.Current = Cursors.WaitCursor;

            //画面クリア
            DeleteMessage();
            // Tree path separators become spaces so SetClickInfoData can cut the pieces at fixed
            // character offsets.
            strTreeViewFullPath = strTreeViewFullPath.Replace("\\", " ");
            labelRaceNumber.Text = m_YsStrings.GetTreeViewClickRaceString(strTreeViewFullPath);

            // TreeViewのクリックしたレース情報をよみこむ
            if (SetClickInfoData(strTreeViewFullPath) == false)
            {
                Cursor.Current = Cursors.Default;
                return;
            }

            // 対象レースが、速報オッズに存在するか
            if (GetAppointmentData_Count() <= 0)
            {
                // A zero count also covers a failed query, which has already shown its own error.
                Cursor.Current = Cursors.Default;
                MessageBox.Show("選択レースのデータがありませんでした。" + Environment.NewLine + "「JVデータ取得画面 起動」ボタンでデータを取得して下さい。", "対象データなし", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            // 友人データをチェックする
            Check_FriendData(strTreeViewFullPath);

            // Forces a repaint of the filled boxes before the cursor is restored.
            Update();
            Cursor.Current = Cursors.Default;
        }
    }

    // 画面クリア
    private void DeleteMessage()
    {
        // The text colour goes back to black because Check_FriendData turns it red when it shows a
        // row.
        labelRaceNumber.Text = string.Empty;
        richTextBox1.Clear();
        richTextBox1.ForeColor = System.Drawing.Color.Black;

        textBox_F0.Text = string.Empty;
        textBox_F1.Text = string.Empty;
        textBox_F2.Text = string.Empty;
        textBox_F3.Text = string.Empty;
        textBox_F4.Text = string.Empty;
        textBox_F5.Text = string.Empty;
        textBox_F6.Text = string.Empty;
        textBox_F7.Text = string.Empty;
        textBox_F8.Text = string.Empty;
        textBox_F9.Text = string.Empty;
        textBox_F10.Text = string.Empty;
    }

    // 選択されたTreeViewノードから「年」「月日」「場コード」を取得する
    private bool SetClickInfoData(string strTreeViewFullPath)
    {
        // Returns false if any step throws, for example when the path is too short for the offsets
        // below.
        bool bResult = true;
        string filter = string.Empty;
        string strSQL = "SELECT 場コード, 競馬場名, 競馬場名２, 競馬場名３ FROM T_競馬場コード";

        try
        {
            m_dataset = new DataSet("T_Umaba");

            m_da = new OleDbDataAdapter(strSQL, m_cn);
            m_da.Fill(m_dataset, "T_Umaba");

            // Year is characters 0-3, month 6-7, day 10-11; the racecourse code is the 2
            // characters starting 7 from the end and the race number the 2 starting 3 from the
            // end, so a 30-character path gives the code at 23-24 and the race at 27-28.
            Nen = strTreeViewFullPath.Substring(0, 4);
            Getsu = strTreeViewFullPath.Substring(6, 2);
            Hi = strTreeViewFullPath.Substring(10, 2);
            Gappi = strTreeViewFullPath.Substring(6, 2) + strTreeViewFullPath.Substring(10, 2);
            RacetrackCD = strTreeViewFullPath.Substring(strTreeViewFullPath.Length - 7, 2);

            //競馬場名を取得
            filter = "場コード ='" + RacetrackCD + "'";

            // The code is matched against the loaded code table to get the racecourse name used by
            // the T_Friend filter.
            DataRow[] dr = m_dataset.Tables["T_Umaba"].Select(filter);
            if (dr.Length > 0)
            {
                RacetrackName = dr[0]["競馬場名"].ToString();
            }

            RaceNum = strTreeViewFullPath.Substring(strTreeViewFullPath.Length - 3, 2);
        }
        catch (Exception ex)
        {
            // The cursor is reset here because the caller returns at once on false.
            bResult = false;

            Cursor.Current = Cursors.Default;

            using (LogWriter lw = new LogWriter())
            {
                lw.WriteLogFileSysError("Friend.cs:[SetClickInfoData関数]" + Environment.NewLine + ex.ToString());
            }

            MessageBox.Show(ex.Message);
        }

        return bResult;
    }

    // 対象レースが、速報オッズに存在するか
    private int GetAppointmentData_Count()
    {
        // Grouping by announcement time makes the count the number of distinct odds announcements
        // stored for the race.
        OleDbDataAdapter da = null;
        DataSet ds = null;

        // Year, month-day and race number pass through int.Parse, so non-numeric text throws into
        // the catch; the racecourse code is bound to the positional "?" parameter.
        string strSQL = "SELECT T_速報オッズ単複.開催年, T_速報オッズ単複.開催月日, T_速報オッズ単複.競馬場コード, T_速報オッズ単複.レース番号, T_速報オッズ単複.発表月日時分 FROM T_速報オッズ単複 GROUP BY T_速報オッズ単複.開催年, T_速報オッズ単複.開催月日, T_速報オッズ単複.競馬場コード, T_速報オッズ単複.レース番号, T_速報オッズ単複.発表月日時分  HAVING (((T_速報オッズ単複.開催年)= " + (int.Parse(Nen)) + ") AND ((T_速報オッズ単複.開催月日)= " + (int.Parse(Gappi)) + ") AND ((T_速報オッズ単複.競馬場コード)= ?) AND ((T_速報オッズ単複.レース番号)= " + (int.Parse(RaceNum)) + ")) ORDER BY T_速報オッズ単複.発表月日時分";

        int iCount = 0;

        try
        {
            ds = new DataSet("T_FlashOddsTanFuku");
            da = new OleDbDataAdapter(strSQL, m_cn);
            da.SelectCommand.Parameters.AddWithValue("?", RacetrackCD);
            da.Fill(ds, "T_FlashOddsTanFuku");

            iCount = ds.Tables["T_FlashOddsTanFuku"].Rows.Count;
        }
        catch (Exception ex)
        {
            Cursor.Current = Cursors.Default;

            using (LogWriter lw = new LogWriter())
            {
                lw.WriteLogFileSysError("Friend.cs:[GetAppointmentData_Count関数]" + Environment.NewLine + ex.ToString());
            }

            MessageBox.Show(ex.Message);
            // Errors yield 0, which the caller treats the same as having no data.
            iCount = 0;
        }

        return iCount;
    }

    // 友人データをチェックする
    private bool Check_FriendData(string strTreeViewFullPath)
    {
        // Returns false on a date parse failure, an exception or a time check of -1 or any value
        // other than 0 and 9; returns true otherwise, whether or not anything was displayed.
        string s;
        DateTime dt;

        try
        {
            //日付取得
            s = Nen + "/" + Getsu + "/" + Hi;

            // The date text is parsed in the current culture from the year, month and day fields.
            if (!DateTime.TryParse(s, out dt))
            {
                Cursor.Current = Cursors.Default;
                MessageBox.Show("申し訳ございません。期限解析エラーです", "システムエラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // 該当レースを取得する
            string filter = string.Empty;
            DataRow[] dr = null;

            // The date goes into a DataTable #...# literal, which is read in the invariant culture.
            // The race number is passed through int.Parse, so "05" is matched as '5'.
            filter = "年月日=#" + dt.ToString("d", System.Globalization.CultureInfo.InvariantCulture) + "# and 催地 ='" + RacetrackName + "' and R='" + int.Parse(RaceNum) + "'";
            // No matching row falls through to the final return true with the cleared display left
            // empty.
            dr = m_MainFormDS.Tables["T_Friend"].Select(filter);

            if (dr.Length > 0)
            {
                //ファイルが最新か、発走時刻などの背景チェック
                int iResult = CheckTime(dt, int.Parse(RaceNum));

                // CheckTime returns -1, 0 or 9; only 9 goes on to fill the display.
                switch(iResult)
                {
                    case -1:
                        //スルー
                        return false;
                    case 0:
                        //結果がない
                        return true;
                    case 9:
                        break;
                    default:
                        return false;
                }

                 DataRow drCopy, drResult;

                 drResult = null;

                   // The helper may hand back a replacement row in drResult; only when it returns
                   // USE_EXISTING_ROW is that row shown, otherwise the row from T_Friend is used.
                   int iCheckResult;

                     //クリップボードのデータがあるか
                     //手動モードか否か
                    iCheckResult = global::Friend.Common.ElectionRaces.CheckData_Nothing2DataSet(strTreeViewFullPath, dr[0], ref drResult);

                    //手動モードでクリップボードにデータがあればそれ使用
                    if (iCheckResult == ConstantDefine.USE_EXISTING_ROW)
                    {
                        drCopy = drResult;
                    }
                    else
                    {
                        //DBからひっぱってくる
                       drCopy = dr[0];
                    }

                  Validation val = new Validation();

                    // F00 is copied whenever it is non-empty, while F01 to F10 are copied only
                    // when Validation.IsNumeric also accepts them.
                    if (string.IsNullOrEmpty(drCopy["F00"].ToString()) == false)
                    {
                        textBox_F0.Text = drCopy["F00"].ToString();
                    }
                    if (string.IsNullOrEmpty(drCopy["F01"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F01"].ToString()))
                        {
                            textBox_F1.Text = drCopy["F01"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F02"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F02"].ToString()))
                        {
                            textBox_F2.Text = drCopy["F02"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F03"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F03"].ToString()))
                        {
                            textBox_F3.Text = drCopy["F03"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F04"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F04"].ToString()))
                        {
                            textBox_F4.Text = drCopy["F04"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F05"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F05"].ToString()))
                        {
                            textBox_F5.Text = drCopy["F05"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F06"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F06"].ToString()))
                        {
                            textBox_F6.Text = drCopy["F06"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F07"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F07"].ToString()))
                        {
                            textBox_F7.Text = drCopy["F07"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F08"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F08"].ToString()))
                        {
                            textBox_F8.Text = drCopy["F08"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F09"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F09"].ToString()))
                        {
                            textBox_F9.Text = drCopy["F09"].ToString();
                        }
                    }
                    if (string.IsNullOrEmpty(drCopy["F10"].ToString()) == false)
                    {
                        if (val.IsNumeric(drCopy["F10"].ToString()))
                        {
                            textBox_F10.Text = drCopy["F10"].ToString();
                        }
                    }

                    // A message value of "0" is replaced by the fixed selection text.
                    if (drCopy["メッセージ"].ToString() == "0")
                    {
                        richTextBox1.AppendText("選出されました！");
                    }
                    else
                    {
                        richTextBox1.AppendText(drCopy["メッセージ"].ToString());
                    }
                    richTextBox1.ForeColor = Color.Red;

                    // Scrolls the read-only box to the caret position after the append.
                    richTextBox1.ScrollToCaret();

                    return true;

            }

          return true;
        }
        catch (Exception ex)
        {
            Cursor.Current = Cursors.Default;

            using (LogWriter lw = new LogWriter())
            {
                lw.WriteLogFileSysError("Friend.cs:[Check_FriendData関数]" + Environment.NewLine + ex.ToString());
            }

            MessageBox.Show(ex.Message);

            // The exception has already been logged and shown, so the caller only sees false.
            return false;
        }
    }

    // クリップボードにコピー
    private void btnClipBord1_Click(object sender, EventArgs e)
    {
        // Builds tab-separated text: the race label, then the axis line with F1, F2 and the rank
        // from F0, then the number line with F3 to F10, with a line break after each line.
        try
        {
            StringBuilder sb = new StringBuilder();

            //データ部分
            sb.Append(labelRaceNumber.Text);
            sb.Append(Environment.NewLine);

            sb.Append("軸馬");
            sb.Append("\t");
            sb.Append(textBox_F1.Text);
            sb.Append("\t");
            sb.Append(textBox_F2.Text);
            sb.Append("\t");
            sb.Append("ランク");
            sb.Append("\t");
            sb.Append(textBox_F0.Text);
            sb.Append(Environment.NewLine);

            sb.Append("馬番");
            sb.Append("\t");
            sb.Append(textBox_F3.Text);
            sb.Append("\t");
            sb.Append(textBox_F4.Text);
            sb.Append("\t");
            sb.Append(textBox_F5.Text);
            sb.Append("\t");
            sb.Append(textBox_F6.Text);
            sb.Append("\t");
            sb.Append(textBox_F7.Text);
            sb.Append("\t");
            sb.Append(textBox_F8.Text);
            sb.Append("\t");
            sb.Append(textBox_F9.Text);
            sb.Append("\t");
            sb.Append(textBox_F10.Text);
            sb.Append(Environment.NewLine);

            // Passing true asks the clipboard to keep the text after the application exits.
            Clipboard.SetDataObject(sb.ToString(), true);
        }
        catch (Exception ex)
        {
            Cursor.Current = Cursors.Default;

            using (LogWriter lw = new LogWriter())
            {
                lw.WriteLogFileSysError("Friend.cs:[btnClipBord1_Click関数]" + Environment.NewLine + ex.ToString());
            }

            MessageBox.Show(ex.Message);
        }
    }

    //締め切ったデータ、発走時刻などのチェック
    private int CheckTime(DateTime dt, int iRaceNum)
    {
        // Future race dates return 0; today or earlier must have a race number from 1 to 12, read
        // from the RaceNum field.
        var dtNow = DateTime.Today;
        if (dt <= dtNow)
        {
            switch (int.Parse(RaceNum))
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 5:
                case 6:
                case 7:
                case 8:
                case 9:
                case 10:
                case 11:
                case 12:

                    break;

                default:
                    return -1;
            }


            DateTime dt1 = System.DateTime.Now;
            DateTime dt2;
            // Builds 09:30 on the race day: checking today's race at 09:00 returns 0 and shows
            // nothing, at 10:00 it returns 9; any earlier date always returns 9.
            DateTime.TryParse(dt.ToString("yyyy/MM/dd") + " 09:30:00", out dt2);
            if (dt1 < dt2)
            {
                return 0;
            }
            return 9;
        }
        return 0;
    }


    #endregion


  }
}
