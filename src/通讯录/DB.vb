Imports System.Data.OleDb

Namespace 通讯录
    ''' <summary>
    ''' 数据库访问（启动目录下的 BralatiaTXDB.mdb；新建的空数据库由 BralatiaTXDB.sql 建表）
    ''' </summary>
    Public Class DB
        ''' <summary>
        ''' Opened once here and kept open; DBList and OleDbUpDate both use it.
        ''' </summary>
        Private Conn As OleDbConnection

        Public Sub New()
            Conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\BralatiaTXDB.mdb")
            Conn.Open()
            ' No user tables means a new, empty file, so the creation script runs; an existing
            ' database is left as it is.
            If Conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}).Rows.Count = 0 Then
                Dim Sql As String = IO.File.ReadAllText(IO.Path.Combine(Application.StartupPath, "BralatiaTXDB.sql"))
                Call New OleDbCommand(Sql, Conn).ExecuteNonQuery()
            End If
        End Sub

        ''' <summary>查询结果（表名为空，与表格样式的 MappingName 对应）</summary>
        Public Function DBList(ByVal Sql As String) As DataTable
            Dim Dt As New DataTable
            Call New OleDbDataAdapter(Sql, Conn).Fill(Dt)
            Return Dt
        End Function

        ''' <summary>保存表的修改：返回 "0" 成功，"1" 关键字重复，"2" 其他失败</summary>
        Public Function OleDbUpDate(ByVal Dt As DataTable, ByVal TableName As String, ByVal Sql As String) As String
            Try
                Dim Da As New OleDbDataAdapter(Sql, Conn)
                ' The builder derives INSERT, UPDATE and DELETE from Sql, so Sql must select the
                ' table being saved, with its key.
                Dim Cb As New OleDbCommandBuilder(Da)
                Da.Update(Dt)
                Return "0"
            Catch ex As ConstraintException
                ' A duplicate key arrives as ConstraintException, which is caught before the
                ' general handler; any other failure, such as a missing table, gives "2".
                Return "1"
            Catch ex As Exception
                Return "2"
            End Try
        End Function
    End Class
End Namespace
