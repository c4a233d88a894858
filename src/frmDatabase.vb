' Creates a new database by copying the year's template, PrivateCollege followed by gYear with the
' .mdb extension, from the program folder into DatabasePath under a name the user types. It then
' records that file as CurrentDatabase and opens frmAddCollege. Cancel ends the program after
' confirmation.
Imports System.Windows.Forms.Application
Imports System.IO

Public Class frmDatabase

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If ShowQuestion("Are you sure you want to exit the program?", "User Question?") Then
            ExitProgram()
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            Cursor = Cursors.WaitCursor
            Dim DirectoryPath As String = Application.StartupPath
            Dim DestinationDirectoryPath As String = DatabasePath

            ' The trimmed name plus .mdb is used for the existence check, the copy target and
            ' CurrentDatabase, so all three point to one file.
            Dim FileName As String = Trim(txtDatabaseName.Text) & ".mdb"

            ' An existing file is never overwritten. The user is told, the box is cleared and
            ' focus returns to it for another name.
            If Not File.Exists(DatabasePath & "\" & Trim(txtDatabaseName.Text) & ".mdb") Then

                Dim templateFile As New IO.FileInfo(Application.StartupPath & String.Format("\PrivateCollege{0}.mdb", gYear.ToString))

                Try
                    templateFile.CopyTo(Path.Combine(DestinationDirectoryPath, FileName))
                Catch ex As Exception
                    LogError(ex, "")
                    ShowError("The application has experienced an ERROR." & vbCrLf & _
                              "It failed to create a database file in " & DestinationDirectoryPath & ".Check the log file for details.", "Error Message")

                    ' Leaving here skips setting CurrentDatabase and opening frmAddCollege after
                    ' a failed copy.
                    Cursor = Cursors.Default
                    Exit Sub
                End Try

                ' Set only after the copy succeeds.
                CurrentDatabase = DatabasePath & "\" & Trim(txtDatabaseName.Text) & ".mdb"

            Else
                ShowError("The database name already exists. Please supply another name.", "Error Message")
                txtDatabaseName.Clear()
                txtDatabaseName.Focus()
                Cursor = Cursors.Default
                Exit Sub
            End If

            frmAddCollege.Show()
            Me.Close()
        Catch ex As Exception
            LogError(ex, "")
            Throw
        End Try
    End Sub

    Private Sub frmDatabase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.Default
    End Sub


End Class
