''' <summary>
''' Captures counts for country codes 181 to 184 in rows 4 to 7 of grid column 2, shows a grand
''' total in column 5 row 7, and stores the counts in tbl_AnnexureA. On load, the sum of stored rows
''' with codes 180 and below is kept in TotalNationals, and GetAnnexure fills the grid and colours
''' the total cell. Editing recomputes the total and turns cmdSave yellow. That yellow colour is the
''' unsaved flag read by save and by every navigation button. Saving checks stored totals against
''' gTotalSouthAfricans and gTotalForeigners before replacing the rows above code 180.
''' </summary>
Public Class frmAnnexure4
    Private PrevTotals As String = ""
    ''' <summary>
    ''' Sum of quantities with CountryCD 180 or below, read as text on load. It is empty when no
    ''' such rows exist.
    ''' </summary>
    Private TotalNationals As String
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        ' A yellow Save button means edits since the last load or save, so the user may cancel
        ' leaving the form.
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmAnnexure3.Show()
        ' Called before Close because the FormClosing handler reads gStatus to choose between
        ' ExitProgram and resetStatus.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Only pending edits trigger a save; otherwise the click does nothing.
        If cmdSave.BackColor <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call SaveAnnexure()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub SaveAnnexure()
        Dim strSQL As String
        Dim dt As DataTable
        Dim countrycd As Integer
        Dim strQlty As String = ""

        Call SetInternationalTotals()

        ' The CountryCD 167 row must equal gTotalSouthAfricans before anything is saved. A missing
        ' row or blank quantity counts as "0".
        strSQL = "Select * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD = 167"
        dt = ExecuteResultQuery(strSQL)
        Try
            strQlty = dt.Rows(0).Item("Quantity").ToString.Trim
            If strQlty = "" Then strQlty = "0"
        Catch ex As Exception
            strQlty = "0"
        End Try

        ' The comparison is between strings. A total of 12 passes against a stored "12", but a
        ' differently formatted number would not.
        If gTotalSouthAfricans.ToString <> strQlty Then
            MessageBox.Show("The Number of South African Nationals Captured here does not match those captured on Table 2.2 (2.2.1)" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The grand total cell must equal foreigners plus South Africans. For example, 30 + 12
        ' gives "42", and a blank cell counts as "0".
        grid.Row = 7
        grid.Col = 5
        Dim strValue As String = grid.Text.Trim
        If strValue = "" Then strValue = "0"
        Dim ExpectedValue As String
        ExpectedValue = (gTotalForeigners + gTotalSouthAfricans).ToString
        If ExpectedValue <> strValue Then
            MessageBox.Show("The SUM of Nationals Captured in Annexure A does not match the Total captured on Table 2.2" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            SetCellBackground(grid, 5, 7, Color.Red)
            Exit Sub
        Else
            SetCellBackground(grid, 5, 7, Color.Lime)
        End If

        ' All stored codes above 180 are deleted before reinserting, so a cleared cell leaves no
        ' stale row behind. Rows at 180 or below are kept.
        ExecuteNonResultQuery("Delete * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 180")

        Dim CellContent As String = ""
        Dim Quantity As Integer = 0
        ' Rows 4 to 7 map to codes 181 to 184 through c + 177, so row 5 stores code 182. TryParse
        ' leaves blank or non-numeric cells at 0, and these are skipped.
        For c As Integer = 4 To 7
            grid.Col = 2
            grid.Row = c
            CellContent = grid.Value.ToString
            Dim QValue As Integer = 0
            Integer.TryParse(CellContent, QValue)
            If QValue <> 0 Then
                countrycd = c + 177
                ExecuteNonResultQuery("Insert into tbl_AnnexureA(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & countrycd & "," & QValue & ")")
            End If
        Next

        ' Reloads the grid to redisplay and recolour it from stored data, then clears the yellow
        ' flag.
        GetAnnexure()
        cmdSave.BackColor = Control.DefaultBackColor
    End Sub

    Private Sub GetAnnexure()

        ' Clears column 2, rows 4 to 7, before refilling, so codes missing from the table show as
        ' blank.
        grid.ClearRange(2, 4, 2, 7, True)

        Dim strSQL As String = "Select * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 180"
        Dim dt As DataTable = ExecuteResultQuery(strSQL)
        Dim row As DataRow
        Dim intCountry As Integer
        Dim intNationality As Integer
        For Each row In dt.Rows
            intCountry = CInt(row("CountryCD").ToString)
            If intCountry >= 181 AndAlso intCountry <= 184 Then
                ' This inverts the save mapping, so code 183 goes to row 6.
                intNationality = CInt(row("CountryCD").ToString) - 177
                ' Stored zero quantities stay blank in the grid.
                If row("Quantity") = "0" Then Continue For
                grid.SetText(2, intNationality, row("Quantity").ToString)
            End If
        Next

        ' Sums every country code for this campus and year, and reads the result through Expr1000,
        ' the column name given to the unnamed aggregate.
        strSQL = "Select sum(Quantity) from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear
        dt = ExecuteResultQuery(strSQL)
        For Each row In dt.Rows
            grid.SetText(5, 7, row("Expr1000").ToString)
        Next
        Dim strValue As String
        Dim ExpectedValue As String
        grid.Row = 7
        grid.Col = 5
        strValue = grid.Text.Trim
        If strValue = "" Then strValue = "0"
        ExpectedValue = (gTotalForeigners + gTotalSouthAfricans).ToString
        ' Same check as in SaveAnnexure, but here it only colours the cell and blocks nothing.
        If ExpectedValue <> strValue Then
            SetCellBackground(grid, 5, 7, Color.Red)
        Else
            SetCellBackground(grid, 5, 7, Color.Lime)
        End If

    End Sub

    Private Sub frmAnnexure4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSQL As String
        Dim dt As DataTable
        ' Only codes 180 and below are summed, since codes above 180 come from this form's own
        ' grid cells.
        strSQL = "Select SUM(Quantity) from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD <= 180"
        dt = ExecuteResultQuery(strSQL)
        TotalNationals = dt.Rows(0).Item(0).ToString.Trim
        Call GetAnnexure()

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmSelectEducator.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmAnnexure4_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When gStatus is 0, closing the form ends the program; otherwise the status is reset.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        Dim totalval As Integer = 0
        Dim strValue As String
        ' Adds up the four editable cells on each keystroke, treating blanks as zero.
        For r As Integer = 4 To 7
            grid.Col = 2
            grid.Row = r
            strValue = grid.Text.Trim
            If strValue <> "" Then totalval += CInt(strValue)
        Next
        ' An empty TotalNationals (no rows at 180 or below) counts as 0.
        Try
            ' Val turns TotalNationals into a number, so "40" plus cell values 2 and 3 shows 45.
            ' Val is used for the grid sum too.
            grid.SetText(5, 7, (Val(TotalNationals) + totalval).ToString)
        Catch ex As Exception

        End Try
        ' Marks the form as having unsaved edits, which enables cmdSave_Click and the leave
        ' prompts.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        ' The printed header carries the college name and EMIS number, and the margins are set
        ' before PrintSheet.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub
End Class
