/*
 * Shows a fixed-size version dialog: the Load handler fills both read-only text boxes, the close
 * button closes the form, and double-clicking the form toggles a hidden picture.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;


namespace Friend
{
	public class VersionForm : Form
	{
		private System.ComponentModel.IContainer components;
		public VersionForm()
		{
			InitializeComponent();
		}
		private void _buttonClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

        private void VersionForm_Load(object sender, System.EventArgs e)
        {
            // Replaces the text set in InitializeComponent, since Load runs after the controls are
            // created.
            _textBox.Text = "競馬の友（＾＾）" + "\r\n"+ "Version 2.1.1.T";
            _textBox2.Text = "Release 2013/05/01";
        }

        private void VersionForm_DoubleClick(object sender, EventArgs e)
        {
            // The picture starts hidden, so the first double-click shows it and the next one hides
            // it again.
            if (pictureBox1.Visible == false)
            {
                pictureBox1.Visible = true;
            }
            else
            {
                pictureBox1.Visible = false;
            }
        }

        // この呼び出しは、Windows フォーム デザイナで必要です。
        private Button _buttonClose;
        private TextBox _textBox;
        private PictureBox pictureBox1;
        private TextBox _textBox2;

        /// <summary>
        /// 使用されているリソースに後処理を実行します。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            // components is never assigned in this class, so only base.Dispose does any work here.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。コード・エディタでこのコードを変更しないください。
        /// </summary>
        private void InitializeComponent()
        {
            this._buttonClose = new System.Windows.Forms.Button();
            this._textBox = new System.Windows.Forms.TextBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this._textBox2 = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // _buttonClose
            // 
            this._buttonClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this._buttonClose.Location = new System.Drawing.Point(259, 124);
            this._buttonClose.Name = "_buttonClose";
            this._buttonClose.Size = new System.Drawing.Size(75, 23);
            this._buttonClose.TabIndex = 0;
            this._buttonClose.Text = "閉じる";
            this._buttonClose.UseVisualStyleBackColor = true;
            this._buttonClose.Click += new System.EventHandler(this._buttonClose_Click);
            // 
            // _textBox
            // 
            this._textBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._textBox.Font = new System.Drawing.Font("MS UI Gothic", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this._textBox.Location = new System.Drawing.Point(12, 24);
            this._textBox.Multiline = true;
            this._textBox.Name = "_textBox";
            this._textBox.ReadOnly = true;
            this._textBox.Size = new System.Drawing.Size(213, 67);
            this._textBox.TabIndex = 4;
            this._textBox.TabStop = false;
            this._textBox.Text = "Friend";
            // 
            // pictureBox1
            // 
            this.pictureBox1.ErrorImage = null;
            this.pictureBox1.Image = global::Friend.Properties.Resources.Tree;
            this.pictureBox1.Location = new System.Drawing.Point(231, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(103, 106);
            this.pictureBox1.TabIndex = 5;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Visible = false;
            // 
            // _textBox2
            // 
            this._textBox2.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._textBox2.Font = new System.Drawing.Font("MS UI Gothic", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this._textBox2.Location = new System.Drawing.Point(12, 97);
            this._textBox2.Multiline = true;
            this._textBox2.Name = "_textBox2";
            this._textBox2.ReadOnly = true;
            this._textBox2.Size = new System.Drawing.Size(213, 34);
            this._textBox2.TabIndex = 6;
            this._textBox2.TabStop = false;
            this._textBox2.Text = "Friend";
            // 
            // VersionForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(346, 164);
            this.Controls.Add(this._textBox2);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this._textBox);
            this.Controls.Add(this._buttonClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(352, 191);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(352, 191);
            this.Name = "VersionForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Version";
            this.Load += new System.EventHandler(this.VersionForm_Load);
            this.DoubleClick += new System.EventHandler(this.VersionForm_DoubleClick);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
