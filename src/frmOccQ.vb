Imports System.Data.OleDb
Imports PrivateCollegeSurveyTool.modGeneral
Imports PrivateCollegeSurveyTool.modDatabaseConnection
Imports System.Windows.Forms
Public Class frmOccQ
    ''' <summary>
    ''' Next free grid row for an appended qualification; LoadData resets it to 3 and moves it past
    ''' each stored row, and cmdOK_Click advances it after each append.
    ''' </summary>
    Dim rowNumber As Integer = 3
    Private rowCount As Integer = 0
    ''' <summary>
    ''' The height of a one-line row, read at the first load, so that reloads start from it.
    ''' </summary>
    Private lineHeight As Double = 0

    ''' <summary>
    ''' setStatus runs before Close, so its effect is in place when frmOccQ_FormClosing tests
    ''' gStatus.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Return
        End If
        frmStudentReg.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Return
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub
    ''' <summary>
    ''' LoadData clears only columns 2 to 6, so the line labels Enumerate writes in column 1 survive
    ''' it and every later reload.
    ''' </summary>
    Private Sub frmOccQ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = ("Student Enrolment Private College: " & gCampusName)
        Me.Cursor = Cursors.WaitCursor
        LoadQualifications()
        Enumerate()
        LoadData()

        Me.Cursor = Cursors.Default
        ' Typed text completes to a list item; text that matches no item leaves SelectedIndex at
        ' -1, which cmdOK_Click rejects.
        cboSelect.AutoCompleteMode = AutoCompleteMode.Append
        cboSelect.DropDownStyle = ComboBoxStyle.DropDown
        cboSelect.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Redraws the grid from the stored enrolments of the current campus and college, in NQFID
    ''' order, and leaves rowNumber on the first free row; with 4 stored rows it ends at 7.
    ''' </summary>
    Private Sub LoadData()
        rowNumber = 3
        ' Blanks columns 2 to 6 of rows 3 to 180 so that rows left by an earlier load or a removal
        ' do not remain.
        grid.ClearRange(2, 3, 6, 180, True)
        ' Rows enlarged for long titles go back to one line, so a reload does not enlarge them again.
        If lineHeight = 0 Then lineHeight = grid.get_RowHeight(3)
        For r As Integer = 3 To 180
            grid.set_RowHeight(r, lineHeight)
        Next

        Dim reader As DataTable
        reader = ExecuteResultQuery("SELECT tbl_QualificationEnrolment.CollegeEMISnumber, tbl_QualificationEnrolment.CampusEMISnumber, tbl_QualificationEnrolment.SurveyYear, tbl_QualificationEnrolment.total,lst_Qualifications.NQFField, lst_Qualifications.NQFID, lst_Qualifications.QualificationTitle, lst_Qualifications.NQFLevel" & _
        " FROM tbl_QualificationEnrolment INNER JOIN lst_Qualifications ON tbl_QualificationEnrolment.QualificationID = lst_Qualifications.NQFID where CampusEMISNumber = " & gCampusEMIS & " and CollegeEMISNumber = " & gCollegeEMIS & " order by lst_Qualifications.NQFID,lst_Qualifications.NQFField")
        rowCount = reader.Rows.Count
        For Each row As DataRow In reader.Rows
            grid.SetText(2, rowNumber, row("NQFID"))
            Dim h As Double = grid.get_RowHeight(rowNumber)
            ' A title over 150 characters gets three line heights, 76 to 150 characters two, and a
            ' shorter one stays at one; a 100-character title gives 2 * h.
            If row("QualificationTitle").ToString.Length > 150 Then
                grid.set_RowHeight(rowNumber, 3 * h)
            ElseIf row("QualificationTitle").ToString.Length > 75 And row("QualificationTitle").ToString.Length <= 150 Then
                grid.set_RowHeight(rowNumber, 2 * h)
            End If
            grid.SetText(3, rowNumber, row("QualificationTitle"))
            grid.SetText(4, rowNumber, row("NQFField"))
            grid.SetText(5, rowNumber, row("NQFLevel"))
            grid.SetText(6, rowNumber, row("Total"))
            ' Unlocks the total cell in column 6 of this row so the user can type the enrolment
            ' total.
            grid.Col = 6
            grid.Row = rowNumber
            grid.Lock = False
            rowNumber += 1
        Next

    End Sub

    ''' <summary>
    ''' Fills the picker with "NQFID Title" entries; the text before the first space is what
    ''' cmdOK_Click parses back into the ID, and rows without an NQFID are left out.
    ''' </summary>
    Sub LoadQualifications()
        Dim reader As DataTable
        '******** populate qualifications
        reader = ExecuteResultQuery("Select ID, NQFField, NQFID, QualificationTitle, NQFLevel from lst_Qualifications order by NQFID, QualificationTitle")
        For Each row As DataRow In reader.Rows
            If Not IsDBNull(row("NQFID")) Then
                cboSelect.Items.Add(row("NQFID").ToString & " " & row("QualificationTitle").ToString)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the labels 3.1.1 for row 3 up to 3.1.178 for row 180; cmdRemove_Click maps a line
    ''' number back to its row by adding 2.
    ''' </summary>
    Private Sub Enumerate()
        For count As Integer = 3 To 180
            grid.Row = count
            grid.Col = 1
            grid.SetText(1, count, "3.1." & (count - 2))
        Next
    End Sub

    ''' <summary>
    ''' Keeps txtRow to a line number: dots are stripped, and text that is blank or starts with 0 is
    ''' cleared, so "05" or "0" does not stay.
    ''' </summary>
    Private Sub txtRow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRow.TextChanged
        txtRow.Text = txtRow.Text.Replace(".", "")
        Dim num As Integer = 0
        If Trim(txtRow.Text) = "" Or txtRow.Text.IndexOf("0") = 0 Then
            txtRow.Text = ""
        Else
            Try
                ' The implicit conversion throws on non-numeric text. The text is cleared after
                ' the message, so Remove never reads it.
                num = Trim(txtRow.Text)
            Catch ex As Exception
                ShowMessage("Only numbers can be entered.", "User Message")
                txtRow.Clear()
            End Try
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        frmAddQualification.ShowDialog()
    End Sub

    ''' <summary>
    ''' Appends the chosen qualification at rowNumber after three checks: some text was entered, the
    ''' text matches a list item, and the ID is not already in column 2.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cboSelect.Text = "" Then
            ShowMessage("Please select a qualification to continue.", "User Message")
            Return
        End If
        If cboSelect.SelectedIndex = -1 Then
            ShowMessage("The qualification you have entered is not a valid qualification", "User Message")
            Return
        End If
        Dim reader As DataTable
        ' The ID is the text up to and including the first space; Integer.Parse accepts the
        ' trailing space, so "123 Title" queries NQFID 123.
        reader = ExecuteResultQuery("Select NQFID, QualificationTitle, NQFField, NQFLevel from lst_Qualifications where NQFID = " & Integer.Parse(cboSelect.Text.Substring(0, cboSelect.Text.IndexOf(" ") + 1)))
        For Each row As DataRow In reader.Rows
            If row("NQFID").ToString = "" Or IsDBNull(row("NQFID")) Then
                ShowMessage("This Qualification does not have an official ID." & vbNewLine & "Please correct before you can use this Qualification.", "User Message")
                Return
            End If
            ' On a duplicate, the OK button loses its yellow mark and nothing is added.
            If CheckForDuplicates(row("NQFID").ToString) Then
                ShowMessage("You have already entered this qualification.", "User Message")
                cmdOK.BackColor = cmdNext.BackColor
                Return
            End If
            grid.SetText(2, rowNumber, row("NQFID").ToString)
            Dim h As Double = grid.get_RowHeight(rowNumber)
            If row("QualificationTitle").ToString.Length > 150 Then
                grid.set_RowHeight(rowNumber, 3 * h)
            ElseIf row("QualificationTitle").ToString.Length > 75 And row("QualificationTitle").ToString.Length <= 150 Then
                grid.set_RowHeight(rowNumber, 2 * h)
            End If
            grid.SetText(3, rowNumber, row("QualificationTitle").ToString)
            grid.SetText(4, rowNumber, row("NQFField").ToString)
            grid.SetText(5, rowNumber, row("NQFLevel").ToString)

            ' Column 6 is left empty for the user to fill, and Save refuses to run while it is
            ' blank.
            grid.Col = 6
            grid.Row = rowNumber
            grid.Lock = False
            rowNumber += 1
        Next

        cboSelect.Text = ""
        cmdOK.BackColor = cmdNext.BackColor
        ' Marks the grid as unsaved; nothing is written until Save.
        cmdSave.BackColor = System.Drawing.Color.Yellow
    End Sub
    ''' <summary>
    ''' Scans every grid row, not only those above rowNumber, and returns True at the first column-2
    ''' cell whose text equals id.
    ''' </summary>
    Private Function CheckForDuplicates(ByVal id As String) As Boolean
        Dim found As Boolean = False
        For i = 3 To 180
            grid.Col = 2
            grid.Row = i
            ' Empty ID cells are skipped, so rows below a gap left by a removed line are compared
            ' too.
            If grid.Value.ToString = "" Then Continue For
            If id = grid.Value.ToString Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowMessage(cboSelect.SelectedIndex, "User Message")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Save does nothing unless the button is yellow, that is, unless a change is pending.
        If cmdSave.BackColor <> Color.Yellow Then Return
        Me.Cursor = Cursors.WaitCursor
        SaveQualificationEnrolled()
    End Sub
    ''' <summary>
    ''' Writes the grid in three stages: the overall total check, a per-row check, then a delete of
    ''' all stored rows and a reinsert. Both checks return before the DELETE, so a refused save
    ''' leaves the stored rows as they were.
    ''' </summary>
    Private Sub SaveQualificationEnrolled()
        If AreTableTotalsSet = False Then SetTableTotals()
        ' The save stops unless T31 equals the sum of column 6; AreTableTotalsSet decides whether
        ' SetTableTotals runs first.
        If T31 <> SumOfTotals() Then MessageBox.Show("The Sum of ENROLMENT TOTAL does not match the Total captured in Table 2.4 (2.4.1). " & vbNewLine & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", "WARNING!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning) : Me.Cursor = Cursors.Default : Exit Sub
        ' A qualification with no total stops the save before any stored row is deleted.
        For i = 3 To 180
            If GetSpreadCellValue(grid, 2, i) <> "" And GetSpreadCellValue(grid, 6, i).Trim = "" Then ShowMessage("Please enter Enrolment Total(s) before saving.", "User Message") : Me.Cursor = Cursors.Default : Return
        Next
        ' All stored rows of this campus and college are removed and then rebuilt from the grid,
        ' so rows blanked by Remove disappear from the database.
        ExecuteNonResultQuery("DELETE * FROM tbl_QualificationEnrolment WHERE CampusEMISNumber = " & gCampusEMIS & " and CollegeEMISNumber = " & gCollegeEMIS)
        For i = 3 To 180
            Dim qid As String = ""
            Dim total As String = ""
            grid.Row = i
            grid.Col = 2
            qid = grid.Value.ToString
            If qid = "" Then GoTo emptyrow
            grid.Col = 6
            total = grid.Value.ToString.Trim
            If total = "" Then
                ShowMessage("Please enter Enrolment Total(s) before saving.", "User Message")
                Me.Cursor = Cursors.Default
                Return
            ElseIf total = "0" Then
                GoTo emptyrow
            End If

            ' Each qualification with a non-zero total becomes one row, tagged with gYear.
            ExecuteNonResultQuery("INSERT INTO tbl_QualificationEnrolment(CollegeEMISNumber,CampusEmisNumber,QualificationID,Total,Surveyyear)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & CInt(qid) & "," & CInt(total) & "," & gYear & ")")
emptyrow:
        Next
        ' Reloading compacts the grid: gaps and zero-total rows vanish, and rowNumber points past
        ' the last stored row.
        LoadData()
        Me.Cursor = Cursors.Default
        ' Going back to the main menu button's colour clears the unsaved mark.
        cmdSave.BackColor = cmdMainMenu.BackColor

    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Dim num As Integer
        If txtRow.Text = "" Then
            ShowMessage("Please enter a valid number.", "User Message")
            Return
        Else
            num = txtRow.Text
        End If

        grid.Row = num + 2
        grid.Col = 2
        ' An empty ID cell means that line holds no qualification.
        If grid.Value.ToString = "" Then
            ShowMessage("There is no record on line " & txtRow.Text & ".", "User Message")
            Return
        Else
            grid.SetText(2, num + 2, "")
            grid.SetText(3, num + 2, "")
            grid.SetText(4, num + 2, "")
            grid.SetText(5, num + 2, "")
            grid.SetText(6, num + 2, "")
            txtRow.Clear()
            ' The removal is marked unsaved, then written to the database straight away under the
            ' same totals check as Save; a written removal clears the mark.
            cmdSave.BackColor = System.Drawing.Color.Yellow
            SaveQualificationEnrolled()
        End If
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbNewLine & _
                                "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then Return

        End If
        frmLearnerInformation.Show()
        setStatus()
        Me.Close()
    End Sub

    ''' <summary>
    ''' When gStatus is 0 the program ends through ExitProgram; otherwise resetStatus is called. The
    ''' navigation buttons call setStatus just before Close.
    ''' </summary>
    Private Sub frmOccQ_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    ''' <summary>
    ''' Any edit in the grid, such as typing a total, marks the data as unsaved.
    ''' </summary>
    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        cmdSave.BackColor = System.Drawing.Color.Yellow
    End Sub

    ''' <summary>
    ''' A yellow OK button marks a choice not yet added; clearing the text does not reset the
    ''' colour, but cmdOK_Click does.
    ''' </summary>
    Private Sub cboSelect_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSelect.TextChanged
        If cboSelect.Text <> "" Then
            cmdOK.BackColor = System.Drawing.Color.Yellow
        End If
    End Sub

    ''' <summary>
    ''' Adds up column 6 over rows 3 to 180 and skips blank cells; totals of 10, blank and 5 give
    ''' 15.
    ''' </summary>
    Private Function SumOfTotals() As Integer
        Dim sum As Integer = 0
        For i = 3 To 180
            grid.Row = i
            grid.Col = 6
            ' The total cells are number cells (digits only), so CInt converts each one.
            If grid.Value.ToString.Trim <> "" Then sum += CInt(grid.Value.ToString)
        Next

        Return sum
    End Function

End Class
