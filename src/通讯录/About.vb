Option Strict Off
Option Explicit On
Namespace 通讯录
Partial Public Class About

    ''' <summary>
    ''' Shows an About window that closes when its picture or background is clicked, and hands the
    ''' mail and web-site labels' targets to the shell; InitializeComponent must run first so the
    ''' controls exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Clicking empty form space closes it, the same as clicking the picture.
    ''' </summary>
    Private Sub About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Close()
    End Sub

    Private Sub lblMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMail.Click
        ' The shell opens the default mail client for a mailto: address.
        System.Diagnostics.Process.Start("Mailto:service@company.example")
    End Sub

    Private Sub lblWebSite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebSite.Click
        ' The shell opens this URL in the default browser.
        System.Diagnostics.Process.Start("http://www.company.example")
    End Sub
End Class
End Namespace
