''' <summary>
''' Shows qualification codes 33 to 64 for the lecturer in gEducatorID as ticks in column 3 of grid
''' rows 4 to 35, with the code text in column 1. The ticked codes are stored in
''' tbl_Lecturer_qualificationtypes. Clicking a tick cell turns Save yellow, and Save deletes this
''' lecturer's codes from 33 up, inserts one row per ticked line, then reloads. Previous returns to
''' frmQualifications1, which keeps the lower codes, and Staff List goes to frmSelectEducator. Both
''' call setStatus before Close, and FormClosing reads the result through gStatus.
''' </summary>
Public Class frmQualifications2

    Private Sub cmdStaffList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStaffList.Click
        If Me.cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmSelectEducator.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub SaveLecturerQualifications()
        Dim i As Integer
        Dim txt As String = ""
        Dim vtoi As Integer = 0

        ' Only codes of 33 and above are deleted, so the rows that frmQualifications1 keeps for
        ' codes 1 to 32 stay.
        ExecuteNonResultQuery("Delete from tbl_Lecturer_qualificationtypes where IDnumber = ? and qualificationCD >= 33", gEducatorID)
        ' Rows 4 to 35 hold the qualification ticks.
        For i = 4 To 35
            ' Column 3 holds the tick as "1" or "0"; only a "1" leads to a row being stored.
            gridQual.Row = i
            gridQual.Col = 3
            txt = gridQual.Value.ToString
            If txt = "1" Then
                gridQual.Col = 1
                gridQual.Row = i
                ' The code stored is the number read from column 1 of the same row.
                txt = gridQual.Value.ToString
                If txt <> vbNullString Then
                    Call Int32.TryParse(txt, vtoi)
                    ' The ID is stored with its spaces removed, and the row carries the college's
                    ' EMIS number and the survey year.
                    ExecuteNonResultQuery("insert into tbl_Lecturer_qualificationtypes(NatEMIS,datayear,IDNumber,qualificationCD) VALUES(?,?,?,?)", gCollegeEMIS, gYear, gEducatorID.Replace(" ", ""), vtoi)
                End If
            ElseIf txt = "0" Then
                ' An unticked row loses the yellow highlight that GetLecturerQualifications put on
                ' its column 2.
                gridQual.Col = 2
                gridQual.BackColor = Color.White
            End If
        Next

    End Sub
    Private Sub GetLecturerQualifications()
        ' Only the tick column is cleared; the column 2 highlight is left for the save to reset.
        gridQual.ClearRange(3, 4, 3, 35, True)
        Dim RowCnt As Integer
        Dim dt As DataTable
        dt = ExecuteResultQuery("select qualificationCD from tbl_Lecturer_qualificationtypes where IDnumber = ? and qualificationCD >= 33", gEducatorID)

        For Each drow As DataRow In dt.Rows
            ' Code 33 is on row 4 and code 64 on row 35.
            RowCnt = CInt(drow.Item("qualificationCD").ToString) - 29
            ' Each stored code ticks its row and highlights column 2 of that row in yellow.
            gridQual.SetText(3, RowCnt, "1")
            gridQual.Col = 2
            gridQual.Row = RowCnt
            gridQual.BackColor = Color.Yellow
        Next

    End Sub
    Private Sub frmQualifications2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Lecturer Qualifications ID Number: " & gEducatorID
        Me.Cursor = Cursors.WaitCursor
        GetLecturerQualifications()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If Me.cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        SaveLecturerQualifications()
        GetLecturerQualifications()
        Me.Cursor = Cursors.Default
        ' Taking the Staff List button's colour clears the unsaved mark.
        cmdSave.BackColor = cmdStaffList.BackColor
    End Sub

    Private Sub frmQualifications2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If

    End Sub

    Private Sub gridQual_ClickEvent(sender As Object, e As AxFPSpread._DSpreadEvents_ClickEvent) Handles gridQual.ClickEvent

        ' Only the tick cells of rows 4 to 35 mark the page unsaved.
        Select Case gridQual.ActiveCol
            Case 3
                Select Case gridQual.ActiveRow
                    Case 4 To 35
                        cmdSave.BackColor = Color.Yellow
                End Select
        End Select

        ' This points Row and Col at the clicked row's tick cell for later reads of Value.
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

        frmQualifications1.Show()
        setStatus()
        Me.Close()
    End Sub
End Class
