''' <summary>
''' Edits a grid of learner counts held in tbl_StudentPopulationGroupOcc at Occ level 1 for the
''' current college, campus and year. Rows 4 to 15 are organising fields 1 to 12, and columns 3 to
''' 12 are a gender pair for each of five race codes. Load and save both end in
''' GetLearnerInformation, which clears the grid and refills it from the table, while
''' SaveLearnerInformation replaces the stored rows with the grid's nonzero cells. A yellow save
''' button is the unsaved-changes flag: any grid edit sets it, saving clears it, and the navigation
''' buttons ask before leaving while it is set. Navigation calls setStatus before Me.Close, because
''' FormClosing exits the program when gStatus is 0 and otherwise calls resetStatus.
''' </summary>
Public Class frmLearnerInformation

    Private Sub cmdPrevious_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevious.Click

        ' Answering no keeps the form open with its edits intact.
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & _
                           "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmOccQ.Show()
        ' This must run before Me.Close so that the FormClosing handler sees the status it sets.
        Call setStatus()
        Me.Close()

    End Sub

    Private Sub cmdMainMenu_Click(sender As System.Object, e As System.EventArgs) Handles cmdMainMenu.Click

        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & _
                           "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmMainMenu.Show()
        Call setStatus()
        Me.Close()

    End Sub

    Private Sub cmdPrintPage_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPage.Click

        'PRINT THE LEARNER INFORMATION PAGE HERE
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490

        grid.PrintSheet()

    End Sub


    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click

        ' Without an edit since the last save or load there is nothing to write.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Call SaveLearnerInformation()
        ' Reloading makes the grid show exactly what was stored, so cells saved as "0" come back
        ' blank.
        Call GetLearnerInformation()
        Me.Cursor = Cursors.Default
        ' Restoring the default colour clears the unsaved flag.
        cmdSave.BackColor = System.Windows.Forms.Control.DefaultBackColor
    End Sub

    ''' <summary>
    ''' All of this year's level 1 rows for the campus are deleted first, so the inserts replace the
    ''' data rather than adding duplicates.
    ''' </summary>
    Private Sub SaveLearnerInformation()
        'SAVE

        Call ExecuteNonResultQuery("Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & _
         gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 1 " & _
         "and surveyyear = " & gYear)

        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim myCellContent As String = ""
        Dim OccAreaCD As Integer = 0
        Dim OccSpecCD As Integer = 0
        Dim RaceCD As Integer = 0
        Dim GenderCD = 0

        For y = 4 To 15
            ' For example, grid row 4 becomes field code 1 and row 15 becomes field code 12.
            OccAreaCD = y - 3
            For x = 3 To 12

                ' Odd columns are gender code 1 and even columns are gender code 2.
                Select Case x
                    Case 3, 5, 7, 9, 11 : GenderCD = 1
                    Case 4, 6, 8, 10, 12 : GenderCD = 2
                End Select

                ' Each pair of columns shares one race code. For example, column 8 gives race 3
                ' with gender 2.
                Select Case x
                    Case 3, 4 : RaceCD = 1
                    Case 5, 6 : RaceCD = 2
                    Case 7, 8 : RaceCD = 3
                    Case 9, 10 : RaceCD = 4
                    Case 11, 12 : RaceCD = 5
                End Select

                grid.Col = x
                grid.Row = y
                myCellContent = grid.Value.ToString
                ' Blank and "0" cells are not stored. Any other text goes through CType to Integer
                ' before it is inserted.
                If myCellContent = "" Or myCellContent = "0" Then
                Else
                    ExecuteNonResultQuery("Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)VALUES(" & _
                   gCollegeEMIS & "," & gCampusEMIS & "," & OccAreaCD & "," & RaceCD & "," & GenderCD & ", 1," & gYear & "," & CType(myCellContent, Integer) & ")")

                End If

            Next x
        Next y

    End Sub

    Private Sub frmLearnerInformation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor
        ' GetLearnerInformation clears the same range again, so this call only matters if it is
        ' used on its own.
        grid.ClearRange(3, 4, 12, 15, True)
        Call GetLearnerInformation()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetLearnerInformation()

        grid.ClearRange(3, 4, 12, 15, True)


        Dim datatbl_OccQ1 As DataTable = ExecuteResultQuery("Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & _
         gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 1 " & _
         "and surveyyear = " & gYear)

        For Each r As DataRow In datatbl_OccQ1.Rows

            ' Field code 1 lands on row 4, so codes 1 to 12 fill rows 4 to 15.
            Dim gridRow As Integer = CType(r.Item("OrganisingFieldCD").ToString, Integer) + 3
            ' This stays 0 when the race code is outside 1 to 5 or the gender code is outside 1 to
            ' 2.
            Dim gridCol As Integer = 0

            'COLUMN
            Select Case CType(r.Item("racecd"), Integer)
                ' The column works out to 2 times race plus gender. For example, race 3 with
                ' gender 2 gives column 8, which is the inverse of the save mapping.
                Case 1
                    If r.Item("gendercd") = 1 Then gridCol = 3
                    If r.Item("gendercd") = 2 Then gridCol = 4
                Case 2
                    If r.Item("gendercd") = 1 Then gridCol = 5
                    If r.Item("gendercd") = 2 Then gridCol = 6
                Case 3
                    If r.Item("gendercd") = 1 Then gridCol = 7
                    If r.Item("gendercd") = 2 Then gridCol = 8
                Case 4
                    If r.Item("gendercd") = 1 Then gridCol = 9
                    If r.Item("gendercd") = 2 Then gridCol = 10
                Case 5
                    If r.Item("gendercd") = 1 Then gridCol = 11
                    If r.Item("gendercd") = 2 Then gridCol = 12
            End Select

            grid.SetText(gridCol, gridRow, r.Item("quantity").ToString)

        Next

    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click

        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & _
                           "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then Exit Sub
        End If

        frmStudentInfo.Show()
        Call setStatus()
        Me.Close()

    End Sub

  
    Private Sub frmLearnerInformation_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' A zero gStatus ends the whole program. Otherwise the status is reset.
        If gStatus = 0 Then
            ExitProgram()
        Else
            Call resetStatus()
        End If

    End Sub

    Private Sub grid_EditChange(sender As System.Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any edit sets the flag, even one that puts back the original value.
        cmdSave.BackColor = Color.Yellow
    End Sub

   
End Class
