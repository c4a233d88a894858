''' <summary>
''' Edits the general-information record of one college campus on a single spreadsheet grid, keyed
''' by gCollegeEMIS and gCampusEMIS. On load, LoadGeneralInfo copies the stored record into fixed
''' grid cells. Typing and province clicks turn cmdSave yellow, and that colour is the shared
''' unsaved flag that the save, next and main-menu handlers all test. SaveGeneralInfo reads the same
''' cells back, checks the required answers in a fixed order and writes them all with one UPDATE.
''' The province is a group of nine checkbox cells in columns 5, 11 and 15 of rows 5 to 7.
''' UncheckOtherProvince keeps that group to one tick, and GetProvinceCD and SetProvince translate
''' between the ticked cell and a code.
''' </summary>
Public Class frmGeneralInformation

    Dim _provinceCD As Integer = 0

    ''' <summary>
    ''' Scans rows 5 to 7 and, within each row, columns 5, 11 and 15, stopping at the first cell
    ''' holding "1". x and y then name that cell, and the Select maps it to a code: for example, a
    ''' tick at column 11, row 6 gives "9". SetProvince holds the reverse mapping, so the two tables
    ''' must change together.
    ''' </summary>
    Private Function GetProvinceCD() As String 'provided ProvinceCD
        Dim y As Integer    ' Row number.
        Dim x As Integer    ' Column number.
        Dim province As String = ""

        For y = 5 To 7
            x = 5
            grid.Row = y
            grid.Col = x
            If grid.Value.ToString() = "1" Then Exit For

            x = 11
            grid.Row = y
            grid.Col = x
            If grid.Value.ToString() = "1" Then Exit For

            x = 15
            grid.Row = y
            grid.Col = x
            If grid.Value.ToString() = "1" Then Exit For
        Next

        ' When nothing is ticked, the loop runs out with y at 8 and x left at 15 from its last
        ' assignment. Only the Else branch then matches, so the result is "10". A ticked cell ends
        ' the loop with y between 5 and 7.
        Select Case x
            Case 5
                If y = 5 Then province = "2" 'KWAZULU-NATAL
                If y = 6 Then province = "4" 'LIMPOPO
                If y = 7 Then province = "7" 'WESTERN CAPE
            Case 11
                If y = 5 Then province = "5" 'MPUMALANGA
                If y = 6 Then province = "9" 'NORTH WEST
                If y = 7 Then province = "8" 'NORTHERN CAPE
            Case 15
                If y = 5 Then
                    province = "3" 'GAUTENG
                ElseIf y = 6 Then
                    province = "6"
                ElseIf y = 7 Then
                    province = "1" 'EASTERN CAPE
                Else
                    province = "10" 'FREE STATE
                End If
        End Select

        Return province
    End Function

    ''' <summary>
    ''' Ticks the cell for a stored code, the inverse of GetProvinceCD. Code "10", which
    ''' GetProvinceCD returns when nothing is ticked, leaves the grid unticked. It only sets one
    ''' cell and clears none, so it relies on the province cells starting blank.
    ''' </summary>
    Private Sub SetProvince(ByVal cd As String)
        Dim x As Integer
        Dim y As Integer
        Select Case cd
            Case "1"
                x = 15
                y = 7
            Case "2"
                x = 5
                y = 5
            Case "3"
                x = 15
                y = 5
            Case "4"
                x = 5
                y = 6
            Case "5"
                x = 11
                y = 5
            Case "6"
                x = 15
                y = 6
            Case "7"
                x = 5
                y = 7
            Case "8"
                x = 11
                y = 7
            Case "9"
                x = 11
                y = 6
            Case "10"
                Exit Sub
        End Select
        grid.SetText(x, y, 1)
    End Sub

    ''' <summary>
    ''' Makes the province cells act as a single choice: the clicked cell keeps whatever state the
    ''' click gave it, and every other ticked cell among the nine is set to 0.
    ''' </summary>
    Private Sub UncheckOtherProvince(ByVal col As Integer, ByVal row As Integer)
        Dim provicols() As Integer = {5, 11, 15}
        Dim y As Integer    ' Row number.
        Dim x As Integer    ' Column number.

        If row < 4 Or row > 7 Then Exit Sub 'Not a provice.

        grid.Col = col
        grid.Row = row

        For y = 5 To 7
            For Each x In provicols
                If x = col And y = row Then Continue For
                'The cell is what it is- Leave checked.

                grid.Col = x
                grid.Row = y
                ' Value reads the cell at the current Row and Col, which is why both are
                ' positioned before each test, as in GetProvinceCD.
                If grid.Value.ToString() = "1" Then grid.SetText(x, y, 0)
            Next
        Next
        ' A province change counts as an edit; without this, cmdSave_Click would ignore the next
        ' save click.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub grid_ButtonClicked(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_ButtonClickedEvent) Handles grid.ButtonClicked
        ' ActiveCol and ActiveRow give the cell whose checkbox was just clicked.
        UncheckOtherProvince(grid.ActiveCol, grid.ActiveRow)
    End Sub

    ''' <summary>
    ''' Reads each answer from its fixed cell, then checks the required answers in this order:
    ''' physical address, principal, 1.17, 1.18, 1.19/1.20 and 1.21/1.22. It shows the first gap
    ''' found and returns before anything is written.
    ''' </summary>
    Private Sub SaveGeneralInfo()
        Dim collegeName As String = GetSpreadCellValue(grid, 6, 2) 'College name
        Dim postal_institu As String = GetSpreadCellValue(grid, 6, 3)
        Dim provinceCD As String = GetProvinceCD()
        'Physical address
        Dim physical_Building As String = GetSpreadCellValue(grid, 8, 11) 'Physical building name
        Dim physical_street_number As String = GetSpreadCellValue(grid, 8, 12) 'Physical street number
        Dim physical_street As String = GetSpreadCellValue(grid, 8, 13) 'Physical street
        Dim physical_city As String = GetSpreadCellValue(grid, 8, 14) 'Physical City
        Dim physical_code As String = GetSpreadCellValue(grid, 14, 14) 'Physical Code
        'Postal address
        Dim postal_box As String = GetSpreadCellValue(grid, 8, 16) 'Postal box number
        Dim postal_bag As String = GetSpreadCellValue(grid, 8, 17) 'Postal Bag
        Dim postal_office As String = GetSpreadCellValue(grid, 8, 18) 'Postal Office
        Dim postal_city As String = GetSpreadCellValue(grid, 8, 19) 'Postal City
        Dim postal_code As String = GetSpreadCellValue(grid, 14, 19) 'Postal Code

        ' Only street, city and code are required; the building and street number may be blank.
        If physical_street = "" Or physical_city = "" Or physical_code = "" Then
            ShowMessage("Please Complete the physical address of the college to continue", "User Message")
            Exit Sub
        End If

        Dim municipalArea As String = GetSpreadCellValue(grid, 8, 20) 'Municipal Area
        Dim Telephone As String = GetSpreadCellValue(grid, 8, 21) 'Telephone number
        Dim telephone2 As String = GetSpreadCellValue(grid, 8, 22) 'Telephone2 contact number
        Dim Facsimile As String = GetSpreadCellValue(grid, 8, 23) 'Facsimile
        Dim Website As String = GetSpreadCellValue(grid, 6, 24) 'Website
        Dim Email As String = GetSpreadCellValue(grid, 6, 25) 'Email
        Dim Principal As String = GetSpreadCellValue(grid, 5, 26) 'Principal name

        If Principal = "" Then
            ShowMessage("Please complete the name of the college Principal to continue.", "User Message")
            Exit Sub
        End If

        Dim PrincipalCell As String = GetSpreadCellValue(grid, 6, 27) 'Principal cell
        Dim PrincipalTelephone As String = GetSpreadCellValue(grid, 13, 27) 'Principal telephone
        Dim PrincipalFax As String = GetSpreadCellValue(grid, 6, 28) 'Principal Fax
        Dim PrincipalFacsimile As String = GetSpreadCellValue(grid, 13, 28) ' Principal telefax
        Dim PrincipalEmail As String = GetSpreadCellValue(grid, 6, 29) 'Principal email
        Dim MISSystem As String = GetSpreadCellValue(grid, 15, 30) 'Do you have a Management Information System
        ' For the coded answers, blank and "0" both mean unanswered, matching LoadGeneralInfo,
        ' which leaves a stored 0 out of the grid. "1" is the answer that demands the follow-up
        ' fields.
        If MISSystem = "" Or MISSystem = "0" Then
            ShowMessage("Please complete question 1.17.1 to continue.", "User Message")
            Exit Sub
        End If
        Dim MISManager As String = GetSpreadCellValue(grid, 8, 31) 'MIS Manager
        Dim MISTelephone As String = GetSpreadCellValue(grid, 6, 32) 'MIS Telephone
        Dim MISFacsimile As String = GetSpreadCellValue(grid, 13, 32) 'MIS Facsimile
        Dim MISEmail As String = GetSpreadCellValue(grid, 6, 33) 'MIS Email
        If MISSystem = "1" Then
            If MISManager = "" Or MISTelephone = "" Or MISEmail = "" Then
                ShowMessage("Please complete all questions in 1.17 to continue.", "User Message")
                Exit Sub
            End If

        End If

        Dim Electricity As String = GetSpreadCellValue(grid, 15, 34) 'Electricity
        If Electricity = "" Or Electricity = "0" Then
            ShowMessage("Please complete question 1.18 to continue.", "User Message")
            Exit Sub
        End If

        Dim PedagogicalComputer As String = GetSpreadCellValue(grid, 15, 35) 'Pedagogical computers
        Dim PedogogicalCount As String = GetSpreadCellValue(grid, 15, 36) 'Count of pedagogical computers

        If PedagogicalComputer = "" Or PedagogicalComputer = "0" Then
            ShowMessage("Please complete question 1.19 to continue.", "User Message")
            Exit Sub
        End If

        If PedagogicalComputer = "1" Then
            If PedogogicalCount = "" Or PedogogicalCount = "0" Then
                ShowMessage("Please complete question 1.20 to continue.", "User Message")
                Exit Sub
            End If
        End If

        ' Answer "2" discards any count still in the grid. For example, answer 2 with a count of 5
        ' saves PedagogicalCount = 0.
        If PedagogicalComputer = "2" Then
            PedogogicalCount = "0"
        End If

        Dim Internet As String = GetSpreadCellValue(grid, 15, 37) 'Internet
        Dim InternetCount As String = GetSpreadCellValue(grid, 15, 38) 'Count of Internet

        If Internet = "" Or Internet = "0" Then
            ShowMessage("Please complete question 1.21 to continue.", "User Message")
            Exit Sub
        End If

        If Internet = "1" Then
            If InternetCount = "" Or InternetCount = "0" Then

                ShowMessage("Please complete question 1.22 to continue.", "User Message")
                Exit Sub
            End If
        End If

        If Internet = "2" Then
            InternetCount = "0"
        End If

        ' Street number and street are joined with one space into Physical_Street, which
        ' LoadGeneralInfo splits again at the first space. Text values pass through Trim and
        ' safesql inside quotes. The answer codes and counts pass through CInt and are written
        ' unquoted, as are SurveyYear and the college and campus keys. gYear fills both MISYear,
        ' quoted, and SurveyYear.
        ExecuteNonResultQuery("UPDATE tbl_GeneralCollegeInformation set Provincecd = '" & _
        provinceCD & "', Collegetradename = '" & safesql(Trim(postal_institu)) & _
        "', Postal_box = '" & safesql(Trim(postal_box)) & "', Postal_bag = '" & safesql(Trim(postal_bag)) & _
        "', Postal_office = '" & safesql(Trim(postal_office)) & "', Postal_city = '" & _
        safesql(Trim(postal_city)) & "', Postal_Code = '" & safesql(Trim(postal_code)) & "', Physical_Building = '" & _
        safesql(Trim(physical_Building)) & "', Physical_Street = '" & safesql(Trim(physical_street_number)) & " " & _
        safesql(Trim(physical_street)) & "', Physical_City = '" & safesql(Trim(physical_city)) & _
        "', Physical_Code = '" & safesql(Trim(physical_code)) & "', Telephone2 = '" & safesql(Trim(telephone2)) & "', facsimile = '" & safesql(Trim(Facsimile)) & _
        "', Telephone3 = '" & safesql(Trim(PrincipalTelephone)) & "', Fax1 = '" & safesql(Trim(PrincipalFax)) & "', Cellphone1 = '" & _
        safesql(Trim(PrincipalFacsimile)) & "', Email1 = '" & safesql(Trim(PrincipalEmail)) & "', Cellphone = '" & safesql(Trim(PrincipalCell)) & _
        "', email = '" & safesql(Trim(Email)) & "', website = '" & safesql(Trim(Website)) & _
        "', MISSystem = " & CInt(MISSystem) & ", MISManagerName = '" & _
        safesql(Trim(MISManager)) & "', Municipalarea = '" & safesql(Trim(municipalArea)) & "', Manager = '" & _
        safesql(Trim(Principal)) & "', Telephone = '" & safesql(Trim(Telephone)) & "', MISTelephone = '" & _
        safesql(Trim(MISTelephone)) & "', MISFacsimile = '" & safesql(Trim(MISFacsimile)) & "', MISEmail= '" & _
        safesql(Trim(MISEmail)) & "', MISYear = '" & gYear & _
        "', PedagogicalComputer = " & CInt(PedagogicalComputer) & ", PedagogicalCount = " & _
        CInt(PedogogicalCount) & ", Electricity = " & CInt(Electricity) & ", Internet = " & CInt(Internet) & _
        ", InternetCount = " & CInt(InternetCount) & ",SurveyYear = " & gYear & " where CollegeEmisNumber = " & gCollegeEMIS & _
        " and Campusnumber = " & gCampusEMIS)
        ' Only a written page loses its unsaved mark; a refused one keeps it.
        cmdSave.BackColor = cmdNext.BackColor

    End Sub

    ''' <summary>
    ''' Fills the grid from the stored record for the current college and campus, using the same
    ''' cell-to-column pairs as SaveGeneralInfo; for example, Cellphone1 goes back to cell (13, 28).
    ''' Each matching row writes the same cells, so with several rows the last one shows. With no
    ''' row, the grid keeps its existing contents.
    ''' </summary>
    Private Sub LoadGeneralInfo()
        Dim dt_questions2 As DataTable

        dt_questions2 = ExecuteResultQuery("Select * from tbl_GeneralCollegeInformation WHERE CollegeEmisNumber = " & _
                                   gCollegeEMIS & " and Campusnumber = " & gCampusEMIS)


        For Each row As DataRow In dt_questions2.Rows
            grid.SetText(6, 3, row("Collegetradename").ToString())

            ' A stored 0 leaves all nine province cells blank, which GetProvinceCD later reads as
            ' "10".
            If Not row("ProvinceCD").ToString() = "0" Then SetProvince(row("ProvinceCD").ToString())
            grid.SetText(8, 11, row("Physical_Building").ToString())

            ' A value written by SaveGeneralInfo always contains the joining space. A value
            ' without a space leaves both the number and street cells untouched.
            If Not IsDBNull(row("physical_street")) AndAlso row("physical_street").ToString().Contains(" ") Then

                Dim firstspace As Integer = row("physical_street").ToString().IndexOf(" ")
                Dim stringlengthcount As Integer = row("physical_street").ToString().Length - firstspace
                Dim stringlength As Integer = row("physical_street").ToString().Length
                ' firstPart takes exactly firstspace characters, and secondPart takes everything
                ' after the space. For "12 Main Road": firstspace is 2 and stringlengthcount is
                ' 10, so firstPart is "12" and secondPart is "Main Road". A value saved with no
                ' street number, " Main Road", gives an empty first part.
                Dim firstPart = row("physical_street").ToString().Substring(0, stringlength - stringlengthcount)
                Dim secondPart = row("physical_street").ToString().Substring(firstspace + 1, stringlengthcount - 1)

                grid.SetText(8, 12, firstPart)
                grid.SetText(8, 13, secondPart)

            End If

            grid.SetText(8, 14, row("Physical_City").ToString())
            grid.SetText(14, 14, row("Physical_Code").ToString())
            grid.SetText(8, 16, row("Postal_box").ToString())
            grid.SetText(8, 17, row("Postal_bag").ToString())
            grid.SetText(8, 18, row("Postal_office").ToString())
            grid.SetText(8, 19, row("Postal_city").ToString())
            grid.SetText(14, 19, row("Postal_Code").ToString())
            grid.SetText(8, 20, row("municipalarea").ToString())
            grid.SetText(8, 21, row("telephone").ToString())
            grid.SetText(8, 23, row("facsimile").ToString())
            grid.SetText(8, 22, row("Telephone2").ToString())
            grid.SetText(6, 25, row("email").ToString())
            grid.SetText(6, 24, row("website").ToString())
            grid.SetText(5, 26, row("Manager").ToString())
            grid.SetText(6, 27, row("Cellphone").ToString())
            grid.SetText(13, 27, row("Telephone3").ToString())
            grid.SetText(6, 28, row("Fax1").ToString())
            grid.SetText(13, 28, row("Cellphone1").ToString())
            grid.SetText(6, 29, row("Email1").ToString())

            ' Zero codes and counts are skipped so the cell stays blank, which SaveGeneralInfo
            ' reads as unanswered. A count stored as 0 after a "2" answer therefore reloads empty.
            If Not row("MISSystem").ToString() = "0" Then grid.SetText(15, 30, row("MISSystem").ToString())
            grid.SetText(8, 31, row("MISManagerName").ToString())
            grid.SetText(6, 32, row("MIStelephone").ToString())
            grid.SetText(13, 32, row("MISfacsimile").ToString())
            grid.SetText(6, 33, row("MISemail").ToString())

            If Not row("Electricity").ToString() = "0" Then grid.SetText(15, 34, row("Electricity").ToString())

            If Not row("PedagogicalComputer").ToString() = "0" Then grid.SetText(15, 35, row("PedagogicalComputer").ToString())
            If Not row("PedagogicalCount").ToString() = "0" Then grid.SetText(15, 36, row("PedagogicalCount").ToString())

            If Not row("Internet").ToString() = "0" Then grid.SetText(15, 37, row("Internet").ToString())
            If Not row("InternetCount").ToString() = "0" Then grid.SetText(15, 38, row("InternetCount").ToString())
        Next

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Yellow is the unsaved flag; with nothing changed since the last successful save, the
        ' click does nothing.
        If Not cmdSave.BackColor = Color.Yellow Then Exit Sub
        Cursor = Cursors.WaitCursor
        SaveGeneralInfo()
        Cursor = Cursors.Default
    End Sub

    Private Sub frmGeneralInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cell (6, 2) only displays gCollegeName; the UPDATE takes the trade name from (6, 3) and
        ' writes nothing from this cell.
        Me.Text = "General Information Private College: " & gCampusName

        'Put College Name in box.
        grid.SetText(6, 2, gCollegeName)

        'Load General College Information
        LoadGeneralInfo()
    End Sub

    Private Sub frmGeneralInformation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing either ends the program or resets the status, depending on gStatus. The
        ' navigation handlers call setStatus just before Me.Close, so this handler sees the status
        ' they set.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Leaving with unsaved edits asks first; declining keeps this form open with the edits
        ' intact.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Exit Sub
        End If

        ' The next form is shown before this one closes. setStatus runs before Me.Close so that
        ' FormClosing, which fires during Close, sees the updated status.
        frmGeneralInformation2.Show()
        setStatus()
        Me.Close()

    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Exit Sub
        End If

        ' Same order as cmdNext_Click: show the target form, set the status, then close.
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click

        ' The printed header carries the college name and EMIS number so a paper copy can be
        ' matched to its record.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        ' Any typed change marks the page unsaved, which enables cmdSave_Click and the
        ' leave-without-saving prompt.
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
