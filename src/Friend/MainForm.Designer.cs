namespace Friend
{
    partial class MainForm
    {
        private System.ComponentModel.IContainer components = null;
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.applicationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.FriendToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_kachiuma = new System.Windows.Forms.ToolStripSeparator();
            this.appCloseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.windowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.horizontalToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.verticalToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cascadeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.オプションOToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.optionSToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.重要サイトIToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_00 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_01 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_02 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_03 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem_04 = new System.Windows.Forms.ToolStripMenuItem();
            this.ヘルプHToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.jRAVANPToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem3 = new System.Windows.Forms.ToolStripSeparator();
            this.versionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.applicationToolStripMenuItem,
            this.windowToolStripMenuItem,
            this.オプションOToolStripMenuItem,
            this.重要サイトIToolStripMenuItem,
            this.ヘルプHToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(782, 26);
            this.menuStrip1.TabIndex = 0;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // applicationToolStripMenuItem
            // 
            this.applicationToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.FriendToolStripMenuItem,
            this.toolStripMenuItem_kachiuma,
            this.appCloseToolStripMenuItem});
            this.applicationToolStripMenuItem.Name = "applicationToolStripMenuItem";
            this.applicationToolStripMenuItem.Size = new System.Drawing.Size(134, 22);
            this.applicationToolStripMenuItem.Text = "アプリケーション(&A)";
            // 
            // FriendToolStripMenuItem
            // 
            this.FriendToolStripMenuItem.Name = "FriendToolStripMenuItem";
            this.FriendToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.FriendToolStripMenuItem.Text = "競馬の友（＾＾）(&S)...";
            this.FriendToolStripMenuItem.Click += new System.EventHandler(this.FriendToolStripMenuItem_Click);
            // 
            // toolStripMenuItem_kachiuma
            // 
            this.toolStripMenuItem_kachiuma.Name = "toolStripMenuItem_kachiuma";
            this.toolStripMenuItem_kachiuma.Size = new System.Drawing.Size(199, 6);
            // 
            // appCloseToolStripMenuItem
            // 
            this.appCloseToolStripMenuItem.Name = "appCloseToolStripMenuItem";
            this.appCloseToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.appCloseToolStripMenuItem.Text = "終了(&X)";
            this.appCloseToolStripMenuItem.Click += new System.EventHandler(this.appCloseToolStripMenuItem_Click);
            // 
            // windowToolStripMenuItem
            // 
            this.windowToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.horizontalToolStripMenuItem,
            this.verticalToolStripMenuItem,
            this.cascadeToolStripMenuItem});
            this.windowToolStripMenuItem.Name = "windowToolStripMenuItem";
            this.windowToolStripMenuItem.Size = new System.Drawing.Size(102, 22);
            this.windowToolStripMenuItem.Text = "ウィンドウ(&W)";
            // 
            // horizontalToolStripMenuItem
            // 
            this.horizontalToolStripMenuItem.Name = "horizontalToolStripMenuItem";
            this.horizontalToolStripMenuItem.Size = new System.Drawing.Size(190, 22);
            this.horizontalToolStripMenuItem.Text = "上下に並べて表示(&Z)";
            this.horizontalToolStripMenuItem.Click += new System.EventHandler(this.horizontalToolStripMenuItem_Click);
            // 
            // verticalToolStripMenuItem
            // 
            this.verticalToolStripMenuItem.Name = "verticalToolStripMenuItem";
            this.verticalToolStripMenuItem.Size = new System.Drawing.Size(190, 22);
            this.verticalToolStripMenuItem.Text = "左右に並べて表示(&V)";
            this.verticalToolStripMenuItem.Click += new System.EventHandler(this.verticalToolStripMenuItem_Click);
            // 
            // cascadeToolStripMenuItem
            // 
            this.cascadeToolStripMenuItem.Name = "cascadeToolStripMenuItem";
            this.cascadeToolStripMenuItem.Size = new System.Drawing.Size(190, 22);
            this.cascadeToolStripMenuItem.Text = "重ねて表示(&C)";
            this.cascadeToolStripMenuItem.Click += new System.EventHandler(this.cascadeToolStripMenuItem_Click);
            // 
            // オプションOToolStripMenuItem
            // 
            this.オプションOToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionSToolStripMenuItem});
            this.オプションOToolStripMenuItem.Name = "オプションOToolStripMenuItem";
            this.オプションOToolStripMenuItem.Size = new System.Drawing.Size(99, 22);
            this.オプションOToolStripMenuItem.Text = "オプション(&O)";
            // 
            // optionSToolStripMenuItem
            // 
            this.optionSToolStripMenuItem.Name = "optionSToolStripMenuItem";
            this.optionSToolStripMenuItem.Size = new System.Drawing.Size(238, 22);
            this.optionSToolStripMenuItem.Text = "全般的なオプション設定(&S)...";
            this.optionSToolStripMenuItem.Click += new System.EventHandler(this.optionSToolStripMenuItem_Click);
            // 
            // 重要サイトIToolStripMenuItem
            // 
            this.重要サイトIToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItem_00,
            this.toolStripMenuItem_01,
            this.toolStripMenuItem_02,
            this.toolStripMenuItem_03,
            this.toolStripMenuItem_04});
            this.重要サイトIToolStripMenuItem.Name = "重要サイトIToolStripMenuItem";
            this.重要サイトIToolStripMenuItem.Size = new System.Drawing.Size(95, 22);
            this.重要サイトIToolStripMenuItem.Text = "重要サイト(&I)";
            // 
            // toolStripMenuItem_00
            // 
            this.toolStripMenuItem_00.Name = "toolStripMenuItem_00";
            this.toolStripMenuItem_00.Size = new System.Drawing.Size(88, 22);
            this.toolStripMenuItem_00.Text = "　";
            this.toolStripMenuItem_00.Click += new System.EventHandler(this.toolStripMenuItem_00_Click);
            // 
            // toolStripMenuItem_01
            // 
            this.toolStripMenuItem_01.Name = "toolStripMenuItem_01";
            this.toolStripMenuItem_01.Size = new System.Drawing.Size(88, 22);
            this.toolStripMenuItem_01.Text = "　";
            this.toolStripMenuItem_01.Click += new System.EventHandler(this.toolStripMenuItem_01_Click);
            // 
            // toolStripMenuItem_02
            // 
            this.toolStripMenuItem_02.Name = "toolStripMenuItem_02";
            this.toolStripMenuItem_02.Size = new System.Drawing.Size(88, 22);
            this.toolStripMenuItem_02.Text = "　";
            this.toolStripMenuItem_02.Click += new System.EventHandler(this.toolStripMenuItem_02_Click);
            // 
            // toolStripMenuItem_03
            // 
            this.toolStripMenuItem_03.Name = "toolStripMenuItem_03";
            this.toolStripMenuItem_03.Size = new System.Drawing.Size(88, 22);
            this.toolStripMenuItem_03.Text = "　";
            this.toolStripMenuItem_03.Click += new System.EventHandler(this.toolStripMenuItem_03_Click);
            // 
            // toolStripMenuItem_04
            // 
            this.toolStripMenuItem_04.Name = "toolStripMenuItem_04";
            this.toolStripMenuItem_04.Size = new System.Drawing.Size(88, 22);
            this.toolStripMenuItem_04.Text = "　";
            this.toolStripMenuItem_04.Click += new System.EventHandler(this.toolStripMenuItem_04_Click);
            // 
            // ヘルプHToolStripMenuItem
            // 
            this.ヘルプHToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.jRAVANPToolStripMenuItem,
            this.toolStripMenuItem3,
            this.versionToolStripMenuItem});
            this.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem";
            this.ヘルプHToolStripMenuItem.Size = new System.Drawing.Size(75, 22);
            this.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)";
            // 
            // jRAVANPToolStripMenuItem
            // 
            this.jRAVANPToolStripMenuItem.Name = "jRAVANPToolStripMenuItem";
            this.jRAVANPToolStripMenuItem.Size = new System.Drawing.Size(183, 22);
            this.jRAVANPToolStripMenuItem.Text = "JRA VAN ページ(&P)";
            this.jRAVANPToolStripMenuItem.Click += new System.EventHandler(this.jRAVANPToolStripMenuItem_Click);
            // 
            // toolStripMenuItem3
            // 
            this.toolStripMenuItem3.Name = "toolStripMenuItem3";
            this.toolStripMenuItem3.Size = new System.Drawing.Size(180, 6);
            // 
            // versionToolStripMenuItem
            // 
            this.versionToolStripMenuItem.Name = "versionToolStripMenuItem";
            this.versionToolStripMenuItem.Size = new System.Drawing.Size(183, 22);
            this.versionToolStripMenuItem.Text = "バージョン情報(&J)";
            this.versionToolStripMenuItem.Click += new System.EventHandler(this.versionToolStripMenuItem_Click);
            // 
            // statusStrip1
            // 
            this.statusStrip1.Location = new System.Drawing.Point(0, 644);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(782, 22);
            this.statusStrip1.TabIndex = 1;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(782, 666);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.IsMdiContainer = true;
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "メインフォーム";
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem applicationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem FriendToolStripMenuItem;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripMenuItem windowToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem horizontalToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem verticalToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem オプションOToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ヘルプHToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem3;
        private System.Windows.Forms.ToolStripMenuItem versionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem optionSToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem_kachiuma;
        private System.Windows.Forms.ToolStripMenuItem appCloseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cascadeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem jRAVANPToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 重要サイトIToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem_00;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem_01;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem_02;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem_03;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem_04;
    }
}
