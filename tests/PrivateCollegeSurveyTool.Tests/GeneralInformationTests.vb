' General Information: the head office's two pages and a site's page.
Public Class GeneralInformationTests
    ''' <summary>
    ''' Dialog texts are compared whole, line break included, so any change to a message's wording
    ''' breaks these tests.
    ''' </summary>
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"
    Private Const Address As String = "Please Complete the physical address of the college to continue"
    Private Const LongitudeRange As String = "Longitude value must be between 16 and 33."
    Private Const LatitudeRange As String = "Latitude value must be between -35 and -22."

    Private Function Visible(name As String) As Boolean
        ' Only a shown form counts, not one that is open but hidden.
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Reads the single row for college 500, campus 1 and joins the requested columns with spaces;
    ''' an empty text column leaves an empty gap, so "  0" means two empty texts and a zero.
    ''' Indexing (0) needs the row to exist.
    ''' </summary>
    Private Function Saved(columns As String) As String
        Return String.Join(" ", Rows("select " & columns & " from tbl_GeneralCollegeInformation where CollegeEmisNumber = 500 and campusnumber = 1")(0).ItemArray)
    End Function

    ''' <summary>
    ''' The arguments are read as column and row pairs, and each cell's text is joined with "|":
    ''' Cells(g, 6, 2, 8, 12) gives the text at column 6 row 2, a bar, then the text at column 8 row
    ''' 12. The integer division drops an odd last argument.
    ''' </summary>
    Private Function Cells(grid As AxFPSpread.AxvaSpread, ParamArray at() As Integer) As String
        Return String.Join("|", Enumerable.Range(0, at.Length \ 2).Select(Function(i) Cell(grid, at(2 * i), at(2 * i + 1))))
    End Function

    ''' <summary>
    ''' Builds the message the forms show when a numbered question is left empty.
    ''' </summary>
    Private Function Q(question As String) As String
        Return "Please complete question " & question & " to continue."
    End Function

    ' The site's row as the site list leaves it, with every required answer of both pages filled.
    Private Sub AddSite(campus As String)
        ' The campus name is the one ? value; 28.5 and -26.1 lie inside the longitude range of 16
        ' to 33 and the latitude range of -35 to -22, so a save of this row passes the GIS checks.
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName, Physical_Street, Physical_City, Physical_Code, Manager, " &
            "MISSystem, Electricity, PedagogicalComputer, Internet, InternetCount, GISLongitude, GISlatitude) values(500, 1, ?, '12 Main Road', 'Durban', '4001', 'P Dlamini', 2, 1, 2, 1, 4, 28.5, -26.1)", campus)
    End Sub

    <Fact>
    Public Sub GeneralInformationOpensByCampusNameAndMovesBetweenItsPages()
        ' The campus name given here decides which form the main menu's button opens: "Main Site"
        ' gives the single site page and "Head Office" gives the two-page form.
        NewDatabase("Main Site")
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button16.PerformClick()
        Assert.True(Visible("frmGeneralInformationSite"))
        Forms.frmGeneralInformationSite.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
        NewDatabase("Head Office")
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button16.PerformClick()
        Dim form = Forms.frmGeneralInformation
        Type(form.grid, 6, 3, "Trade Name")
        ' Typing leaves the page unsaved, so Next asks first; answering "No" keeps the page open.
        Assert.Equal({Unsaved}, Answer(Sub() form.cmdNext.PerformClick(), "No"))
        Assert.True(Visible("frmGeneralInformation"))
        ' "Yes" moves on without saving.
        Answer(Sub() form.cmdNext.PerformClick(), "Yes")
        Assert.True(Visible("frmGeneralInformation2"))
        Forms.frmGeneralInformation2.cmdPrevious.PerformClick()
        Forms.frmGeneralInformation.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub HeadOfficeAnswersShowAgainAndAreSaved()
        NewDatabase("Head Office")
        AddSite("Head Office")
        Dim form = Forms.frmGeneralInformation
        form.Show()
        ' The stored street "12 Main Road" is shown split into the number 12 at column 8 row 12
        ' and "Main Road" at row 13; column 15 holds the coded answers seeded by AddSite.
        Assert.Equal("Test College|12|Main Road|Durban|P Dlamini|2|1|2||1|4", Cells(form.grid, 6, 2, 8, 12, 8, 13, 8, 14, 5, 26, 15, 30, 15, 34, 15, 35, 15, 36, 15, 37, 15, 38))
        Type(form.grid, 6, 3, "Hill Trade")
        ' The number 7 and "Long Street" are saved together as the single street value "7 Long
        ' Street".
        Type(form.grid, 8, 12, "7")
        Type(form.grid, 8, 13, "Long Street")
        Type(form.grid, 6, 25, "info@hill.ac.za")
        Type(form.grid, 8, 23, "031 555 0199")
        Type(form.grid, 15, 35, "1")
        Type(form.grid, 15, 36, "25")
        Type(form.grid, 15, 37, "2")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        ' Internet answer 2 stores no count, whatever the cell holds.
        Assert.Equal("Hill Trade 7 Long Street info@hill.ac.za 031 555 0199 1 25 2 0 2021", Saved("Collegetradename, Physical_Street, email, facsimile, PedagogicalComputer, PedagogicalCount, Internet, InternetCount, SurveyYear"))
        CloseAll()
        Forms.frmGeneralInformation.Show()
        ' After reopening, the Internet answer 2 leaves its count cell at row 38 empty, while the
        ' pedagogical count of 25 is shown.
        Assert.Equal("Hill Trade|7|Long Street|info@hill.ac.za|031 555 0199|25|", Cells(Forms.frmGeneralInformation.grid, 6, 3, 8, 12, 8, 13, 6, 25, 8, 23, 15, 36, 15, 38))
        CloseAll()
    End Sub

    <Fact>
    Public Sub HeadOfficeAsksForTheRequiredAnswersInQuestionOrder()
        NewDatabase("Head Office")
        ' A row that holds only the campus name leaves every required answer empty.
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName) values(500, 1, 'Head Office')")
        Dim form = Forms.frmGeneralInformation
        form.Show()
        ' Each step fills one answer and expects the message for the next one still missing, so
        ' the list fixes the order of the checks: the address needs street, city and code before
        ' the principal is asked for, and question 1.17 needs all three of its cells.
        Dim steps = {(8, 13, "Main Road", Address),
                     (8, 14, "Durban", Address),
                     (14, 14, "4001", "Please complete the name of the college Principal to continue."),
                     (5, 26, "P Dlamini", "Please complete question 1.17.1 to continue."),
                     (15, 30, "1", "Please complete all questions in 1.17 to continue."),
                     (8, 31, "M Nkosi", "Please complete all questions in 1.17 to continue."),
                     (6, 32, "031 555 0101", "Please complete all questions in 1.17 to continue."),
                     (6, 33, "mis@hill.ac.za", Q("1.18")),
                     (15, 34, "1", Q("1.19")),
                     (15, 35, "1", Q("1.20")),
                     (15, 36, "3", Q("1.21")),
                     (15, 37, "1", Q("1.22"))}
        For Each s In steps
            Type(form.grid, s.Item1, s.Item2, s.Item3)
            Assert.Equal({s.Item4}, Answer(Sub() form.cmdSave.PerformClick()))
            ' A refused save keeps the page marked unsaved.
            Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        Next
        ' The final step is still refused, so nothing reaches the row: city and manager stay empty
        ' and MISSystem stays 0.
        Assert.Equal("  0", Saved("Physical_City, Manager, MISSystem"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub ProvinceCellsGiveTheirCodesAndOnlyOneStaysChecked()
        ' Each tuple is a column, a row and the ProvinceCD that saving should store; column 15 row
        ' 7 appears twice, first to check it and then to uncheck it.
        Dim provinces = {(5, 5, 2), (11, 5, 5), (15, 5, 3), (5, 6, 4), (11, 6, 9), (15, 6, 6), (5, 7, 7), (11, 7, 8), (15, 7, 1), (15, 7, 10)}
        For Each campus In {"Head Office", "Main Site"}
            NewDatabase(campus)
            AddSite(campus)
            Dim checkedBefore As String = ""
            For Each p In provinces
                ' CType gives both branches the common type Form, which If needs.
                Dim form As Form = If(campus = "Main Site", Forms.frmGeneralInformationSite, CType(Forms.frmGeneralInformation, Form))
                form.Show()
                ' The same code drives both forms, so the grid and the save button are looked up
                ' by control name rather than through typed fields.
                Dim grid = DirectCast(form.Controls.Find("grid", True)(0), AxFPSpread.AxvaSpread)
                ' Distinct stops the twice-listed cell at column 15 row 7 from being reported
                ' twice.
                Dim checkedNow = Function() String.Join(" ", provinces.Where(Function(c) Cell(grid, c.Item1, c.Item2) = "1").Select(Function(c) c.Item1 & "," & c.Item2).Distinct())
                ' The form is reopened for each province, so this checks that the province saved
                ' last is the only one shown checked.
                Assert.Equal(checkedBefore, checkedNow())
                ' The last click unchecks the only checked cell: no province is code 10.
                Click(grid, p.Item1, p.Item2)
                ' Checking a cell clears any other, so afterwards only the clicked cell is
                ' checked, or none after the second click on column 15 row 7.
                checkedBefore = If(p.Item3 = 10, "", p.Item1 & "," & p.Item2)
                Assert.Equal(checkedBefore, checkedNow())
                DirectCast(form.Controls.Find("cmdSave", True)(0), Button).PerformClick()
                Assert.Equal(p.Item3.ToString, Saved("ProvinceCD"))
                CloseAll()
            Next
        Next
    End Sub

    <Fact>
    Public Sub HeadOfficePage2ShowsAndSavesFacilitiesSetaTicksGisAndCollegeType()
        NewDatabase("Head Office")
        AddSite("Head Office")
        ExecuteNonResultQuery("update tbl_GeneralCollegeInformation set ImprovedToilets = 1, ToiletsMale = 3, DrinkingWater = 1, Handwashing = 2, AdaptedInfrastructure = 1, LifeSkills = 2, collegetype = 'Workplace Provider'")
        For Each seta In {2, 10, 21}
            ExecuteNonResultQuery("insert into tbl_SETAaccreditation(CollegeEmisNumber, CampusEmisNumber, SurveyYear, setaid) values(500, 1, 2021, ?)", seta)
        Next
        Dim form = Forms.frmGeneralInformation2
        form.Show()
        Assert.Equal("1|3||1|2|28.5|-26.1|2|1|1|1", Cells(form.grid, 15, 3, 15, 4, 15, 5, 15, 9, 15, 12, 6, 20, 6, 21, 9, 22, 3, 15, 8, 15, 15, 14))
        ' One tick in each column, each read through the name beside it; BANKSETA is unticked.
        For Each tick In {(3, 14), (3, 15), (5, 15), (8, 16), (11, 17), (13, 16)}
            Click(form.grid, tick.Item1, tick.Item2)
        Next
        ' Answer 2 here makes the count at row 4 save as 0, and after reopening it shows empty and
        ' locked.
        Type(form.grid, 15, 3, "2")
        ' 16 and -35 are the edges of the allowed ranges and are accepted, so both ends count as
        ' inside.
        Type(form.grid, 6, 20, "16")
        Type(form.grid, 6, 21, "-35")
        ' Typing into a list cell fails under Mono (the grid gets no editing control), so the item is set.
        form.grid.SetText(9, 22, "Education and Training Provider")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal("2 0 1 2 16 -35 Education and Training Provider", Saved("ImprovedToilets, ToiletsMale, DrinkingWater, Handwashing, GISLongitude, GISlatitude, collegetype"))
        ' Starting from setas 2, 10 and 21, the clicks untick seta 2 and tick five others, which
        ' leaves 10 and 21 plus 1, 6, 11, 16 and 19: seven rows.
        Assert.Equal({1, 6, 10, 11, 16, 19, 21}, Rows("select setaid from tbl_SETAaccreditation order by setaid").Cast(Of DataRow).Select(Function(r) CInt(r(0))))
        CloseAll()
        form = Forms.frmGeneralInformation2
        form.Show()
        Assert.Equal("2|||16|-35|1|1||1|1|1|1|1|1", Cells(form.grid, 15, 3, 15, 4, 15, 5, 6, 20, 6, 21, 9, 22, 3, 14, 3, 15, 5, 15, 8, 15, 8, 16, 11, 17, 13, 16, 15, 14))
        form.grid.Col = 15 : form.grid.Row = 4
        ' The lock holds on a freshly opened form, so it is set when the page loads and not only
        ' on an edit.
        Assert.True(form.grid.Lock)
        CloseAll()
    End Sub

    <Fact>
    Public Sub HeadOfficePage2AsksForTheRequiredAnswersAndGisRanges()
        NewDatabase("Head Office")
        ' A row that holds only the campus name leaves every page 2 answer empty.
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName) values(500, 1, 'Head Office')")
        Dim form = Forms.frmGeneralInformation2
        form.Show()
        Click(form.grid, 5, 14)
        ' The order of the messages fixes the order of the checks; longitude is checked before
        ' latitude, so -21.99 is reported as a longitude fault while 34 still stands, and the
        ' steps show 33.99 passing the longitude check while 34 and 15.99 fail.
        Dim steps = {(15, 6, "1", Q("1.23")),
                     (15, 3, "1", Q("1.24")),
                     (15, 5, "2", Q("1.26")),
                     (15, 9, "1", Q("1.27")),
                     (15, 10, "1", Q("1.28")),
                     (15, 11, "2", Q("1.29")),
                     (15, 12, "1", LongitudeRange),
                     (6, 20, "", "You need to enter the Longitude."),
                     (6, 20, "East", LongitudeRange),
                     (6, 20, "34", LongitudeRange),
                     (6, 21, "", "You need to enter the Latitude."),
                     (6, 21, "-21.99", LongitudeRange),
                     (6, 20, "15.99", LongitudeRange),
                     (6, 20, "33.99", LatitudeRange),
                     (6, 21, "-35.01", LatitudeRange)}
        For Each s In steps
            Type(form.grid, s.Item1, s.Item2, s.Item3)
            Assert.Equal({s.Item4}, Answer(Sub() form.cmdSave.PerformClick()))
        Next
        ' Every save was refused, so the row keeps 0 for both.
        Assert.Equal("0 0", Saved("ImprovedToilets, GISLongitude"))
        ' The SETA tick clicked before the steps is not stored either.
        Assert.Equal(0, Rows("select * from tbl_SETAaccreditation").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub SiteAnswersShowAgainAndAreSaved()
        NewDatabase()
        AddSite("Main Site")
        Dim form = Forms.frmGeneralInformationSite
        form.Show()
        ' The site page shows the same split street, with the code 4001 at column 14 row 14.
        Assert.Equal("Test College|12|Main Road|Durban|4001|28.5|-26.1", Cells(form.grid, 6, 2, 8, 12, 8, 13, 8, 14, 14, 14, 6, 22, 6, 23))
        Type(form.grid, 6, 3, "Hill North")
        ' Clearing the number still leaves the joining space in front of "Main Road" in the saved
        ' street, which gives the double space in the saved text below.
        Type(form.grid, 8, 12, "")
        Type(form.grid, 8, 16, "PO Box 9")
        Type(form.grid, 6, 22, "30.25")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal("Hill North  Main Road PO Box 9 30.25 -26.1 2021", Saved("Collegetradename, Physical_Street, Postal_box, GISLongitude, GISlatitude, SurveyYear"))
        CloseAll()
        Forms.frmGeneralInformationSite.Show()
        ' Reopening splits the street back into an empty number and "Main Road".
        Assert.Equal("Hill North||Main Road|PO Box 9|30.25", Cells(Forms.frmGeneralInformationSite.grid, 6, 3, 8, 12, 8, 13, 8, 16, 6, 22))
        CloseAll()
    End Sub

    <Fact>
    Public Sub SiteAsksForItsAddressAndGisInRange()
        NewDatabase()
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName) values(500, 1, 'Main Site')")
        Dim form = Forms.frmGeneralInformationSite
        form.Show()
        ' After the address, GIS cells loaded from a row with no coordinates give the range
        ' message, while a cell typed empty asks for the value; longitude is again checked before
        ' latitude.
        Dim steps = {(8, 13, "Main Road", Address),
                     (8, 14, "Durban", Address),
                     (14, 14, "4001", LongitudeRange),
                     (6, 22, "", "You need to enter the Longitude."),
                     (6, 22, "East", LongitudeRange),
                     (6, 22, "33.99", LatitudeRange),
                     (6, 23, "", "You need to enter the Latitude."),
                     (6, 23, "-35.01", LatitudeRange),
                     (6, 23, "-21.99", LatitudeRange),
                     (6, 22, "34", LongitudeRange)}
        For Each s In steps
            Type(form.grid, s.Item1, s.Item2, s.Item3)
            Assert.Equal({s.Item4}, Answer(Sub() form.cmdSave.PerformClick()))
            Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        Next
        ' Every save was refused, so city and street stay empty and longitude stays 0.
        Assert.Equal("  0", Saved("Physical_City, Physical_Street, GISLongitude"))
        CloseAll()
    End Sub
End Class
