Namespace 通讯录
    ''' <summary>
    ''' Edits the contact category table in a grid and the first user's record in text boxes,
    ''' loading both through MT.DB when the form opens. Category rows live in FlDt, and the grid is
    ''' bound to its default view, so grid edits go straight into that table. Saving, either from
    ''' Button3 or when confirmed on close, first commits the cell being edited, then writes FlDt
    ''' back with OleDbUpDate and calls MT.LoadLinFl. MT must be set before the form is shown,
    ''' because Load uses it at once.
    ''' </summary>
    Public Class LinkFLSet
        Public MT As MainHome
        Dim FlDt As DataTable
        Dim UsDt As New DataTable

        Public Sub New()
            MyBase.New()

            '该调用是 Windows 窗体设计器所必需的。
            InitializeComponent()

        End Sub

        Private Sub LinkFLSet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            ' Begin and end editing the current cell, then end the binding's current edit, so a
            ' value still being typed is in FlDt before GetChanges looks for changes.
            Dim col As DataGridColumnStyle = DataGrid1.TableStyles(0).GridColumnStyles(DataGrid1.CurrentCell.ColumnNumber)
            DataGrid1.BeginEdit(col, DataGrid1.CurrentRowIndex)
            DataGrid1.EndEdit(col, DataGrid1.CurrentRowIndex, False)
            Me.BindingContext(DataGrid1.DataSource).EndCurrentEdit()
            Try
                ' GetChanges returns Nothing when there are no changes, so this line throws and
                ' the empty Catch lets the form close without asking.
                If FlDt.GetChanges.Rows.Count > 0 Then
                    Select Case MsgBox("联系人分类您已做了修改，是否保存设置？", MsgBoxStyle.YesNoCancel)
                        Case MsgBoxResult.Yes
                            MT.DB.OleDbUpDate(FlDt, "LinkFL", "Select * From LinkFL")
                            MT.LoadLinFl()
                            e.Cancel = False
                        Case MsgBoxResult.No
                            e.Cancel = False
                        Case MsgBoxResult.Cancel
                            ' Cancel keeps the form open with the unsaved edits.
                            e.Cancel = True
                    End Select
                End If
            Catch ex As Exception

            End Try
        End Sub

        Private Sub LinkFLSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            LoadLinkFl()
            LoadUsInfo()
        End Sub

        Private Sub LoadLinkFl()
            FlDt = MT.DB.DBList("Select * From LinkFL")
            Dim MyDataView As DataView = FlDt.DefaultView
            ' The grid cannot add rows by itself; new rows come only from Button1, which sets
            ' their key.
            MyDataView.AllowNew = False
            DataGrid1.DataSource = MyDataView

        End Sub
        Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
            Dim fMax As Integer
            Dim Fl As DataRow = FlDt.NewRow
            ' Picks the smallest unused FLId; with existing ids 1, 2 and 4 the new row gets 3.
            For fMax = 1 To 999999
                If FlDt.Select("FLId=" & fMax.ToString).Length = 0 Then
                    Fl.Item("FLId") = fMax
                    Fl.Item("FLName") = ""
                    Fl.Item("FLTxt") = ""
                    Exit For
                End If
            Next
            FlDt.Rows.Add(Fl)
        End Sub

        Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
            DataGrid1.Focus()
            ' Deletion relies on the grid handling the Delete key for its selected rows.
            SendKeys.Send("{DEL}")
        End Sub

        Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
            ' Same cell commit as on closing, so the value being typed is saved too.
            Dim col As DataGridColumnStyle = DataGrid1.TableStyles(0).GridColumnStyles(DataGrid1.CurrentCell.ColumnNumber)
            DataGrid1.BeginEdit(col, DataGrid1.CurrentRowIndex)
            DataGrid1.EndEdit(col, DataGrid1.CurrentRowIndex, False)
            Me.BindingContext(DataGrid1.DataSource).EndCurrentEdit()
            MT.DB.OleDbUpDate(FlDt, "LinkFL", "Select * From LinkFL")
            MT.LoadLinFl()
        End Sub

        Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
            Me.Close()
        End Sub


        Private Sub LoadUsInfo()
            ' Only the first row of Users is shown and edited.
            UsDt = MT.DB.DBList("Select * From Users")
            If UsDt.Rows.Count > 0 Then
                UsNoSt.Text = UsDt.Rows(0).Item("UserNo")
                UsNameST.Text = UsDt.Rows(0).Item("UserName")
                PassST.Text = UsDt.Rows(0).Item("Pass")
            End If
        End Sub

        Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
            ' The password is saved only when the confirmation box matches; UserNo is shown but
            ' never written back.
            If RePassST.Text <> PassST.Text Then
                MsgBox("密码确认有误。")
                Exit Sub
            End If
            If UsDt.Rows.Count = 0 Then
                MsgBox("用户信息修改失败！", 48)
                Exit Sub
            End If
            UsDt.Rows(0).Item("UserName") = UsNameST.Text
            UsDt.Rows(0).Item("Pass") = PassST.Text
            Dim Pnub As String = MT.DB.OleDbUpDate(UsDt, "Users", "Select * From Users")
            ' OleDbUpDate reports "0" for success, "1" for a duplicate key and "2" for failure;
            ' any other value shows no message.
            If Pnub = "0" Then
                MsgBox("用户信息修改成功！")
            ElseIf Pnub = "1" Then
                MsgBox("数据库关键字重复！", 48)
            ElseIf Pnub = "2" Then
                MsgBox("用户信息修改失败！", 48)
            End If


        End Sub
    End Class
End Namespace
