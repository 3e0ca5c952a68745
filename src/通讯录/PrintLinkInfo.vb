Namespace 通讯录
Public Class PrintLinkInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be assigned before the form loads, because LoadPage reads its LinkIdST to pick the
    ''' record to print.
    ''' </summary>
    Public MT As MainHome


#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

#End Region

    Private Sub PrintLinkInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadPage()
    End Sub
    Private Sub LoadPage()
        Dim Rt As New LinkManPrint
        Dim i As Integer
        Dim U As New CrystalDecisions.Shared.TableLogOnInfo
        ' Both the database name and the server name point to the same .mdb file in the
        ' application's startup folder.
        U.ConnectionInfo.DatabaseName = Application.StartupPath + "\BralatiaTXDB.mdb"
        U.ConnectionInfo.ServerName = Application.StartupPath + "\BralatiaTXDB.mdb"
        U.ConnectionInfo.UserID = ""
        U.ConnectionInfo.Password = "YOUR_DB_PASSWORD"
        ' The same logon info is applied to each table in the report.
        For i = 0 To Rt.Database.Tables.Count - 1

            Rt.Database.Tables(i).ApplyLogOnInfo(U)
        Next

        Dim str As String
        ' For example, a LinkIdST of 5 gives the formula {LinkMan.LinkId}=5.
        str = "{LinkMan.LinkId}=" & MT.LinkIdST
        CRP.SelectionFormula = str
        CRP.ReportSource = Rt
    End Sub
End Class
End Namespace
