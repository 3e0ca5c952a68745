Namespace 通讯录
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintLinkInfo
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CRP As CrystalDecisions.Windows.Forms.CrystalReportViewer

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CRP = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.SuspendLayout()
        '
        'CRP
        '
        Me.CRP.ActiveViewIndex = -1
        Me.CRP.DisplayGroupTree = False
        Me.CRP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CRP.Location = New System.Drawing.Point(0, 0)
        Me.CRP.Name = "CRP"
        Me.CRP.ReportSource = Nothing
        Me.CRP.Size = New System.Drawing.Size(648, 461)
        Me.CRP.TabIndex = 0
        '
        'PrintLinkInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(648, 461)
        Me.Controls.Add(Me.CRP)
        Me.Name = "PrintLinkInfo"
        Me.Text = "打印联系人信息"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
