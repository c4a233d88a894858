''' <summary>
''' Start-up form that lets the user pick a survey database in one of three ways: create a new one,
''' open one from the local data folder, or point at a file elsewhere. On load it starts the update
''' check, removes language folders, fills the year-specific labels, makes sure the data folder
''' exists and lists the databases found there. The three check boxes behave as exclusive choices
''' through their CheckedChanged handlers, and cmdContinue_Click acts on whichever one is ticked.
''' For an existing or browsed file it sets CurrentDatabase, validates it with Testdatabase, then
''' uses CollegeExists to choose between the site menu and the add-college form, hiding this form in
''' either case.
''' </summary>
Public Class frmSelectDatabase

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ExitApplication()
    End Sub

    Private Sub chkNew_CheckedChanged(sender As Object, e As EventArgs) Handles chkNew.CheckedChanged
        ' Other boxes are cleared only when this one is ticked, so unticking it can leave all
        ' three clear, which Continue reports as no selection.
        If chkNew.Checked Then
            chkExisting.Checked = False
            chkNetwork.Checked = False
        End If
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim tOF As New OpenFileDialog
        If tOF.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Text = tOF.FileName
        End If
    End Sub

    Private Sub LoadDatabaseNames()

        Dim files As String() = IO.Directory.GetFiles(Application.StartupPath & "\PrivateCollegeData")

        Dim dir As New IO.DirectoryInfo(DatabasePath)
        Dim dirfiles() As System.IO.FileInfo = dir.GetFiles()

        Dim finf As System.IO.FileInfo
        Dim fcount As Integer = 0
        Dim fname As String = ""
        For Each finf In dirfiles
            fname = finf.Name
            ' Looks at the third character from the end, so "Survey.mdb" passes (the "m" of "mdb")
            ' while its "Survey.ldb" lock file does not; the next line drops the four-character
            ' extension, leaving "Survey" in the list.
            If fname.Substring(fname.Length - 3, 1) = "m" Then
                'only list databases not the ldb files
                fname = fname.Substring(0, fname.Length - 4)
                lstFiles.Items.Add(fname)
                fcount = fcount + 1
            End If

        Next

        ' With nothing listed, the existing-database option is switched off so the user has to
        ' create one or browse to a file.
        If fcount = 0 Then
            chkExisting.Enabled = False
            lstFiles.Enabled = False
        End If

    End Sub

    Private Sub CheckDirectory()
        If Not IO.Directory.Exists(DatabasePath) Then
            Try

                IO.Directory.CreateDirectory(DatabasePath)
            Catch ex As Exception
                ' The failure is logged and shown, then rethrown so the Load handler stops before
                ' LoadDatabaseNames tries to read a folder that is not there.
                LogError(ex, "")

                ShowError("The application has experienced an ERROR." & vbCrLf & "It failed to create " & DatabasePath & vbCrLf & "Check the log file for details.", "Error Message")

                Throw
            End Try

        End If

    End Sub

    Private Sub frmSelectDatabase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = String.Format("Private Colleges {0} Survey (Regional Survey Office)", gYear)

        ' Started first, before the form does any other work.
        CheckForUpdate() ' Checking for update

        ' Deleting other language folders to create the condensed app
        DeleteLanguageFolders()

        ' changed to load text from gYear
        Dim txt As String = "This survey capture tool is for the " & CStr(gYear) & " data for Private colleges. " & vbCrLf &
            "CONSOLIDATED DATA FOR THE CURRENT ACADEMIC YEAR (2 January to 15 October " & CStr(gYear) & "). " & vbCrLf &
            "Complete dataset should be submitted to Mr A Surveyor survey.officer@records.example and cc " & vbCrLf &
            "data.clerk1@records.example, data.clerk2@records.example, data.clerk3@records.example, by 31 March " & CStr(gYear + 1) & "."
        Me.Label1.Text = txt
        ' Label2's designer text carries a "[year]" placeholder that is swapped for gYear here.
        Me.Label2.Text = Me.Label2.Text.Replace("[year]", gYear.ToString)

        ' Must run before LoadDatabaseNames, which enumerates this directory.
        CheckDirectory()

        LoadDatabaseNames()

        Console.WriteLine(Application.ProductVersion)
    End Sub

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click

        Cursor = Cursors.Default

        If chkNew.Checked = True Then
            ' Only showing options

            Me.Cursor = Cursors.Default

            frmDatabase.Show()
            Me.Hide()

        ElseIf chkExisting.Checked = True Then

            Cursor = Cursors.WaitCursor
            ' CStr of an empty selection gives "", so having no list item selected falls through
            ' to the prompt.
            If CStr(lstFiles.SelectedItem) <> "" Then
                ' Adds back the ".mdb" that the list stripped, e.g. "Survey" becomes
                ' DatabasePath\Survey.mdb.
                CurrentDatabase = DatabasePath & "\" & lstFiles.SelectedItem & ".mdb"
            Else
                Me.Cursor = Cursors.Default
                ShowMessage("Please select a database.", "User Message")
                Exit Sub
            End If

            ' CurrentDatabase is set before this check, and it is reset to "" on failure so a
            ' rejected file is not kept as the current database.
            If Testdatabase() = False Then

                Me.Cursor = Cursors.Default

                ShowMessage("The database you have selected is not the correct " & gYear.ToString & " Private College database or it no longer exists.", "User Message")
                CurrentDatabase = ""

                Exit Sub
            End If

            ' The choice of next form depends on whether a head-office row is already stored.
            If CollegeExists() = True Then
                'the college exists don't show the select college form

                frmSiteMenu.Show()
                Me.Hide()

            Else
                'the college does not exists so show the select college form
                frmAddCollege.Show()
                Me.Hide()
            End If


        ElseIf chkNetwork.Checked = True Then
            Cursor = Cursors.WaitCursor
            ' The typed or browsed path is used as given apart from trimming; no extension is
            ' added.
            CurrentDatabase = Trim(txtPath.Text)
            If Testdatabase() = False Then

                Me.Cursor = Cursors.Default

                ShowMessage("The database you have selected is not the correct " & gYear.ToString & " Private College database or it no longer exists.", "User Message")
                CurrentDatabase = ""

                Exit Sub
            End If

            If CollegeExists() = True Then

                Me.Cursor = Cursors.Default
                'college exists in this database

                frmSiteMenu.Show()
                Me.Hide()
            Else
                Me.Cursor = Cursors.Default
                frmAddCollege.Show()
                Me.Hide()
            End If

            ' Runs after either branch above, so the form is hidden again and the cursor is
            ' restored.
            Cursor = Cursors.Default
            Me.Hide()

        Else
            ' None of the three options is ticked.
            Me.Cursor = Cursors.Default
            ShowMessage("Please select a database.", "User Message")
            Exit Sub
        End If

    End Sub

    'Test if database looks like a Private College database
    Private Function Testdatabase() As Boolean

        Dim dt As New DataTable

        Try
            ' Accepts the file only when the table holds exactly one distinct SurveyYear and it
            ' equals gYear: {2023} with gYear 2023 gives True, {2022, 2023} gives False. An empty
            ' table makes Rows(0) throw, and a missing table or unreadable file also throws; each
            ' lands in the Catch and returns False.
            dt = ExecuteResultQuery("SELECT DISTINCT SurveyYear FROM tbl_GeneralCollegeInformation")
            If dt.Rows.Count > 1 Then

                Return False

            Else
                If dt.Rows(0).Item("SurveyYear") <> gYear Then
                    Return False
                End If
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function CollegeExists() As Boolean
        Dim dt As DataTable

        ' The head-office college is the row whose campusnumber is 0.
        dt = ExecuteResultQuery("SELECT * FROM tbl_GeneralCollegeInformation WHERE [campusnumber] = 0")

        If dt.Rows.Count = 0 Then
            Return False
        End If

        ' Copies the college number and name into globals for later forms; if several rows match,
        ' the last one's values remain.
        For Each row As DataRow In dt.Rows
            ' In this database there is a head office college
            gCollegeEMIS = CInt(row.Item("collegeemisnumber").ToString)
            gCollegeName = row.Item("collegename").ToString
        Next

        Return True
    End Function


    Private Sub cmdDisclaimer_Click(sender As Object, e As EventArgs) Handles cmdDisclaimer.Click
        frmAbout.Show()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        frmSelectEducator.Show()
        Me.Hide()
    End Sub

    Private Sub chkNetwork_CheckedChanged(sender As Object, e As EventArgs) Handles chkNetwork.CheckedChanged
        ' Path entry and Browse are usable only while the network option is ticked.
        If chkNetwork.Checked Then
            chkNew.Checked = False
            chkExisting.Checked = False
            txtPath.Enabled = True
            cmdBrowse.Enabled = True
        Else
            txtPath.Enabled = False
            cmdBrowse.Enabled = False
        End If
    End Sub

    Private Sub lstFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFiles.SelectedIndexChanged
        ' Highlights Continue once a database has been picked.
        cmdContinue.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Clicking the path box opens the same file dialog as the Browse button.
    ''' </summary>
    Private Sub txtPath_Click(sender As Object, e As EventArgs) Handles txtPath.Click
        Dim tOF As New OpenFileDialog
        If tOF.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Text = tOF.FileName
        End If
    End Sub

    Private Sub chkExisting_CheckedChanged(sender As Object, e As EventArgs) Handles chkExisting.CheckedChanged
        ' The database list is enabled only while this option is ticked.
        If chkExisting.Checked Then
            chkNetwork.Checked = False
            chkNew.Checked = False
            lstFiles.Enabled = True
        Else
            lstFiles.Enabled = False
        End If

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        frmGeneralInformation.Show()
    End Sub

    ''' <summary>
    ''' The purpose of this method is to point to the XML file and detect if there are any updates
    ''' </summary>
    ''' <remarks>
    ''' The XML file will be on the web server and will contain information that is important.
    ''' </remarks>
    Private Sub CheckForUpdate()
        ' AutoUpdater reads the remote XML manifest and offers the user an update when it lists a
        ' newer version.
        AutoUpdaterDotNET.AutoUpdater.Start("https://updates.survey.example/Downloads/PrivateCollegeSurvey.xml")
    End Sub

    ' Just deleting other language folders to reduce the size of the app
    Private Sub DeleteLanguageFolders()
        ' Each entry starts with a backslash because it is appended directly to StartupPath.
        Dim languages As New List(Of String) From {
            "\da", "\de", "\es", "\fr", "\it-IT", "\nl", "\pl", "\ru", "\sv"
        }

        Dim languagePath As String = String.Empty
        For Each language As String In languages
            languagePath = Application.StartupPath & language
            If IO.Directory.Exists(languagePath) Then
                ' A failure on one folder is logged and reported, and the loop carries on with the
                ' remaining folders.
                Try
                    IO.Directory.Delete(languagePath, True)
                Catch ex As Exception
                    LogError(ex, "")
                    MsgBox("Could not delete language folders")
                End Try
            End If
        Next
    End Sub

End Class
