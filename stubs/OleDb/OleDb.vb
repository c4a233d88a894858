' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider, a Windows-only engine. It
' declares OleDbConnection, OleDbCommand and OleDbDataAdapter with the members the program calls
' and hands on to SQLite (Mono.Data.Sqlite): "Data Source" names the .mdb file, which here is an
' SQLite file; it must exist, as with Jet. Jet's "DELETE * FROM" runs as "DELETE FROM", and a
' result column with no name of its own comes back as Expr1000, Expr1001, ... as Jet names it.
' The database password in the connection string has no SQLite counterpart and is ignored.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteConnection()
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            Dim file As String = ""
            For Each part As String In ConnectionString.Split(";"c)
                Dim pair As String() = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso pair(0).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    file = pair(1).Trim.Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            If Not IO.File.Exists(file) Then Throw New IO.FileNotFoundException("Could not find file '" & file & "'.", file)
            Inner.ConnectionString = "Data Source=" & file
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Inner As SqliteCommand

        Public Sub New(query As String, connection As OleDbConnection)
            Inner = New SqliteCommand(Regex.Replace(query, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase), connection.Inner)
        End Sub

        ''' <summary>Values for the ? placeholders, bound in the order they are added.</summary>
        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Function Fill(table As DataTable) As Integer
            Dim count As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.Inner)
                count = adapter.Fill(table)
            End Using
            Dim expr As Integer = 1000
            For Each column As DataColumn In table.Columns
                If Not Regex.IsMatch(column.ColumnName, "^\w+$") Then
                    column.ColumnName = "Expr" & expr
                    expr += 1
                End If
            Next
            Return count
        End Function
    End Class
End Namespace
