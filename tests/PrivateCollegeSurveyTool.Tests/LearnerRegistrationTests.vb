' Questions 3.2 - 3.8 (one race-and-gender grid per occupational level), 3.18 (SNE learners), and
' the Next/Previous chains and unsaved warnings of these pages and Annexure A.
Imports AxFPSpread

Public Class LearnerRegistrationTests
    ''' <summary>
    ''' True only when an open form with that Name is currently shown, so a page that was left but
    ''' is still in OpenForms counts as not visible.
    ''' </summary>
    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Searches the form's whole control tree (the True argument) and casts the first control with
    ''' that name, so a missing name throws rather than returning Nothing.
    ''' </summary>
    Private Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The program's default instance of the named form.</summary>
    Private Function Screen(name As String) As Form
        ' Reads the property of that name off Forms by reflection, which lets the loops below name
        ' pages as plain strings.
        Return DirectCast(Forms.GetType().GetProperty(name).GetValue(Forms), Form)
    End Function

    ''' <summary>
    ''' Each result row becomes its column values joined by single spaces, so a row of 1, 5, 2 and 6
    ''' compares as "1 5 2 6".
    ''' </summary>
    Private Function Saved(query As String, ParamArray values() As Object) As String()
        Return Rows(query, values).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    <Theory>
    <InlineData("Button4", "frmLearnerInformation", 1)>
    <InlineData("Button5", "frmStudentInfo", 2)>
    <InlineData("Button6", "frmStudentRegistration", 3)>
    <InlineData("Button7", "frmStudentRegistration2", 4)>
    <InlineData("Button8", "frmStudentRegistration3", 5)>
    <InlineData("Button19", "frmStudentRegistration4", 6)>
    <InlineData("Button20", "frmStudentRegistration5", 7)>
    Public Sub MenuOpensThePageWhichLoadsAndSavesOnlyItsOccLevel(button As String, page As String, level As Integer)
        NewDatabase()
        ' Cells map as column = 2 × RaceCD + GenderCD and row = OrganisingFieldCD + 3, so this row
        ' (field 2, race 3, gender 2, 17 learners) belongs at column 8, row 5.
        Dim insert As String = "insert into tbl_StudentPopulationGroupOcc(CollegeEmisNumber, CampusEmisNumber, OrganisingFieldCD, RaceCD, GenderCD, OccLevel, SurveyYear, Quantity) values(500, 1, ?, ?, ?, ?, 2021, ?)"
        ExecuteNonResultQuery(insert, 2, 3, 2, level, 17)
        ' This row is one level higher and would sit at column 3, row 4 (field 1, race 1, gender
        ' 1) if the page ignored OccLevel; the blank there shows that only the page's own level is
        ' loaded.
        ExecuteNonResultQuery(insert, 1, 1, 1, level + 1, 40)
        Forms.frmMainMenu.Show()
        Find(Of Button)(Forms.frmMainMenu, button).PerformClick()
        Assert.True(Visible(page))
        Dim form As Form = Application.OpenForms(page)
        Dim grid = Find(Of AxvaSpread)(form, "grid")
        Assert.Equal("17", Cell(grid, 8, 5))
        Assert.Equal("", Cell(grid, 3, 4))

        ' The edits clear the 17, put 6 at field 1 race 5 gender 2, and put 9 at field 12 race 5
        ' gender 1; the 0 at column 5, row 9 (field 6, race 2, gender 1) must store nothing.
        Type(grid, 8, 5, "")
        Type(grid, 12, 4, "6")
        ' A pasted count keeps only its digits.
        Type(grid, 11, 15, "9 learners")
        Type(grid, 5, 9, "0")
        Dim save = Find(Of Button)(form, "cmdSave")
        save.PerformClick()
        ' Save turns away from yellow only once the edits have been written.
        Assert.NotEqual(Color.Yellow, save.BackColor)
        Assert.Equal({"1 5 2 6", "12 5 1 9"}, Saved("select OrganisingFieldCD, RaceCD, GenderCD, Quantity from tbl_StudentPopulationGroupOcc where OccLevel = ? order by OrganisingFieldCD", level))
        ' The other level's row must survive the save untouched.
        Assert.Equal({"1 1 1 40"}, Saved("select OrganisingFieldCD, RaceCD, GenderCD, Quantity from tbl_StudentPopulationGroupOcc where OccLevel <> ?", level))
        ' After the save the cleared cell stays blank and the typed 6 is still shown.
        Assert.Equal("", Cell(grid, 8, 5))
        Assert.Equal("6", Cell(grid, 12, 4))
        CloseAll()
    End Sub

    <Fact>
    Public Sub NextAndPreviousWalkBothChains()
        NewDatabase()
        ' frmSelectEducator's Previous goes back to frmAnnexure3, so the walk back starts at frmAnnexure4.
        For Each chain As String() In {
            New String() {"frmOccQ", "frmLearnerInformation", "frmStudentInfo", "frmStudentRegistration", "frmStudentRegistration2",
                "frmStudentRegistration3", "frmStudentRegistration4", "frmStudentRegistration5", "frmStudentRegistration6"},
            New String() {"frmLearnerInformation3", "frmSNELearners", "frmAnnexure", "frmAnnexure2", "frmAnnexure3", "frmAnnexure4", "frmSelectEducator"}}
            ' Each walk starts with no forms open, so a page left visible by the previous chain
            ' cannot satisfy a Visible check.
            CloseAll()
            Screen(chain(0)).Show()
            For i As Integer = 1 To chain.Length - 1
                Find(Of Button)(Application.OpenForms(chain(i - 1)), "cmdNext").PerformClick()
                ' Each Next must show the following page and hide the page it was pressed on.
                Assert.True(Visible(chain(i)), chain(i))
                Assert.False(Visible(chain(i - 1)), chain(i - 1))
            Next
            CloseAll()
            ' Both chains walk back from their second-to-last page; for the first chain of nine
            ' names that is frmStudentRegistration5 at index 7, down to frmOccQ at index 0.
            Screen(chain(chain.Length - 2)).Show()
            For i As Integer = chain.Length - 3 To 0 Step -1
                Find(Of Button)(Application.OpenForms(chain(i + 1)), "cmdPrevious").PerformClick()
                Assert.True(Visible(chain(i)), chain(i))
                Assert.False(Visible(chain(i + 1)), chain(i + 1))
            Next
        Next
        CloseAll()
    End Sub

    <Fact>
    Public Sub EveryPageWarnsBeforeLeavingUnsavedChanges()
        NewDatabase()
        ' Compared exactly, including the CRLF between the two sentences.
        Dim unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"
        For Each name In {"frmLearnerInformation", "frmStudentInfo", "frmStudentRegistration", "frmStudentRegistration2", "frmStudentRegistration3",
                            "frmStudentRegistration4", "frmStudentRegistration5", "frmSNELearners", "frmAnnexure", "frmAnnexure2", "frmAnnexure3", "frmAnnexure4"}
            Dim form = Screen(name)
            form.Show()
            ' A single edit, a 5 at column 2, row 4, is enough to mark the page as unsaved.
            Type(Find(Of AxvaSpread)(form, "grid"), 2, 4, "5")
            For Each b In {"cmdPrevious", "cmdNext", "cmdMainMenu"}
                ' Each of the three buttons must raise exactly this one warning, and answering No
                ' must leave the page on screen.
                Assert.Equal({unsaved}, Answer(Sub() Find(Of Button)(form, b).PerformClick(), "No"))
                Assert.True(Visible(name), name & " " & b)
            Next
            ' Answering Yes goes on to the main menu without saving.
            Assert.Equal({unsaved}, Answer(Sub() Find(Of Button)(form, "cmdMainMenu").PerformClick(), "Yes"))
            Assert.False(Visible(name), name)
            Assert.True(Visible("frmMainMenu"), name)
        Next
        ' After all twelve pages were left with unsaved edits, none of the three tables they write
        ' holds a row.
        Assert.Equal(0, Rows("select * from tbl_StudentPopulationGroupOcc").Count + Rows("select * from tbl_SNEstudentEnrolment").Count + Rows("select * from tbl_AnnexureA").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub SneLearnersShowAndSaveDisabilityCodesByGender()
        NewDatabase()
        ' Cells map as column = GenderCD + 1 and row = DisabilityCD + 3.
        Dim insert As String = "insert into tbl_SNEstudentEnrolment(CollegeEmisNumber, CampusEmisNumber, DisabilityCD, GenderCD, SurveyYear, Quantity) values(500, ?, ?, ?, 2021, ?)"
        ExecuteNonResultQuery(insert, 1, 1, 2, 3)
        ExecuteNonResultQuery(insert, 1, 17, 1, 5)
        ' The campus 2 row (disability 4, gender 1) would land at column 2, row 7; the blank there
        ' shows that only campus 1 is loaded.
        ExecuteNonResultQuery(insert, 2, 4, 1, 8)
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button14.PerformClick()
        Dim form = Forms.frmSNELearners
        Assert.True(Visible("frmSNELearners"))
        Assert.Equal("3", Cell(form.grid, 3, 4))
        Assert.Equal("5", Cell(form.grid, 2, 20))
        Assert.Equal("", Cell(form.grid, 2, 7))

        ' The edits clear disability 1 gender 2, set disability 1 gender 1 to 4, type a non-number
        ' for disability 17 gender 2, and put 0 at disability 9 and 2 at disability 10, both
        ' gender 2.
        Type(form.grid, 3, 4, "")
        Type(form.grid, 2, 4, "4")
        Type(form.grid, 3, 20, "x")
        Type(form.grid, 3, 12, "0")
        Type(form.grid, 3, 13, "2")
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        ' Only non-zero numbers are stored: the "x" and the 0 add no row, and the untouched 17/1/5
        ' row survives.
        Assert.Equal({"1 1 4", "10 2 2", "17 1 5"}, Saved("select DisabilityCD, GenderCD, Quantity from tbl_SNEstudentEnrolment where CampusEmisNumber = 1 order by DisabilityCD"))
        Assert.Equal(1, Rows("select * from tbl_SNEstudentEnrolment where CampusEmisNumber = 2").Count)
        ' The rejected "x" and the 0 both show as blank after the save.
        Assert.Equal("", Cell(form.grid, 3, 20))
        Assert.Equal("", Cell(form.grid, 3, 12))
        CloseAll()
    End Sub
End Class
