Namespace 通讯录
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class MainHome
        Inherits System.Windows.Forms.Form

        Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
        Friend WithEvents MnuSet As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents MnuPrint As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents LstFL As System.Windows.Forms.ListBox
        Friend WithEvents LvLink As System.Windows.Forms.ListView

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
            Me.MnuSet = New System.Windows.Forms.ToolStripMenuItem("设置(&S)")
            Me.MnuPrint = New System.Windows.Forms.ToolStripMenuItem("打印(&P)")
            Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem("关于(&A)")
            Me.LstFL = New System.Windows.Forms.ListBox()
            Me.LvLink = New System.Windows.Forms.ListView()
            Me.SuspendLayout()
            Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSet, Me.MnuPrint, Me.MnuAbout})
            Me.LstFL.Dock = System.Windows.Forms.DockStyle.Left
            Me.LstFL.Name = "LstFL"
            Me.LstFL.Width = 140
            Me.LvLink.Dock = System.Windows.Forms.DockStyle.Fill
            Me.LvLink.Name = "LvLink"
            Me.LvLink.View = System.Windows.Forms.View.Details
            Me.LvLink.FullRowSelect = True
            Me.LvLink.MultiSelect = False
            Me.LvLink.Columns.Add("编号", 50)
            Me.LvLink.Columns.Add("姓名", 100)
            Me.LvLink.Columns.Add("电话", 120)
            Me.LvLink.Columns.Add("邮箱", 180)
            Me.ClientSize = New System.Drawing.Size(600, 400)
            Me.Controls.Add(Me.LvLink)
            Me.Controls.Add(Me.LstFL)
            Me.Controls.Add(Me.MenuStrip1)
            Me.MainMenuStrip = Me.MenuStrip1
            Me.Name = "MainHome"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "通讯录"
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub
    End Class
End Namespace
