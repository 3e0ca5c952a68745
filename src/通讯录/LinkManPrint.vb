Namespace 通讯录
    ''' <summary>
    ''' 联系人信息报表（LinkMan 表）
    ''' </summary>
    Public Class LinkManPrint
        Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

        Public Sub New()
            ' Each printed record lists these five LinkMan fields in this order.
            MyBase.New("LinkMan", "LinkId", "LinkName", "Tel", "Email", "Address")
        End Sub
    End Class
End Namespace
