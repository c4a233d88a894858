Public Class frmSiteMenu
    'form site menu
    'Purpose: Entry of general college information 
    'Date:  October 1, 2014

    Dim tempCampusEMIS As String = ""

    Private Sub frmSiteMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'On: MyBase.Load
        'Date: October 1, 2014

        Cursor = Cursors.Default

        ' gCampusEMIS is reset so that cmdSites will not proceed until a site row is clicked on
        ' this form.
        gCampusEMIS = 0

        'populates form header with name of selected college 
        Text = "Data for College: " & gCollegeName & "   EMIS Number: " & gCollegeEMIS

        GetSites()  'retrieves any existing information from general college information table
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'On: cmdSave.Click
        'Date: October 1, 2014

        'Set cursor to Wait cursor so that user knows that processing is taking place
        Cursor = Cursors.WaitCursor

        SaveSites()  'traps all errors and and saves data
        'reset cursor to default
        Cursor = Cursors.Default
        ' Saving reloads the grid, so any earlier selection is dropped. The user must click a site
        ' again before entering its data.
        gCampusEMIS = 0
    End Sub

    Private Sub GetSites()
        'Purpose: This function is to Populate the Sites table with existing information.
        'Date: October 1, 2014

        Dim NextRow As Integer = 4
        Dim tempRow As Integer = 0

        ' This clears columns 1 to 4 from grid row 4 down to row 200 before the saved sites are
        ' written back.
        gridSites.ClearRange(1, 4, 4, 200, True)

        ' Site number 0 is excluded from the list, and sites are shown in site-number order.
        Dim dtData As DataTable = executeResultQuery("Select * from tbl_generalCollegeInformation  where [CollegeEmisNumber] = " & gCollegeEMIS & " and [campusnumber] <> 0 order by [campusnumber]")


        For Each row As DataRow In dtData.Rows
            ' Column 1 shows the 1-based line number that the user types into txtRow. Grid row 4
            ' shows 1.
            gridSites.SetText(1, NextRow, CStr(NextRow - 3))
            gridSites.SetText(2, NextRow, CStr(row("Campusnumber")))
            gridSites.SetText(3, NextRow, CStr(row("CampusName")))
            gridSites.SetText(4, NextRow, CStr(row("Province")))

            NextRow += 1
        Next

    End Sub 'SHOW SITES

    Private Sub SaveSites()
        'Purpose: This subroutine validates the input data and saves the input data in a table in the database.
        'Date: October 1, 2014

        Dim NextRowNr As Integer = 0
        Dim NextRow As Integer = 0
        Dim tempRow As Integer = 0
        Dim cCampusEmis As String = ""
        Dim cCampus As String = ""
        Dim tempprovince As String = ""
        Dim vcellvalue As String = ""
        Dim vcellvalue2 As String = ""
        Dim vcellvalue3 As String = ""

        For tempRow = 4 To 201

            gridSites.Row = tempRow
            gridSites.Col = 2
            vcellvalue2 = gridSites.Value.ToString()
            gridSites.Col = 3
            vcellvalue3 = gridSites.Value.ToString()
            gridSites.Col = 4
            vcellvalue = gridSites.Value.ToString()

            ' Rows 4 to 201 are checked in order. A row fails if its site number is blank or "0"
            ' while a name or province is filled, or if it has a site number but a blank name or
            ' province. For example, number "12" with province "GP" and no name fails. The save
            ' stops at the first failing row, and rows above it have already been written by
            ' InsertCampus.
            If (((vcellvalue2 = "" Or vcellvalue2 = "0") And (vcellvalue3 <> "" Or vcellvalue <> ""))) _
            Or (vcellvalue2 <> "" And (vcellvalue3 = "" Or vcellvalue = "")) Then

                BuildWarning(vcellvalue2, vcellvalue3, vcellvalue, tempRow)
                Exit Sub
            End If

            gridSites.Col = 2
            ' Rows with no site number are skipped, which leaves fully blank rows unsaved.
            If gridSites.Value.ToString <> "" Then
                gridSites.Col = 2
                cCampusEmis = gridSites.Value.ToString
                gridSites.Col = 3
                cCampus = gridSites.Value.ToString
                gridSites.Col = 4

                If gridSites.Value.ToString <> "" Then
                    tempprovince = IntToProv(gridSites.Value.ToString)
                Else
                    ShowMessage("You have a site without a province indicator. Please indicate the province before saving.", "User Message")
                    Exit Sub
                End If


                If cCampusEmis = "" And cCampus <> "" Then
                    ShowMessage("Please enter a UNIQUE site number for each site.", "User Message")
                    Exit Sub
                End If

                'LC: A function(Trim) can be used to trim a string removing trailing and leading whitespaces.
                cCampus = Trim(cCampus)

                'LC: A function(Length property) can be used to determine the number of characters in a string.
                If cCampus.Length <> 0 Then

                    InsertCampus(cCampusEmis, gCollegeEMIS, cCampus, tempprovince)

                    ' Once a site is saved, the Enter Data button is highlighted.
                    cmdSites.BackColor = System.Drawing.Color.Yellow

                End If
            End If

        Next

        ' Only a save that reaches the end clears the unsaved mark; a refused row leaves it.
        cmdSave.BackColor = cmdExit.BackColor
        GetSites()  'retrieves any existing information from general college information table

    End Sub


    ''' <summary>
    ''' Both numbers are declared Double, so the string site number from the grid is converted when
    ''' passed in. A value that cannot convert to Double fails at the call.
    ''' </summary>
    Private Sub InsertCampus(ByVal vcampusEmis As Double, ByVal vcollegeEmis As Double, ByVal vcampusname As String, ByVal vprovince As String)
        'Purpose: Writes the site data to tbl_GeneralCollegeInformation in the database, updating an existing
        '         record or inserting a new one.
        'Date:  October 1, 2014


        Dim dtData As New DataTable

        Dim vSQL As String
        Dim vcolumn As String
        Dim vvalues As String

        dtData = executeResultQuery("Select * FROM tbl_GeneralCollegeInformation WHERE [CollegeEMISNumber] = " & vcollegeEmis & " and campusnumber =" & vcampusEmis)
        'LC: Rowcount check used to see if pk data exists. If no pk data exists then row will be inserted in else block.
        'Ask if you do not understand how check row count works. (Rows.Count <> 0)
        If dtData.Rows.Count <> 0 Then
            ' The update rewrites only the college name, site name and Province. ProvinceCD and
            ' SurveyYear keep the values set when the row was first inserted.
            executeNonResultQuery("UPDATE tbl_GeneralCollegeInformation SET collegename = '" & safesql(gCollegeName) & "', CampusName ='" & safesql(vcampusname) & "', Province = '" & vprovince & "' WHERE CollegeEMISNumber = " & vcollegeEmis & " and campusnumber = " & vcampusEmis)
        Else
            vcolumn = "COllegename, CollegeEmisNumber, CampusName, Province, campusnumber, ProvinceCD, SurveyYear"
            ' ProvinceCD is derived from the same province value that is stored in Province. For
            ' example, "WC" stores ProvinceCD 1.
            vvalues = "'" & safesql(gCollegeName) & "'," & vcollegeEmis & ",'" & safesql(vcampusname) & "','" & vprovince & "'," & vcampusEmis & "," & ProvinceCD(vprovince) & "," & gYear

            executeNonResultQuery("insert into tbl_GeneralCollegeInformation (" & vcolumn & ") values (" & vvalues & ")")
        End If


    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        'On: cmdExit.Click
        'Purpose: This will allow user to exit the program gracefully
        'Date:  October 1, 2014

        ExitApplication()
    End Sub

    Private Sub SetCampusName()
        'Purpose: Updates variable gCampusName and gCampusEMIS depending on whether user clicks on empty cell or HE name cell.
        '         Called within grid click event for college grid.
        'Date: October 1, 2014

        Dim ActiveRow As Integer = 0

        ActiveRow = gridSites.ActiveRow 'get the row number where the user clicked

        ' Only column 3, the site name, decides whether a site is selected. Column 2 is parsed
        ' only when a name is present, and an unparsable number leaves gCampusEMIS at 0.
        gridSites.Col = 3
        gridSites.Row = ActiveRow

        gCampusName = gridSites.Value

        If gCampusName = "" Then     'if user clicked on an empty cell then ....
            gCampusEMIS = 0
        Else
            gridSites.Col = 2
            gridSites.Row = ActiveRow

            ' This is cleared each time a named site is picked.
            AreTableTotalsSet = False

            If Not Integer.TryParse(gridSites.Value.ToString(), gCampusEMIS) Then
                gCampusEMIS = 0
            End If
        End If
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        'On: cmdPrintPage.Click
        'Purpose:  Print Form to Printer or PDF
        'Date: October 1, 2014

        gridSites.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        gridSites.PrintMarginTop = 530
        gridSites.PrintMarginLeft = 490
        gridSites.PrintSheet()
    End Sub

    Private Sub txtRow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRow.TextChanged
        'On: txtRow.TextChanged
        'Purpose: User can input number of row to delete. Only a whole number greater than zero is accepted.
        'Date: October 1, 2014

        txtRow.Text = txtRow.Text.Replace(".", "")

        If (txtRow.Text.IndexOf("0") = 0) Then
            txtRow.Text = ""
        End If

        Try

            If txtRow.Text <> "" Then
                Dim x As Integer
                x = CInt(txtRow.Text)

            End If
        Catch ex As Exception
            ShowMessage("Only integers can be entered.", "User Message")
            txtRow.Clear()
        End Try

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        'On: cmdRemove.Click
        'Purpose: Will remove data from the database at a specific table number. 
        'Date: October 1, 2014

        Dim gridRowId As Integer = 0

        ' A yellow Save button is the form's only record of unsaved grid edits. Advance,
        ' EditChange and cmdRemove set it, and a completed SaveSites clears it by copying the Exit
        ' button's colour.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If

        End If

        If txtRow.Text = "" Then
            ShowMessage("Please enter a grid line number to remove data.", "User Message")
            Exit Sub
        End If

        ' Grid data starts at row 4, so the entered row number is offset by 3. Entering 2 targets
        ' grid row 5.
        gridRowId = CInt(txtRow.Text) + 3

        Dim dtData As DataTable = executeResultQuery("Select * from tbl_generalCollegeInformation  where [CollegeEmisNumber] = " & gCollegeEMIS & " and [campusnumber] <> 0 order by [campusname]")

        ' Only the number of saved sites is checked, so the query's ordering plays no part. A
        ' number higher than the count is rejected before anything is deleted.
        If (gridRowId - 3) > dtData.Rows.Count Then
            ShowMessage("Please select the valid Site or correct row to continue.", "User Message")
            txtRow.Clear()
            Exit Sub
        End If


        If ShowQuestion("All data of the selected Site will permanently be removed from the Database. Are you sure you want to continue.", "Data has NOT been Saved") Then

            DeleteCampus() 'Delete site from ALL tables in the database.

            ' The clear covers a wider range than GetSites fills, so no rows from before the
            ' delete remain below the reloaded list.
            gridSites.ClearRange(1, 4, 500, 500, True)

            GetSites()  ' retrieves site entered data from database

            txtRow.Clear()

        End If

        ' This runs whether or not the deletion was confirmed.
        cmdSave.BackColor = System.Drawing.Color.Yellow

    End Sub

    Public Sub DeleteCampus()
        'Purpose: Removes the selected site from all tables in the database.
        '         All data will permanently be removed from the database (tables).
        'Date: October 1, 2014

        gridSites.Row = CInt(txtRow.Text) + 3
        gridSites.Col = 2

        tempCampusEMIS = gridSites.Value.ToString

        'only a numeric site number may be used in the delete statements
        If Not IsNumeric(tempCampusEMIS) Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor


        '-------------------------------------------------TABLE LOOP

        executeNonResultQuery("Delete from tbl_GeneralCollegeInformation where collegeemisnumber = " & gCollegeEMIS & " and campusnumber = " & tempCampusEMIS)


        executeNonResultQuery("Delete from tbl_Numberstaff where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_personnel where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_SETAaccreditation where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_SNEstudentEnrolment where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentAgeEnrolment where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentCategories where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentDistribution where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentEnrolment where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentPopulationGroup191 where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentPopulationGroupNCV where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentPopulationGroupNSC where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentPopulationGroupOcc where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)
        executeNonResultQuery("Delete from tbl_StudentRegistration where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & tempCampusEMIS)

        Cursor = Cursors.Default
        '----------------------------------END TABLE LOOP

    End Sub

    Private Sub cmdSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSites.Click
        'On: cmdSites.Click
        'Date: October 1, 2014


        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If

        End If

        If gCampusEMIS <> 0 Then

            ' The first question only lets the user go past the unsaved warning. A yellow Save
            ' button still blocks opening the site here, so the user has to save before moving on.
            If cmdSave.BackColor <> Color.Yellow Then
                frmMainMenu.Show()
                setStatus()
                ' setStatus runs before Me.Close because FormClosing reads gStatus. A value of 0
                ' there exits the whole application, and any other value calls resetStatus
                ' instead.
                Me.Close()
            Else
                ShowMessage("You must first save your data before you can continue.", "User Message")
                Exit Sub
            End If
        Else
            ShowMessage("Please select a campus name to proceed.", "User Message")
            Exit Sub
        End If



    End Sub

    Private Sub gridSites_ClickEvent(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_ClickEvent) Handles gridSites.ClickEvent
        'On: gridSites.ClickEvent
        'Purpose:  This procedure determines if cell is empty or there is a HE name and captures the campus EMIS
        'Date: 20 October 2014

        SetCampusName()

        If gCampusName <> "" Or gCampusEMIS <> 0 Then

            ' Picking a named site highlights the Enter Data button, and clicking an empty row
            ' resets it to the Exit button's colour.
            cmdSites.BackColor = System.Drawing.Color.Yellow
        Else
            cmdSites.BackColor = cmdExit.BackColor
        End If


    End Sub

    Private Sub gridSites_Advance(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_AdvanceEvent) Handles gridSites.Advance
        'On: gridSites.Advance
        'Purpose:  Sets the Save button to yellow when data is entered to a cell
        'Date: October 1, 2014

        cmdSave.BackColor = System.Drawing.Color.Yellow
    End Sub

    Private Sub gridSites_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles gridSites.EditChange
        'On:  gridSites.EditChange
        'Purpose: Sets the Save and Sites buttons to yellow when changes are made to any of the grid cells
        'Date: October 1, 2014

        cmdSave.BackColor = System.Drawing.Color.Yellow
        cmdSites.BackColor = System.Drawing.Color.Yellow

    End Sub

    ''' <summary>
    ''' Closing with the window's X leaves gStatus at 0, which ends the application.
    ''' </summary>
    Private Sub frmSiteMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'On: Me.FormClosing
        'Purpose:  If the user is closing the application using the X to close this will close the application
        'Date: October 1, 2014

        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub BuildWarning(ByVal num As String, ByVal name As String, ByVal prov As String, ByVal vrow As Integer)
        'Purpose: The function tells the user in a MessageBox pop-up that he has a row of information that is not complete.
        '         He has to either complete the information if he wants to save or delete the information
        '         to be able to save the rest of the data.
        'Date: October 1, 2014

        Dim vmessage As String = ""

        If prov = "" Then
            vmessage = "You have a site without a province indicator. Please indicate the province before saving."
            ShowMessage(vmessage, "User Message")
        ElseIf num = "" Or num = "0" Then
            vmessage = "Please enter a UNIQUE site number for each site."
            ShowMessage(vmessage, "User Message")
        ElseIf name = "" Then
            vmessage = "You have a site without a name. Please enter the site name before saving."
            ShowMessage(vmessage, "User Message")
        End If
    End Sub

    Private Function ProvinceCD(ByVal vprovince As String) As Integer
        'Purpose: changes provinceCD from an alphabetic code to a numeric code that is used in the database
        'Date: 28 October 2014

        Dim vReturnCode As Integer

        vReturnCode = 0

        ' A value that matches none of these codes returns 0.
        Select Case vprovince

            Case "EC"
                vReturnCode = 2
            Case "FS"
                vReturnCode = 4
            Case "GP"
                vReturnCode = 7
            Case "KZ"
                vReturnCode = 5
            Case "LP"
                vReturnCode = 9
            Case "MP"
                vReturnCode = 8
            Case "NC"
                vReturnCode = 3
            Case "NW"
                vReturnCode = 6
            Case "WC"
                vReturnCode = 1
        End Select

        Return vReturnCode
    End Function


End Class
