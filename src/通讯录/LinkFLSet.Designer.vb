Namespace 通讯录
    Partial Class LinkFLSet
        Inherits System.Windows.Forms.Form

        'Form 重写 Dispose，以清理组件列表。
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Windows 窗体设计器所必需的
        Private components As System.ComponentModel.IContainer

        '注意: 以下过程是 Windows 窗体设计器所必需的
        '可以使用 Windows 窗体设计器修改它。  
        '不要使用代码编辑器修改它。
        Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
        Friend WithEvents Button1 As System.Windows.Forms.Button
        Friend WithEvents Button2 As System.Windows.Forms.Button
        Friend WithEvents Button3 As System.Windows.Forms.Button
        Friend WithEvents Button4 As System.Windows.Forms.Button
        Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
        Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
        Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
        Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
        Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
        Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
        Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents Button5 As System.Windows.Forms.Button
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents UsNoSt As System.Windows.Forms.TextBox
        Friend WithEvents PassST As System.Windows.Forms.TextBox
        Friend WithEvents RePassST As System.Windows.Forms.TextBox
        Friend WithEvents UsNameST As System.Windows.Forms.TextBox
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LinkFLSet))
            Me.DataGrid1 = New System.Windows.Forms.DataGrid()
            Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
            Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
            Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
            Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn()
            Me.Button1 = New System.Windows.Forms.Button()
            Me.Button2 = New System.Windows.Forms.Button()
            Me.Button3 = New System.Windows.Forms.Button()
            Me.Button4 = New System.Windows.Forms.Button()
            Me.TabControl1 = New System.Windows.Forms.TabControl()
            Me.TabPage1 = New System.Windows.Forms.TabPage()
            Me.TabPage2 = New System.Windows.Forms.TabPage()
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.UsNoSt = New System.Windows.Forms.TextBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Button5 = New System.Windows.Forms.Button()
            Me.PassST = New System.Windows.Forms.TextBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.RePassST = New System.Windows.Forms.TextBox()
            Me.UsNameST = New System.Windows.Forms.TextBox()
            Me.Label4 = New System.Windows.Forms.Label()
            CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.TabControl1.SuspendLayout()
            Me.TabPage1.SuspendLayout()
            Me.TabPage2.SuspendLayout()
            Me.GroupBox1.SuspendLayout()
            Me.SuspendLayout()
            '
            'DataGrid1
            '
            Me.DataGrid1.BackgroundColor = System.Drawing.Color.White
            Me.DataGrid1.CaptionVisible = False
            Me.DataGrid1.DataMember = ""
            Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Top
            Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
            Me.DataGrid1.Location = New System.Drawing.Point(0, 0)
            Me.DataGrid1.Name = "DataGrid1"
            Me.DataGrid1.Size = New System.Drawing.Size(384, 180)
            Me.DataGrid1.TabIndex = 0
            Me.DataGrid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
            '
            'DataGridTableStyle1
            '
            Me.DataGridTableStyle1.DataGrid = Me.DataGrid1
            Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3})
            Me.DataGridTableStyle1.HeaderBackColor = System.Drawing.Color.Gainsboro
            Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
            Me.DataGridTableStyle1.MappingName = ""
            '
            'DataGridTextBoxColumn1
            '
            Me.DataGridTextBoxColumn1.Alignment = System.Windows.Forms.HorizontalAlignment.Center
            Me.DataGridTextBoxColumn1.Format = ""
            Me.DataGridTextBoxColumn1.FormatInfo = Nothing
            Me.DataGridTextBoxColumn1.MappingName = "FLId"
            Me.DataGridTextBoxColumn1.NullText = ""
            Me.DataGridTextBoxColumn1.ReadOnly = True
            Me.DataGridTextBoxColumn1.Width = 0
            '
            'DataGridTextBoxColumn2
            '
            Me.DataGridTextBoxColumn2.Format = ""
            Me.DataGridTextBoxColumn2.FormatInfo = Nothing
            Me.DataGridTextBoxColumn2.HeaderText = "分类名称"
            Me.DataGridTextBoxColumn2.MappingName = "FLName"
            Me.DataGridTextBoxColumn2.NullText = ""
            Me.DataGridTextBoxColumn2.Width = 75
            '
            'DataGridTextBoxColumn3
            '
            Me.DataGridTextBoxColumn3.Format = ""
            Me.DataGridTextBoxColumn3.FormatInfo = Nothing
            Me.DataGridTextBoxColumn3.HeaderText = "分类说明"
            Me.DataGridTextBoxColumn3.MappingName = "FLTxt"
            Me.DataGridTextBoxColumn3.NullText = ""
            Me.DataGridTextBoxColumn3.Width = 250
            '
            'Button1
            '
            Me.Button1.Location = New System.Drawing.Point(56, 188)
            Me.Button1.Name = "Button1"
            Me.Button1.Size = New System.Drawing.Size(52, 24)
            Me.Button1.TabIndex = 1
            Me.Button1.Text = "添加"
            '
            'Button2
            '
            Me.Button2.Location = New System.Drawing.Point(120, 188)
            Me.Button2.Name = "Button2"
            Me.Button2.Size = New System.Drawing.Size(52, 24)
            Me.Button2.TabIndex = 1
            Me.Button2.Text = "删除"
            '
            'Button3
            '
            Me.Button3.Location = New System.Drawing.Point(208, 188)
            Me.Button3.Name = "Button3"
            Me.Button3.Size = New System.Drawing.Size(52, 24)
            Me.Button3.TabIndex = 1
            Me.Button3.Text = "保存"
            '
            'Button4
            '
            Me.Button4.Location = New System.Drawing.Point(272, 188)
            Me.Button4.Name = "Button4"
            Me.Button4.Size = New System.Drawing.Size(52, 24)
            Me.Button4.TabIndex = 1
            Me.Button4.Text = "关闭"
            '
            'TabControl1
            '
            Me.TabControl1.Controls.Add(Me.TabPage1)
            Me.TabControl1.Controls.Add(Me.TabPage2)
            Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.TabControl1.Location = New System.Drawing.Point(0, 0)
            Me.TabControl1.Name = "TabControl1"
            Me.TabControl1.SelectedIndex = 0
            Me.TabControl1.Size = New System.Drawing.Size(392, 247)
            Me.TabControl1.TabIndex = 2
            '
            'TabPage1
            '
            Me.TabPage1.Controls.Add(Me.DataGrid1)
            Me.TabPage1.Controls.Add(Me.Button1)
            Me.TabPage1.Controls.Add(Me.Button2)
            Me.TabPage1.Controls.Add(Me.Button3)
            Me.TabPage1.Controls.Add(Me.Button4)
            Me.TabPage1.Location = New System.Drawing.Point(4, 21)
            Me.TabPage1.Name = "TabPage1"
            Me.TabPage1.Size = New System.Drawing.Size(384, 222)
            Me.TabPage1.TabIndex = 0
            Me.TabPage1.Text = "联系人类别"
            '
            'TabPage2
            '
            Me.TabPage2.Controls.Add(Me.GroupBox1)
            Me.TabPage2.Location = New System.Drawing.Point(4, 21)
            Me.TabPage2.Name = "TabPage2"
            Me.TabPage2.Size = New System.Drawing.Size(384, 222)
            Me.TabPage2.TabIndex = 1
            Me.TabPage2.Text = "密码设置"
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.UsNoSt)
            Me.GroupBox1.Controls.Add(Me.Label1)
            Me.GroupBox1.Controls.Add(Me.Button5)
            Me.GroupBox1.Controls.Add(Me.PassST)
            Me.GroupBox1.Controls.Add(Me.Label2)
            Me.GroupBox1.Controls.Add(Me.Label3)
            Me.GroupBox1.Controls.Add(Me.RePassST)
            Me.GroupBox1.Controls.Add(Me.UsNameST)
            Me.GroupBox1.Controls.Add(Me.Label4)
            Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(368, 88)
            Me.GroupBox1.TabIndex = 0
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "修改密码"
            '
            'UsNoSt
            '
            Me.UsNoSt.Location = New System.Drawing.Point(68, 24)
            Me.UsNoSt.Name = "UsNoSt"
            Me.UsNoSt.ReadOnly = True
            Me.UsNoSt.Size = New System.Drawing.Size(84, 21)
            Me.UsNoSt.TabIndex = 2
            Me.UsNoSt.Text = ""
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.Location = New System.Drawing.Point(16, 28)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(48, 17)
            Me.Label1.TabIndex = 1
            Me.Label1.Text = "用户名:"
            '
            'Button5
            '
            Me.Button5.Location = New System.Drawing.Point(312, 56)
            Me.Button5.Name = "Button5"
            Me.Button5.Size = New System.Drawing.Size(48, 23)
            Me.Button5.TabIndex = 0
            Me.Button5.Text = "修改"
            '
            'PassST
            '
            Me.PassST.Location = New System.Drawing.Point(220, 24)
            Me.PassST.Name = "PassST"
            Me.PassST.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.PassST.Size = New System.Drawing.Size(84, 21)
            Me.PassST.TabIndex = 2
            Me.PassST.Text = ""
            '
            'Label2
            '
            Me.Label2.AutoSize = True
            Me.Label2.Location = New System.Drawing.Point(176, 28)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(35, 17)
            Me.Label2.TabIndex = 1
            Me.Label2.Text = "密码:"
            '
            'Label3
            '
            Me.Label3.AutoSize = True
            Me.Label3.Location = New System.Drawing.Point(156, 60)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(60, 17)
            Me.Label3.TabIndex = 1
            Me.Label3.Text = "确认密码:"
            '
            'RePassST
            '
            Me.RePassST.Location = New System.Drawing.Point(220, 56)
            Me.RePassST.Name = "RePassST"
            Me.RePassST.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
            Me.RePassST.Size = New System.Drawing.Size(84, 21)
            Me.RePassST.TabIndex = 2
            Me.RePassST.Text = ""
            '
            'UsNameST
            '
            Me.UsNameST.Location = New System.Drawing.Point(68, 56)
            Me.UsNameST.Name = "UsNameST"
            Me.UsNameST.Size = New System.Drawing.Size(84, 21)
            Me.UsNameST.TabIndex = 2
            Me.UsNameST.Text = ""
            '
            'Label4
            '
            Me.Label4.AutoSize = True
            Me.Label4.Location = New System.Drawing.Point(28, 60)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(35, 17)
            Me.Label4.TabIndex = 1
            Me.Label4.Text = "姓名:"
            '
            'LinkFLSet
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
            Me.ClientSize = New System.Drawing.Size(392, 247)
            Me.Controls.Add(Me.TabControl1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "LinkFLSet"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "设置"
            CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.TabControl1.ResumeLayout(False)
            Me.TabPage1.ResumeLayout(False)
            Me.TabPage2.ResumeLayout(False)
            Me.GroupBox1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
