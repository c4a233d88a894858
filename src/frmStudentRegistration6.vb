''' <summary>
''' Edits occupational level 8 learner counts for the current college, campus and survey year, as a
''' grid of organising fields by race and gender. Load fills the grid from
''' tbl_StudentPopulationGroupOcc. Any cell edit turns the Save button yellow, and that colour is
''' the unsaved-changes flag that Save, Previous, Next and Main Menu all check. Save replaces the
''' stored rows with the grid's nonzero cells, reloads them, then restores the button's colour.
''' </summary>
Public Class frmStudentRegistration6
    Private Sub cmdPrevious_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevious.Click
        ' Yellow means there has been an edit since the last load or save; answering No keeps this
        ' page open with its edits.
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmStudentRegistration5.Show()
        ' setStatus runs before Me.Close because Close raises FormClosing, which calls ExitProgram
        ' when gStatus is 0 and resetStatus otherwise.
        setStatus()
        Me.Close()
    End Sub
    Private Sub cmdMainMenu_Click(sender As System.Object, e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub
    Private Sub cmdPrintPage_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPage.Click
        ' The printed header carries the college name and EMIS number, not the campus name shown
        ' in the title bar.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        ' With no pending edits Save does nothing, so a second click writes nothing.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        SaveLearnerInformation()
        ' Reloading after the save clears the grid and shows only what was stored, so cells saved
        ' as zero come back empty.
        GetLearnerInformation()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Taking the Main Menu button's colour marks the page as saved again.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub
    Private Sub frmStudentRegistration6_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GetLearnerInformation()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub GetLearnerInformation()
        ' Clears columns 3 to 12 of rows 4 to 15, the block SaveLearnerInformation reads, so cells
        ' with no stored row show empty.
        grid.ClearRange(3, 4, 12, 15, True)
        ' This page holds occupational level 8; frmStudentRegistration5 holds level 7 of the same
        ' table.
        Dim Data As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = ? and campusemisnumber = ? and Occlevel = 8 and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)
        For Each Row As DataRow In Data.Rows
            ' Organising field codes 1 to 12 map to grid rows 4 to 15, so code 1 lands on row 4.
            Dim orgCD As Integer = CInt(Row("OrganisingFieldCD").ToString) + 3
            Dim Col As Integer = 0
            ' Each race takes two adjacent columns, male first; for example, race 2 with gender 2
            ' gives column 6.
            Select Case CInt(Row("racecd"))
                Case 1 'African
                    If (Row("gendercd") = 1) Then Col = 3
                    If (Row("gendercd") = 2) Then Col = 4
                Case 2 'Coloured
                    If (Row("gendercd") = 1) Then Col = 5
                    If (Row("gendercd") = 2) Then Col = 6
                Case 3 'Indian
                    If (Row("gendercd") = 1) Then Col = 7
                    If (Row("gendercd") = 2) Then Col = 8
                Case 4 'White
                    If (Row("gendercd") = 1) Then Col = 9
                    If (Row("gendercd") = 2) Then Col = 10
                Case 5 'Other
                    If (Row("gendercd") = 1) Then Col = 11
                    If (Row("gendercd") = 2) Then Col = 12
            End Select
            'Send to Spreadsheet
            grid.SetText(Col, orgCD, Row("quantity").ToString)
        Next
    End Sub
    Private Sub SaveLearnerInformation()
        'Delete current information in Datatable
        ExecuteNonResultQuery("Delete from tbl_StudentPopulationGroupOcc where collegeemisnumber = ? and campusemisnumber = ? and Occlevel = 8 and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)

        Dim col As Integer = 0        'Spreadsheet Col
        Dim row As Integer = 0          'Spreadsheet Row
        Dim Data As String = ""
        Dim RaceCD As Integer = 0
        Dim GenderCD As Integer = 0
        Dim orgCD As Integer = 0
        row = 4
        ' Walks rows 4 to 15 and columns 3 to 12, the inverse of the mapping in
        ' GetLearnerInformation; for example, column 7 of row 6 becomes RaceCD 3, GenderCD 1,
        ' organising field 3.
        Do While row <> 16
            orgCD = row - 3
            col = 3
            Do While col <> 13
                Select Case col
                    Case 3, 5, 7, 9, 11
                        GenderCD = 1 'Male
                    Case 4, 6, 8, 10, 12
                        GenderCD = 2 'Female
                End Select
                Select Case col
                    Case 3, 4
                        RaceCD = 1 'African
                    Case 5, 6
                        RaceCD = 2 'Coloured
                    Case 7, 8
                        RaceCD = 3 'Indian
                    Case 9, 10
                        RaceCD = 4 'White
                    Case 11, 12
                        RaceCD = 5 'Other
                End Select

                ' Setting Col and Row selects the cell whose Value is read next.
                grid.Col = col  'column
                grid.Row = row 'row

                'Get Data string Data
                Data = grid.Value.ToString
                ' Blank and zero cells get no stored row, so the table holds only nonzero counts.
                If Data = "" Or Data = "0" Then
                    'do nothing
                Else
                    ' OccLevel 8 is a literal here, matching the delete above and the select in
                    ' GetLearnerInformation.
                    ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity) VALUES(?,?,?,?,?,8,?,?)", _
                                          gCollegeEMIS, gCampusEMIS, orgCD, RaceCD, GenderCD, gYear, CInt(Data))
                End If
                col = col + 1
            Loop
            row += 1
        Loop

    End Sub
    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmLearnerInformationn.Show()
        setStatus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reached both from the navigation buttons' Me.Close and from closing the window directly;
    ''' only the buttons call setStatus first.
    ''' </summary>
    Private Sub frmStudentRegistration6_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(sender As System.Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any edit in a cell marks the page as unsaved; only a completed save turns the button
        ' back.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
