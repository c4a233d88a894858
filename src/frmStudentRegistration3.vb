''' <summary>
''' Lets the user enter, save and print student counts for occupational level 5 in a spreadsheet
''' grid, with one row per organising field and one column per race and gender pair. Loading clears
''' the grid and fills it from tbl_StudentPopulationGroupOcc for the current college, campus and
''' survey year. Saving replaces those stored rows with the grid's nonzero cells and then reloads
''' the grid. A yellow Save button acts as the unsaved-changes flag: any grid edit sets it and a
''' save clears it. While it is set, the Previous, Main Menu and Next buttons ask before leaving.
''' </summary>
Public Class frmStudentRegistration3

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion( _
                         "You have NOT saved your data" & vbNewLine & _
                         "Are you sure you want to continue without saving?", _
                         "Data has NOT been Saved") Then
                Return
            End If
        End If
        ' The next form is shown before this one closes, and setStatus runs before Close, so the
        ' closing handler sees whatever setStatus leaves in gStatus.
        frmStudentRegistration2.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion( _
                         "You have NOT saved your data" & vbNewLine & _
                         "Are you sure you want to continue without saving?", _
                         "Data has NOT been Saved") Then
                Return
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' There is nothing to save unless the grid has been edited since the last load or save.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveLearnerInformation()
        ' Reloading after the save shows what was actually stored; for example, a cell holding 0
        ' comes back blank.
        GetLearnerInformation()
        Me.Cursor = Cursors.Default

        ' Restoring the Main Menu button's colour clears the unsaved flag, so the navigation
        ' buttons stop asking.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub frmStudentRegistration3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = "Student Registration Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor
        ' This clears columns 3 to 12 and rows 4 to 15, the same block the save loop reads.
        grid.ClearRange(3, 4, 12, 15, True)

        GetLearnerInformation()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub GetLearnerInformation()

        grid.ClearRange(3, 4, 12, 15, True)

        ' Only level-5 rows for the current college, campus and survey year are loaded, which is
        ' the same set that SaveLearnerInformation deletes and rewrites.
        Dim rsTemp As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 5 and surveyyear = " & gYear)

        For Each rw As DataRow In rsTemp.Rows

            ' Organising field codes are offset by 3, so code 1 lands on grid row 4 and code 12 on
            ' row 15, matching the save loop.
            Dim iRow As Integer = (CInt(rw("OrganisingFieldCD").ToString)) + 3
            Dim iCol As Integer = 0
            ' Each race owns two adjacent columns, with gender 1 in the odd one and gender 2 in
            ' the even one; for example, race 4 with gender 2 goes to column 10. A race outside 1
            ' to 5, or a gender other than 1 or 2, leaves iCol at 0.
            Select Case CInt(rw("racecd"))
                    Case 1
                        If rw("gendercd") = 1 Then iCol = 3
                        If rw("gendercd") = 2 Then iCol = 4

                    Case 2
                        If rw("gendercd") = 1 Then iCol = 5
                        If rw("gendercd") = 2 Then iCol = 6

                    Case 3
                        If rw("gendercd") = 1 Then iCol = 7
                        If rw("gendercd") = 2 Then iCol = 8

                    Case 4
                        If rw("gendercd") = 1 Then iCol = 9
                        If rw("gendercd") = 2 Then iCol = 10

                    Case 5
                        If rw("gendercd") = 1 Then iCol = 11
                        If rw("gendercd") = 2 Then iCol = 12

                End Select

            grid.SetText(iCol, iRow, rw("quantity").ToString)
        Next

    End Sub

    Private Sub SaveLearnerInformation()
        ' All stored level-5 rows for this college, campus and year are removed first, so a cell
        ' emptied in the grid leaves no old count behind.
        ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 5 and surveyyear = " & gYear)
        Dim icol As Integer = 0
        Dim irow As Integer = 0
        Dim sCell As String = ""
        Dim iPopCode As Integer = 0
        Dim iRace As Integer = 0
        Dim iGender As Integer = 0
        Dim iOrgCode As Integer = 0

        For irow = 4 To 15
            iOrgCode = irow - 3
            For icol = 3 To 12
                ' This is the inverse of the load mapping: odd columns give gender 1 and even
                ' columns give gender 2, and each column pair gives one race. For example, column
                ' 7 gives race 3 with gender 1.
                Select Case icol
                    Case 3, 5, 7, 9, 11

                        iGender = 1
                    Case 4, 6, 8, 10, 12
                        iGender = 2
                End Select
                Select Case icol
                    Case 3, 4
                        iRace = 1
                    Case 5, 6
                        iRace = 2
                    Case 7, 8
                        iRace = 3
                    Case 9, 10
                        iRace = 4
                    Case 11, 12
                        iRace = 5
                End Select

                ' Value reads the cell selected by Col and Row, so both must be set first.
                grid.Col = icol
                grid.Row = irow
                sCell = grid.Value.ToString

                ' Blank and zero cells are skipped, so a zero count is never stored as a row.
                If sCell = "" Or sCell = "0" Then
                Else
                    ' The cells are number cells (digits only), so CInt converts each one.
                    ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & CStr(iOrgCode) & "," & CStr(iRace) & "," & CStr(iGender) & ", 5," & gYear & "," & CStr(CInt(sCell)) & ")")
                End If


            Next
        Next

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion( _
                         "You have NOT saved your data" & vbNewLine & _
                         "Are you sure you want to continue without saving?", _
                         "Data has NOT been Saved") Then
                Return
            End If
        End If
        frmStudentRegistration4.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmStudentRegistration3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A gStatus of 0 ends the whole program; any other value only resets the status for the
        ' next form.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any edit in the grid marks the data as unsaved.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
