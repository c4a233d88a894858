''' <summary>
''' Registers a new college: loading shows the survey year from gYear, the EMIS box accepts only
''' whole numbers, and Continue checks that the EMIS number is not already in lst_colleges before
''' inserting the college into tbl_GeneralCollegeInformation and lst_colleges, keeping EMIS and name
''' in globals, then moving on to frmSiteMenu.
''' </summary>
Public Class frmAddCollege
    Private Sub frmAddCollege_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.Default

        txtYear.Text = gYear

    End Sub

    Private Sub txtCollegeEMIS_TextChanged(sender As Object, e As EventArgs) Handles txtCollegeEMIS.TextChanged

        Try
            If txtCollegeEMIS.Text <> "" Then
                ' Assigning Text raises TextChanged again; the nested call finds nothing to strip
                ' and only repeats the number check.
                txtCollegeEMIS.Text = txtCollegeEMIS.Text.Replace(".", "")
                txtCollegeEMIS.Text = txtCollegeEMIS.Text.Replace(",", "")

                Dim x As Integer
                ' The implicit conversion throws for non-numeric or out-of-range text; clearing in
                ' the Catch re-raises the event with empty text, which the If skips.
                x = txtCollegeEMIS.Text
            End If
        Catch ex As Exception
            ShowMessage("Only numbers can be entered", "User Message")
            txtCollegeEMIS.Clear()
        End Try


    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click

        ExitApplication()

    End Sub

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click

        Me.Cursor = Cursors.WaitCursor

        If txtCollegeEMIS.Text = "" Or Trim(txtCollegeName.Text) = "" Then
            ShowMessage("You must enter both EMIS number and the Name of your college before you can continue.", "User Message")
            Me.Cursor = Cursors.Default
        Else

            Dim dt As DataTable
            dt = ExecuteResultQuery("Select collegeemisnumber from lst_colleges where collegeemisnumber = " & CInt(txtCollegeEMIS.Text))

            ' Any matching row blocks the insert, so an EMIS number is never added twice.
            If dt.Rows.Count <> 0 Then

                ShowMessage("This EMIS number already exists in the database. Please select your college from the list or enter the correct EMIS number.", "User Message")
                Me.Cursor = Cursors.Default


            Else
                gCollegeEMIS = Trim(txtCollegeEMIS.Text)

                gCollegeName = Trim(txtCollegeName.Text)

                ' The EMIS number goes in unquoted as a number.
                ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, Collegename, SurveyYear)" &
                                      "VALUES(" & gCollegeEMIS & ", '" & safesql(gCollegeName) & "'," & gYear & ")")

                ExecuteNonResultQuery("insert into lst_colleges(CollegeEmisNumber, Collegename)" &
                                      "VALUES(" & gCollegeEMIS & ", '" & safesql(gCollegeName) & "')")


                frmSiteMenu.Show()

                Me.Close()

            End If
        End If

    End Sub


End Class
