''' <summary>
''' Edits a grid of student counts for one college, campus and survey year at occupation level 3,
''' with one row per organising field and one column per race and gender pair. Loading reads
''' tbl_StudentPopulationGroupOcc into the grid. Saving deletes those records, inserts one record
''' per filled cell, then reloads. Any grid edit turns the Save button yellow, and the navigation
''' buttons treat that colour as the unsaved-changes flag before they leave. Each navigation button
''' opens the next form, calls setStatus, then closes this one; the closing handler uses gStatus to
''' decide whether to end the program.
''' </summary>
Public Class frmStudentRegistration
    Private Sub cmdPrevious_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevious.Click
        'check if data has been saved
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStudentInfo.Show()
        ' setStatus runs before Close because the FormClosing handler reads gStatus and calls
        ' ExitProgram when it is 0.
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmStudentRegistration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Student Registration Private College: " & gCampusName
        Me.Cursor = Cursors.WaitCursor
        ' Clears the block that GetLearnerInformation fills: grid columns 3 to 12 and rows 4 to
        ' 15.
        grid.ClearRange(3, 4, 12, 15, True)
        GetLearnerInformation()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        If cmdSave.BackColor = Color.Yellow Then
            Me.Cursor = Cursors.WaitCursor
            SaveLearnerInformation()
            ' Reloading shows what was actually stored, so cells that held 0 come back blank,
            ' because zeros are never inserted.
            GetLearnerInformation()
            Me.Cursor = Cursors.Default
            ' Giving the button the main menu button's colour clears the unsaved flag.
            cmdSave.BackColor = cmdMainMenu.BackColor
        End If
    End Sub
    Private Sub cmdPrintPage_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub
    
   
    Private Sub GetLearnerInformation()
        grid.ClearRange(3, 4, 12, 15, True)
        Dim SelectCriteria As String
        SelectCriteria = "Select * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 3" & " and surveyyear = " & gYear
        Dim table As DataTable = ExecuteResultQuery(SelectCriteria)
        For Each Row As DataRow In table.Rows
            ' The grid row is the field code plus 3, so code 1 goes to row 4.
            Dim row0 As Integer = CInt(Row.Item("OrganisingFieldCD").ToString) + 3
            Dim column0 As Integer = Nothing
            ' Each race code from 1 to 5 has a pair of columns starting at column 3, with gender 1
            ' on the left and gender 2 on the right. For example, race 3 and gender 2 give column
            ' 8. Codes outside these values leave column0 at 0.
            Select Case CInt(Row("racecd"))
                Case 1
                    If Row("gendercd") = 1 Then column0 = 3
                    If Row("gendercd") = 2 Then column0 = 4
                Case 2
                    If Row("gendercd") = 1 Then column0 = 5
                    If Row("gendercd") = 2 Then column0 = 6
                Case 3
                    If Row("gendercd") = 1 Then column0 = 7
                    If Row("gendercd") = 2 Then column0 = 8
                Case 4
                    If Row("gendercd") = 1 Then column0 = 9
                    If Row("gendercd") = 2 Then column0 = 10
                Case 5
                    If Row("gendercd") = 1 Then column0 = 11
                    If Row("gendercd") = 2 Then column0 = 12
            End Select
            grid.SetText(column0, row0, Row("quantity").ToString)
        Next

    End Sub
    Private Sub SaveLearnerInformation()
        ' Deleting first makes each save a full replacement, so a cell that was cleared loses its
        ' stored record.
        Dim deleteStr As String = "Delete * from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and Occlevel = 3" & " and surveyyear = " & gYear
        ExecuteNonResultQuery(deleteStr)
        'set the varibles
        Dim row As Integer = Nothing
        Dim column As Integer = Nothing
        Dim varValue As String = ""
        Dim Occ As Integer = Nothing
        Dim Race As Integer = Nothing
        Dim Gender As Integer = Nothing
        Dim OccCD As Integer = Nothing
        'process
        For column = 4 To 15
            OccCD = column - 3
            For row = 3 To 12
                Select Case row
                    Case 3, 5, 7, 9, 11
                        Gender = 1
                    Case 4, 6, 8, 10, 12
                        Gender = 2
                End Select
                Select Case row
                    Case 3, 4
                        Race = 1
                    Case 5, 6
                        Race = 2
                    Case 7, 8
                        Race = 3
                    Case 9, 10
                        Race = 4
                    Case 11, 12
                        Race = 5

                End Select
                grid.Col = row
                grid.Row = column
                varValue = grid.Value.ToString
                'Make entry if data is provided
                If varValue = "" Or varValue = "0" Then
                Else
                    Dim InsertStr As String
                    InsertStr = "Insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber,CampusEmisnumber,OrganisingFieldCD,RaceCD,GenderCD,OccLevel,SurveyYear,Quantity)VALUES(" & _
                        gCollegeEMIS & "," & gCampusEMIS & "," & OccCD & "," & Race & "," & Gender & ", 3," & gYear & "," & CInt(varValue) & ")"
                    ExecuteNonResultQuery(InsertStr)
                End If

            Next
        Next

    End Sub

    Private Sub cmdMainMenu_Click(sender As System.Object, e As System.EventArgs) Handles cmdMainMenu.Click
        'check if data has been saved
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdNext_Click(sender As System.Object, e As System.EventArgs) Handles cmdNext.Click
        'check if data has been saved
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStudentRegistration2.Show()
        setStatus()
        Me.Close()

    End Sub

    Private Sub frmStudentRegistration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When gStatus is 0 the whole program ends. Otherwise resetStatus is called.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub
    Private Sub grid_EditChange(sender As Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Fires on each edit in a cell, so even an edit that puts back the old value marks the
        ' data as unsaved.
        cmdSave.BackColor = Color.Yellow

    End Sub
End Class
