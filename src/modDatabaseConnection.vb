' Opens OLE DB connections to the database file named by CurrentDatabase and runs parameterised
' commands against it. ExecuteNonResultQuery and ExecuteResultQuery each build, open and close
' their own connection per call. They bind the ParamArray values by position. On failure they log
' the query text through LogError, show an error box and rethrow. OpenCon works on the shared cn
' instead, opening it and at once closing it through CloseCon, with a message box for each step.
Imports System.Data.OleDb
Module modDatabaseConnection
    ''' <summary>
    ''' Shared connection used only by OpenCon and CloseCon; the query helpers never touch it.
    ''' </summary>
    Public cn = New OleDb.OleDbConnection
    Public Sub OpenCon()
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentDatabase & ";Persist Security Info=True;Jet OLEDB:Database Password=<database-password>"
        Try
            cn.Open()
            MsgBox("Opened")
            CloseCon()
        Catch ex As Exception
            ' The error is logged and shown, then rethrown so the caller still sees the original
            ' exception.
            LogError(ex)
            MsgBox("Could not open connection")
            Throw
        End Try
    End Sub
    Public Sub CloseCon()
        Try
            cn.Close()
            MsgBox("closed")
        Catch ex As Exception
            LogError(ex)
            MsgBox("Could not close connection")
        End Try
    End Sub
    Public Sub ExecuteNonResultQuery(query As String, ParamArray values() As Object)
        Using newcon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentDatabase & ";Persist Security Info=True;Jet OLEDB:Database Password=<database-password>")
            Try
                newcon.Open()
                Using comm = New OleDbCommand(query, newcon)
                    ' Values for the query's ? placeholders, in order.
                    For Each v In values
                        ' OLE DB binds by position, so the empty name does not matter;
                        ' AddWithValue infers the parameter type from each value's runtime type.
                        comm.Parameters.AddWithValue("", v)
                    Next
                    comm.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                LogError(ex, query)
                ShowError("An ERROR has occured. Please check the log file for details.")
                Throw ex
            Finally
                ' Runs on both success and failure, after the catch block has rethrown.
                newcon.Close()
            End Try
        End Using
    End Sub
    Public Function ExecuteResultQuery(query As String, ParamArray values() As Object) As DataTable
        Using newcon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentDatabase & ";Persist Security Info=True;Jet OLEDB:Database Password=<database-password>")
            Try
                newcon.Open()
                Using comm = New OleDbCommand(query, newcon)
                    For Each v In values
                        comm.Parameters.AddWithValue("", v)
                    Next
                    Dim da = New OleDbDataAdapter
                    da.SelectCommand = comm
                    Dim dt = New DataTable("Results")
                    ' The connection is already open, so Fill leaves it open; with no matching
                    ' rows dt still gets its columns but no rows.
                    da.Fill(dt)
                    ' Returning from inside the Using and Try still runs Finally and disposes the
                    ' command before the caller gets dt.
                    Return dt
                End Using
            Catch ex As Exception
                LogError(ex, query)
                ShowError("An ERROR has occured. Please check the log file for details.")
                Throw ex
            Finally
                newcon.Close()
            End Try
        End Using
    End Function
    Public Function safesql(str As String) As String
        ' Doubles each apostrophe so the text can sit inside a single-quoted SQL literal, e.g.
        ' it's becomes it''s.
        str = str.Replace("'", "''")
        Return str
    End Function
End Module
