Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Answers the message boxes a UI action raises, so that it does not block a test.</summary>
Public Module Ui
    ''' <summary>
    ''' Answers each message box shown while action runs with the next value from answers, or OK
    ''' once they run out, and returns the box texts in the order they were shown.
    ''' </summary>
    Public Function Answer(ByVal action As Action, ByVal ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim queue As New Queue(Of DialogResult)(answers)
        WhileShown(Of Form)(action, Function(f)
                                        ' Picks out the message box form by its type name and
                                        ' reads its private text field by reflection; both are
                                        ' internals of the WinForms implementation in use.
                                        If f.GetType().Name <> "MessageBoxForm" Then Return False
                                        Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        texts.Add(CStr(field.GetValue(f)))
                                        ' Setting DialogResult on the modal box closes it and
                                        ' hands that value back to the MessageBox.Show call.
                                        f.DialogResult = If(queue.Count > 0, queue.Dequeue(), DialogResult.OK)
                                        Return True
                                    End Function)
        Return texts
    End Function

    ''' <summary>Runs act on the dialog of type T once open shows it.</summary>
    Public Sub OnDialog(Of T As Form)(ByVal open As Action, ByVal act As Action(Of T))
        ' The flag makes act run only once, even if the dialog is still visible on a later tick.
        Dim done As Boolean = False
        WhileShown(Of T)(open, Function(f)
                                   If done Then Return False
                                   done = True
                                   act(f)
                                   Return True
                               End Function)
    End Sub

    ''' <summary>Runs action while a timer hands each shown form of type T to handle.</summary>
    Private Sub WhileShown(Of T As Form)(ByVal action As Action, ByVal handle As Func(Of T, Boolean))
        ' A WinForms timer ticks on the UI thread, so it fires inside a modal dialog's message
        ' loop or during Pump's DoEvents, every 50 ms.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub(s, e)
                                   For Each f As Form In Application.OpenForms
                                       ' A True from handle ends this tick's scan right after a
                                       ' form may have been closed, so at most one form is handled
                                       ' per tick.
                                       If TypeOf f Is T AndAlso f.Visible AndAlso handle(CType(f, T)) Then Exit For
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
            ' Pumping after action lets forms shown by non-modal work be handled before the timer
            ' stops.
            Pump()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Sub

    Public Sub Pump()
        ' About 200 ms of message processing, spanning several 50 ms timer ticks.
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Public Sub Click(ByVal owner As Object, ByVal handler As String)
        ' Finds the handler by name, public or not, and calls it with owner as sender and empty
        ' event args; a misspelt name makes GetMethod return Nothing and the call fail.
        owner.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(owner, New Object() {owner, EventArgs.Empty})
    End Sub

    ''' <summary>The main window over a new database holding two contacts and one category.</summary>
    Public Function NewMainHome() As 通讯录.MainHome
        ' Deleting the file first means DB's constructor finds no tables and runs the creation
        ' script, so every test starts from the same data.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "BralatiaTXDB.mdb"))
        Dim db As New 通讯录.DB
        Dim links As DataTable = db.DBList("Select * From LinkMan")
        ' Columns by position: id, an unset second column, name, phone, email, address.
        links.Rows.Add(1, Nothing, "张三", "010-12345678", "zhang@example.com", "北京")
        links.Rows.Add(2, Nothing, "李四", "021-87654321", "li@example.com", "上海")
        db.OleDbUpDate(links, "LinkMan", "Select * From LinkMan")
        Dim fl As DataTable = db.DBList("Select * From LinkFL")
        fl.Rows.Add(1, "同事", "公司")
        db.OleDbUpDate(fl, "LinkFL", "Select * From LinkFL")
        ' The window is created after seeding so that its Load lists these rows; Show and Pump let
        ' Load run.
        Dim main As New 通讯录.MainHome
        main.Show()
        Pump()
        Return main
    End Function

    ''' <summary>设置, opened by the main window's way: MT is the main window.</summary>
    Public Function OpenSettings(ByVal main As 通讯录.MainHome) As 通讯录.LinkFLSet
        ' Show rather than ShowDialog keeps control with the test; MT is set before showing, as in
        ' MnuSet_Click.
        Dim dlg As New 通讯录.LinkFLSet With {.MT = main}
        dlg.Show()
        Pump()
        Return dlg
    End Function
End Module
