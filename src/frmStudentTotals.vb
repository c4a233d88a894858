Public Class frmStudentTotals
    ' Table 2.2 (South African students, grid row 4) and Table 2.3 (foreign students, grid row 5)
    ' by GenderCD in columns 3 and 4. SetInternationalTotals sums these rows for Annexure A.

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        ' Campus is set before Show so the staff screen's Previous goes back to the right page.
        frmStaffInformation.Campus = Not gHeadOffice
        frmStaffInformation.Show()
        ' setStatus runs before Close because FormClosing reads gStatus.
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
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The yellow button is the unsaved-changes flag. Saving does nothing unless an edit has
        ' set it.
        If cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        SaveTotals()
        ' Reloading after the save makes the grid show what was stored.
        GetTotals()
        Me.Cursor = Cursors.Default

        ' Matching another button's colour clears the unsaved flag.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    ' Row 4 is stored in tbl_StudentEnrolment and row 5 in tbl_StudentEnrolmentInternational.
    Private Function TableName(Row As Integer) As String
        If Row = 4 Then
            Return "tbl_StudentEnrolment"
        Else
            Return "tbl_StudentEnrolmentInternational"
        End If
    End Function

    Private Sub SaveTotals()

        Dim vQuantity As Integer = 0

        For Row As Integer = 4 To 5
            ' All stored rows for this college, campus and year are removed first, so a save
            ' replaces the table's data instead of adding to it.
            ExecuteNonResultQuery("Delete * from " & TableName(Row) & " where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)

            ' Column 3 is GenderCD 1 and column 4 GenderCD 2, so the code is Col - 2.
            For Col As Integer = 3 To 4
                grid.Col = Col
                grid.Row = Row

                ' Blank, zero and non-numeric cells store no row, so after a reload they show as
                ' empty.
                vQuantity = 0
                Integer.TryParse(grid.Value.ToString, vQuantity)
                If vQuantity <> 0 Then
                    ExecuteNonResultQuery("Insert into " & TableName(Row) & "(CollegeEmisNumber,CampusEmisNumber,GenderCD,SurveyYear,Quantity) VALUES(?,?,?,?,?)", _
                                          gCollegeEMIS, gCampusEMIS, Col - 2, gYear, vQuantity)
                End If
            Next
        Next

    End Sub

    Private Sub frmStudentTotals_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Totals Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor
        GetTotals()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetTotals()

        ' This clears the block that the save loop reads, so cells with no stored row end up empty.
        grid.ClearRange(3, 4, 4, 5, True)
        Dim vGenderCD As Integer
        For Row As Integer = 4 To 5
            Dim Dt As DataTable = ExecuteResultQuery("Select * from " & TableName(Row) & " where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)
            For Each Dr As DataRow In Dt.Rows
                ' GenderCD 1 and 2 go back to columns 3 and 4; any other code is not shown.
                vGenderCD = CInt(Dr("gendercd"))
                If vGenderCD = 1 Or vGenderCD = 2 Then
                    grid.SetText(vGenderCD + 2, Row, Dr("quantity").ToString)
                End If
            Next
        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmStudentReg.Show()
        setStatus()

        Me.Close()
    End Sub

    Private Sub frmStudentTotals_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A gStatus of 0 ends the whole application. Any other value only resets the status.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
