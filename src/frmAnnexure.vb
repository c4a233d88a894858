' Edits the per-country figures in tbl_AnnexureA for the current college, campus and survey year
' through a spreadsheet grid. The Save button's yellow colour is the only unsaved-changes flag.
' Any grid edit sets it; saving clears it, and each navigation button checks it before leaving.
' Saving rewrites all stored codes below 61 from grid rows 4 to 33, then reloads the grid from the
' table.
Imports VB = Microsoft.VisualBasic

Public Class frmAnnexure


    ''' <summary>
    ''' Confirmation is asked only while Save is yellow, and refusing keeps the form open with its
    ''' edits. setStatus runs before Close because FormClosing picks between ExitProgram and
    ''' resetStatus from gStatus.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Drawing.Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & _
                              "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Exit Sub
        End If

        frmSNELearners.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Drawing.Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & _
                              "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Exit Sub
        End If

        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Drawing.Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & _
                              "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Exit Sub
        End If

        ' Uses the same unsaved-data check and close order as cmdPrevious, moving forward to
        ' frmAnnexure2.
        frmAnnexure2.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Clicking with no edits does nothing, since only EditChange turns the button yellow.
        If cmdSave.BackColor <> Drawing.Color.Yellow Then Exit Sub

        Cursor = Cursors.WaitCursor
        SaveAnnexure()
        ' Reloading after saving makes the grid show what the table now holds, so zero or
        ' non-numeric entries come back blank.
        GetAnnexure()
        Cursor = Cursors.Default
        cmdSave.BackColor = Control.DefaultBackColor

    End Sub

    ''' <summary>
    ''' Replaces rather than updates. Codes 1 to 60 for this college, campus and year are deleted,
    ''' then one row is inserted per non-zero cell, so clearing a cell removes its record.
    ''' </summary>
    Private Sub SaveAnnexure()
        Dim Row As Integer = 0
        'Delete existing data
        ExecuteNonResultQuery("Delete * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD < 61")

        Dim GridCountry As String = ""
        Dim GridQuantity As String = ""

        Dim Country As Integer = 0
        Dim CountryCD As Integer = 0
        Dim Quantity As Integer = 0
        Dim Benefit As Integer = 0

        For Row = 4 To 33
            grid.Row = Row
            grid.Col = 2
            GridCountry = grid.Value.ToString
            ' TryParse leaves 0 for a blank or non-integer cell, so that cell is skipped instead
            ' of reusing the previous row's value.
            Integer.TryParse(GridCountry, Quantity)
            grid.Col = 5
            GridQuantity = grid.Value.ToString
            Integer.TryParse(GridQuantity, Benefit)

            'Countries 1 to 30
            If Quantity <> 0 Then
                ' Column 2 maps to codes 1 to 30 as row minus 3: row 4 is code 1 and row 33 is
                ' code 30.
                Country = Row - 3
                ExecuteNonResultQuery("Insert into tbl_AnnexureA(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)VALUES(" & _
                                      gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & Country & "," & Quantity & ")")

            End If
            If Benefit <> 0 Then
                ' Column 5 maps to codes 31 to 60 as row plus 27: row 18 is code 45. GetAnnexure
                ' reverses both mappings.
                CountryCD = Row + 27
                ExecuteNonResultQuery("Insert into tbl_AnnexureA(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)VALUES(" & _
                                      gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & CountryCD & "," & Benefit & ")")

            End If

        Next Row

    End Sub


    Private Sub GetAnnexure()

        ' Both data columns are cleared first so cells without a stored record don't keep old
        ' values.
        grid.ClearRange(2, 4, 2, 33, True) 'Clear Quantity column
        grid.ClearRange(5, 4, 5, 33, True) 'Clear Quantity column

        Dim dt As DataTable = ExecuteResultQuery("Select * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD < 61")

        For Each drw As DataRow In dt.Rows
            Select Case CInt(drw("CountryCD").ToString)
                Case 1 To 30
                    ' Reverses the save mapping: code 12 goes to row 15 in column 2.
                    Dim Row As Object = CInt(drw("CountryCD").ToString) + 3
                    ' A stored zero is left blank.
                    If drw("Quantity") = "0" Then
                    Else
                        grid.SetText(2, Row, drw("Quantity").ToString)
                    End If
                Case 31 To 60
                    ' Code 45 goes back to row 18 in column 5.
                    Dim Row As Object = CInt(drw("CountryCD").ToString) - 27
                    If drw("Quantity") = "0" Then
                        Continue For
                    Else
                        grid.SetText(5, Row, drw("Quantity").ToString)
                    End If
            End Select
        Next

    End Sub

    Private Sub frmAnnexure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetAnnexure()
    End Sub

    Private Sub frmAnnexure_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Every way of closing runs this. gStatus 0 ends the program through ExitProgram;
        ' otherwise resetStatus runs.
        If gStatus = 0 Then ExitProgram() Else resetStatus()
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any edit marks the data unsaved, and only cmdSave_Click clears the mark.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        ' The header names the college and its EMIS number. The margins go to the spreadsheet
        ' control unchanged.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

End Class
