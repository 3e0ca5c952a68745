' Stand-in for Crystal Reports (CrystalDecisions.*), a report renderer that can't be had here.
' A report names one table and its fields; the viewer reads the records that the selection
' formula {Table.Field}=value picks, from the database named by the table's log-on info, and
' shows each field as a plain text line.
Imports System.Data.OleDb

Namespace CrystalDecisions.Shared
    ''' <summary>
    ''' Mimics Crystal Reports types: once the viewer is given a ReportSource, it queries the
    ''' report's first table through OleDb, using that table's fields and log-on database, and turns
    ''' each record into text.
    ''' </summary>
    Public Class ConnectionInfo
        Public DatabaseName As String
        Public ServerName As String
        Public UserID As String
        Public Password As String
    End Class

    Public Class TableLogOnInfo
        Public ReadOnly ConnectionInfo As New ConnectionInfo()
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class Table
        Public ReadOnly Name As String
        Public ReadOnly Fields As String()
        Public LogOnInfo As CrystalDecisions.Shared.TableLogOnInfo

        Public Sub New(ByVal name As String, ByVal fields As String())
            Me.Name = name
            Me.Fields = fields
        End Sub

        Public Sub ApplyLogOnInfo(ByVal logOnInfo As CrystalDecisions.Shared.TableLogOnInfo)
            Me.LogOnInfo = logOnInfo
        End Sub
    End Class

    Public Class Database
        Public ReadOnly Tables As New List(Of Table)
    End Class

    Public Class ReportClass
        Public ReadOnly Database As New Database()

        Protected Sub New(ByVal tableName As String, ByVal ParamArray fields As String())
            Database.Tables.Add(New Table(tableName, fields))
        End Sub
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Class CrystalReportViewer
        Inherits TextBox

        Private _reportSource As Object
        Public ActiveViewIndex As Integer
        Public DisplayGroupTree As Boolean
        Public SelectionFormula As String = ""

        Public Sub New()
            Me.Multiline = True
            Me.ReadOnly = True
            Me.ScrollBars = System.Windows.Forms.ScrollBars.Both
        End Sub

        ''' <summary>Setting the report shows the records its selection formula picks.</summary>
        Public Property ReportSource() As Object
            Get
                Return _reportSource
            End Get
            Set(ByVal value As Object)
                _reportSource = value
                If value IsNot Nothing Then Text = Render(CType(value, CrystalDecisions.CrystalReports.Engine.ReportClass))
            End Set
        End Property

        Private Function Render(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportClass) As String
            Dim table As CrystalDecisions.CrystalReports.Engine.Table = report.Database.Tables(0)
            Dim sql As String = "SELECT " & String.Join(", ", table.Fields) & " FROM " & table.Name
            ' Any other formula is ignored and all records are shown, unlike Crystal Reports,
            ' which evaluates its full formula language.
            Dim m As Match = Regex.Match(SelectionFormula, "^\s*\{" & table.Name & "\.(\w+)\}\s*=\s*""?([^""]*)""?\s*$")
            If m.Success Then sql &= " WHERE " & m.Groups(1).Value & " = ?"
            Dim connection As New OleDbConnection("Data Source=" & table.LogOnInfo.ConnectionInfo.DatabaseName)
            Dim command As New OleDbCommand(sql, connection)
            If m.Success Then command.Parameters.AddWithValue("?", m.Groups(2).Value)
            Dim rows As New DataTable()
            Call New OleDbDataAdapter(command).Fill(rows)
            Dim text As New System.Text.StringBuilder()
            For Each row As DataRow In rows.Rows
                For Each field As String In table.Fields
                    text.AppendLine(field & ": " & row(field).ToString())
                Next
                text.AppendLine()
            Next
            Return text.ToString()
        End Function
    End Class
End Namespace
