''' <summary>
''' Shows and edits a grid of student counts for the current college, campus and survey year at
''' occupational level 6, stored in tbl_StudentPopulationGroupOcc. Rows 4 to 15 stand for organising
''' field codes 1 to 12. Columns 3 to 12 pair each race code from 1 to 5 with gender code 1, then 2.
''' Any edit turns the save button yellow, and that colour is the only unsaved-changes flag the
''' navigation buttons check. Saving replaces all matching records and then reloads the grid from
''' the table.
''' </summary>
Public Class frmStudentRegistration4

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        ' A yellow save button means the grid changed since the last load or save. Declining the
        ' prompt keeps the user on this form.
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmStudentRegistration3.Show()
        ' setStatus runs before Close, so whatever it changes is already in place when the
        ' FormClosing handler tests gStatus.
        Call setStatus()
        Call Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmMainMenu.Show()
        Call setStatus()
        Call Close()
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If cmdSave.BackColor = Color.Yellow Then
            Cursor = Cursors.WaitCursor
            Call SaveLearnerInformation()
            ' Reloading after the save makes the grid show exactly what was stored, so cells saved
            ' as 0 come back blank.
            Call GetLearnerInformation()
            Cursor = Cursors.Default
            ' Copying another button's colour clears the unsaved flag.
            cmdSave.BackColor = cmdMainMenu.BackColor
        End If
    End Sub

    Private Sub frmStudentRegistration4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName
        Cursor = Cursors.WaitCursor

        grid.ClearRange(3, 4, 12, 15, True)

        Call GetLearnerInformation()
        Cursor = Cursors.Default
    End Sub

    Private Sub GetLearnerInformation()
        ' Clearing first makes cells with no matching record show blank instead of keeping old
        ' values.
        grid.ClearRange(3, 4, 12, 15, True)

        Dim rsGet As DataTable
        rsGet = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 6 and surveyyear = " & gYear)

        For Each rowGet As DataRow In rsGet.Rows
            ' A field code maps to its grid row by adding 3, so code 5 goes to row 8.
            Dim intOGF As Integer = CInt(rowGet("OrganisingFieldCD").ToString) + 3
            Dim intCol As Integer = 0
            ' Each race code takes two adjacent columns, with gender 1 on the left. Race 3 with
            ' gender 2 gives column 8.
            Select Case CInt(rowGet("racecd"))
                Case 1
                    If rowGet("gendercd") = 1 Then intCol = 3
                    If rowGet("gendercd") = 2 Then intCol = 4
                Case 2
                    If rowGet("gendercd") = 1 Then intCol = 5
                    If rowGet("gendercd") = 2 Then intCol = 6
                Case 3
                    If rowGet("gendercd") = 1 Then intCol = 7
                    If rowGet("gendercd") = 2 Then intCol = 8
                Case 4
                    If rowGet("gendercd") = 1 Then intCol = 9
                    If rowGet("gendercd") = 2 Then intCol = 10
                Case 5
                    If rowGet("gendercd") = 1 Then intCol = 11
                    If rowGet("gendercd") = 2 Then intCol = 12
            End Select
            Call grid.SetText(intCol, intOGF, rowGet("quantity").ToString)
        Next
    End Sub

    Private Sub SaveLearnerInformation()
        ' Deleting this college, campus, level and year first makes the table match the grid once
        ' the inserts below run.
        Call ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 6 and surveyyear = " & gYear)

        Dim intCol As Integer = 0
        Dim intRow As Integer = 0
        Dim strValue As String = ""
        Dim intOGF As Integer = 0
        Dim intRace As Integer = 0
        Dim intGender As Integer = 0
        Dim intOGFID As Integer = 0

        For intRow = 4 To 15
            ' This reverses the load mapping, so row 10 gives field code 7.
            intOGFID = intRow - 3
            For intCol = 3 To 12

                ' Odd columns are gender 1 and even columns are gender 2. The next Select maps
                ' each column pair to a race from 1 to 5, so column 7 is race 3, gender 1.
                Select Case intCol
                    Case 3, 5, 7, 9, 11
                        intGender = 1
                    Case 4, 6, 8, 10, 12
                        intGender = 2
                End Select

                Select Case intCol
                    Case 3, 4
                        intRace = 1
                    Case 5, 6
                        intRace = 2
                    Case 7, 8
                        intRace = 3
                    Case 9, 10
                        intRace = 4
                    Case 11, 12
                        intRace = 5
                End Select


                grid.Col = intCol
                grid.Row = intRow
                strValue = grid.Value.ToString


                ' Blank and zero cells produce no record. A cell in column 7, row 10 holding 12
                ' inserts field 7, race 3, gender 1, quantity 12.
                If strValue = "" Or strValue = "0" Then
                Else
                    Call ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & intOGFID & "," & intRace & "," & intGender & ", 6," & gYear & "," & CInt(strValue) & ")")
                End If
            Next
        Next
    End Sub
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmStudentRegistration5.Show()
        Call setStatus()
        Call Close()
    End Sub

    Private Sub frmStudentRegistration4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A zero gStatus ends the program; any other value is reset instead.
        If gStatus = 0 Then
            Call ExitProgram()
        Else
            Call resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' The save and navigation handlers read this colour as the unsaved flag.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
