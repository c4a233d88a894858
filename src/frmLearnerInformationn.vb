''' <summary>
''' Loads, edits and saves counts in tbl_StudentPopulationGroupNCV for the current college, campus
''' and survey year. OrganisingFieldCD 1 to 12 runs down grid rows 4 to 15, and five RaceCD pairs
''' split by GenderCD run across columns 3 to 12. A yellow Save button marks unsaved edits, and Save
''' replaces the stored rows with the grid's non-zero cells and reloads. Previous leads back to
''' frmStudentRegistration6, Next leads on to frmLearnerInformation2 and Main Menu goes to
''' frmMainMenu. Each calls setStatus between showing that screen and closing this one, since
''' FormClosing ends the program when gStatus is 0.
''' </summary>
Public Class frmLearnerInformationn
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        ' Only a yellow Save button raises the prompt; without edits the move happens at once.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmStudentRegistration6.Show()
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
        If cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        SaveLearnerInformation()
        ' After the rewrite the grid is reloaded from the table, so it shows the stored values.
        GetLearnerInformation()
        Me.Cursor = Cursors.Default

        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub SaveLearnerInformation()

        ' All stored rows for this college, campus and year are removed first, so a save replaces
        ' the page's data instead of adding to it.
        ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupNCV where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)

        Dim vCellValue As String = ""
        Dim vRaceCD As Integer = 0
        Dim vgender As Integer = 0

        For Row As Integer = 4 To 15

            For Col As Integer = 3 To 12
                ' For example, column 7 is odd, so gender 1, and (7 - 1) \ 2 gives race 3.
                vgender = If(Col Mod 2 = 1, 1, 2)
                vRaceCD = (Col - 1) \ 2

                grid.Col = Col
                grid.Row = Row
                ' grid.Value reads the cell chosen by the Col and Row set just above.
                vCellValue = grid.Value.ToString

                If vCellValue <> "" And vCellValue <> "0" Then
                    ' Row - 3 turns grid rows 4 to 15 into OrganisingFieldCD 1 to 12.
                    ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupNCV(CollegeEmisNumber,CampusEmisNumber,OrganisingFieldCD,RaceCD,GenderCD,SurveyYear,Quantity) VALUES(?,?,?,?,?,?,?)", gCollegeEMIS, gCampusEMIS, Row - 3, vRaceCD, vgender, gYear, CInt(vCellValue))
                End If

            Next

        Next

    End Sub

    Private Sub frmLearnerInformationn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor
        GetLearnerInformation()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetLearnerInformation()

        ' Without this clear, cells whose rows were removed from the table would keep their old
        ' values.
        grid.ClearRange(3, 4, 12, 15, True)
        Dim Dt As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupNCV where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)
        Dim vRaceCD As Integer
        Dim vgender As Integer
        For Each Dr As DataRow In Dt.Rows
            ' This reverses the save mapping: the row is OrganisingFieldCD + 3 and the column is
            ' RaceCD * 2 + GenderCD. A race outside 1 to 5 or a gender other than 1 or 2 is skipped.
            vRaceCD = CInt(Dr("racecd"))
            vgender = CInt(Dr("gendercd"))
            If vRaceCD >= 1 And vRaceCD <= 5 And (vgender = 1 Or vgender = 2) Then
                ' For example, field 2, race 4 and gender 1 go to row 5, column 9.
                grid.SetText(vRaceCD * 2 + vgender, CInt(Dr("OrganisingFieldCD")) + 3, Dr("quantity").ToString)
            End If
        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmLearnerInformation2.Show()
        setStatus()

        Me.Close()
    End Sub

    Private Sub frmLearnerInformationn_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A gStatus of 0 ends the whole program; any other value goes to resetStatus.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' The flag is set on any typed change, even one that returns a cell to its stored value.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
