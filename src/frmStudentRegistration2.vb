''' <summary>
''' Shows and edits one grid of learner counts for the current college, campus and survey year at
''' Occlevel 4, split by race code, gender code and organising field, and stores it in
''' tbl_StudentPopulationGroupOcc. Loading and saving share one cell layout: race/gender pairs on
''' grid columns 3 to 12 and organising fields 1 to 12 on grid rows 4 to 15. Any grid edit turns the
''' Save button yellow, and that colour is the only unsaved-changes flag. Save, Previous, Next, Main
''' Menu and FormClosing all check or clear it. Each navigation handler shows the target form, calls
''' setStatus and then closes this one.
''' </summary>
Public Class frmStudentRegistration2

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdMainMenu_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        ' A yellow Save button means edits since the last save or load, so the user must confirm
        ' before leaving and losing them.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                    "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrevious_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                    "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStudentRegistration.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Only a yellow button saves, so clicking Save with no edits sends no queries.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveLearnerInformation()
        ' Reloading after the save shows exactly what was stored, so cells that were saved as
        ' blank or 0 come back empty.
        GetLearnerInformation()
        Me.Cursor = Cursors.Default
        ' Copying another button's colour clears the yellow flag.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub cmdPrintPage_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub frmStudentRegistration2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "Student Registration Private College: " & gCampusName
        Me.Cursor = Cursors.WaitCursor
        ' The cleared range has columns 3 to 12 and rows 4 to 15, the same block that
        ' GetLearnerInformation fills and SaveLearnerInformation reads.
        grid.ClearRange(3, 4, 12, 15, True)
        GetLearnerInformation()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetLearnerInformation()

        grid.ClearRange(3, 4, 12, 15, True)

        Dim dTable As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & _
                            " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 4 and surveyyear = " & gYear)
        For Each dr As DataRow In dTable.Rows

            ' The local named col is the grid row and row is the grid column, going by the
            ' ClearRange bounds. For example, OrganisingFieldCD 5 lands in grid row 8.
            Dim col As Integer = CInt(dr("OrganisingFieldCD").ToString) + 3
            Dim row As Integer = 0
            ' Each race code takes two adjacent columns, male (gendercd 1) first. For example,
            ' racecd 2 with gendercd 2 gives column 6.
            Select Case CInt(dr("racecd"))
                Case 1
                    If dr("gendercd") = 1 Then row = 3
                    If dr("gendercd") = 2 Then row = 4
                Case 2
                    If dr("gendercd") = 1 Then row = 5
                    If dr("gendercd") = 2 Then row = 6
                Case 3
                    If dr("gendercd") = 1 Then row = 7
                    If dr("gendercd") = 2 Then row = 8
                Case 4
                    If dr("gendercd") = 1 Then row = 9
                    If dr("gendercd") = 2 Then row = 10
                Case 5
                    If dr("gendercd") = 1 Then row = 11
                    If dr("gendercd") = 2 Then row = 12
            End Select

            grid.SetText(row, col, dr("quantity").ToString)
        Next

    End Sub

    ''' <summary>
    ''' Saving replaces the stored data rather than updating it: every row for this college, campus,
    ''' year and level 4 is deleted, then one row is inserted per non-empty, non-zero cell. A cell
    ''' that was cleared therefore just has no row.
    ''' </summary>
    Private Sub SaveLearnerInformation()
        'Delete data
        ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & _
                                " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 4 and surveyyear = " & gYear)

        'then insert data
        Dim row, col As Integer
        Dim value As String = ""
        Dim level, racecd, gendercd, OrganisingFieldCD As Integer

        ' The loops walk the same block the loader fills. For example, col 8 and row 6 give
        ' OrganisingFieldCD 5, gendercd 2 and racecd 2, matching the loader's mapping back to that
        ' cell.
        For col = 4 To 15
            OrganisingFieldCD = col - 3
            For row = 3 To 12

                'Set gender code
                Select Case row
                    Case 3, 5, 7, 9, 11
                        gendercd = 1
                    Case 4, 6, 8, 10, 12
                        gendercd = 2
                End Select

                'Set race code
                Select Case row
                    Case 3, 4
                        racecd = 1
                    Case 5, 6
                        racecd = 2
                    Case 7, 8
                        racecd = 3
                    Case 9, 10
                        racecd = 4
                    Case 11, 12
                        racecd = 5
                End Select

                ' This pairing has to stay the mirror of GetLearnerInformation, or counts would be
                ' saved under the wrong race, gender or field.
                grid.Col = row
                grid.Row = col
                value = grid.Value.ToString
                ' The cells are number cells (digits only), so CInt converts each one in the insert.
                If value = "" Or value = "0" Then
                    Continue For
                End If
                ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)" & _
                                        "VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & OrganisingFieldCD & "," & racecd & "," & gendercd & ", 4," & gYear & "," & CInt(value) & ")")
            Next
        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                    "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStudentRegistration3.Show()
        setStatus()
        Me.Close()
    End Sub


    Private Sub frmStudentRegistration2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' When gStatus is 0 the whole program ends, and any other value only calls resetStatus.
        ' The navigation handlers call setStatus before Close, so that order decides which branch
        ' runs.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If

    End Sub

    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any keystroke edit in the grid marks the data as unsaved.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
