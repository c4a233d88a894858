''' <summary>
''' Edits a grid of learner counts for the current college, campus and survey year at OccLevel 2,
''' one row per organising field (grid rows 4–15) and one column per race and gender pair (columns
''' 3–12). Loading clears that range and fills it from tbl_StudentPopulationGroupOcc. Any grid edit
''' turns the Save button yellow, and that colour is the only unsaved-changes flag. Saving deletes
''' all matching rows, inserts one row per non-blank, non-zero cell, then reloads the grid. The
''' navigation buttons ask before discarding unsaved edits, open the next form and call setStatus
''' before closing; the closing handler checks gStatus to choose between ExitProgram and
''' resetStatus.
''' </summary>
Public Class frmStudentInfo
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        ' Yellow is set only by grid_EditChange and is cleared after a successful save.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmLearnerInformation.Show()
        ' setStatus runs before Me.Close, so whatever it records is already in place when
        ' frmStudentInfo_FormClosing checks gStatus.
        setStatus()

        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmMainMenu.Show()
        setStatus()

        Me.Close()
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click

        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        ' The print margins and the header built from the college globals apply to the printout
        ' only and do not change the grid.
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Without pending edits, Save does nothing, so repeated clicks do not rewrite the table.
        If cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        SaveLearnerInformation()
        ' Reloading shows what was actually stored; cells holding 0 come back blank because no row
        ' is written for them.
        GetLearnerInformation()
        Me.Cursor = Cursors.Default


        ' Copying the main menu button's colour clears the unsaved marker.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub SaveLearnerInformation()

        ' The delete and insert pair replaces the whole OccLevel 2 set for this college, campus
        ' and year, so any cell left blank ends up with no stored row.
        ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 2 and surveyyear = " & gYear)

        Dim Col As Integer = 0
        Dim Row As Integer = 0
        Dim vCellValue As String = ""
        Dim vOrganisingFieldCD As Integer = 0
        Dim vRaceCD As Integer = 0
        Dim vgender As Integer = 0
        Dim vOrganisingFieldRowCount As Integer = 0


        ' Grid rows map to OrganisingFieldCD by subtracting 3, so row 4 becomes code 1 and row 15
        ' becomes code 12.
        For Row = 4 To 15

            vOrganisingFieldRowCount = Row - 3

            ' Odd columns are gender 1 and even columns are gender 2. The race code is (Col − 1) \
            ' 2, so column 8 gives race 3, gender 2.
            For Col = 3 To 12
                Select Case Col
                    Case 3, 5, 7, 9, 11
                        vgender = 1
                    Case 4, 6, 8, 10, 12
                        vgender = 2
                End Select
                Select Case Col
                    Case 3, 4
                        vRaceCD = 1
                    Case 5, 6
                        vRaceCD = 2
                    Case 7, 8
                        vRaceCD = 3
                    Case 9, 10
                        vRaceCD = 4
                    Case 11, 12
                        vRaceCD = 5
                End Select

                grid.Col = Col
                grid.Row = Row
                vCellValue = grid.Value.ToString

                ' Blank and "0" cells are skipped. Text that CInt cannot convert raises an
                ' exception partway through, after the delete has already run.
                If vCellValue = "" Or vCellValue = "0" Then
                Else
                    ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & vOrganisingFieldRowCount & "," & vRaceCD & "," & vgender & ", 2," & gYear & "," & CInt(vCellValue) & ")")
                End If

            Next

        Next

    End Sub

    Private Sub frmStudentInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor

        ' This clears the same range, columns 3–12 and rows 4–15, that the save loop reads.
        grid.ClearRange(3, 4, 12, 15, True)
        GetLearnerInformation()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetLearnerInformation()

        ' Clearing first makes cells with no stored row show blank instead of values left from
        ' before a save.
        grid.ClearRange(3, 4, 12, 15, True)
        Dim Dt As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 2 and surveyyear = " & gYear)
        Dim vOrganisingFieldRowCount As Integer
        Dim vGenderColumnCount As Integer
        For Each Dr As DataRow In Dt.Rows
            ' Adding 3 reverses the save mapping, so code 1 goes back to row 4.
            vOrganisingFieldRowCount = CInt(Dr("OrganisingFieldCD").ToString) + 3
            vGenderColumnCount = 0
            ' This reverses the column mapping as column = 2 × race + gender, so race 3, gender 2
            ' gives column 8. A race or gender outside 1–5 or 1–2 leaves the column at 0.
            Select Case CInt(Dr("racecd"))
                Case 1
                    If Dr("gendercd") = 1 Then
                        vGenderColumnCount = 3
                    End If
                    If Dr("gendercd") = 2 Then
                        vGenderColumnCount = 4
                    End If
                Case 2
                    If Dr("gendercd") = 1 Then
                        vGenderColumnCount = 5
                    End If
                    If Dr("gendercd") = 2 Then
                        vGenderColumnCount = 6
                    End If
                Case 3
                    If Dr("gendercd") = 1 Then
                        vGenderColumnCount = 7
                    End If
                    If Dr("gendercd") = 2 Then
                        vGenderColumnCount = 8
                    End If
                Case 4
                    If Dr("gendercd") = 1 Then
                        vGenderColumnCount = 9
                    End If
                    If Dr("gendercd") = 2 Then
                        vGenderColumnCount = 10
                    End If
                Case 5
                    If Dr("gendercd") = 1 Then
                        vGenderColumnCount = 11
                    End If
                    If Dr("gendercd") = 2 Then
                        vGenderColumnCount = 12
                    End If
            End Select
            grid.SetText(vGenderColumnCount, vOrganisingFieldRowCount, Dr("quantity").ToString)

        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmStudentRegistration.Show()
        setStatus()

        Me.Close()
    End Sub

    Private Sub frmStudentInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When gStatus is 0, closing this form ends the whole program; otherwise resetStatus is
        ' called.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any change typed into a grid cell marks the data as unsaved, even when the value ends up
        ' the same as before.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
