Public Class frmAbout
    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblSurvey.Text = String.Format("Private Colleges {0} Survey (Regional Survey Office)", gYear)
        lblVersion.Text = "Version: " & gReleaseVersion
        lblDate.Text = "Release date: " & gReleaseDate.ToString("dd MMMM yyyy")
    End Sub

    ''' <summary>
    ''' Only this window closes; the screen that opened it stays, so gStatus is not touched.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
