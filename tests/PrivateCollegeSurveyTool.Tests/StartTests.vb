' The first screens: database selection, a new database, Add College, About and Exit.
Public Class StartTests
    ''' <summary>
    ''' Looks for an open form with this designer name that is also shown, so a form that is open
    ''' but hidden counts as not visible.
    ''' </summary>
    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    <Fact>
    Public Sub NewDatabaseIsCopiedFromTheTemplateAndGoesToAddCollege()
        ' CloseAll runs first so a screen left open by an earlier test cannot make the later
        ' Visible checks pass.
        CloseAll()
        ' A GUID-based name makes each run create a new file. The duplicate-name check further
        ' down depends on this exact file.
        Dim name As String = "New" & Guid.NewGuid.ToString("N")
        Forms.frmSelectDatabase.Show()
        Assert.Equal("Private Colleges 2021 Survey (Regional Survey Office)", Forms.frmSelectDatabase.Text)
        Forms.frmSelectDatabase.chkNew.Checked = True
        Forms.frmSelectDatabase.cmdContinue.PerformClick()
        ' The spaces around the name are expected to be trimmed, because the file and
        ' CurrentDatabase checks below use the bare name.
        Forms.frmDatabase.txtDatabaseName.Text = " " & name & " "
        Forms.frmDatabase.cmdOk.PerformClick()
        ' The new file is DatabasePath, a backslash, the name and ".mdb". For example, "C:\Data"
        ' and "New1a2b" give "C:\Data\New1a2b.mdb".
        Assert.True(IO.File.Exists(DatabasePath & "\" & name & ".mdb"))
        Assert.Equal(DatabasePath & "\" & name & ".mdb", CurrentDatabase)
        Assert.True(Visible("frmAddCollege"))

        ' The same name again is refused and nothing is overwritten.
        Forms.frmDatabase.Show()
        Forms.frmDatabase.txtDatabaseName.Text = name
        ' Answer clicks OK on each box and returns the texts. A one-item array means exactly one
        ' message was shown.
        Dim texts = Answer(Sub() Forms.frmDatabase.cmdOk.PerformClick())
        Assert.Equal({"The database name already exists. Please supply another name."}, texts)

        ' With no template for the year, the error is shown once and the screen stays.
        Dim template As String = IO.Path.Combine(Application.StartupPath, "PrivateCollege2021.mdb")
        ' Moving the template aside makes the copy fail. The Finally block moves it back even if
        ' the click throws, so later tests still find the template.
        IO.File.Move(template, template & ".away")
        Try
            ' A different name gets past the duplicate check, so the error can only come from the
            ' missing template.
            Forms.frmDatabase.txtDatabaseName.Text = "Other" & name
            texts = Answer(Sub() Forms.frmDatabase.cmdOk.PerformClick())
        Finally
            IO.File.Move(template & ".away", template)
        End Try
        Assert.Single(texts)
        Assert.StartsWith("The application has experienced an ERROR.", texts(0))
        Assert.True(Visible("frmDatabase"))
        ' After the failure, the form must set the wait cursor back to the default.
        Assert.Equal(Cursors.Default, Forms.frmDatabase.Cursor)
        CloseAll()
    End Sub

    <Fact>
    Public Sub AnErrorNoCodeCatchesIsShownAndEndsTheProgramOnlyWhenTheUserAborts()
        Dim app As New PrivateCollegeSurveyTool.My.MyApplication()
        ' OnUnhandledException is protected, so reflection calls it directly. This acts like an
        ' uncaught exception without ending the test process.
        Dim raise = GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnUnhandledException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each choice As String In {"Ignore", "Abort"}
            ' Fresh arguments are built on each pass, and ExitApplication starts as True. After
            ' "Ignore" it must read False; after "Abort" it stays True.
            Dim e As New ApplicationServices.UnhandledExceptionEventArgs(True, New InvalidCastException("Conversion failed"))
            Assert.Single(Answer(Sub() raise.Invoke(app, {e}), choice))
            Assert.Equal(choice = "Abort", e.ExitApplication)
        Next
    End Sub

    <Fact>
    Public Sub AddCollegeChecksItsInputThenOpensTheSiteList()
        NewDatabase()
        gCollegeEMIS = 0
        ' Listing EMIS 777 gives the duplicate check further down a number to reject.
        ExecuteNonResultQuery("insert into lst_colleges(CollegeEmisNumber, CollegeName) values(?, ?)", 777, "Listed College")
        Dim form = Forms.frmAddCollege
        form.Show()
        Assert.Equal({"You must enter both EMIS number and the Name of your college before you can continue."}, Answer(Sub() form.cmdContinue.PerformClick()))
        ' Setting Text runs the form's input check. Non-digits bring up the message and clear the
        ' box.
        Assert.Equal({"Only numbers can be entered"}, Answer(Sub() form.txtCollegeEMIS.Text = "12a"))
        Assert.Equal("", form.txtCollegeEMIS.Text)
        form.txtCollegeName.Text = "Hill College"
        form.txtCollegeEMIS.Text = "777"
        Assert.Equal({"This EMIS number already exists in the database. Please select your college from the list or enter the correct EMIS number."}, Answer(Sub() form.cmdContinue.PerformClick()))
        form.txtCollegeEMIS.Text = "778"
        form.cmdContinue.PerformClick()
        ' The row with campus number 0 is the college's head record.
        Dim head = Rows("select * from tbl_GeneralCollegeInformation where campusnumber = 0")
        Assert.Equal("778", head(0)("CollegeEmisNumber").ToString)
        Assert.Equal("Hill College", head(0)("CollegeName").ToString)
        ' Exactly one lst_colleges row for 778 shows the new college was added to the list once.
        Assert.Equal(1, Rows("select * from lst_colleges where CollegeEmisNumber = 778").Count)
        Assert.True(Visible("frmSiteMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub ExistingDatabaseOpensTheSiteListOrAddCollege()
        Dim withCollege As String = NewDatabase()
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, CollegeName, SurveyYear) values(?, ?, ?)", 901, "Ridge College", 2021)
        Dim wrongYear As String = NewDatabase()
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, CollegeName, SurveyYear) values(?, ?, ?)", 902, "Old College", 2019)
        Dim notLooked As String = "The database you have selected is not the correct 2021 Private College database or it no longer exists."

        ' A missing file cannot be opened: the query's error dialog comes before the message.
        Dim cases As New Dictionary(Of String, String()) From {
            {wrongYear, {notLooked}},
            {withCollege & ".missing", {"An ERROR has occured. Please check the log file for details.", notLooked}}}
        ' The 2019 database gives only the wrong-database message. The ".missing" path gives the
        ' query's error dialog first. In both cases CurrentDatabase stays empty.
        For Each refused In cases
            CloseAll()
            Forms.frmSelectDatabase.Show()
            Forms.frmSelectDatabase.chkNetwork.Checked = True
            Forms.frmSelectDatabase.txtPath.Text = refused.Key
            Assert.Equal(refused.Value, Answer(Sub() Forms.frmSelectDatabase.cmdContinue.PerformClick()))
            Assert.Equal("", CurrentDatabase)
        Next

        CloseAll()
        Forms.frmSelectDatabase.Show()
        Forms.frmSelectDatabase.chkNetwork.Checked = True
        ' The surrounding spaces must be trimmed before the path is opened.
        Forms.frmSelectDatabase.txtPath.Text = " " & withCollege & " "
        Forms.frmSelectDatabase.cmdContinue.PerformClick()
        ' The college number and name come from the 2021 record inserted above.
        Assert.Equal(901, gCollegeEMIS)
        Assert.Equal("Ridge College", gCollegeName)
        Assert.True(Visible("frmSiteMenu"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub DatabaseFromTheListWithoutAHeadOfficeGoesToAddCollege()
        CloseAll()
        Forms.frmSelectDatabase.Show()
        Dim name As String = "List" & Guid.NewGuid.ToString("N")
        Dim path As String = DatabasePath & "\" & name & ".mdb"
        ' The copy goes into DatabasePath so it can appear in the list under its name without
        ' ".mdb".
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrivateCollege2021.mdb"), path)
        ' CurrentDatabase points at the copy only so the insert below writes into it.
        CurrentDatabase = path
        ' Campus number 4 means the database has no campus-0 head record, so choosing it should
        ' lead to Add College.
        ExecuteNonResultQuery("insert into tbl_GeneralCollegeInformation(CollegeEmisNumber, CollegeName, CampusNumber, SurveyYear) values(?, ?, ?, ?)", 903, "Site Only", 4, 2021)
        ' The form was first shown before the file existed. Closing it and showing it again builds
        ' the list after the copy is in place.
        CloseAll()
        Forms.frmSelectDatabase.Show()
        Forms.frmSelectDatabase.chkExisting.Checked = True
        Assert.Equal({"Please select a database."}, Answer(Sub() Forms.frmSelectDatabase.cmdContinue.PerformClick()))
        Forms.frmSelectDatabase.lstFiles.SelectedItem = name
        Forms.frmSelectDatabase.cmdContinue.PerformClick()
        Assert.Equal(path, CurrentDatabase)
        Assert.True(Visible("frmAddCollege"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub DisclaimerOpensAboutWhichClosesAloneAndExitAsksFirst()
        CloseAll()
        Forms.frmSelectDatabase.Show()
        Forms.frmSelectDatabase.cmdDisclaimer.PerformClick()
        Assert.True(Visible("frmAbout"))
        Assert.Contains("Version: " & gReleaseVersion, Forms.frmAbout.lblVersion.Text)
        ' OK closes only About and leaves the database screen visible.
        Forms.frmAbout.cmdOK.PerformClick()
        Assert.False(Visible("frmAbout"))
        Assert.True(Visible("frmSelectDatabase"))
        ' Answering "No" to the exit question keeps the program and its first screen open.
        Assert.Equal({"Are you sure you want to exit the program?"}, Answer(Sub() Forms.frmSelectDatabase.cmdExit.PerformClick(), "No"))
        Assert.True(Visible("frmSelectDatabase"))
        CloseAll()
    End Sub
End Class
