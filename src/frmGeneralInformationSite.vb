''' <summary>
''' Shows and edits one campus's general record in a spreadsheet grid: its trade name, a province
''' chosen by ticking one of nine check cells, its physical and postal addresses, and its GIS
''' coordinates. LoadGeneralInfo fills the grid from the row matching gCollegeEMIS and gCampusEMIS.
''' SaveGeneralInfo validates the cells and writes them back with an UPDATE. GetProvinceCD and
''' SetProvince translate between a ticked cell and its province code in opposite directions, so
''' their two tables must stay in step. A yellow save button is the unsaved-changes flag: edits and
''' ticks set it, a successful save clears it, and the save, next and main-menu buttons read it.
''' </summary>
Public Class frmGeneralInformationSite
    Dim _provinceCD As Integer = 0

    ''' <summary>
    ''' The college name in cell (6,2) comes from gCollegeName, not from the loaded row, and
    ''' LoadGeneralInfo never writes that cell.
    ''' </summary>
    Private Sub frmGeneralInformationSite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set form header
        Me.Text = "General Information Private College: " & gCampusName
        grid.SetText(6, 2, gCollegeName)                           'set college name

        'Open dB & look for existing information
        LoadGeneralInfo()
    End Sub

    ''' <summary>
    ''' Scans rows 5 to 7, checking columns 5, 11 and 15 of each row, and returns the code of the
    ''' first cell holding "1". Exit For leaves gridrow and gridcol on the ticked cell, so a tick at
    ''' column 11, row 6 gives "9". If no cell is ticked, the loop runs out with gridrow at 8 and
    ''' gridcol still 15, and the Case 15 Else branch returns "10".
    ''' </summary>
    Private Function GetProvinceCD() As String
        Dim gridcol As Integer
        Dim gridrow As Integer
        Dim cd As String = ""
        For gridrow = 5 To 7
            gridcol = 5
            grid.Row = gridrow
            grid.Col = gridcol
            If grid.Value.ToString = "1" Then Exit For

            gridcol = 11
            grid.Row = gridrow
            grid.Col = gridcol
            If grid.Value.ToString = "1" Then Exit For

            gridcol = 15
            grid.Row = gridrow
            grid.Col = gridcol
            If grid.Value.ToString = "1" Then Exit For
        Next

        ' Each code here must match the cell SetProvince ticks for it, or a saved province reloads
        ' into a different box.
        Select Case gridcol
            Case 5
                If gridrow = 5 Then
                    cd = "2"
                ElseIf gridrow = 6 Then
                    cd = "4"
                ElseIf gridrow = 7 Then
                    cd = "7"
                End If
            Case 11
                If gridrow = 5 Then
                    cd = "5"
                ElseIf gridrow = 6 Then
                    cd = "9"
                ElseIf gridrow = 7 Then
                    cd = "8"
                End If
            Case 15
                If gridrow = 5 Then
                    cd = "3"
                ElseIf gridrow = 6 Then
                    cd = "6"
                ElseIf gridrow = 7 Then
                    cd = "1"
                Else
                    cd = "10"
                End If
        End Select
        Return cd
    End Function


    ''' <summary>
    ''' Ticks the check cell for a stored province code, the reverse of GetProvinceCD; for "4" it
    ''' writes 1 into column 5, row 6.
    ''' </summary>
    Private Sub SetProvince(ByVal cd As String)
        Dim col As Integer
        Dim row As Integer
        Select Case cd
            Case "1"
                col = 15
                row = 7
            Case "2"
                col = 5
                row = 5
            Case "3"
                col = 15
                row = 5
            Case "4"
                col = 5
                row = 6
            Case "5"
                col = 11
                row = 5
            Case "6"
                col = 15
                row = 6
            Case "7"
                col = 5
                row = 7
            Case "8"
                col = 11
                row = 7
            Case "9"
                col = 11
                row = 6
            ' "10" is what GetProvinceCD returns when nothing was ticked, so it reloads as no tick
            ' at all.
            Case "10"
                Exit Sub
        End Select

        grid.SetText(col, row, 1)
    End Sub

    ''' <summary>
    ''' Makes the nine province cells behave as one choice by clearing every ticked cell except the
    ''' one just clicked. Clicks outside rows 4 to 7 return at once and leave the save flag alone.
    ''' </summary>
    Private Sub UncheckOtherProvince(ByVal col As Integer, ByVal row As Integer)
        Dim gridcol As Integer
        If row < 4 Or row > 7 Then Exit Sub
        grid.Col = col
        grid.Row = row
        For gridrow = 5 To 7
            gridcol = 5
            ' The empty Then branch skips the clicked cell so that its own new tick is not
            ' cleared.
            If gridcol = col And gridrow = row Then
            Else
                grid.Col = gridcol
                grid.Row = gridrow
                If grid.Value.ToString = "1" Then
                    grid.SetText(gridcol, gridrow, 0)
                End If
            End If

            gridcol = 11
            If gridcol = col And gridrow = row Then
            Else
                grid.Col = gridcol
                grid.Row = gridrow
                If grid.Value.ToString = "1" Then
                    grid.SetText(gridcol, gridrow, 0)
                End If
            End If

            gridcol = 15
            If gridcol = col And gridrow = row Then
            Else
                grid.Col = gridcol
                grid.Row = gridrow
                If grid.Value.ToString = "1" Then
                    grid.SetText(gridcol, gridrow, 0)
                End If
            End If

        Next

        ' Any click in the province rows counts as an unsaved change, even a click on the box that
        ' was already ticked.
        cmdSave.BackColor = Color.Yellow

    End Sub
    ''' <summary>
    ''' ActiveCol and ActiveRow give the cell whose button was clicked.
    ''' </summary>
    Private Sub grid_ButtonClicked(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_ButtonClickedEvent) Handles grid.ButtonClicked
        UncheckOtherProvince(grid.ActiveCol, grid.ActiveRow)
    End Sub


    'Prepare data for saving
    Private Sub SaveGeneralInfo()
        Dim collegeName As String = GetSpreadCellValue(grid, 6, 2)
        Dim collegeTradeName As String = GetSpreadCellValue(grid, 6, 3)
        Dim provincecd As String = GetProvinceCD()

        'Physical address
        Dim part_building As String = GetSpreadCellValue(grid, 8, 11)
        Dim part_number As String = GetSpreadCellValue(grid, 8, 12)
        Dim part_street As String = GetSpreadCellValue(grid, 8, 13)
        Dim part_city As String = GetSpreadCellValue(grid, 8, 14)
        Dim part_code As String = GetSpreadCellValue(grid, 14, 14)

        'postal address
        Dim pstl_box As String = GetSpreadCellValue(grid, 8, 16)
        Dim pstl_bag As String = GetSpreadCellValue(grid, 8, 17)
        Dim pstl_postOffice As String = GetSpreadCellValue(grid, 8, 18)
        Dim pstl_city As String = GetSpreadCellValue(grid, 8, 19)
        Dim pstl_code As String = GetSpreadCellValue(grid, 14, 19)


        ' Street, city and code of the physical address are required, while building and number
        ' may be blank; nothing is written until all three are filled.
        If part_street = "" Or part_city = "" Or part_code = "" Then
            ShowMessage("Please Complete the physical address of the college to continue", "User Message")
        Else
            'gis data
            Dim longitude As String = GetSpreadCellValue(grid, 6, 22)
            Dim latitude As String = GetSpreadCellValue(grid, 6, 23)

            If longitude = "" Then ShowMessage("You need to enter the Longitude.", "User Message") : Exit Sub
            If latitude = "" Then ShowMessage("You need to enter the Latitude.", "User Message") : Exit Sub

            ' CDbl parses with the current culture, so the decimal separator typed must match the
            ' machine's settings. A text that is not a number gives 0, which the range checks refuse.
            Dim longitudeValue As Double = If(IsNumeric(longitude), CDbl(longitude), 0)
            Dim latitudeValue As Double = If(IsNumeric(latitude), CDbl(latitude), 0)

            ' A longitude of 28.05 passes; 15.5 is refused with a message, and the method returns
            ' with the save button still yellow.
            If longitudeValue <= 15.999999 Or longitudeValue >= 34.0 Then ShowMessage("Longitude value must be between 16 and 33.", "User Message") : Exit Sub
            ' A latitude of -26.2 passes; -20 is refused in the same way.
            If latitudeValue <= -35.000001 Or latitudeValue >= -21.999999 Then ShowMessage("Latitude value must be between -35 and -22.", "User Message") : Exit Sub

            ' The "R" format with the invariant culture always writes a point as the decimal
            ' separator, so the numbers stay valid SQL literals on machines whose culture uses a
            ' comma.
            Dim longitudeSql As String = longitudeValue.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
            Dim latitudeSql As String = latitudeValue.ToString("R", System.Globalization.CultureInfo.InvariantCulture)

            ' Street number and street name are joined with one space into Physical_Street, and
            ' LoadGeneralInfo splits them again at the first space. The statement only changes an
            ' existing row for this college and campus; if none exists, no row is added.
            ExecuteNonResultQuery("UPDATE tbl_GeneralCollegeInformation set Provincecd = '" & provincecd & "', Collegetradename = '" & safesql(Trim(collegeTradeName)) & "', Postal_box = '" & safesql(Trim(pstl_box)) & "', Postal_bag = '" & safesql(Trim(pstl_bag)) & "', Postal_office = '" & safesql(Trim(pstl_postOffice)) & "', Postal_city = '" & safesql(Trim(pstl_city)) & "', Postal_Code = '" & safesql(Trim(pstl_code)) & "', Physical_Building = '" & safesql(Trim(part_building)) & "', Physical_Street = '" & safesql(Trim(part_number)) & " " & safesql(Trim(part_street)) & "', Physical_City = '" & safesql(Trim(part_city)) & "', Physical_Code = '" & safesql(Trim(part_code)) & "', MISYear = '" & gYear & "', GISLongitude = " & longitudeSql & ", GISlatitude = " & latitudeSql & ",SurveyYear = " & gYear & " where CollegeEmisNumber = " & gCollegeEMIS & " and Campusnumber = " & gCampusEMIS)
            ' Only a written page loses its unsaved mark; a refused one keeps it.
            cmdSave.BackColor = cmdNext.BackColor
        End If


    End Sub
    'find General Information data and load to grid
    Private Sub LoadGeneralInfo()
        ' If the query returns no rows, the grid keeps its empty cells. If it returns several,
        ' each row overwrites the previous one, so the last row's values remain.
        Dim data As DataTable = ExecuteResultQuery("Select * from tbl_GeneralCollegeInformation WHERE CollegeEmisNumber = " & gCollegeEMIS & " and Campusnumber = " & gCampusEMIS)
        For Each dr As DataRow In data.Rows
            grid.SetText(6, 3, dr("Collegetradename").ToString)
            ' A stored "0" means no province and leaves every check cell empty.
            If dr("ProvinceCD").ToString <> "0" Then
                SetProvince(dr("ProvinceCD").ToString)
            End If

            'physical address
            grid.SetText(8, 11, dr("Physical_Building").ToString)
            ' Splits at the first space. For "12 Main Road", lenNum is 2, lenTotal is 12 and
            ' lenStreet is 10, so the number is "12" and the street is "Main Road". A value saved
            ' with no number, " Main Road", splits into "" and "Main Road". A value without any
            ' space leaves both cells unfilled.
            If Not IsDBNull(dr.Item("physical_street")) AndAlso dr("physical_street").ToString.Contains(" ") Then
                Dim lenNum As Integer = dr("physical_street").ToString.IndexOf(" ")                 'start of street name
                Dim lenStreet As Integer = dr("physical_street").ToString.Length - lenNum           'lenght of street name
                Dim lenTotal As Integer = dr("physical_street").ToString.Length                     'total length of the data (street number and street name)
                Dim partNumber As String = dr("physical_street").ToString.Substring(0, lenTotal - lenStreet)        'get street number 
                Dim partStreet As String = dr("physical_street").ToString.Substring(lenNum + 1, lenStreet - 1)         'get street name

                grid.SetText(8, 12, partNumber)
                grid.SetText(8, 13, partStreet)
            End If
            grid.SetText(8, 14, dr("Physical_City").ToString)
            grid.SetText(14, 14, dr("Physical_Code").ToString)

            'postal address
            grid.SetText(8, 16, dr("Postal_box").ToString)
            grid.SetText(8, 17, dr("Postal_bag").ToString)
            grid.SetText(8, 18, dr("Postal_office").ToString)
            grid.SetText(8, 19, dr("Postal_city").ToString)
            grid.SetText(14, 19, dr("Postal_Code").ToString)


            'GIS area
            grid.SetText(6, 22, dr("GISLongitude").ToString)
            grid.SetText(6, 23, dr("GISLatitude").ToString)
        Next
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Saving runs only while the yellow flag shows unsaved changes, so clicking save on an
        ' unchanged page does nothing.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveGeneralInfo()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A gStatus of 0 ends the whole program when this form closes; any other value calls
    ''' resetStatus instead.
    ''' </summary>
    Private Sub frmGeneralInformationSite_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Leaving while the flag is yellow asks for confirmation; answering no keeps the form open
        ' with its edits.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmStaffInformation.Campus = True
        frmStaffInformation.Show()
        ' setStatus runs before Close, so the FormClosing handler sees the status it sets.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        ' As with the next button, setStatus must come before Close for FormClosing to see its
        ' status.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        ' The printed header carries the college name and EMIS number, not the campus name shown
        ' in the title bar.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    ''' <summary>
    ''' Any edit typed into a cell marks the page as unsaved; only a save that passes validation
    ''' clears the mark.
    ''' </summary>
    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        'procedure to identify if there has been changes to the grid
        cmdSave.BackColor = Color.Yellow
    End Sub

End Class
