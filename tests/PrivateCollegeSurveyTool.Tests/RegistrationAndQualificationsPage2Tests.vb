' Questions 3.9 - 3.10 (occupational level 8), the second page of a staff member's
' qualifications and the definitions of disabilities.
Public Class RegistrationAndQualificationsPage2Tests
    ''' <summary>
    ''' Prompt text that the unsaved-changes guard shows. Answer results are compared with it as a
    ''' one-element array, so any change to the form's wording breaks these asserts.
    ''' </summary>
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"

    ''' <summary>
    ''' Finds a form by its Name among the open forms, not by reference, so it also sees a form that
    ''' navigation opened as a new instance. The form must be both open and shown.
    ''' </summary>
    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Turns each row into its values joined by single spaces, so an empty or null column shows as
    ''' a double space. Row order comes only from the query's order by clause.
    ''' </summary>
    Private Function Saved(query As String) As String()
        Return Rows(query).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Registration6OpensFromTheMenuAndItsNeighbours()
        NewDatabase()
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button9.PerformClick()
        Assert.True(Visible("frmStudentRegistration6"))
        Forms.frmStudentRegistration6.cmdNext.PerformClick()
        Assert.True(Visible("frmLearnerInformationn"))
        ' Going back from the learner form lands on Registration 6 again, and its Previous must
        ' then reach page 5.
        Forms.frmLearnerInformationn.cmdPrevious.PerformClick()
        Forms.frmStudentRegistration6.cmdPrevious.PerformClick()
        Assert.True(Visible("frmStudentRegistration5"))
        Forms.frmStudentRegistration5.cmdNext.PerformClick()
        Assert.True(Visible("frmStudentRegistration6"))
        Forms.frmStudentRegistration6.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Registration6ShowsAndSavesLevel8ByFieldRaceAndGender()
        NewDatabase()
        ' College 500, campus 1 and year 2021 are fixed. The parameters fill field, race, gender,
        ' level and quantity in that order.
        Dim insert As String = "insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber, CampusEmisNumber, OrganisingFieldCD, RaceCD, GenderCD, OccLevel, SurveyYear, Quantity) values(500, 1, ?, ?, ?, ?, 2021, ?)"
        ExecuteNonResultQuery(insert, 2, 3, 2, 8, 5)
        ' A level-7 row that the level-8 page must neither show nor touch. It is still there after
        ' the save.
        ExecuteNonResultQuery(insert, 1, 1, 1, 7, 9)
        Dim form = Forms.frmStudentRegistration6
        form.Show()
        ' Judging by the expected rows, column is 2×race+gender and row is field+3. Field 2, race
        ' 3, gender 2 therefore lands in column 8, row 5. Likewise column 12, row 15 is field 12,
        ' race 5, gender 2.
        Assert.Equal("5", Cell(form.grid, 8, 5))
        Type(form.grid, 3, 4, "12")
        Type(form.grid, 12, 15, "7")
        ' Typing 0 over the loaded 5 deletes that row; it is not stored as a zero. The cell then
        ' reads empty after the save.
        Type(form.grid, 8, 5, "0")
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Assert.Equal({"1 1 1 7 9", "1 1 1 8 12", "12 5 2 8 7"}, Saved("select OrganisingFieldCD, RaceCD, GenderCD, OccLevel, Quantity from tbl_StudentPopulationGroupOcc order by OccLevel, OrganisingFieldCD"))
        Assert.Equal("", Cell(form.grid, 8, 5))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Qualifications2OpensFromTheStaffListAndPage1()
        NewDatabase()
        ExecuteNonResultQuery("insert into tbl_Personnel(CollegeEmisNumber, CampusEmisNumber, IDNumber, Initials, Surname) values(?, ?, ?, ?, ?)", 500, 1, "7001015009081", "AB", "Smith")
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button18.PerformClick()
        Dim list = Forms.frmSelectEducator
        ' With no row selected, the button only shows its message and opens nothing.
        Assert.Equal({"You must select a staff member to continue."}, Answer(Sub() list.cmdQual2.PerformClick()))
        Click(list.gridEducator, 1, 1)
        list.cmdQual2.PerformClick()
        Assert.True(Visible("frmQualifications2"))
        ' The page title carries the selected member's ID.
        Assert.Equal("Lecturer Qualifications ID Number: 7001015009081", Forms.frmQualifications2.Text)
        Forms.frmQualifications2.cmdPrevious.PerformClick()
        Assert.True(Visible("frmQualifications1"))
        Forms.frmQualifications1.cmdNext.PerformClick()
        Assert.True(Visible("frmQualifications2"))
        Forms.frmQualifications2.cmdStaffList.PerformClick()
        Assert.True(Visible("frmSelectEducator"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Qualifications2SavesTicksOfCodes33To64AndKeepsPage1s()
        NewDatabase()
        ' Set directly, as the staff list would set it, because the page loads and saves by this
        ' ID.
        gEducatorID = "7001015009081"
        ' Code 5 belongs to page 1 and must survive a page-2 save. Code 40 is shown ticked on this
        ' page.
        For Each code In {5, 40}
            ExecuteNonResultQuery("insert into tbl_Lecturer_qualificationtypes(NatEMIS, datayear, IDNumber, qualificationCD) values(?, ?, ?, ?)", 500, 2021, gEducatorID, code)
        Next
        Dim form = Forms.frmQualifications2
        form.Show()
        ' By the expected codes, row r on this page holds code r+29: row 11 is 40, row 4 is 33 and
        ' row 35 is 64.
        Assert.Equal("1", Cell(form.gridQual, 3, 11))
        ' Clicks toggle ticks: row 4 ticks 33, row 11 unticks 40 and row 35 ticks 64.
        Click(form.gridQual, 3, 4)
        Click(form.gridQual, 3, 11)
        Click(form.gridQual, 3, 35)
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Assert.Equal({"5", "33", "64"}, Saved("select qualificationCD from tbl_Lecturer_qualificationtypes where IDNumber = '7001015009081' order by qualificationCD"))
        Assert.Equal("1", Cell(form.gridQual, 3, 35))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Registration6AndQualifications2AskBeforeLeavingUnsavedChanges()
        NewDatabase()
        gEducatorID = "7001015009081"
        Forms.frmStudentRegistration6.Show()
        Type(Forms.frmStudentRegistration6.grid, 4, 6, "3")
        Forms.frmQualifications2.Show()
        Click(Forms.frmQualifications2.gridQual, 3, 6)
        ' Both forms are open at once. For each button, answering No must leave that button's own
        ' form visible.
        For Each button In {Forms.frmStudentRegistration6.cmdPrevious, Forms.frmStudentRegistration6.cmdNext, Forms.frmStudentRegistration6.cmdMainMenu, Forms.frmQualifications2.cmdPrevious, Forms.frmQualifications2.cmdStaffList}
            Assert.Equal({Unsaved}, Answer(Sub() button.PerformClick(), "No"))
            Assert.True(button.FindForm().Visible)
        Next
        ' Neither form may have written anything when No was chosen.
        Assert.Equal(0, Rows("select * from tbl_StudentPopulationGroupOcc").Count + Rows("select * from tbl_Lecturer_qualificationtypes").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub DefinitionsOfDisabilitiesShowOverTheSneScreenAndCloseAlone()
        NewDatabase()
        Forms.frmSNELearners.Show()
        Dim shown As String = Nothing
        ' The timer runs while the Definitions click is still in progress. It reads and closes the
        ' dialog before PerformClick returns, and it is stopped first so it does not fire again.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                If Not Visible("frmDisabilities") Then Return
                timer.Stop()
                shown = Forms.frmDisabilities.txtDefinitions.Text
                Forms.frmDisabilities.cmdClose.PerformClick()
            End Sub
        timer.Start()
        Forms.frmSNELearners.cmdDefinitions.PerformClick()
        timer.Dispose()
        ' The definitions text is numbered and reaches at least item 17.
        Assert.StartsWith("1. Attention deficit", shown)
        Assert.Contains("17. ", shown)
        Assert.False(Visible("frmDisabilities"))
        Assert.True(Visible("frmSNELearners"))
        CloseAll()
    End Sub
End Class
