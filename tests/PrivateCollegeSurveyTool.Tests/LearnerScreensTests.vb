' Questions 3.11 - 3.17: the four race-and-gender grids after frmStudentRegistration6, and the
' removal of a site with its rows.
Imports AxFPSpread

Public Class LearnerScreensTests
    ''' <summary>
    ''' True only when an open form with that Name is currently shown.
    ''' </summary>
    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Searches the form's whole control tree and casts the first match, so a missing name throws.
    ''' </summary>
    Private Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    <Theory>
    <InlineData("Button10", "frmLearnerInformationn", "tbl_StudentPopulationGroupNCV", "OrganisingFieldCD")>
    <InlineData("Button11", "frmLearnerInformation2", "tbl_StudentPopulationGroupNSC", "OrganisingFieldCD")>
    <InlineData("Button12", "frmStudentEnrolment", "tbl_StudentAgeEnrolment", "AgeCD")>
    <InlineData("Button13", "frmLearnerInformation3", "tbl_StudentPopulationGroup191", "OrganisingFieldCD")>
    Public Sub MenuOpensTheScreenWhichLoadsAndSavesItsTable(button As String, screen As String, table As String, code As String)
        NewDatabase()
        ' Each table keys its rows by the code column passed in (OrganisingFieldCD or AgeCD);
        ' cells map as column = 2 × RaceCD + GenderCD and row = code + 3.
        Dim insert As String = "insert into " & table & "(CollegeEmisNumber, CampusEmisNumber, " & code & ", RaceCD, GenderCD, SurveyYear, Quantity) values(?, ?, ?, ?, ?, ?, ?)"
        ' This campus 1 row (code 2, race 3, gender 2) belongs at column 8, row 5.
        ExecuteNonResultQuery(insert, 500, 1, 2, 3, 2, gYear, 17)
        ' The campus 2 row would sit at column 3, row 8; the blank there shows that the screen
        ' loads only campus 1.
        ExecuteNonResultQuery(insert, 500, 2, 5, 1, 1, gYear, 40)
        Forms.frmMainMenu.Show()
        Find(Of Button)(Forms.frmMainMenu, button).PerformClick()
        Assert.True(Visible(screen))
        Dim form As Form = Application.OpenForms(screen)
        Dim grid = Find(Of AxvaSpread)(form, "grid")
        Assert.Equal("17", Cell(grid, 8, 5))
        Assert.Equal("", Cell(grid, 3, 8))

        ' The edits clear the 17, put 0 at code 1 race 2 gender 1, and put 9 at code 12 race 5
        ' gender 1.
        Type(grid, 8, 5, "")
        Type(grid, 4, 4, "0")
        Type(grid, 11, 15, "9")
        Dim save = Find(Of Button)(form, "cmdSave")
        ' Editing alone turns Save yellow before anything is written.
        Assert.Equal(Color.Yellow, save.BackColor)
        save.PerformClick()
        Assert.NotEqual(Color.Yellow, save.BackColor)
        Dim saved = Rows("select * from " & table & " where CampusEmisNumber = 1")
        ' Campus 1 keeps a single row, because the cleared cell removes the old row and the 0 adds
        ' none.
        Assert.Equal(1, saved.Count)
        ' Each column of that row is read by name: college 500, code 12, race 5, gender 1, the
        ' current survey year and quantity 9.
        Assert.Equal({"500", "12", "5", "1", gYear.ToString, "9"},
                     {"CollegeEmisNumber", code, "RaceCD", "GenderCD", "SurveyYear", "Quantity"}.Select(Function(c) saved(0)(c).ToString))
        ' The save leaves campus 2's row alone.
        Assert.Equal(1, Rows("select * from " & table & " where CampusEmisNumber = 2").Count)
        Assert.Equal("9", Cell(grid, 11, 15))
        ' A typed 0 shows as blank after the save.
        Assert.Equal("", Cell(grid, 4, 4))
        CloseAll()
    End Sub

    <Fact>
    Public Sub NextAndPreviousWalkTheChain()
        NewDatabase()
        Dim chain As String() = {"frmStudentRegistration6", "frmLearnerInformationn", "frmLearnerInformation2", "frmStudentEnrolment", "frmLearnerInformation3", "frmSNELearners"}
        Forms.frmStudentRegistration6.Show()
        For i As Integer = 1 To chain.Length - 1
            Find(Of Button)(Application.OpenForms(chain(i - 1)), "cmdNext").PerformClick()
            Assert.True(Visible(chain(i)), chain(i))
            Assert.False(Visible(chain(i - 1)), chain(i - 1))
        Next
        ' The walk back starts from frmSNELearners, left on screen by the forward walk, and ends
        ' at frmStudentRegistration6, so every link is checked in both directions.
        For i As Integer = chain.Length - 2 To 0 Step -1
            Find(Of Button)(Application.OpenForms(chain(i + 1)), "cmdPrevious").PerformClick()
            Assert.True(Visible(chain(i)), chain(i))
            Assert.False(Visible(chain(i + 1)), chain(i + 1))
        Next
        CloseAll()
    End Sub

    <Fact>
    Public Sub UnsavedChangesAreWarnedAndNoKeepsTheScreen()
        NewDatabase()
        Dim form = Forms.frmStudentEnrolment
        form.Show()
        ' One typed 5 marks the screen as unsaved.
        Type(form.grid, 3, 4, "5")
        For Each b As Button In {form.cmdPrevious, form.cmdMainMenu, form.cmdNext}
            Assert.Equal({"You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"}, Answer(Sub() b.PerformClick(), "No"))
            Assert.True(Visible("frmStudentEnrolment"), b.Name)
        Next
        ' None of the pages the three buttons lead to may have opened.
        Assert.False(Visible("frmLearnerInformation2") Or Visible("frmMainMenu") Or Visible("frmLearnerInformation3"))
        ' Answering No never saves the edit.
        Assert.Equal(0, Rows("select * from tbl_StudentAgeEnrolment").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub RemovingASiteClearsItsRowsFromEveryTable()
        NewDatabase()
        Dim sites As String = "insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName, Province, SurveyYear) values(?, ?, ?, ?, ?)"
        ' Campus number 0 is the head office; sites 3 and 5 are the ones the grid offers for
        ' removal.
        ExecuteNonResultQuery(sites, 500, 0, "Head Office", "GP", gYear)
        ' The names are chosen so that alphabetical order (Acacia before Zebra) would put site 5
        ' first, unlike numeric order.
        ExecuteNonResultQuery(sites, 500, 3, "Zebra Site", "GP", gYear)
        ExecuteNonResultQuery(sites, 500, 5, "Acacia Site", "WC", gYear)
        Dim tables As String() = {"tbl_Numberstaff", "tbl_personnel", "tbl_SETAaccreditation", "tbl_SNEstudentEnrolment", "tbl_StudentAgeEnrolment",
            "tbl_StudentCategories", "tbl_StudentDistribution", "tbl_StudentEnrolment", "tbl_StudentPopulationGroup191", "tbl_StudentPopulationGroupNCV",
            "tbl_StudentPopulationGroupNSC", "tbl_StudentPopulationGroupOcc", "tbl_StudentRegistration"}
        For Each t As String In tables
            ' Every table gets one bare row, holding only college and campus, for each of sites 3
            ' and 5.
            For Each campus As Integer In {3, 5}
                ExecuteNonResultQuery("insert into " & t & "(CollegeEmisNumber, CampusEmisNumber) values(?, ?)", 500, campus)
            Next
        Next
        Dim form = Forms.frmSiteMenu
        form.Show()
        ' Line 1 is site 3: the grid lists sites by number.
        form.txtRow.Text = "1"
        ' The removal asks for confirmation first, and only a Yes goes on to delete.
        Assert.Equal({"All data of the selected Site will permanently be removed from the Database. Are you sure you want to continue."},
                     Answer(Sub() form.cmdRemove.PerformClick(), "Yes"))
        For Each t As String In tables
            ' Each table loses site 3's row and keeps site 5's.
            Assert.Equal(0, Rows("select * from " & t & " where CampusEmisNumber = 3").Count)
            Assert.Equal(1, Rows("select * from " & t & " where CampusEmisNumber = 5").Count)
        Next
        ' Site 3 also leaves tbl_GeneralCollegeInformation, while the head office (0) and site 5
        ' stay.
        Assert.Equal({"0", "5"}, Rows("select campusnumber from tbl_GeneralCollegeInformation order by campusnumber").Cast(Of DataRow).Select(Function(r) r(0).ToString))
        ' The open form's site grid is updated by the removal as well, not only the tables.
        Assert.Equal("5", Cell(form.gridSites, 2, 4))
        Assert.Equal("", Cell(form.gridSites, 2, 5))
        CloseAll()
    End Sub
End Class
