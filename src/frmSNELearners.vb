' Shows a spreadsheet grid of student counts by disability and gender, then saves it to
' tbl_SNEstudentEnrolment for the current college, campus and survey year. Grid rows 4–20 are
' disability codes 1–17; column 2 is gender code 1 and column 3 is gender code 2. Any grid edit
' turns the Save button yellow. The navigation buttons ask for confirmation while it is yellow.
' Saving deletes the stored rows, inserts each non-zero cell, then reloads the grid from the
' table.
Imports System.Data.OleDb
Public Class frmSNELearners

    Private Sub cmdPrevious_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmLearnerInformation3.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(sender As System.Object, e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        ' Only a yellow Save button, meaning an edit since the last load or save, leads to any
        ' database work.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveSNEStudents()
        ' Reloading shows what was stored, so any cell that did not parse or held zero appears
        ' blank afterwards.
        GetSNEStudents()
        Me.Cursor = Cursors.Default
        ' Copying the Next button's colour clears the unsaved mark, which the navigation handlers
        ' check.
        cmdSave.BackColor = cmdNext.BackColor
    End Sub

    Private Sub SaveSNEStudents()
        ' Deleting everything for this college, campus and year first means cells cleared to zero
        ' leave no row behind, and a second save adds no duplicates.
        ExecuteNonResultQuery("Delete * from tbl_SNEstudentEnrolment where " & _
                              "collegeemisnumber = " & gCollegeEMIS & _
                              " and campusemisnumber = " & gCampusEMIS & _
                              " and surveyyear = " & gYear)
        Dim i As Integer
        Dim genderid As Integer
        Dim disabilityID As Integer
        Dim quantity As String = ""
        For genderRow = 2 To 3
            For startrow = 4 To 20
                ' The row maps directly to the code, so row 4 gives disability 1 and row 20 gives
                ' 17.
                disabilityID = startrow - 3
                Select Case genderRow
                    Case 2
                        genderid = 1
                    Case 3
                        genderid = 2
                End Select
                grid.Row = startrow
                grid.Col = genderRow
                quantity = grid.Value.ToString
                i = 0
                ' Text that is not an integer leaves i at 0, so such a cell is skipped like an
                ' empty one.
                Integer.TryParse(quantity, i)
                If i <> 0 Then
                    ExecuteNonResultQuery("Insert into tbl_SNEstudentEnrolment(CollegeEmisNumber,CampusEmisnumber,disabilityCD,GenderCD,SurveyYear,Quantity)VALUES(" & gCollegeEMIS & _
                                          "," & gCampusEMIS & _
                                          "," & disabilityID & _
                                          "," & genderid & _
                                          "," & gYear & "," & i & ")")

                End If
            Next
        Next
    End Sub

    Private Sub GetSNEStudents()
        ' Blanks columns 2–3, rows 4–20, the same block SaveSNEStudents reads, so no stale counts
        ' stay on screen.
        grid.ClearRange(2, 4, 3, 20, True)
        Dim genderCol As Integer
        Dim disabilityRow As Integer
        Dim dtList As DataTable = ExecuteResultQuery("Select * from tbl_SNEstudentEnrolment where " & _
                              "collegeemisnumber = " & gCollegeEMIS & _
                              " and campusemisnumber = " & gCampusEMIS & _
                              " and surveyyear = " & gYear)
        For Each item As DataRow In dtList.Rows
            ' This reverses the save mapping: disabilityCD 5 lands on row 8.
            disabilityRow = (item.Item("disabilityCD") + 3)
            If item.Item("gendercd") = 1 Then
                genderCol = 2
            End If
            If item.Item("gendercd") = 2 Then
                genderCol = 3
            End If

            ' Zero quantities stay blank rather than showing 0.
            If item.Item("quantity") = 0 Then Continue For

            grid.SetText(genderCol, disabilityRow, item.Item("quantity"))
        Next
    End Sub

    Private Sub cmdPrintPage_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmAnnexure.Show()
        ' setStatus runs before Me.Close, so it finishes before FormClosing checks gStatus.
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmSNELearners_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName
        Me.Cursor = Cursors.WaitCursor
        GetSNEStudents()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmSNELearners_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' With gStatus at 0 the form is treated as closing the program; otherwise the status is
        ' reset and the next form stays open.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(sender As Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' This marks the data as unsaved, which enables Save and triggers the confirmation
        ' prompts.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cmdDefinitions_Click(sender As Object, e As EventArgs) Handles cmdDefinitions.Click
        frmDisabilities.ShowDialog()
    End Sub

End Class
