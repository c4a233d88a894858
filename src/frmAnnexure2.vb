Public Class frmAnnexure2
    Private Sub cmdPrevious_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevious.Click
        ' A yellow Save button marks unsaved grid edits; grid_EditChange sets it, and a successful
        ' save resets it, so leaving only asks for confirmation while edits are pending.
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = True Then
            Else
                Exit Sub
            End If
        End If

        frmAnnexure.Show()
        ' FormClosing checks gStatus, so setStatus runs before Close to tell this navigation apart
        ' from the user closing the window, which exits the program.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(sender As System.Object, e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = True Then
            Else
                Exit Sub
            End If
        End If

        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = True Then
            Else
                Exit Sub
            End If
        End If

        frmAnnexure3.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click

        ' Saving only runs when there are pending edits; otherwise the click does nothing.
        If cmdSave.BackColor = Color.Yellow Then
            Cursor = Cursors.WaitCursor
            SaveAnnexure()
            ' Reloading right after saving makes the grid show exactly what the table now holds,
            ' with zero and blank entries cleared.
            GetAnnexure()
            Cursor = Cursors.Default
            cmdSave.BackColor = System.Windows.Forms.Control.DefaultBackColor
        Else
            Exit Sub
        End If

    End Sub

    Private Sub SaveAnnexure()
        Dim RowCount = 0

        ' All codes 61 to 120 for this college, campus and year are deleted first, so each save
        ' replaces the page's data instead of adding duplicates.
        ExecuteNonResultQuery("Delete * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 60  and CountryCD < 121")

        Dim TextValue1 As String = ""
        Dim TextValue2 As String = ""
        Dim ProgramCD1 = 0
        Dim ProgramCD2 = 0
        Dim NumericValue1 = 0
        Dim NumericValue2 = 0

        ' Data occupies grid rows 4 through 33, which is 30 rows per column.
        RowCount = 4

        'Reads The Value On The Grid Cell and gets the Value
        Do

            grid.Row = RowCount
            'Fills In The Value with Value on Grid Cell
            grid.Col = 2
            ' Column 2 holds the first block of codes and column 5 the second.
            TextValue1 = grid.Value.ToString
            'Checks if its integer or null
            Integer.TryParse(TextValue1, NumericValue1)
            'Fills In The Value with Value on Grid Cell
            grid.Col = 5
            TextValue2 = grid.Value.ToString
            Integer.TryParse(TextValue2, NumericValue2)
            'Executes if non null
            If NumericValue1 = 0 Then
            Else
                ' Column 2 maps row to code by adding 57: row 4 becomes 61 and row 33 becomes 90.
                ProgramCD1 = RowCount + 57
                ExecuteNonResultQuery("Insert into tbl_AnnexureA(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & ProgramCD1 & "," & NumericValue1 & ")")
            End If

            If NumericValue2 = 0 Then
            Else
                ' Column 5 maps row to code by adding 87: row 4 becomes 91 and row 33 becomes 120.
                ProgramCD2 = RowCount + 87
                ExecuteNonResultQuery("Insert into tbl_AnnexureA(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & ProgramCD2 & "," & NumericValue2 & ")")
            End If
            'Moves to Next Row
            RowCount += 1

        Loop While RowCount <= 33
    End Sub

    Private Sub GetAnnexure()

        ' Both data columns, rows 4 to 33, are cleared first so values removed from the table do
        ' not linger on screen.
        grid.ClearRange(2, 4, 2, 33, True)
        grid.ClearRange(5, 4, 5, 33, True)

        Dim ProgramCD
        Dim DtAnnexure As DataTable

        DtAnnexure = ExecuteResultQuery("Select * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 60 and CountryCD < 121")

        For Each DtAnnexureRow As DataRow In DtAnnexure.Rows
            ' The code reverses the save mapping: code 75 goes to column 2, row 18, and code 100
            ' goes to column 5, row 13.
            Select Case CInt(DtAnnexureRow("CountryCD").ToString)
                Case 61 To 90
                    ProgramCD = CInt(DtAnnexureRow("CountryCD").ToString) - 57
                    ' Stored zeros are left as blank cells, matching how the save skips zero
                    ' values.
                    If DtAnnexureRow("Quantity") = "0" Then
                    Else
                        grid.SetText(2, ProgramCD, DtAnnexureRow("Quantity").ToString)
                    End If
                Case 91 To 120
                    ProgramCD = CInt(DtAnnexureRow("CountryCD").ToString) - 87
                    If DtAnnexureRow("Quantity") = "0" Then
                    Else
                        grid.SetText(5, ProgramCD, DtAnnexureRow("Quantity"))
                    End If

            End Select
        Next

    End Sub

    Private Sub frmAnnexure2_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Pressing Enter moves to the next page.
        Me.AcceptButton = cmdNext
        ' Loading fills the grid without touching the Save button, so the form opens with no
        ' pending edits.
        GetAnnexure()
    End Sub

    Private Sub frmAnnexure2_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A gStatus of 0 means no navigation button prepared this close, so the whole program
        ' exits.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any keystroke in a grid cell marks the page as unsaved, even if the value ends up
        ' unchanged.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cmdPrintPage_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

End Class
