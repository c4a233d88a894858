' Staff summary numbers, Tables 2.2 - 2.3 and their check in Annexure A.
Public Class StaffAndTotalsTests
    ''' <summary>
    ''' The unsaved-changes prompt shared by Staff Information and Student Totals.
    ''' </summary>
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"

    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    Private Function Saved(query As String) As String()
        Return Rows(query).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Finds the button by name anywhere inside whichever form is open under that name. Indexing
    ''' with (0) throws if no such button exists.
    ''' </summary>
    Private Sub Press(form As String, button As String)
        DirectCast(Application.OpenForms(form).Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub StaffInformationGoesBackToTheGeneralInformationItCameFrom()
        ' NewDatabase takes the campus name. A Main Site goes back to the site general form, and
        ' Head Office to the second general form.
        For Each c In {(Campus:="Main Site", General:="frmGeneralInformationSite"), (Campus:="Head Office", General:="frmGeneralInformation2")}
            NewDatabase(c.Campus)
            Forms.frmMainMenu.Show()
            Forms.frmMainMenu.Button17.PerformClick()
            Assert.True(Visible("frmStaffInformation"))
            Press("frmStaffInformation", "cmdPrevious")
            Assert.True(Visible(c.General))
            Press(c.General, "cmdNext")
            Press("frmStaffInformation", "cmdNext")
            Assert.True(Visible("frmStudentTotals"))
            ' As the menu's General Information button sets it.
            gHeadOffice = c.Campus = "Head Office"
            ' From Student Totals back to Staff Information, whose Previous must again reach the
            ' general form that matches the campus.
            Press("frmStudentTotals", "cmdPrevious")
            Press("frmStaffInformation", "cmdPrevious")
            Assert.True(Visible(c.General))
            CloseAll()
        Next
    End Sub

    <Fact>
    Public Sub StaffInformationShowsAndSavesNumbersByCategoryRaceAndGender()
        NewDatabase()
        Dim insert As String = "insert into tbl_NumberStaff(CollegeEmisNumber, CampusEmisNumber, StaffCategoryCD, RaceCD, GenderCD, SurveyYear, Quantity) values(500, ?, ?, ?, ?, 2021, ?)"
        ' One row at campus 1 and one at campus 2. Only campus 1 is shown, and the campus-2 row
        ' must come through the save unchanged.
        ExecuteNonResultQuery(insert, 1, 2, 3, 2, 4)
        ExecuteNonResultQuery(insert, 2, 1, 1, 1, 6)
        Dim form = Forms.frmStaffInformation
        form.Show()
        ' Same layout as the registration grid: column 2×race+gender, row category+3. Column 8,
        ' row 5 is category 2, race 3, gender 2.
        Assert.Equal("4", Cell(form.grid, 8, 5))
        Type(form.grid, 3, 4, "10")
        Type(form.grid, 12, 15, "2")
        ' Zero deletes the loaded row instead of storing 0, as the expected rows and the empty
        ' cell show.
        Type(form.grid, 8, 5, "0")
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Assert.Equal({"1 1 1 1 10", "1 12 5 2 2", "2 1 1 1 6"}, Saved("select CampusEmisNumber, StaffCategoryCD, RaceCD, GenderCD, Quantity from tbl_NumberStaff order by CampusEmisNumber, StaffCategoryCD"))
        Assert.Equal("", Cell(form.grid, 8, 5))
        CloseAll()
    End Sub

    <Fact>
    Public Sub StudentTotalsOpensFromTheMenuAndFromTheNextPage()
        NewDatabase()
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button1.PerformClick()
        Assert.True(Visible("frmStudentTotals"))
        Forms.frmStudentTotals.cmdNext.PerformClick()
        Assert.True(Visible("frmStudentReg"))
        Forms.frmStudentReg.cmdPrevious.PerformClick()
        Forms.frmStudentTotals.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub StudentTotalsShowAndSaveSouthAfricanAndForeignByGender()
        NewDatabase()
        ' A South African enrolment for gender 2 with quantity 7, which the grid shows at column
        ' 4, row 4.
        ExecuteNonResultQuery("insert into tbl_StudentEnrolment(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 2, 2021, 7)")
        Dim form = Forms.frmStudentTotals
        form.Show()
        Assert.Equal("7", Cell(form.grid, 4, 4))
        Type(form.grid, 3, 4, "60")
        ' Row 4 holds South Africans and row 5 foreign students. Column 3 is gender 1 and column 4
        ' is gender 2. The zero removes the gender-2 row.
        Type(form.grid, 4, 4, "0")
        Type(form.grid, 3, 5, "5")
        Type(form.grid, 4, 5, "3")
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Assert.Equal({"1 60"}, Saved("select GenderCD, Quantity from tbl_StudentEnrolment"))
        ' Foreign numbers are saved to the separate international table, not to
        ' tbl_StudentEnrolment.
        Assert.Equal({"1 5", "2 3"}, Saved("select GenderCD, Quantity from tbl_StudentEnrolmentInternational order by GenderCD"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub StaffAndTotalsAskBeforeLeavingUnsavedChanges()
        NewDatabase()
        Forms.frmStaffInformation.Show()
        Type(Forms.frmStaffInformation.grid, 3, 4, "1")
        Forms.frmStudentTotals.Show()
        Type(Forms.frmStudentTotals.grid, 3, 4, "1")
        ' Each of the three buttons on each form, answered No, must leave that form open.
        For Each form In {"frmStaffInformation", "frmStudentTotals"}
            For Each button In {"cmdPrevious", "cmdNext", "cmdMainMenu"}
                Assert.Equal({Unsaved}, Answer(Sub() Press(form, button), "No"))
                Assert.True(Visible(form))
            Next
        Next
        Assert.Equal(0, Rows("select * from tbl_NumberStaff").Count + Rows("select * from tbl_StudentEnrolment").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub AnnexureASavesOnlyWhenItsTotalsMatchTables22And23()
        NewDatabase()
        Dim totals = Forms.frmStudentTotals
        totals.Show()
        ' The totals are saved first because Annexure A checks against them: 60 South Africans and
        ' 8 foreign students.
        Type(totals.grid, 3, 4, "60")
        Type(totals.grid, 3, 5, "8")
        totals.cmdSave.PerformClick()
        CloseAll()
        Dim form = Forms.frmAnnexure3
        form.Show()
        ' Row 25 column 5 holds the South African nationals, row 4 column 2 a foreign country.
        Dim cases = {(SouthAfricans:="59", Foreign:="8", Warning:="The Number of South African Nationals Captured here does not match"),
                     (SouthAfricans:="60", Foreign:="7", Warning:="The SUM of Nationals Captured in Annexure A does not match the Total captured on Table 2.2")}
        For Each c In cases
            Type(form.grid, 5, 25, c.SouthAfricans)
            Type(form.grid, 2, 4, c.Foreign)
            ' Single requires exactly one message for each refused save.
            Assert.StartsWith(c.Warning, Answer(Sub() form.cmdSave.PerformClick()).Single())
            Assert.Equal(0, Rows("select * from tbl_AnnexureA").Count)
            Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        Next
        ' With 60 and 8 both matching, the save passes without any message.
        Type(form.grid, 2, 4, "8")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        ' Each filled cell is stored as a country-code row. By the expected rows, the foreign cell
        ' becomes code 121 and the South African cell code 167.
        Assert.Equal({"121 8", "167 60"}, Saved("select CountryCD, Quantity from tbl_AnnexureA order by CountryCD"))
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        CloseAll()
    End Sub
End Class
