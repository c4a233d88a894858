Namespace My

    Partial Friend Class MyApplication

        ' An error that no code catches is shown as .NET shows it by default; the program ends only
        ' when the user ends it there (Abort), and goes on otherwise.
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Using dialog As New ThreadExceptionDialog(e.Exception)
                e.ExitApplication = (dialog.ShowDialog() = DialogResult.Abort)
            End Using
        End Sub
    End Class
End Namespace
