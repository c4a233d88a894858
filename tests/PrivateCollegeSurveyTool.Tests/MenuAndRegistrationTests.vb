' The main menu, Table 2.4 (student registration) and Table 3.1 (occupational qualifications).
Public Class MenuAndRegistrationTests
    ''' <summary>
    ''' The unsaved-data warning is compared exactly, including its CRLF.
    ''' </summary>
    Private Const Unsaved As String = "You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?"
    ''' <summary>
    ''' Raised by both Save and line removal on frmOccQ when the enrolment totals disagree with the
    ''' 2.4.1 total from registration.
    ''' </summary>
    Private Const Mismatch As String = "The Sum of ENROLMENT TOTAL does not match the Total captured in Table 2.4 (2.4.1). " & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH."

    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Each result row becomes its values joined by single spaces; this version takes no query
    ''' parameters.
    ''' </summary>
    Private Function Saved(query As String) As String()
        Return Rows(query).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    Private Sub Press(form As String, button As String)
        ' The form is looked up by Name in OpenForms, so it must already be open; the button may
        ' sit anywhere in its control tree.
        DirectCast(Application.OpenForms(form).Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    Private Sub AddToList(field As Integer, id As Object, title As String, level As String)
        ' id is an Object so that a caller can store DBNull as the NQFID.
        ExecuteNonResultQuery("insert into lst_Qualifications(NQFField, NQFID, QualificationTitle, NQFLevel) values(?, ?, ?, ?)", field, id, title, level)
    End Sub

    Private Sub Registered(campus As Integer, type As Integer, gender As Integer, quantity As Integer)
        ' College 500 and survey year 2021 are fixed; campus, RegistrationTypeCD, GenderCD and
        ' Quantity vary.
        ExecuteNonResultQuery("insert into tbl_StudentRegistration(CollegeEmisNumber, CampusEmisNumber, RegistrationTypeCD, GenderCD, SurveyYear, Quantity) values(500, ?, ?, ?, 2021, ?)", campus, type, gender, quantity)
    End Sub

    ' Picks a list entry and presses OK (Mono keeps the index when the text is cleared, so it is reset first).
    Private Sub Pick(index As Integer)
        Forms.frmOccQ.cboSelect.SelectedIndex = -1
        Forms.frmOccQ.cboSelect.SelectedIndex = index
        Forms.frmOccQ.cmdOK.PerformClick()
    End Sub

    ' Runs the action and works on the (modal) Add Qualification dialog it opens.
    Private Sub WithAddDialog(action As Action, work As Action(Of frmAddQualification))
        ' An exception thrown by the work is kept here, because it arises inside a timer tick, and
        ' is rethrown only after action has returned.
        Dim failure As Exception = Nothing
        ' Polls every 50 ms on the UI thread; since action shows a modal dialog, action() does not
        ' return until that dialog closes, and the ticks run inside the dialog's message loop.
        Dim timer As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of frmAddQualification)().FirstOrDefault(Function(d) d.Visible)
                If dialog Is Nothing Then Return
                ' Stopping before the work runs means the work runs only once, even if it takes
                ' longer than one tick.
                timer.Stop()
                ' On failure the dialog is disposed so that the modal call inside action can
                ' return; on success the work itself must close the dialog.
                Try : work(dialog) : Catch ex As Exception : failure = ex : dialog.Dispose() : End Try
            End Sub
        action()
        ' Disposing the timer also ends the polling if action returned without a dialog ever
        ' appearing.
        timer.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    <Fact>
    Public Sub EveryMenuButtonOpensItsScreen()
        Dim screens = {("Button1", "frmStudentTotals"), ("Button2", "frmStudentReg"), ("Button3", "frmOccQ"), ("Button4", "frmLearnerInformation"),
            ("Button5", "frmStudentInfo"), ("Button6", "frmStudentRegistration"), ("Button7", "frmStudentRegistration2"), ("Button8", "frmStudentRegistration3"),
            ("Button19", "frmStudentRegistration4"), ("Button20", "frmStudentRegistration5"), ("Button9", "frmStudentRegistration6"),
            ("Button10", "frmLearnerInformationn"), ("Button11", "frmLearnerInformation2"), ("Button12", "frmStudentEnrolment"),
            ("Button13", "frmLearnerInformation3"), ("Button14", "frmSNELearners"), ("Button15", "frmAnnexure"),
            ("Button16", "frmGeneralInformationSite"), ("Button17", "frmStaffInformation"), ("Button18", "frmSelectEducator"), ("cmdReturn", "frmSiteMenu")}
        For Each s In screens
            ' A fresh database for each button, so nothing left over from one screen affects the
            ' next.
            NewDatabase()
            Forms.frmMainMenu.Show()
            Press("frmMainMenu", s.Item1)
            Assert.True(Visible(s.Item2), s.Item1)
            ' Opening any of these screens hides the menu.
            Assert.False(Visible("frmMainMenu"), s.Item1)
            ' With the default campus name, Staff Information opens with Campus set to True.
            If s.Item1 = "Button17" Then Assert.True(Forms.frmStaffInformation.Campus)
            CloseAll()
        Next

        ' "HEAD OFFICE" in any case anywhere in the campus name means the head office.
        NewDatabase("Pretoria head Office")
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button16.PerformClick()
        ' A head-office name sends Button16 to frmGeneralInformation instead of
        ' frmGeneralInformationSite, and sets gHeadOffice.
        Assert.True(Visible("frmGeneralInformation"))
        Assert.True(gHeadOffice)
        CloseAll()
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button17.PerformClick()
        ' For the head office, Staff Information opens with Campus set to False.
        Assert.False(Forms.frmStaffInformation.Campus)
        CloseAll()

        ' Without a site picked, General Information does not open.
        Forms.frmMainMenu.Show()
        ' A campus EMIS number of 0 means no site has been picked.
        gCampusEMIS = 0
        Forms.frmMainMenu.Button16.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        ' About opens beside the menu without hiding it.
        Forms.frmMainMenu.Button21.PerformClick()
        Assert.True(Visible("frmAbout"))
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub MenuShowsTheSiteAndEndsTheProgramOnlyWhenAskedOrClosed()
        NewDatabase("North Campus")
        Forms.frmMainMenu.Show()
        ' The college box shows "Test College" and the campus box shows the name passed to
        ' NewDatabase.
        Assert.Equal({"Test College", "North Campus"}, {Forms.frmMainMenu.txtCollege.Text, Forms.frmMainMenu.txtCampus.Text})
        ' cmdExit asks first, and No keeps the menu open.
        Assert.Equal({"Are you sure you want to exit the program?"}, Answer(Sub() Forms.frmMainMenu.cmdExit.PerformClick(), "No"))
        Assert.True(Visible("frmMainMenu"))
        Forms.frmMainMenu.Button21.PerformClick()
        ' Closing the menu must close every form, including the About box opened just before.
        Forms.frmMainMenu.Close()
        Assert.Empty(Application.OpenForms)
        CloseAll()
    End Sub

    <Fact>
    Public Sub RegistrationShowsSavesAndReloadsByTypeAndGender()
        NewDatabase()
        ' Cells map as column = GenderCD + 2 and row = RegistrationTypeCD + 2, so type 1 gender 1
        ' is at (3, 3) and type 6 gender 2 at (4, 8); campus 2's 99 must not show.
        Registered(1, 1, 1, 10)
        Registered(1, 6, 2, 4)
        Registered(2, 1, 1, 99)
        Dim form = Forms.frmStudentReg, grid = form.gridStudentRegistrations
        form.Show()
        Assert.Equal("Student Enrolment Private College: Main Site", form.Text)
        Assert.Equal({"10", "", "4"}, {Cell(grid, 3, 3), Cell(grid, 4, 3), Cell(grid, 4, 8)})
        ' Adds 7 for type 3 gender 2, and the 0 removes the type 1 gender 1 row.
        Type(grid, 4, 5, "7")
        Type(grid, 3, 3, "0")
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        form.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        ' Campus 2's row and the untouched type 6 row keep their values.
        Assert.Equal({"1 3 2 7", "1 6 2 4", "2 1 1 99"}, Saved("select CampusEmisNumber, RegistrationTypeCD, GenderCD, Quantity from tbl_StudentRegistration order by CampusEmisNumber, RegistrationTypeCD"))
        Assert.Equal("", Cell(grid, 3, 3))
        CloseAll()
        Forms.frmStudentReg.Show()
        ' Reopening the form shows the stored 7.
        Assert.Equal("7", Cell(Forms.frmStudentReg.gridStudentRegistrations, 4, 5))
        CloseAll()
    End Sub

    <Fact>
    Public Sub RegistrationKeepsTheTotalsOfEachRowForTheLaterTables()
        NewDatabase()
        Registered(1, 2, 1, 5)
        ' Clearing the flag first shows that loading the form sets it and fills the totals, here
        ' T38 = 5 from the type 2 row.
        AreTableTotalsSet = False
        Forms.frmStudentReg.Show()
        Assert.True(AreTableTotalsSet)
        Assert.Equal(5, T38)
        ' Rows 3-8 are 2.4.1-2.4.6, one gender a column.
        Dim grid = Forms.frmStudentReg.gridStudentRegistrations
        For row = 3 To 8
            ' Row r gets 10 × (r − 2) in one gender and r − 2 in the other, so its total is 11 ×
            ' (r − 2): 11 for row 3, up to 66 for row 8.
            Type(grid, 3, row, CStr(10 * (row - 2)))
            Type(grid, 4, row, CStr(row - 2))
        Next
        Forms.frmStudentReg.cmdSave.PerformClick()
        ' Each row's total lands in its own variable: row 3 (2.4.1) in T31, row 4 in T38, row 5 in
        ' T39_T311, and rows 6-8 in T312-T314.
        Assert.Equal({11, 22, 33, 44, 55, 66}, {T31, T38, T39_T311, T312, T313, T314})
        CloseAll()
    End Sub

    <Fact>
    Public Sub RegistrationAndQualificationsMoveBetweenTheirNeighbours()
        NewDatabase()
        Forms.frmStudentReg.Show()
        ' Previous leads from registration to frmStudentTotals, whose Next leads back.
        Forms.frmStudentReg.cmdPrevious.PerformClick()
        Assert.True(Visible("frmStudentTotals"))
        Press("frmStudentTotals", "cmdNext")
        Forms.frmStudentReg.cmdNext.PerformClick()
        Assert.True(Visible("frmOccQ"))
        ' Next leads from qualifications to frmLearnerInformation, whose Previous leads back.
        Forms.frmOccQ.cmdNext.PerformClick()
        Assert.True(Visible("frmLearnerInformation"))
        Press("frmLearnerInformation", "cmdPrevious")
        Forms.frmOccQ.cmdPrevious.PerformClick()
        Assert.True(Visible("frmStudentReg"))
        Forms.frmStudentReg.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        Forms.frmMainMenu.Button3.PerformClick()
        Forms.frmOccQ.cmdMainMenu.PerformClick()
        Assert.True(Visible("frmMainMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub RegistrationAndQualificationsAskBeforeLeavingUnsavedChanges()
        NewDatabase()
        Forms.frmStudentReg.Show()
        ' Both screens are open at once, each with one unsaved edit.
        Type(Forms.frmStudentReg.gridStudentRegistrations, 3, 3, "5")
        Forms.frmOccQ.Show()
        Type(Forms.frmOccQ.grid, 6, 3, "5")
        For Each form In {"frmStudentReg", "frmOccQ"}
            For Each button In {"cmdPrevious", "cmdNext", "cmdMainMenu"}
                ' Each of the three buttons on each screen must raise only the warning, and No
                ' keeps that screen.
                Assert.Equal({Unsaved}, Answer(Sub() Press(form, button), "No"))
                Assert.True(Visible(form))
            Next
        Next
        Assert.Equal({Unsaved}, Answer(Sub() Forms.frmStudentReg.cmdMainMenu.PerformClick(), "Yes"))
        Assert.True(Visible("frmMainMenu"))
        ' Leaving with Yes discards the edit, so no registration row is written.
        Assert.Equal(0, Rows("select * from tbl_StudentRegistration").Count)
        CloseAll()
    End Sub

    <Fact>
    Public Sub QualificationsArePickedFromTheListOnce()
        NewDatabase()
        AddToList(3, 58000, "Bookkeeping", "Level 4")
        AddToList(6, 12345, "Welding", "Level 2")
        ' The entry with no NQFID is left out of the drop-down.
        AddToList(1, DBNull.Value, "No official ID", "Level 1")
        Dim form = Forms.frmOccQ
        form.Show()
        ' Entries show as "NQFID Title" and are ordered by ID, not by the order they were added.
        Assert.Equal({"12345 Welding", "58000 Bookkeeping"}, form.cboSelect.Items.Cast(Of String)().ToArray())
        Assert.Equal({"Please select a qualification to continue."}, Answer(Sub() form.cmdOK.PerformClick()))
        ' Typed text that matches no list entry is refused.
        form.cboSelect.Text = "99999 Plumbing"
        Assert.Equal({"The qualification you have entered is not a valid qualification"}, Answer(Sub() form.cmdOK.PerformClick()))
        Pick(1)
        ' The first pick fills grid row 3: the number 3.1.1, NQFID, title, NQF field and level in
        ' columns 1-5.
        Assert.Equal({"3.1.1", "58000", "Bookkeeping", "3", "Level 4"}, Enumerable.Range(1, 5).Select(Function(c) Cell(form.grid, c, 3)).ToArray())
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        ' The same qualification cannot be picked twice.
        Assert.Equal({"You have already entered this qualification."}, Answer(Sub() Pick(1)))
        Pick(0)
        ' The next pick goes to row 4.
        Assert.Equal("12345", Cell(form.grid, 2, 4))
        CloseAll()
    End Sub

    <Fact>
    Public Sub NewQualificationIsCheckedAndAddedToTheList()
        NewDatabase()
        AddToList(3, 58000, "Bookkeeping", "Level 4")
        Dim form = Forms.frmOccQ
        form.Show()
        WithAddDialog(Sub() form.cmdAdd.PerformClick(),
            Sub(add)
                ' Save checks field, title, ID and level in that order, then duplicate IDs, so
                ' each step fills in one more item to reach the next message.
                Assert.Equal({"You must select the NQF field."}, Answer(Sub() add.cmdSave.PerformClick()))
                ' Field index 11 is stored as NQFField 12, and level index 2 as "Level 3", as the
                ' row read back below shows.
                add.cboField.SelectedIndex = 11
                Assert.Equal({"You must enter the qualification title."}, Answer(Sub() add.cmdSave.PerformClick()))
                add.txtTitle.Text = " Builder's Certificate "
                ' An empty, a non-numeric and a zero ID are all refused with the same message.
                For Each id In {"", "12a", "0"}
                    add.txtNQFID.Text = id
                    Assert.Equal({"You must enter the NQF ID number."}, Answer(Sub() add.cmdSave.PerformClick()))
                Next
                add.txtNQFID.Text = "58000"
                Assert.Equal({"You must enter the qualification level."}, Answer(Sub() add.cmdSave.PerformClick()))
                add.cboLevel.SelectedIndex = 2
                ' The refusal names the qualification that already owns 58000 and empties the ID
                ' box.
                Assert.Equal({"Please enter a new NQF ID as the ID already exists for Bookkeeping."}, Answer(Sub() add.cmdSave.PerformClick()))
                Assert.Equal("", add.txtNQFID.Text)
                add.txtNQFID.Text = "61234"
                ' Cancel with unsaved input asks first, in a one-line wording unlike the pages'
                ' warning, and No keeps the dialog open.
                Assert.Equal({"You have NOT saved your data. Are you sure you want to continue without saving?"}, Answer(Sub() add.cmdCancel.PerformClick(), "No"))
                Assert.True(add.Visible)
                ' This Save has to close the dialog, or the modal call in WithAddDialog would not
                ' return.
                add.cmdSave.PerformClick()
            End Sub)
        ' The title is stored without its surrounding spaces.
        Assert.Equal({"12 61234 Builder's Certificate Level 3"}, Saved("select NQFField, NQFID, QualificationTitle, NQFLevel from lst_Qualifications where NQFID = 61234"))
        ' The drop-down includes the new entry at once, in ID order.
        Assert.Equal({"58000 Bookkeeping", "61234 Builder's Certificate"}, form.cboSelect.Items.Cast(Of String)().ToArray())
        CloseAll()
    End Sub

    <Fact>
    Public Sub EnrolmentTotalMustMatchRow241BeforeItIsSaved()
        NewDatabase()
        AddToList(3, 58000, "Bookkeeping", "Level 4")
        AddToList(6, 12345, "Welding", "Level 2")
        Forms.frmStudentReg.Show()
        ' 10 + 5 in row 3 makes the 2.4.1 total 15; saving it first gives frmOccQ that total to
        ' compare against.
        Type(Forms.frmStudentReg.gridStudentRegistrations, 3, 3, "10")
        Type(Forms.frmStudentReg.gridStudentRegistrations, 4, 3, "5")
        Forms.frmStudentReg.cmdSave.PerformClick()
        Forms.frmStudentReg.cmdNext.PerformClick()
        Dim form = Forms.frmOccQ
        ' Welding (12345) goes to grid row 3 and Bookkeeping to row 4.
        Pick(0)
        Pick(1)
        Type(form.grid, 6, 3, "8")
        Type(form.grid, 6, 4, "6")
        ' 8 + 6 = 14 against 15, so the save is refused, nothing is written and Save stays yellow.
        Assert.Equal({Mismatch}, Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal(0, Rows("select * from tbl_QualificationEnrolment").Count)
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        Type(form.grid, 6, 3, "15")
        Type(form.grid, 6, 4, "")
        ' A blank total is refused even though the other total alone equals 15.
        Assert.Equal({"Please enter Enrolment Total(s) before saving."}, Answer(Sub() form.cmdSave.PerformClick()))
        Type(form.grid, 6, 4, "0")
        ' 15 + 0 matches, so the save runs with no message, and the zero-total Bookkeeping line is
        ' not stored.
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        Assert.Equal({"500 1 12345 15 2021"}, Saved("select * from tbl_QualificationEnrolment"))
        CloseAll()
        Forms.frmOccQ.Show()
        ' After reopening, only Welding comes back, with its total of 15.
        Assert.Equal({"12345", "15", ""}, {Cell(Forms.frmOccQ.grid, 2, 3), Cell(Forms.frmOccQ.grid, 6, 3), Cell(Forms.frmOccQ.grid, 2, 4)})
        ' A blank total stops the save before the stored rows are touched.
        Pick(1)
        Type(Forms.frmOccQ.grid, 6, 3, "")
        Type(Forms.frmOccQ.grid, 6, 4, "15")
        Assert.Equal({"Please enter Enrolment Total(s) before saving."}, Answer(Sub() Forms.frmOccQ.cmdSave.PerformClick()))
        Assert.Equal({"500 1 12345 15 2021"}, Saved("select * from tbl_QualificationEnrolment"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub RemovingALineSavesAtOnceWhenTheTotalStillMatches()
        NewDatabase()
        ' The long title makes its grid row taller, which is checked after the removal below.
        AddToList(3, 58000, "Occupational Certificate: Bookkeeper, with payroll, tax and accounting practice", "Level 4")
        AddToList(6, 12345, "Welding", "Level 2")
        Registered(1, 1, 1, 10)
        ' The stored total of 10 matches the 10 registered under type 1, which is row 2.4.1.
        ExecuteNonResultQuery("insert into tbl_QualificationEnrolment(CollegeEmisNumber, CampusEmisNumber, QualificationID, Total, SurveyYear) values(500, 1, 58000, 10, 2021)")
        AreTableTotalsSet = False
        Dim form = Forms.frmOccQ
        form.Show()
        ' Remove with an empty line box asks for a number.
        Assert.Equal({"Please enter a valid number."}, Answer(Sub() form.cmdRemove.PerformClick()))
        ' Non-digits are refused and the box is emptied.
        Assert.Equal({"Only numbers can be entered."}, Answer(Sub() form.txtRow.Text = "x"))
        Assert.Equal("", form.txtRow.Text)
        ' A leading zero is cleared without a message.
        form.txtRow.Text = "05"
        Assert.Equal("", form.txtRow.Text)
        form.txtRow.Text = "3"
        Assert.Equal({"There is no record on line 3."}, Answer(Sub() form.cmdRemove.PerformClick()))
        Pick(0)
        form.txtRow.Text = "2"
        Assert.Empty(Answer(Sub() form.cmdRemove.PerformClick()))
        Assert.Equal({"500 1 58000 10 2021"}, Saved("select * from tbl_QualificationEnrolment"))
        Assert.Equal("", Cell(form.grid, 2, 4))
        ' The reload leaves the long title's row twice as high as a one-line row, not four times.
        Assert.Equal(2 * form.grid.get_RowHeight(5), form.grid.get_RowHeight(3))
        form.txtRow.Text = "1"
        ' Removing Bookkeeping brings the sum to 0 against 10: the line leaves the grid, but the
        ' table keeps its row and Save stays yellow.
        Assert.Equal({Mismatch}, Answer(Sub() form.cmdRemove.PerformClick()))
        Assert.Equal("", Cell(form.grid, 2, 3))
        Assert.Equal(1, Rows("select * from tbl_QualificationEnrolment").Count)
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        CloseAll()
    End Sub
End Class
