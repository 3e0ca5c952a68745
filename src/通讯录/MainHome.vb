Namespace 通讯录
    ''' <summary>
    ''' 通讯录主窗口：联系人分类和联系人列表，打开设置、打印和关于窗口（对话框的 MT）
    ''' </summary>
    Public Class MainHome
        ''' <summary>
        ''' Created with the form, so the database file is opened, and its tables built if it is
        ''' empty, before Load runs.
        ''' </summary>
        Public DB As New DB
        ''' <summary>
        ''' Id of the last chosen contact, empty until one is chosen; it keeps its value when the
        ''' selection is cleared, because the handler writes it only while an item is selected.
        ''' </summary>
        Public LinkIdST As String = ""

        Private Sub MainHome_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            LoadLinFl()
            LoadLinkMan()
        End Sub

        ''' <summary>联系人分类（LinkFL）</summary>
        Public Sub LoadLinFl()
            LstFL.DisplayMember = "FLName"
            ' DisplayMember is set before DataSource so the list shows FLName, not the row;
            ' Public, unlike LoadLinkMan, so code holding this window can reload the categories.
            LstFL.DataSource = DB.DBList("Select * From LinkFL")
        End Sub

        Private Sub LoadLinkMan()
            ' Cleared first so that calling this again does not duplicate the rows.
            LvLink.Items.Clear()
            For Each Row As DataRow In DB.DBList("Select * From LinkMan").Rows
                ' The item text is LinkId, which the selection handler copies into LinkIdST;
                ' subitems 1 to 3 hold name, phone and email, and Address is not listed.
                Dim Item As ListViewItem = LvLink.Items.Add(Row("LinkId").ToString())
                Item.SubItems.Add(Row("LinkName").ToString())
                Item.SubItems.Add(Row("Tel").ToString())
                Item.SubItems.Add(Row("Email").ToString())
            Next
        End Sub

        Private Sub LvLink_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvLink.SelectedIndexChanged
            If LvLink.SelectedItems.Count > 0 Then
                LinkIdST = LvLink.SelectedItems(0).Text
            End If
        End Sub

        Private Sub MnuSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSet.Click
            Dim F As New LinkFLSet
            ' MT is set before ShowDialog so the modal dialog can reach this window; ShowDialog
            ' blocks until the dialog closes.
            F.MT = Me
            F.ShowDialog()
        End Sub

        Private Sub MnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
            Dim F As New PrintLinkInfo
            F.MT = Me
            F.ShowDialog()
        End Sub

        Private Sub MnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAbout.Click
            Dim F As New About
            F.ShowDialog()
        End Sub
    End Class
End Namespace
