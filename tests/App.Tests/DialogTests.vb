''' <summary>
''' Drives the main window and its About, settings and print dialogs end to end, each test over a
''' freshly seeded database from NewMainHome. Event handlers are invoked by name through Click
''' rather than by real input. Message boxes are answered through Answer, and a modal dialog through
''' OnDialog, so no test blocks. The checks cover the lists, the saved categories and user, the
''' save-on-close prompt, the save result codes and the contact filter on the report.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub MainWindowListsCategoriesAndContactsAndChoosingOneSetsItsId()
        Dim main = NewMainHome()
        Assert.Equal("同事", main.LstFL.GetItemText(main.LstFL.Items(0)))
        ' The two seeded contacts in insertion order, read from subitem 1, the name column.
        Assert.Equal(New String() {"张三", "李四"}, main.LvLink.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray())
        ' Selecting the second row raises SelectedIndexChanged, which copies its LinkId "2" into
        ' LinkIdST.
        main.LvLink.Items(1).Selected = True
        Assert.Equal("2", main.LinkIdST)
        main.Close()
    End Sub

    <Fact>
    Public Sub AboutClosesOnAClickOnThePictureOrTheForm()
        For Each handler In New String() {"PictureBox1_Click", "About_Click"}
            Dim about As New 通讯录.About
            about.Show()
            ' Either handler must close and dispose the form; a fresh form is used for each one.
            Click(about, handler)
            Assert.True(about.IsDisposed)
        Next
    End Sub

    <Fact>
    Public Sub SettingsAddSaveAndDeleteACategoryAndTheMainWindowFollows()
        Dim main = NewMainHome()
        Dim dlg = OpenSettings(main)
        ' Button1_Click is expected to add a second row with FLId 2, one past the seeded category.
        Click(dlg, "Button1_Click")
        Dim rows = CType(dlg.DataGrid1.DataSource, DataView).Table.Rows
        Assert.Equal(2L, CLng(rows(1)("FLId")))
        rows(1)("FLName") = "朋友"
        ' Button3_Click saves, after which both the database and the main window's list must show
        ' two categories.
        Click(dlg, "Button3_Click")
        Assert.Equal(2, main.DB.DBList("Select * From LinkFL").Rows.Count)
        Assert.Equal(2, main.LstFL.Items.Count)

        rows(0).Delete()
        ' An unsaved delete makes Close ask to save: Cancel keeps the dialog open, then Yes saves
        ' and closes, leaving only the renamed category.
        Dim texts = Answer(Sub() dlg.Close(), DialogResult.Cancel)
        Assert.Contains("联系人分类您已做了修改，是否保存设置？", texts)
        Assert.False(dlg.IsDisposed)
        Answer(Sub() dlg.Close(), DialogResult.Yes)
        Assert.True(dlg.IsDisposed)
        Assert.Equal("朋友", main.DB.DBList("Select * From LinkFL").Rows.Cast(Of DataRow)().Single()("FLName"))
        Assert.Equal(1, main.LstFL.Items.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub ClosingSettingsWithoutSavingKeepsTheDatabase()
        Dim main = NewMainHome()
        Dim dlg = OpenSettings(main)
        Click(dlg, "Button1_Click")
        ' No discards the added row, so the database keeps its single seeded category.
        Answer(Sub() dlg.Close(), DialogResult.No)
        Assert.True(dlg.IsDisposed)
        Assert.Equal(1, main.DB.DBList("Select * From LinkFL").Rows.Count)
        main.Close()
    End Sub

    <Fact>
    Public Sub PasswordChangeNeedsTheSamePasswordTwice()
        Dim main = NewMainHome()
        Dim dlg = OpenSettings(main)
        Assert.Equal("admin", dlg.UsNoSt.Text)
        dlg.PassST.Text = "secret"
        dlg.RePassST.Text = "other"
        ' Mismatched entries must raise exactly this one message box.
        Assert.Equal(New String() {"密码确认有误。"}, Answer(Sub() Click(dlg, "Button5_Click")).ToArray())
        dlg.RePassST.Text = "secret"
        dlg.UsNameST.Text = "王五"
        Assert.Equal(New String() {"用户信息修改成功！"}, Answer(Sub() Click(dlg, "Button5_Click")).ToArray())
        Dim user = main.DB.DBList("Select * From Users").Rows(0)
        Assert.Equal("secret", user("Pass"))
        Assert.Equal("王五", user("UserName"))
        Answer(Sub() dlg.Close())
        main.Close()
    End Sub

    <Fact>
    Public Sub SaveReportsADuplicateKey()
        Dim main = NewMainHome()
        Dim fl = main.DB.DBList("Select * From LinkFL")
        ' FLId 1 repeats the seeded key, so the save must report "1".
        fl.Rows.Add(1, "重复", "")
        Assert.Equal("1", main.DB.OleDbUpDate(fl, "LinkFL", "Select * From LinkFL"))
        ' Selecting from a missing table fails another way and gives "2"; "Nothing" here is only a
        ' string.
        Assert.Equal("2", main.DB.OleDbUpDate(fl, "Nothing", "Select * From NoSuchTable"))
        main.Close()
    End Sub

    <Fact>
    Public Sub PrintFromTheMainWindowShowsTheChosenContact()
        Dim main = NewMainHome()
        main.LvLink.Items(1).Selected = True
        Dim report As String = Nothing
        ' The print dialog is modal, so it is read and closed from the timer while ShowDialog
        ' blocks.
        OnDialog(Of 通讯录.PrintLinkInfo)(Sub() Click(main, "MnuPrint_Click"), Sub(dlg)
                                                                                 report = dlg.CRP.Text
                                                                                 dlg.Close()
                                                                             End Sub)
        Assert.Contains("LinkName: 李四", report)
        Assert.Contains("Tel: 021-87654321", report)
        ' Only contact 2, chosen above, may appear in the report.
        Assert.DoesNotContain("张三", report)
        main.Close()
    End Sub
End Class
