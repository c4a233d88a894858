''' <summary>
''' Shows one educator's REQV value and first page of qualification ticks in a grid, and writes them
''' back to the database. Loading maps each stored qualification code below 33 to a grid row and
''' ticks column 3 there. Saving checks REQV, deletes the educator's codes below 33 and inserts one
''' row per ticked line, reading the code from column 1. A yellow Save button is the shared
''' unsaved-changes marker: grid clicks set it, a completed save clears it, and every navigation
''' button asks before discarding changes.
''' </summary>
Public Class frmQualifications1

    Private Sub cmdStaffList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStaffList.Click
        ' A yellow Save button means unsaved changes; answering no keeps the user on this form.
        If Me.cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmSelectEducator.Show()
        ' setStatus is called before Close so that the FormClosing handler, which branches on
        ' gStatus, runs after it.
        setStatus()
        Me.Close()
    End Sub
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If Me.cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmQualifications2.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub SaveLecturerQualifications()
        Dim i As Integer
        Dim Value As String = ""
        Dim txt As String = ""
        Dim vtoi As Integer = 0
        ' Row 1, column 3 holds the REQV value.
        gridQual.Row = 1
        gridQual.Col = 3
        txt = gridQual.Value.ToString
        ' REQV must be empty, 0, or 10 to 14; for example 9 or 15 stops the save before anything
        ' is written, while empty is stored as Null.
        If CInt(IIf(txt = vbNullString, 0, txt)) <> 0 And (CInt(IIf(txt = vbNullString, 0, txt)) < 10 Or CInt(IIf(txt = vbNullString, 0, txt)) > 14) Then
            ShowMessage("Please complete question 4.15 to continue", "User Message")
            Exit Sub
        End If

        Call ExecuteNonResultQuery("Update tbl_Personnel set REQV = " & IIf(txt = vbNullString, "Null", txt) & " where IDNumber = '" & safesql(gEducatorID) & "'")


        ' Only codes below 33 are removed, so codes kept for page 2 survive this save.
        Call ExecuteNonResultQuery("Delete from  tbl_Lecturer_qualificationtypes where IDnumber = '" & safesql(gEducatorID) & "' and qualificationCD < 33 ")
        ' Rows 8, 22 and 28 are also scanned, though no code maps to them; a row is inserted only
        ' when column 3 is "1" and column 1 is not empty.
        For i = 4 To 38
            gridQual.Row = i
            gridQual.Col = 3
            txt = gridQual.Value.ToString
            If txt = "1" Then
                ' Column 1 of a ticked row supplies the qualification code to insert.
                gridQual.Col = 1
                gridQual.Row = i
                txt = gridQual.Value.ToString
                If txt <> vbNullString Then
                    Call Int32.TryParse(txt, vtoi)
                    Call ExecuteNonResultQuery("insert into tbl_Lecturer_qualificationtypes(NatEMIS,datayear,IDNumber,qualificationCD)VALUES(" & gCollegeEMIS & "," & gYear & ",'" & safesql(gEducatorID.Replace(" ", "")) & "'," & vtoi & ")")
                End If
            ElseIf txt = "0" Then
                ' An unticked row loses the yellow highlight in column 2.
                gridQual.Col = 2
                gridQual.BackColor = Color.White
            End If


        Next

        ' Reloading shows what was actually stored. A save refused above keeps the ticks and the
        ' unsaved mark.
        GetLecturerQualifications()
        ' Giving the Save button cmdStaffList's colour clears the unsaved mark.
        cmdSave.BackColor = cmdStaffList.BackColor
    End Sub
    Private Sub GetLecturerQualifications()
        ' Clears the REQV cell and the tick column for rows 4 to 38 before reloading.
        gridQual.ClearRange(3, 1, 3, 1, True)
        gridQual.ClearRange(3, 4, 3, 38, True)
        Dim RowCnt As Integer
        Dim dt As DataTable
        dt = ExecuteResultQuery("select * from tbl_Lecturer_qualificationtypes where IDnumber = '" & safesql(gEducatorID) & "'")

        For Each drow As DataRow In dt.Rows
            Dim intval As Integer = CInt(drow.Item("qualificationCD").ToString)

            ' Each code range gets one more row of offset, skipping rows 8, 22 and 28: code 4 goes
            ' to row 7, code 5 to row 9, code 18 to row 23, code 32 to row 38.
            Select Case intval

                Case 1 To 4
                    RowCnt = CInt(drow.Item("qualificationCD").ToString) + 3


                Case 5 To 17
                    RowCnt = CInt(drow.Item("qualificationCD").ToString) + 4

                Case 18 To 22
                    RowCnt = CInt(drow.Item("qualificationCD").ToString) + 5


                Case 23 To 32
                    RowCnt = CInt(drow.Item("qualificationCD").ToString) + 6

                Case Else
                    ' Codes 33 and up belong to page 2.
                    Continue For
            End Select
            ' Ticks column 3 and highlights column 2 of the mapped row.
            gridQual.SetText(3, RowCnt, "1")
            gridQual.Col = 2
            gridQual.Row = RowCnt
            gridQual.BackColor = Color.Yellow


        Next

        dt = ExecuteResultQuery("select REQV from tbl_Personnel where IDnumber = '" & safesql(gEducatorID) & "'")

        ' With no personnel row the REQV cell stays blank; with several, the last one read is
        ' shown.
        For Each drow As DataRow In dt.Rows
            gridQual.SetText(3, 1, drow.Item("REQV").ToString)
        Next

    End Sub
    Private Sub frmQualifications1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Lecturer Qualifications ID Number: " & gEducatorID
        Me.Cursor = Cursors.WaitCursor
        GetLecturerQualifications()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Saving only happens when a change was flagged; a completed save gives the button the
        ' default colour again.
        If Me.cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        SaveLecturerQualifications()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmQualifications1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' When gStatus is 0, closing the form calls ExitProgram; otherwise resetStatus is called.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If

    End Sub

    Private Sub gridQual_EditChange(sender As Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles gridQual.EditChange

    End Sub

    Private Sub gridQual_Change(sender As Object, e As AxFPSpread._DSpreadEvents_ChangeEvent) Handles gridQual.Change

    End Sub

    Private Sub gridQual_ClickEvent(sender As Object, e As AxFPSpread._DSpreadEvents_ClickEvent) Handles gridQual.ClickEvent

        ' Only column 3 cells on the REQV row or on rows a code can map to mark the form unsaved,
        ' and a click alone is enough, even if the value does not change.
        Select Case gridQual.ActiveCol

            Case 3

                Select Case gridQual.ActiveRow

                    Case 1
                        cmdSave.BackColor = Color.Yellow
                    Case 4 To 7
                        cmdSave.BackColor = Color.Yellow
                    Case 9 To 21
                        cmdSave.BackColor = Color.Yellow
                    Case 23 To 27
                        cmdSave.BackColor = Color.Yellow
                    Case 29 To 38
                        cmdSave.BackColor = Color.Yellow

                End Select
        End Select

        ' Leaves the grid's current cell on the clicked row in column 3.
        gridQual.Row = gridQual.ActiveRow
        gridQual.Col = 3
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        gridQual.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        gridQual.PrintMarginTop = 530
        gridQual.PrintMarginLeft = 490
        gridQual.PrintSheet()
    End Sub

    Private Sub cmdPrevious_Click(sender As Object, e As EventArgs) Handles cmdPrevious.Click
        If Me.cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        ' Passes the current ID to the educator form's text box before that form is shown.
        frmEducatorData.EducatorDetails.Text = gEducatorID
        frmEducatorData.Show()
        setStatus()
        Me.Close()
    End Sub
End Class
