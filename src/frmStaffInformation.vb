Public Class frmStaffInformation
    ' False for the head office, True for a site. The caller sets it before Show; Previous goes
    ' back to the general information screen it came from.
    Public Property Campus As Boolean

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        If Campus Then
            frmGeneralInformationSite.Show()
        Else
            frmGeneralInformation2.Show()
        End If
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
        SaveStaffInformation()
        ' Reloading after the save makes the grid show what was stored.
        GetStaffInformation()
        Me.Cursor = Cursors.Default

        ' Matching another button's colour clears the unsaved flag.
        cmdSave.BackColor = cmdMainMenu.BackColor
    End Sub

    Private Sub SaveStaffInformation()

        ' All stored rows for this college, campus and year are removed first, so a save replaces
        ' the page's data instead of adding to it.
        ExecuteNonResultQuery("Delete * from tbl_NumberStaff where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)

        Dim vQuantity As Integer = 0

        ' Grid rows 4 to 15 hold StaffCategoryCD 1 to 12, so the code is Row - 3.
        For Row As Integer = 4 To 15

            ' Columns 3 to 12 come in five pairs, as on the student screens: the odd column is
            ' GenderCD 1, the even column GenderCD 2, and RaceCD is (Col - 1) \ 2, so columns 3
            ' and 4 are race 1 and columns 11 and 12 are race 5.
            For Col As Integer = 3 To 12
                grid.Col = Col
                grid.Row = Row

                ' Blank, zero and non-numeric cells store no row, so after a reload they show as
                ' empty.
                vQuantity = 0
                Integer.TryParse(grid.Value.ToString, vQuantity)
                If vQuantity <> 0 Then
                    ExecuteNonResultQuery("Insert into tbl_NumberStaff(CollegeEmisNumber,CampusEmisNumber,StaffCategoryCD,RaceCD,GenderCD,SurveyYear,Quantity) VALUES(?,?,?,?,?,?,?)", _
                                          gCollegeEMIS, gCampusEMIS, Row - 3, (Col - 1) \ 2, If(Col Mod 2 = 1, 1, 2), gYear, vQuantity)
                End If
            Next

        Next

    End Sub

    Private Sub frmStaffInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Staff Information Private College: " & gCampusName

        Me.Cursor = Cursors.WaitCursor
        GetStaffInformation()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetStaffInformation()

        ' This clears the same block that the save loop reads (columns 3 to 12, rows 4 to 15), so
        ' cells with no stored row end up empty.
        grid.ClearRange(3, 4, 12, 15, True)
        Dim Dt As DataTable = ExecuteResultQuery("Select * from tbl_NumberStaff where collegeemisnumber = ? and campusemisnumber = ? and surveyyear = ?", gCollegeEMIS, gCampusEMIS, gYear)
        Dim vRaceCD As Integer
        Dim vGenderCD As Integer
        For Each Dr As DataRow In Dt.Rows
            ' This reverses the save mapping: the row is StaffCategoryCD + 3 and the column is
            ' RaceCD * 2 + GenderCD (race 1 gender 1 is column 3, race 5 gender 2 column 12). A
            ' race outside 1 to 5 or a gender other than 1 or 2 is not shown.
            vRaceCD = CInt(Dr("racecd"))
            vGenderCD = CInt(Dr("gendercd"))
            If vRaceCD >= 1 And vRaceCD <= 5 And (vGenderCD = 1 Or vGenderCD = 2) Then
                grid.SetText(vRaceCD * 2 + vGenderCD, CInt(Dr("staffcategorycd")) + 3, Dr("quantity").ToString)
            End If
        Next
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmStudentTotals.Show()
        setStatus()

        Me.Close()
    End Sub

    Private Sub frmStaffInformation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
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
