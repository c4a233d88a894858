''' <summary>
''' Edits one staff member's survey record in a spread grid where each field sits in a fixed cell.
''' On load it reads the record from tbl_Personnel and on save it writes the record back. Loading
''' looks the record up by the shared gEducatorID. When no record exists, it prefills the ID cell
''' and a date of birth taken from the ID. Any grid edit turns the save button yellow, and that
''' colour is the unsaved-changes flag that the navigation buttons check and a successful save
''' clears. The navigation buttons call setStatus before closing, and the closing handler calls
''' ExitProgram when gStatus is 0 and resetStatus otherwise.
''' </summary>
Public Class frmEducatorData
    ''' <summary>
    ''' Returns to the staff selection form. If edits are pending, the user must confirm discarding
    ''' them, and answering no leaves this form open with its grid untouched.
    ''' </summary>
    Private Sub cmdStaffList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStaffList.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have not yet saved your data changes." & vbCrLf & "Are you sure you want to continue without saving?", "User Question?") Then
                Exit Sub
            End If
        End If
        frmSelectEducator.Show()
        ' setStatus runs before Close because the FormClosing handler checks gStatus and ends the
        ' program through ExitProgram when it is 0.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The wait cursor covers the whole save, including any validation message box the save may
        ' show.
        Cursor = Cursors.WaitCursor
        SaveEducatorInformation()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reads every field from its fixed grid cell and validates in order, stopping at the first
    ''' failure with a message and nothing written. Only after every check passes does it update the
    ''' existing row for this college and ID, or insert a new one, and then clear the unsaved flag.
    ''' </summary>
    Private Sub SaveEducatorInformation()

        'set up local variables
        Dim rowSTATCAT As String = ""
        Dim rowTITLE As String = ""
        Dim rowINITIALS As String = ""
        Dim rowSURNAME As String = ""

        Dim rowIDNUMBER As String = ""
        Dim rowCITSTATCD As String = ""
        Dim rowGENDERCD As String = ""
        Dim rowNATIONALITY As String = ""
        Dim rowDOB As String = ""
        Dim ROWRACECD As String = ""
        Dim ROWDISABCD As String = ""
        Dim ROWDISABOTHER As String = ""

        Dim ROWPROFBODY As String = ""
        Dim ROWPROFBODYNAME As String = ""

        ' Each read sets Col and Row first because Value returns the current cell. These
        ' coordinates must match the ones GetEducatorInformation writes with SetText (column
        ' first, then row), e.g. staff category at column 12, row 3.
        grid.Col = 12
        grid.Row = 3
        rowSTATCAT = grid.Value.ToString

        grid.Col = 2
        grid.Row = 5
        rowTITLE = grid.Value.ToString

        grid.Col = 5
        grid.Row = 5
        rowINITIALS = grid.Value.ToString

        grid.Col = 7
        grid.Row = 5
        rowSURNAME = grid.Value.ToString

        'CHECK FOR PRIMARY KEY DATA
        If rowSURNAME = "" Or rowINITIALS = "" Then
            ' Surname and initials are both required, and either one empty ends the save before
            ' any other field is checked.
            ShowMessage("You must enter the Surname and the Initials of the educator before you can save.", "User Message")
            Exit Sub
        End If

        ' An empty citizen status or "0" means none was chosen. This check must come before the
        ' CInt calls below, which cannot convert an empty string.
        grid.Col = 12
        grid.Row = 7
        rowCITSTATCD = grid.Value.ToString


        If rowCITSTATCD = "" Or rowCITSTATCD = "0" Then
            ShowMessage("You must indicate whether the staff member is an SA Citizen or not.", "User Message")
            Exit Sub

        ElseIf CInt(rowCITSTATCD) = 1 Then
            Dim CheckID As ULong
            Try
                ' For status 1 the ID must parse as an unsigned 64-bit number, which rejects
                ' letters, signs and an empty ID. It must then be exactly 13 characters long. For
                ' example, a 12-digit ID passes the parse but fails the length test.
                CheckID = Convert.ToUInt64(gEducatorID)
            Catch ex As Exception
                ShowMessage("The ID number for this staff member is NOT a valid South African ID number. You need to change the ID number of the staff member to a valid South African ID before Saving the staff member as a South African citizen." & vbCrLf & "NOTE! A valid South African ID is comprised of NUMERIC characters ONLY", "User Message")

                Exit Sub
            End Try

            If gEducatorID.Length <> 13 Then
                ShowMessage("The ID number for this staff member is NOT a valid South African ID number. You need to change the ID number of the staff member to a valid South African ID number before Saving the staff member as a South African citizen." & vbCrLf & "NOTE! A valid South African ID is comprised of 13 NUMERIC characters", "User Message")
                Exit Sub
            End If
        End If

        ' The insert stores this text box as the ID number, while the existence check and the
        ' update use gEducatorID.
        rowIDNUMBER = EducatorDetails.Text


        grid.Col = 12
        grid.Row = 6
        rowGENDERCD = grid.Value.ToString

        grid.Col = 11
        grid.Row = 10
        rowNATIONALITY = grid.Value.ToString

        ' Status 2 requires a country of origin. Status 1 blanks the nationality so a previously
        ' typed country is not saved, and any other status keeps whatever is in the cell.
        If CInt(rowCITSTATCD) = 2 And rowNATIONALITY = "" Then
            ShowMessage("Please indicate the country of origin in 4.9 if the staff member is NOT a South African citizen.", "User Message")
            Exit Sub
        ElseIf CInt(rowCITSTATCD) = 1 Then
            rowNATIONALITY = ""
        End If

        grid.Col = 3
        grid.Row = 11
        rowDOB = grid.Value.ToString

        grid.Col = 12
        grid.Row = 11
        ROWRACECD = grid.Value.ToString

        grid.Col = 12
        grid.Row = 12
        ROWDISABCD = grid.Value.ToString

        grid.Col = 3
        grid.Row = 13
        ROWDISABOTHER = grid.Value.ToString

        ' Val turns empty or non-numeric text into 0, so an unset code never triggers these rules.
        ' Disability code 6 needs the description from column 3, row 13, and any other code blanks
        ' that description so it is not stored.
        If Val(ROWDISABCD) = 6 And ROWDISABOTHER = "" Then
            ShowMessage("Please indicate the disability in question 4.12", "User Message")
            Exit Sub
        Else
            If Val(ROWDISABCD) <> 6 Then
                ROWDISABOTHER = ""
            End If
        End If

        grid.Col = 12
        grid.Row = 14
        ROWPROFBODY = grid.Value.ToString

        grid.Col = 9
        grid.Row = 15
        ROWPROFBODYNAME = grid.Value.ToString

        ' Same pattern as the disability check: professional body code 1 needs the body's name
        ' from column 9, row 15, and any other code blanks the name.
        If Val(ROWPROFBODY) = 1 And ROWPROFBODYNAME = "" Then
            ShowMessage("Please indicate the professional body in question 4.14", "User Message")
            Exit Sub
        Else
            If Val(ROWPROFBODY) <> 1 Then
                ROWPROFBODYNAME = ""
            End If
        End If

        ' Looks for an existing row by both college EMIS number and ID. Text values pass through
        ' safesql and numeric ones go in as Val results, so an empty code is stored as 0.
        Dim rsChk As DataTable = ExecuteResultQuery(" Select * FROM tbl_Personnel WHERE CollegeEMISNumber = " & gCollegeEMIS & " and IDNumber = '" & modDatabaseConnection.safesql(gEducatorID) & "'")

        If rsChk.Rows.Count <> 0 Then

            ' The update rewrites every field, including the key columns with their current
            ' values, and stamps SurveyYear with gYear.
            ExecuteNonResultQuery("Update tbl_Personnel set " _
                                  & "IDnumber = '" & modDatabaseConnection.safesql(gEducatorID) & "'," _
                                  & "CollegeEMISNumber = " & gCollegeEMIS & "," _
                                   & "surname = '" & modDatabaseConnection.safesql(rowSURNAME) & "', " _
                                   & "Title = '" & modDatabaseConnection.safesql(rowTITLE) & "'," _
                                   & "Initials = '" & modDatabaseConnection.safesql(rowINITIALS) & "'," _
                                   & "gendercd = " & Val(rowGENDERCD) & "," _
                                   & "DateOfBirth = " & Val(rowDOB) & "," _
                                   & "raceCD = " & Val(ROWRACECD) & "," _
                                   & "disabilityCD = " & Val(ROWDISABCD) & "," _
                                   & "disabilityother = '" & modDatabaseConnection.safesql(ROWDISABOTHER) & "'," _
                                   & "StaffCategoryCD=" & Val(rowSTATCAT) & "," _
                                   & "Nationality = '" & modDatabaseConnection.safesql(rowNATIONALITY) & "', " _
                                   & "CitizenStatusCD = " & Val(rowCITSTATCD) & "," _
                                   & "Profbody = " & Val(ROWPROFBODY) & "," _
                                   & "ProfBodyName = '" & modDatabaseConnection.safesql(ROWPROFBODYNAME) & "'," _
                                    & "SurveyYear = '" & gYear & "' where IDNumber = '" & modDatabaseConnection.safesql(gEducatorID) & "' and CollegeEMISNumber = " & gCollegeEMIS)
        Else


            ' A new row also records gCampusEMIS, which the update never changes for an existing
            ' row.
            ExecuteNonResultQuery("insert into tbl_Personnel(CollegeEmisnumber,CampusEMISNumber,StaffCategoryCD,Title,Initials,Surname,IDNumber,GenderCD,CitizenStatusCD,Nationality,DateOfBirth,raceCD, disabilityCD,disabilityother,SurveyYear,profbody,profbodyname) values (" _
                                 & gCollegeEMIS & "," & gCampusEMIS & "," & Val(rowSTATCAT) & ",'" & modDatabaseConnection.safesql(rowTITLE) & "','" & modDatabaseConnection.safesql(rowINITIALS) & "','" & modDatabaseConnection.safesql(rowSURNAME) & "','" & modDatabaseConnection.safesql(rowIDNUMBER) & "'," & Val(rowGENDERCD) & "," & Val(rowCITSTATCD) & ",'" & modDatabaseConnection.safesql(rowNATIONALITY) & "'," & Val(rowDOB) & "," & Val(ROWRACECD) & "," & Val(ROWDISABCD) & ",'" & modDatabaseConnection.safesql(ROWDISABOTHER) & "'," & gYear & "," & Val(ROWPROFBODY) & ",'" & modDatabaseConnection.safesql(ROWPROFBODYNAME) & "')")
        End If
        ' Copying the print button's colour restores the default look, which clears the yellow
        ' unsaved flag tested by both navigation buttons.
        Me.cmdSave.BackColor = Me.cmdPrint.BackColor


    End Sub

    ''' <summary>
    ''' Queries by ID alone. If several rows match, each loop pass overwrites the same cells, so the
    ''' last row's values are the ones shown.
    ''' </summary>
    Private Sub GetEducatorInformation()
        'Populate Educator's Information into form
        Dim rsEducators As DataTable = ExecuteResultQuery("Select * from tbl_Personnel WHERE IDNumber = '" & safesql(gEducatorID) & "'")


        If rsEducators.Rows.Count = 0 Then
            'display Educator ID:
            'revised 1003 lock disabled
            grid.Col = 2
            grid.Row = 9
            grid.Lock = False
            ' With no stored record, the grid is unlocked and the ID goes into column 2, row 9, so
            ' the user starts from a prefilled ID.
            grid.SetText(2, 9, gEducatorID)

            grid.Col = 7
            grid.Row = 9

            'default DOB from the date part of the ID
            If IsNumeric(gEducatorID) And gEducatorID.Length = 13 Then
                ' For a 13-digit numeric ID, the first six digits become year, month and day with
                ' "19" in front, e.g. an ID starting 850312 shows "1985/03/12". Any other ID
                ' leaves the date blank.
                grid.SetText(3, 11, "19" & gEducatorID.Substring(0, 2) & "/" & gEducatorID.Substring(2, 2) & "/" & gEducatorID.Substring(4, 2))
            Else
                grid.SetText(3, 11, "")
            End If


            grid.Lock = False


        Else

            For Each rsEducatorsRow As DataRow In rsEducators.Rows
                grid.SetText(12, 3, rsEducatorsRow("StaffCategoryCD").ToString)
                grid.SetText(2, 5, rsEducatorsRow("Title").ToString)

                grid.SetText(5, 5, rsEducatorsRow("Initials").ToString)
                grid.SetText(7, 5, rsEducatorsRow("Surname").ToString)
                ' Status codes 1, 0 and empty put the ID in column 2 of row 9, and code 2 puts it
                ' in column 7. Any other code leaves both cells as they are.
                grid.SetText(12, 7, rsEducatorsRow("CitizenStatusCD").ToString)


                'rows 8 and 9 citstatcd and ID number
                If rsEducatorsRow("CitizenStatuscd").ToString = "1" Then
                    'saf citizen
                    grid.SetText(2, 9, gEducatorID)
                ElseIf rsEducatorsRow("CitizenStatuscd").ToString = "0" Then
                    'presume saf citizen
                    grid.SetText(2, 9, gEducatorID)
                ElseIf rsEducatorsRow("CitizenStatuscd").ToString = "" Then
                    'presume saf citizen
                    grid.SetText(2, 9, gEducatorID)
                ElseIf rsEducatorsRow("CitizenStatuscd") = 2 Then
                    grid.SetText(7, 9, gEducatorID)
                End If

                grid.SetText(12, 6, rsEducatorsRow("Gendercd").ToString)
                grid.SetText(11, 10, rsEducatorsRow("Nationality").ToString)

                ' The stored date is read as month, day and four-digit year, with the month
                ' possibly unpadded. "03121985" gives month "03", day "12" and year "1985", and
                ' "3121985" pads the first digit to "03" and takes the day from positions 1–2, so
                ' both show "1985/03/12". Lengths 1 to 6 match neither branch and leave the cell
                ' unchanged.
                Dim rowdob As String = rsEducatorsRow("DateOfBirth").ToString
                If rowdob.Length >= 7 Then
                    Dim length As Integer = rowdob.Length
                    Dim yearPart As String = rowdob.Substring(length - 4)

                    Dim monthPart As String = ""
                    If length = 8 Then
                        monthPart = rowdob.Substring(0, 2)
                    ElseIf length = 7 Then
                        monthPart = "0" & rowdob.Substring(0, 1)
                    End If
                    Dim dayPart As String = rowdob.Substring(length - 6, 2)
                    grid.SetText(3, 11, yearPart & "/" & monthPart & "/" & dayPart)

                ElseIf rowdob.Length = 0 Then
                    'default DOB from the date part of the ID
                    If IsNumeric(gEducatorID) And gEducatorID.Length = 13 Then
                        grid.SetText(3, 11, "19" & gEducatorID.Substring(0, 2) & "/" & gEducatorID.Substring(2, 2) & "/" & gEducatorID.Substring(4, 2))
                    Else
                        grid.SetText(3, 11, "")
                    End If
                End If
                ' The remaining coded fields go back to the same cells the save reads them from,
                ' so a load followed by a save round-trips them.
                grid.SetText(12, 11, rsEducatorsRow("racecd").ToString)

                grid.SetText(12, 12, rsEducatorsRow("disabilitycd").ToString)
                grid.SetText(3, 13, rsEducatorsRow("disabilityother").ToString)

                grid.SetText(12, 14, rsEducatorsRow("profbody").ToString)
                grid.SetText(9, 15, rsEducatorsRow("profbodyname").ToString)

            Next
        End If

    End Sub

    ''' <summary>
    ''' The caption shows the campus name and the ID, and the grid is filled during Load, before the
    ''' user can edit anything.
    ''' </summary>
    Private Sub frmEducatorData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Loads data of Educator onto this Form
        'Set form caption to show user details of educator
        Me.Text = "Private College Annual Survey - (Staff List):- " & gCampusName & " - ID Number: " & gEducatorID


        'Get Educator information
        GetEducatorInformation()
    End Sub

    ''' <summary>
    ''' Prints the grid with the college name and EMIS number as the header. The margins are given
    ''' in the grid control's own print units.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        'Print page

        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490

        grid.PrintSheet()
    End Sub

    ''' <summary>
    ''' Uses the same unsaved-changes guard as the staff list button before opening the
    ''' qualifications form.
    ''' </summary>
    Private Sub cmdQualifications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQualifications.Click

        'do not open Qualifications if data NOT saved
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmQualifications1.Show()
        ' As with the staff list button, setStatus must run before Close so that closing does not
        ' end the program.
        setStatus()
        Me.Close()

    End Sub


    ''' <summary>
    ''' A gStatus of 0 ends the whole program through ExitProgram. Any other value is passed to
    ''' resetStatus, and the navigation buttons set it with setStatus just before calling Close.
    ''' </summary>
    Private Sub frmEducatorData_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'check for closure by cancel

        If gStatus = 0 Then
            ExitProgram()
        Else
            'reset gstatus
            resetStatus()
        End If
    End Sub

    ''' <summary>
    ''' Every edit in the grid marks the data as unsaved, even if it restores the original value.
    ''' </summary>
    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        'change button colour to indicate data not saved
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
