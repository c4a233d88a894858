' The site list: adding sites with their province, incomplete rows, and entering a site's data.
Public Class SiteMenuTests
    ''' <summary>
    ''' The same unsaved-changes prompt that the site list's Enter Data button asks before leaving.
    ''' </summary>
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"

    ''' <summary>A grid line as shown: line number, site number, name and the province's text.</summary>
    Private Function Line(grid As AxFPSpread.AxvaSpread, row As Integer) As String
        ' Makes column 4 of the row the active cell and reads the Text shown there. For the
        ' province column this is the province label, such as GP.
        grid.Col = 4 : grid.Row = row
        Dim province As String = grid.Text
        ' An empty grid line comes out as "|||".
        Return String.Join("|", Cell(grid, 1, row), Cell(grid, 2, row), Cell(grid, 3, row), province)
    End Function

    <Fact>
    Public Sub SavedSitesShowAgainInNumberOrderWithTheirProvince()
        NewDatabase()
        Dim form = Forms.frmSiteMenu
        form.Show()
        ' Site rows start at row 4. Column 2 holds the number, column 3 the name and column 4 the
        ' province.
        Type(form.gridSites, 2, 4, "7")
        Type(form.gridSites, 3, 4, "North Campus")
        form.gridSites.SetText(4, 4, "GP")
        Type(form.gridSites, 2, 5, "3")
        Type(form.gridSites, 3, 5, "Head Office")
        ' The province is set by number rather than text here. The expected rows show it saved as
        ' WC with code 1.
        form.gridSites.SetText(4, 5, 8)
        Type(form.gridSites, 2, 6, "12")
        Type(form.gridSites, 3, 6, "Coast Site")
        form.gridSites.SetText(4, 6, "KZ")
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        ' Saved rows carry both the province text and its code plus the survey year. They are
        ' sorted by site number, not by the order the rows were typed.
        Assert.Equal({"3 Head Office WC 1 2021", "7 North Campus GP 7 2021", "12 Coast Site KZ 5 2021"},
                     Rows("select campusnumber, CampusName, Province, ProvinceCD, SurveyYear from tbl_GeneralCollegeInformation order by campusnumber").Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        ' The form is closed and reopened so the grid must be refilled from the database.
        CloseAll()
        form = Forms.frmSiteMenu
        form.Show()
        ' Rows 4 to 7: after reloading, sites are numbered 1-3 in site-number order, and row 7 is
        ' empty.
        Assert.Equal({"1|3|Head Office|WC", "2|7|North Campus|GP", "3|12|Coast Site|KZ", "|||"}, Enumerable.Range(4, 4).Select(Function(r) Line(form.gridSites, r)))
        CloseAll()
    End Sub

    <Fact>
    Public Sub IncompleteSiteRowsAreRefusedWithTheirMessage()
        ' An empty number and a zero number both give this message.
        Dim noNumber As String = "Please enter a UNIQUE site number for each site."
        Dim cases = {(Number:="", Name:="North Campus", Province:="GP", Message:=noNumber),
                     (Number:="", Name:="", Province:="GP", Message:=noNumber),
                     (Number:="0", Name:="North Campus", Province:="GP", Message:=noNumber),
                     (Number:="7", Name:="", Province:="GP", Message:="You have a site without a name. Please enter the site name before saving."),
                     (Number:="7", Name:="North Campus", Province:="", Message:="You have a site without a province indicator. Please indicate the province before saving.")}
        For Each c In cases
            ' Each case starts from a fresh database and form, so one refusal cannot affect the
            ' next.
            NewDatabase()
            Dim form = Forms.frmSiteMenu
            form.Show()
            Type(form.gridSites, 2, 4, c.Number)
            Type(form.gridSites, 3, 4, c.Name)
            ' Setting only the province does not mark the list unsaved. In the second case, with
            ' number and name both empty, the button is expected not to be yellow.
            form.gridSites.SetText(4, 4, c.Province)
            ' Typing marks the list unsaved, and a refused save keeps the mark.
            Assert.Equal(c.Number & c.Name <> "", form.cmdSave.BackColor = Color.Yellow)
            Assert.Equal({c.Message}, Answer(Sub() form.cmdSave.PerformClick()))
            ' A refused save writes no site at all.
            Assert.Equal(0, Rows("select * from tbl_GeneralCollegeInformation").Count)
            Assert.Equal(c.Number & c.Name <> "", form.cmdSave.BackColor = Color.Yellow)
            CloseAll()
        Next
    End Sub

    <Fact>
    Public Sub EnterDataOpensTheMainMenuForTheClickedSiteOnceSaved()
        NewDatabase()
        ' The sites are inserted straight into the table, so the list opens with nothing unsaved.
        Dim sites As String = "insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, campusnumber, CampusName, Province) values(500, ?, ?, ?)"
        ExecuteNonResultQuery(sites, 3, "Head Office", "WC")
        ExecuteNonResultQuery(sites, 7, "North Campus", "GP")
        Dim form = Forms.frmSiteMenu
        form.Show()
        Assert.Equal({"Please select a campus name to proceed."}, Answer(Sub() form.cmdSites.PerformClick()))
        ' After number ordering, row 4 is site 3 and row 5 is site 7.
        Click(form.gridSites, 3, 5)
        ' Clicking row 9, below the last site, drops the earlier selection.
        Click(form.gridSites, 3, 9)
        Assert.Equal({"Please select a campus name to proceed."}, Answer(Sub() form.cmdSites.PerformClick()))
        Click(form.gridSites, 3, 5)
        ' Typing and then clearing a value still leaves the list marked unsaved.
        Type(form.gridSites, 2, 6, "9")
        Type(form.gridSites, 2, 6, "")
        Assert.Equal({Unsaved}, Answer(Sub() form.cmdSites.PerformClick(), "No"))
        ' Even answering Yes does not move on: the user is told to save first, and the list stays
        ' open.
        Assert.Equal({Unsaved, "You must first save your data before you can continue."}, Answer(Sub() form.cmdSites.PerformClick(), "Yes"))
        Assert.True(form.Visible)
        ' Saving drops the choice: the site is clicked again.
        form.cmdSave.PerformClick()
        Assert.Equal({"Please select a campus name to proceed."}, Answer(Sub() form.cmdSites.PerformClick()))
        Click(form.gridSites, 3, 5)
        form.cmdSites.PerformClick()
        Assert.True(Forms.frmMainMenu.Visible)
        ' The menu shows the college and the clicked site's name, and gCampusEMIS becomes that
        ' site's number, 7.
        Assert.Equal("Test College North Campus 7", Forms.frmMainMenu.txtCollege.Text & " " & Forms.frmMainMenu.txtCampus.Text & " " & gCampusEMIS)
        CloseAll()
    End Sub
End Class
