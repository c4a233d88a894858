' The staff list, a staff member's details and the first page of their qualifications.
Imports AxFPSpread

Public Class StaffTests
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"
    ''' <summary>
    ''' ID used as the key for the staff member named Smith throughout this class.
    ''' </summary>
    Private Const Smith As String = "7001015009081"

    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    Private Function Saved(query As String) As String()
        Return Rows(query).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    ''' <summary>The cells at the (col, row) pairs.</summary>
    Private Function Cells(grid As AxvaSpread, ParamArray at() As Integer) As String()
        ' The arguments are read as (column, row) pairs, and integer division drops any unpaired
        ' last value. Cells(g, 2, 9, 3, 11) reads column 2, row 9 and column 3, row 11.
        Return Enumerable.Range(0, at.Length \ 2).Select(Function(i) Cell(grid, at(2 * i), at(2 * i + 1))).ToArray()
    End Function

    ''' <summary>
    ''' College 500 and initials AB are fixed, and the campus defaults to 1. Qualification rows are
    ''' keyed by ID and year 2021, not by campus.
    ''' </summary>
    Private Sub AddStaff(id As String, surname As String, Optional campus As Integer = 1, Optional qualifications As Integer() = Nothing)
        ExecuteNonResultQuery("insert into tbl_Personnel(CollegeEmisNumber, CampusEmisNumber, IDNumber, Initials, Surname) values(500, ?, ?, 'AB', ?)", campus, id, surname)
        ' With no qualifications given, If yields an empty array, so no rows are added.
        For Each code In If(qualifications, {})
            ExecuteNonResultQuery("insert into tbl_Lecturer_qualificationtypes(NatEMIS, datayear, IDNumber, qualificationCD) values(500, 2021, ?, ?)", id, code)
        Next
    End Sub

    ''' <summary>As Answer, typing the text into the input box first; its title and prompt come first.</summary>
    Private Function Enter(action As Action, text As String, ParamArray answers() As String) As List(Of String)
        ' If no input box ever appears, prompt stays Nothing but is still put first in the result.
        Dim prompt As String = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' The input box is recognised as a form whose exact type is Form, unlike the
                ' application's screens. The timer is never stopped, so every box that opens
                ' during the action gets the same text. Prompt keeps the last box seen.
                Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType() Is GetType(Form))
                If box Is Nothing Then Return
                ' Built as title, a colon, then the first label, for example
                ' "PrivateCollegeSurveyTool: Please enter the ID number of the Staff Member".
                prompt = box.Text & ": " & box.Controls.OfType(Of Label)().First().Text
                box.Controls.OfType(Of TextBox)().First().Text = text
                box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
            End Sub
        timer.Start()
        ' Answer handles the message boxes that follow the input box.
        Dim texts As List(Of String) = Answer(action, answers)
        timer.Dispose()
        ' The prompt goes first, so index 1 is the first message shown after the input.
        texts.Insert(0, prompt)
        Return texts
    End Function

    ''' <summary>Opens a staff member's details as the staff list's buttons do.</summary>
    Private Function OpenDetails(id As String) As AxvaSpread
        ' Closing everything first makes the details form load afresh for the new ID.
        CloseAll()
        gEducatorID = id
        ' The form needs both the global ID and the EducatorDetails text set before Show.
        Forms.frmEducatorData.EducatorDetails.Text = id
        Forms.frmEducatorData.Show()
        Return Forms.frmEducatorData.grid
    End Function

    Private Sub Fill(grid As AxvaSpread, ParamArray cells() As (Col As Integer, Row As Integer, Text As String))
        For Each c In cells
            Type(grid, c.Col, c.Row, c.Text)
        Next
    End Sub

    Private Function SaveDetails() As String
        ' Messages are joined with "|", so an empty result means the save showed no message.
        Return String.Join("|", Answer(Sub() Forms.frmEducatorData.cmdSave.PerformClick()))
    End Function

    <Fact>
    Public Sub AddNewStaffMemberTakesAFreeIDAndOpensTheirDetails()
        NewDatabase()
        AddStaff("P1234", "Other", campus:=2)
        Forms.frmSelectEducator.Show()
        Dim add As Action = Sub() Forms.frmSelectEducator.cmdAddNew.PerformClick()
        ' A single space counts as no ID.
        Assert.Equal({"PrivateCollegeSurveyTool: Please enter the ID number of the Staff Member", "You must enter an ID number to continue."}, Enter(add, " "))
        ' 21 characters is one over the limit. Index 1 skips the prompt.
        Assert.Equal("You must enter an ID number that is not longer than 20 characters.", Enter(add, New String("1"c, 21))(1))
        ' An ID taken at any site opens nothing.
        Assert.Equal("A staff member with this ID number already exists.", Enter(add, "P1234")(1))
        ' After the refusal only the list is showing; no details form opened.
        Assert.True(Visible("frmSelectEducator"))
        ' The spaces are removed, so "800115 5009 087" becomes 8001155009087.
        Enter(add, "800115 5009 087")
        Assert.True(Visible("frmEducatorData"))
        Assert.Equal("8001155009087", gEducatorID)
        ' Column 2, row 9 holds the ID, and column 3, row 11 is expected to hold 01151980 for this
        ' ID.
        Assert.Equal({"8001155009087", "01151980"}, Cells(Forms.frmEducatorData.grid, 2, 9, 3, 11))
        CloseAll()
    End Sub

    <Fact>
    Public Sub StaffListShowsTheSitesStaffAndAClickSelectsOne()
        NewDatabase()
        AddStaff(Smith, "Smith")
        AddStaff("P555", "Adams")
        ' A staff member at campus 2 is neither listed nor counted, so the count is 2.
        AddStaff("P777", "Elsewhere", campus:=2)
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button18.PerformClick()
        Dim list = Forms.frmSelectEducator
        Assert.Equal("2", list.txtNumber.Text)
        ' Sorted by surname, Adams is row 1 and Smith row 2. Column 1 holds the initials, two
        ' spaces and the surname; column 2 holds the ID.
        Assert.Equal({"AB  Adams", "P555", "AB  Smith", Smith}, Cells(list.gridEducator, 1, 1, 2, 1, 1, 2, 2, 2))
        For Each button In {list.cmdEdit, list.cmdQualifications, list.cmdUpdateID}
            Assert.Equal({"You must select a staff member to continue."}, Answer(Sub() button.PerformClick()))
        Next
        Assert.Equal({"Please select a staff member to delete."}, Answer(Sub() list.cmdDelete.PerformClick()))
        ' Clicking a row sets gEducatorID to that row's ID.
        Click(list.gridEducator, 1, 2)
        Assert.Equal(Smith, gEducatorID)
        list.cmdEdit.PerformClick()
        Assert.Equal("Smith", Cell(Forms.frmEducatorData.grid, 7, 5))
        Forms.frmEducatorData.cmdStaffList.PerformClick()
        Assert.True(Visible("frmSelectEducator"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub StaffScreensMoveBetweenEachOther()
        NewDatabase()
        AddStaff(Smith, "Smith")
        Forms.frmSelectEducator.Show()
        ' Previous from the staff list leads to Annexure A.
        Forms.frmSelectEducator.cmdPrevious.PerformClick()
        Assert.True(Visible("frmAnnexure3"))
        Forms.frmSelectEducator.Show()
        Forms.frmSelectEducator.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        Forms.frmSelectEducator.Show()
        Click(Forms.frmSelectEducator.gridEducator, 2, 1)
        Forms.frmSelectEducator.cmdQualifications.PerformClick()
        Assert.True(Visible("frmQualifications1"))
        ' Previous from qualifications page 1 returns to the details of the same member.
        Forms.frmQualifications1.cmdPrevious.PerformClick()
        Assert.True(Visible("frmEducatorData"))
        Assert.Equal(Smith, Forms.frmEducatorData.EducatorDetails.Text)
        Forms.frmEducatorData.cmdQualifications.PerformClick()
        Forms.frmQualifications1.cmdStaffList.PerformClick()
        Assert.True(Visible("frmSelectEducator"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub UpdateIDMovesTheStaffMemberAndTheirQualifications()
        NewDatabase()
        AddStaff(Smith, "Smith", qualifications:={7})
        ' Adams sits at another campus, so the ID clash check must look across campuses.
        AddStaff("P555", "Adams", campus:=2)
        Dim list = Forms.frmSelectEducator
        list.Show()
        Click(list.gridEducator, 2, 1)
        Dim update As Action = Sub() list.cmdUpdateID.PerformClick()
        ' The prompt's title carries the current ID and its text carries the name.
        Assert.Equal({"Staff member: " & Smith & ": Enter the correct ID number for AB  Smith", "You have not entered a new ID number for the staff member"}, Enter(update, ""))
        Assert.Equal("There is already an existing educator whose ID Number is P555.", Enter(update, "P555")(1))
        ' Single means only the prompt came back, with no message.
        Assert.Single(Enter(update, "7001015009082"))
        Assert.Equal({"7001015009082 Smith"}, Saved("select IDNumber, Surname from tbl_Personnel where CampusEmisNumber = 1"))
        ' Both the personnel row and its qualification rows move to the new ID.
        Assert.Equal({"7001015009082 7"}, Saved("select IDNumber, qualificationCD from tbl_Lecturer_qualificationtypes"))
        Assert.Equal("7001015009082", Cell(list.gridEducator, 2, 1))
        ' The selection is cleared after the update, so the next action needs a new click.
        Assert.Equal("", gEducatorID)
        CloseAll()
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheStaffMemberOnlyAfterBothQuestions()
        NewDatabase()
        AddStaff(Smith, "Smith", qualifications:={7})
        AddStaff("P555", "Adams")
        Dim list = Forms.frmSelectEducator
        list.Show()
        Click(list.gridEducator, 1, 2)
        Dim delete As Action = Sub() list.cmdDelete.PerformClick()
        Dim first As String = "This action will delete all the data for AB  Smith and CANNOT be reversed. Are you sure you want to continue?"
        ' No at the first question stops the delete before the second question is asked.
        Assert.Equal({first}, Answer(delete, "No"))
        Assert.Equal({first, "Are you sure you want to delete?"}, Answer(delete, "Yes", "No"))
        Assert.Equal(2, Rows("select * from tbl_Personnel").Count)
        ' Only two Yes answers delete. The member's qualifications go too, and the count drops to
        ' 1.
        Answer(delete, "Yes", "Yes")
        Assert.Equal({"P555"}, Saved("select IDNumber from tbl_Personnel"))
        Assert.Empty(Rows("select * from tbl_Lecturer_qualificationtypes"))
        Assert.Equal("1", list.txtNumber.Text)
        CloseAll()
    End Sub

    <Fact>
    Public Sub PrintStaffListPrintsTheNamesAndIDs()
        NewDatabase()
        AddStaff("P424242", "Printwell")
        Forms.frmSelectEducator.Show()
        Dim text As String = PrintedText(Sub() Forms.frmSelectEducator.cmdPrint.PerformClick(), "Printwell")
        Assert.Contains("Private College Test College: 500", text)
        Assert.Contains("P424242", text)
        CloseAll()
    End Sub

    <Fact>
    Public Sub DetailsLoadTheIDInItsColumnAndTheBirthDate()
        NewDatabase()
        Dim insert As String = "insert into tbl_Personnel(CollegeEmisNumber, CampusEmisNumber, IDNumber, CitizenStatusCD, Nationality, DateOfBirth) values(500, 1, ?, ?, ?, ?)"
        ' Birth dates are stored as numbers: 1151980 is shown as "01151980". A non-citizen's ID
        ' goes to column 7, row 9 and leaves column 2 empty.
        ExecuteNonResultQuery(insert, "P900", 2, "Lesotho", 1151980)
        ' A citizen's ID is shown in column 2, row 9, and column 7 stays empty.
        ExecuteNonResultQuery(insert, "7505125009083", 1, "", 12251975)
        Assert.Equal({"", "P900", "01151980", "Lesotho", "2"}, Cells(OpenDetails("P900"), 2, 9, 7, 9, 3, 11, 11, 10, 12, 7))
        Assert.Equal({"7505125009083", "", "12251975"}, Cells(OpenDetails("7505125009083"), 2, 9, 7, 9, 3, 11))
        ' An ID with no row still shows in column 2, with an empty birth date.
        Assert.Equal({"P901", ""}, Cells(OpenDetails("P901"), 2, 9, 3, 11))
        CloseAll()
    End Sub

    <Fact>
    Public Sub DetailsSaveANewStaffMemberThenUpdateThem()
        NewDatabase()
        Dim grid = OpenDetails("8001155009087")
        ' (12,6) is gender and (12,7) citizen status. Lesotho and Deaf are typed even though
        ' citizen 1 and disability 1 are chosen.
        Fill(grid, (2, 5, "Mr"), (5, 5, "AB"), (7, 5, "Smith"), (12, 3, "3"), (12, 6, "1"), (12, 7, "1"), (11, 10, "Lesotho"), (12, 11, "2"), (12, 12, "1"), (3, 13, "Deaf"), (12, 14, "1"), (9, 15, "SACE"))
        Assert.Equal(Color.Yellow, Forms.frmEducatorData.cmdSave.BackColor)
        Assert.Equal("", SaveDetails())
        Assert.NotEqual(Color.Yellow, Forms.frmEducatorData.cmdSave.BackColor)
        Dim query As String = "select CampusEmisNumber, StaffCategoryCD, Title, Initials, Surname, GenderCD, CitizenStatusCD, Nationality, RaceCD, DisabilityCD, DisabilityOther, ProfBody, ProfBodyName, SurveyYear, DateOfBirth from tbl_Personnel"
        ' For a citizen the nationality is stored empty, and with disability 1 the disability text
        ' is empty. The birth date is the value the form filled in for this ID on opening.
        Assert.Equal({"1 3 Mr AB Smith 1 1  2 1  1 SACE 2021 1151980"}, Saved(query))
        grid = OpenDetails("8001155009087")
        Assert.Equal({"Smith", "3", "SACE"}, Cells(grid, 7, 5, 12, 3, 9, 15))
        ' Disability 6 keeps the Deaf text. Professional body 2 stores no body name, so SACE is
        ' dropped.
        Fill(grid, (7, 5, "Smyth"), (12, 12, "6"), (3, 13, "Deaf"), (12, 14, "2"))
        Assert.Equal("", SaveDetails())
        Assert.Equal({"1 3 Mr AB Smyth 1 1  2 6 Deaf 2  2021 1151980"}, Saved(query))
        ' No disability and no professional body are stored as 0.
        Fill(grid, (12, 12, ""), (12, 14, ""))
        Assert.Equal("", SaveDetails())
        Assert.Equal({"1 3 Mr AB Smyth 1 1  2 0  0  2021 1151980"}, Saved(query))
        CloseAll()
    End Sub

    <Fact>
    Public Sub DetailsAreNotSavedUntilEachCheckPasses()
        NewDatabase()
        ' A non-numeric ID lets the South African ID check fail later.
        Dim grid = OpenDetails("AB123")
        Assert.Equal("You must enter the Surname and the Initials of the educator before you can save.", SaveDetails())
        Fill(grid, (5, 5, "AB"), (7, 5, "Smith"))
        Assert.Equal("You must indicate whether the staff member is an SA Citizen or not.", SaveDetails())
        Type(grid, 12, 7, "1")
        ' As a citizen, a non-numeric ID is refused. Switching to 2 moves past this check.
        Assert.EndsWith("A valid South African ID is comprised of NUMERIC characters ONLY", SaveDetails())
        Type(grid, 12, 7, "2")
        Assert.Equal("Please indicate the country of origin in 4.9 if the staff member is NOT a South African citizen.", SaveDetails())
        ' Disability 6 also needs the text in column 3, row 13.
        Fill(grid, (11, 10, "Lesotho"), (12, 12, "6"))
        Assert.Equal("Please indicate the disability in question 4.12", SaveDetails())
        ' Professional body 1 needs a body name in column 9, row 15. Choosing 2 needs none.
        Fill(grid, (12, 12, "1"), (12, 14, "1"))
        Assert.Equal("Please indicate the professional body in question 4.14", SaveDetails())
        Assert.Equal(Color.Yellow, Forms.frmEducatorData.cmdSave.BackColor)
        Assert.Empty(Rows("select * from tbl_Personnel"))
        Type(grid, 12, 14, "2")
        Assert.Equal("", SaveDetails())
        Assert.Equal({"AB123 2 Lesotho"}, Saved("select IDNumber, CitizenStatusCD, Nationality from tbl_Personnel"))
        ' A 12-digit numeric ID fails the length rule, so the first save stays the only row.
        Fill(OpenDetails("800115500908"), (5, 5, "AB"), (7, 5, "Smith"), (12, 7, "1"))
        Assert.EndsWith("A valid South African ID is comprised of 13 NUMERIC characters", SaveDetails())
        Assert.Single(Rows("select * from tbl_Personnel"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub DetailsAndQualificationsAskBeforeLeavingUnsavedChanges()
        NewDatabase()
        Type(OpenDetails(Smith), 7, 5, "Smith")
        Dim details = Forms.frmEducatorData
        ' The staff-list button uses different wording from the Qualifications button.
        Assert.Equal({"You have not yet saved your data changes." & vbCrLf & "Are you sure you want to continue without saving?"}, Answer(Sub() details.cmdStaffList.PerformClick(), "No"))
        Assert.Equal({Unsaved}, Answer(Sub() details.cmdQualifications.PerformClick(), "No"))
        Assert.True(details.Visible)
        CloseAll()
        Dim form = Forms.frmQualifications1
        form.Show()
        Click(form.gridQual, 3, 8)
        ' A click on row 8 does not mark the page unsaved, but the click on row 5 does.
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Click(form.gridQual, 3, 5)
        For Each button In {form.cmdPrevious, form.cmdStaffList, form.cmdNext}
            Assert.Equal({Unsaved}, Answer(Sub() button.PerformClick(), "No"))
            Assert.True(form.Visible)
        Next
        Assert.Empty(Rows("select * from tbl_Personnel"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Qualifications1ShowsAndSavesTicksUnderTheCodesInColumn1()
        NewDatabase()
        ' Code 40 belongs to page 2 and must survive a page-1 save.
        AddStaff(Smith, "Smith", qualifications:={1, 5, 18, 32, 40})
        gEducatorID = Smith
        Dim form = Forms.frmQualifications1
        form.Show()
        ' By the expected cells, rows 4, 9, 23 and 38 show codes 1, 5, 18 and 32, and row 10 (code
        ' 6) is unticked.
        Assert.Equal({"1", "1", "1", "1", ""}, Cells(form.gridQual, 3, 4, 3, 9, 3, 23, 3, 38, 3, 10))
        ' Row 4 unticks code 1, row 10 ticks 6 and row 29 ticks 23. Row 1 is the REQV cell, which
        ' is then typed.
        For Each row In {4, 10, 29, 1}
            Click(form.gridQual, 3, row)
        Next
        Type(form.gridQual, 3, 1, "12")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal({"5", "6", "18", "23", "32", "40"}, Saved("select qualificationCD from tbl_Lecturer_qualificationtypes order by qualificationCD"))
        Assert.Equal({"12"}, Saved("select REQV from tbl_Personnel"))
        Assert.Equal({"", "1", "12"}, Cells(form.gridQual, 3, 4, 3, 10, 3, 1))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Qualifications1TakesAReqvOf10To14OrNone()
        NewDatabase()
        AddStaff(Smith, "Smith")
        ExecuteNonResultQuery("update tbl_Personnel set REQV = 12")
        gEducatorID = Smith
        Dim form = Forms.frmQualifications1
        form.Show()
        ' 9 and 15 fall outside 10 to 14 and are refused. 0 and an empty value are accepted.
        For Each reqv In {"9", "15", "10", "14", "0", ""}
            Click(form.gridQual, 3, 1)
            Type(form.gridQual, 3, 1, reqv)
            Click(form.gridQual, 3, 5)
            Dim texts = Answer(Sub() form.cmdSave.PerformClick())
            Dim stored = Rows("select REQV from tbl_Personnel")(0)("REQV")
            If reqv = "9" OrElse reqv = "15" Then
                Assert.Equal({"Please complete question 4.15 to continue"}, texts)
                ' A refused save leaves the earlier REQV of 12, read back as a Long.
                Assert.Equal(12L, stored)
                Assert.Empty(Rows("select * from tbl_Lecturer_qualificationtypes"))
                ' The refused page keeps what was typed and stays unsaved.
                Assert.Equal(reqv, Cell(form.gridQual, 3, 1))
                Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
            Else
                Assert.Empty(texts)
                ' Accepted values are stored as Long, and an empty cell is stored as DBNull.
                Assert.Equal(If(reqv = "", DBNull.Value, CObj(CLng(reqv))), stored)
            End If
        Next
        CloseAll()
    End Sub
End Class
