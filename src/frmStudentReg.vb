' Shows and edits a private college campus's student registration counts for the survey year in a
' spread grid, with rows for registration types and columns for gender. The form loads saved
' counts into the grid on open and turns the Save button yellow whenever a cell is edited, using
' that colour as its unsaved-data flag. Saving replaces the stored rows for this college, campus
' and year, then reloads the grid. The navigation buttons warn about unsaved changes, then call
' setStatus before Close so that the closing handler can choose between exiting the program and
' resetting the status.
Imports PrivateCollegeSurveyTool.modGeneral
Imports PrivateCollegeSurveyTool.modDatabaseConnection
Public Class frmStudentReg
    Private Sub cmdPrevious_Click(sender As Object, e As EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStudentTotals.Show()
        ' setStatus has to run before Me.Close, because the FormClosing handler reads gStatus to
        ' choose between ExitProgram and resetStatus.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(sender As Object, e As EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrintPage_Click(sender As Object, e As EventArgs) Handles cmdPrintPage.Click
        gridStudentRegistrations.PrintOrientation = FPSpread.PrintOrientationConstants.PrintOrientationLandscape

        ' The print header combines the global college name with its EMIS number.
        gridStudentRegistrations.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString

        gridStudentRegistrations.PrintMarginTop = 530
        gridStudentRegistrations.PrintMarginLeft = 490

        gridStudentRegistrations.PrintSheet()

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' A Save button that is not yellow means nothing was edited, so the click does nothing.
        If Not cmdSave.BackColor = Color.Yellow Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        SaveRegistration()

        ' Blanks the data block (columns 3–4, rows 3–8) before reloading, so cells whose values
        ' were not stored come back empty instead of keeping stale text.
        gridStudentRegistrations.ClearRange(3, 3, 4, 8, True)
        GetRegistration()

        Me.Cursor = Cursors.Default
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub SaveRegistration()
        ' Every stored row for this college, campus and year is deleted first, and only the
        ' current grid contents are inserted again.
        ExecuteNonResultQuery("Delete * from tbl_StudentRegistration where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and surveyyear = " & gYear)
        Dim Gender As Integer = 0
        Dim RegType As Integer = 0
        Dim stringQuantity As String = ""
        Dim intQuantity As Integer = 0
        For xrow = 3 To 8
            For xcol = 3 To 4
                Select Case xcol
                    Case 3
                        Gender = 1
                    Case 4
                        Gender = 2
                End Select
                ' Row 3 maps to type 1 and row 8 to type 6; for example, row 5, column 4 is saved
                ' as RegType 3 with Gender 2.
                RegType = xrow - 2
                gridStudentRegistrations.Row = xrow
                gridStudentRegistrations.Col = xcol
                stringQuantity = gridStudentRegistrations.Value.ToString
                ' If parsing fails, as with a blank cell, intQuantity becomes 0, so the zero check
                ' below skips that cell.
                Integer.TryParse(stringQuantity, intQuantity)
                If intQuantity <> 0 Then
                    ExecuteNonResultQuery("Insert into tbl_StudentRegistration(CollegeEmisNumber,CampusEmisnumber,RegistrationTypeCD,GenderCD,SurveyYear,Quantity)" & _
                                      "VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & RegType & "," & Gender & "," & gYear & "," & intQuantity & ")")
                End If
            Next
        Next
    End Sub

    Private Sub frmStudentReg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Student Enrolment Private College: " & gCampusName
        Me.Cursor = Cursors.WaitCursor
        GetRegistration()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub GetRegistration()

        Dim Type As Integer = 0
        Dim Gender As Integer = 0

        Dim dataTable As DataTable = ExecuteResultQuery("Select * from tbl_studentregistration where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and surveyyear = " & gYear)

        For Each row As DataRow In dataTable.Rows
            ' Gender code 1 goes to column 3 and any other code goes to column 4, which reverses
            ' the mapping used in SaveRegistration.
            If row("gendercd") = 1 Then
                Gender = 3
            Else
                Gender = 4
            End If
            Type = row("registrationtypecd") + 2
            ' Zero quantities are left out, so their cells stay blank.
            If row("quantity") = 0 Then
            Else
                gridStudentRegistrations.SetText(Gender, Type, row("quantity").ToString)
            End If
        Next

        SetTableTotals()


    End Sub


    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmOccQ.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmStudentReg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' If gStatus is 0, no navigation button started this close, so the whole program exits.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub gridStudentRegistrations_EditChange(sender As Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles gridStudentRegistrations.EditChange
        ' Any edit marks the data as unsaved, which turns on both the save action and the
        ' leave-without-saving prompts.
        cmdSave.BackColor = Color.Yellow
    End Sub


End Class
