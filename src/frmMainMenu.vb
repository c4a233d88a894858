''' <summary>
''' Presents a menu for the college and campus chosen earlier, read from global variables, and sends
''' the user to one of many data-entry and report forms. Most handlers show the target form, call
''' setStatus and then close this menu. The FormClosing handler runs during that Close, so it reads
''' gStatus only after setStatus has run. It calls ExitProgram when gStatus is 0 and resetStatus
''' otherwise. Two handlers choose between head-office and site variants by looking for "HEAD
''' OFFICE" in the campus text box, so Load must have filled that box first.
''' </summary>
Public Class frmMainMenu

    Private Sub frmMainMenu_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Auto-populate campus user has logged into, using global variable.
        Me.Cursor = Cursors.Default

        ' The later head-office checks read txtCampus rather than the global, so the text placed
        ' here drives which variant form opens.
        txtCollege.Text = gCollegeName
        txtCampus.Text = gCampusName

    End Sub
    Private Sub cmdReturn_Click(sender As System.Object, e As System.EventArgs) Handles cmdReturn.Click
        ' Goes back to the site menu with the same show, setStatus and close sequence as the other
        ' navigation buttons.
        frmSiteMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click

        ' Exits only when ShowQuestion returns True; declining leaves the menu open and untouched.
        If ShowQuestion("Are you sure you want to exit the program?", "User Question?") = True Then
            ExitProgram()
        End If

    End Sub

    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        ' Both EMIS codes must be nonzero; if either is 0 the click does nothing and the menu
        ' stays open.
        If gCollegeEMIS <> 0 And gCampusEMIS <> 0 Then
            ' UCase makes the match case-insensitive, e.g. "Main Head Office" becomes "MAIN HEAD
            ' OFFICE" and matches, so gHeadOffice is set to True before the next form opens.
            If UCase(txtCampus.Text).Contains("HEAD OFFICE") = True Then
                gHeadOffice = True
                frmGeneralInformation.Show()
            Else
                gHeadOffice = False
                frmGeneralInformationSite.Show()
            End If
            ' setStatus and Close sit inside the EMIS check, so a failed check skips both and no
            ' closing logic runs.
            setStatus()
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        frmStudentTotals.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        frmStudentReg.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        frmOccQ.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        frmLearnerInformation.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        frmStudentInfo.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        frmStudentRegistration.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        frmStudentRegistration2.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        frmStudentRegistration3.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button19_Click_2(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        frmStudentRegistration4.Show()
        setStatus()
        Me.Close()
    End Sub
    Private Sub Button20_Click(sender As System.Object, e As System.EventArgs) Handles Button20.Click
        frmStudentRegistration5.Show()
        setStatus()
        Me.Close()
    End Sub
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        frmStudentRegistration6.Show()
        setStatus()
        Me.Close()
    End Sub
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        frmLearnerInformationn.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        frmLearnerInformation2.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        frmStudentEnrolment.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        frmLearnerInformation3.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click
        frmSNELearners.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        frmAnnexure.Show()
        setStatus()
        Me.Close()

    End Sub
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click

        ' Uses the same case-insensitive test as Button16, but the flag is the inverse:
        ' head-office text gives Campus = False and any other text gives True. It is set before
        ' Show so the form already has it when shown.
        If UCase(txtCampus.Text).Contains("HEAD OFFICE") = True Then
            frmStaffInformation.Campus = False
        Else
            frmStaffInformation.Campus = True
        End If

        frmStaffInformation.Show()
        setStatus()
        Me.Close()

    End Sub

    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click

        frmSelectEducator.Show()
        setStatus()
        Me.Close()

    End Sub

    Private Sub Button21_Click(sender As System.Object, e As System.EventArgs) Handles Button21.Click
        ' Has no setStatus or Close, so the About form opens while this menu stays open.
        frmAbout.Show()

    End Sub

    Private Sub frmMainMenu_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, whether from the Close calls above or from the user closing the
        ' window directly, so the value of gStatus decides between exiting and resetting.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If

    End Sub

    Private Sub Button19_Click_1(sender As System.Object, e As System.EventArgs)
        frmGeneralInformation.Show()
    End Sub
End Class
