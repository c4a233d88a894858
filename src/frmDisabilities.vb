Public Class frmDisabilities
    ''' <summary>
    ''' Only this dialog closes; frmSNELearners, which opened it with ShowDialog, stays, so gStatus
    ''' is not touched.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
