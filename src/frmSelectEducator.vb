' Shows the staff for the current campus and college in a spread grid and lets the user pick one,
' add a new ID, change an ID, delete a person, print the list, or move to the edit and
' qualification forms. The chosen ID is kept in the shared gEducatorID. The load handler clears
' it, a grid click sets it, and the ID-update and delete handlers clear it again after reloading
' the grid. The edit, qualification, ID-update and delete buttons stop with a message while it is
' empty. Each navigation handler calls setStatus before Me.Close, and the closing handler reads
' gStatus to decide whether the program ends.
Imports System.Data.OleDb
Imports PrivateCollegeSurveyTool.modDatabaseConnection
Public Class frmSelectEducator

    ''' <summary>
    ''' Returns true when any tbl_Personnel row has this ID. The search covers the whole table, not
    ''' just the current campus or college.
    ''' </summary>
    Private Function EducatorIDExists(ByVal educatorID As String) As Boolean
        Dim dataTable As DataTable
        dataTable = ExecuteResultQuery("select idnumber from tbl_Personnel where idnumber = '" + safesql(educatorID) + "'")

        If dataTable.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub cmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddNew.Click
        ' InputBox gives back an empty string on Cancel, so cancelling ends in the empty-ID
        ' message below.
        Dim educatorid As String = InputBox("Please enter the ID number of the Staff Member", "", "")

        ' Strips every space, not only the ends, so " AB 12 " becomes "AB12", and the length limit
        ' is checked after stripping.
        educatorid = educatorid.Replace(" ", "")

        If educatorid = "" Then
            ShowMessage("You must enter an ID number to continue.", "User Message")
        ElseIf educatorid.Length > 20 Then
            ShowMessage("You must enter an ID number that is not longer than 20 characters.", "User Message")
        ElseIf Not EducatorIDExists(educatorid) Then
            gEducatorID = educatorid
            frmEducatorData.EducatorDetails.Text = gEducatorID
            frmEducatorData.Show()
            setStatus()
            Me.Close()
        Else
            ShowMessage("A staff member with this ID number already exists.", "User Message")
        End If
    End Sub

    Private Sub GetEducators()
        Dim vEducator As String = ""
        Dim vCount As Integer = 1
        ' Blanks columns 1 and 2 over rows 1 to 500, then MaxRows trims the grid to the number of
        ' rows returned.
        gridEducator.ClearRange(1, 1, 2, 500, True)
        ' The EMIS values are joined in without quotes, so they are compared as numbers; the
        ' surname-then-initials order becomes the grid order.
        Dim dataTable As DataTable = ExecuteResultQuery("Select IDNumber,Initials,Surname from tbl_Personnel where CampusEmisNumber =" & gCampusEMIS & " and CollegeEmisNumber = " & gCollegeEMIS & " order by Surname, Initials")
        gridEducator.MaxRows = dataTable.Rows.Count
        txtNumber.Text = dataTable.Rows.Count

        ' vCount starts at 1, so the third record lands in grid row 3. Column 1 holds initials,
        ' two spaces and surname, column 2 the ID, and both cells are locked against typing.
        For Each row As DataRow In dataTable.Rows
            vEducator = row("Initials").ToString + "  " + row("Surname").ToString
            gridEducator.SetText(1, vCount, vEducator)
            gridEducator.SetText(2, vCount, row("IDNumber").ToString)
            gridEducator.Col = 1
            gridEducator.Row = vCount
            gridEducator.Lock = True
            gridEducator.Col = 2
            gridEducator.Row = vCount
            gridEducator.Lock = True
            vCount += 1
        Next

    End Sub

    Private Sub frmSelectEducator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Private College ANNUAL Survey - (STAFF LIST): - Site: " + gCampusName
        Me.Cursor = Cursors.WaitCursor
        GetEducators()
        ' Cleared after loading so that the action buttons need a fresh click in the grid.
        gEducatorID = ""
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub gridEducator_ClickEvent(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_ClickEvent) Handles gridEducator.ClickEvent

        ' Column 2 is the ID column filled by GetEducators.
        Dim row As Integer = gridEducator.ActiveRow
        gridEducator.Row = row
        gridEducator.Col = 2
        gEducatorID = gridEducator.Value.ToString

    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        If gEducatorID = "" Then
            ShowMessage("You must select a staff member to continue.", "User Message")
        Else
            frmEducatorData.EducatorDetails.Text = gEducatorID
            frmEducatorData.Show()
            setStatus()
            Me.Close()
        End If
    End Sub

    Private Sub cmdQualifications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQualifications.Click
        If gEducatorID = "" Then
            ShowMessage("You must select a staff member to continue.", "User Message")
        Else
            ' No ID is handed over here; the qualification forms get only the shared gEducatorID.
            frmQualifications1.Show()
            setStatus()
            Me.Close()
        End If
    End Sub

    Private Sub cmdQual2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQual2.Click
        If gEducatorID = "" Then
            ShowMessage("You must select a staff member to continue.", "User Message")
        Else
            frmQualifications2.Show()
            setStatus()
            Me.Close()
        End If
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        frmAnnexure3.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdUpdateID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateID.Click
        If gEducatorID = "" Then
            ShowMessage("You must select a staff member to continue.", "User Message")
        Else
            Dim row As Integer
            ' The name in column 1 of the active row is used only in the prompt; the ID being
            ' replaced comes from gEducatorID.
            row = gridEducator.ActiveRow
            gridEducator.Row = row
            gridEducator.Col = 1
            Dim vEducatorName As String = gridEducator.Value.ToString
            Dim vEducatorID As String = InputBox("Enter the correct ID number for " + vEducatorName, "Staff member: " + gEducatorID, "")
            ' The duplicate check runs before the empty check, so a blank entry first queries for
            ' a blank ID and reaches the message below only if no such row exists.
            Dim dataTable As DataTable = ExecuteResultQuery("select * from tbl_Personnel where Idnumber = '" + safesql(vEducatorID) + "'")
            If dataTable.Rows.Count <> 0 Then
                ShowMessage("There is already an existing educator whose ID Number is " + vEducatorID + ".", "User Message")
            Else

                If vEducatorID <> "" Then
                    ' Both tables are rewritten with the old ID as key so the qualification rows
                    ' stay linked to the renamed person.
                    ExecuteNonResultQuery("update tbl_Personnel set Idnumber = '" + safesql(vEducatorID) + "' where Idnumber = '" + safesql(gEducatorID) + "'")
                    ExecuteNonResultQuery("update tbl_lecturer_Qualificationtypes set Idnumber = '" + safesql(vEducatorID) + "' where Idnumber = '" + safesql(gEducatorID) + "'")
                Else
                    ShowMessage("You have not entered a new ID number for the staff member", "User Message")
                    Exit Sub
                End If

                ' The old ID no longer exists, so the selection is dropped and the list reloaded.
                gEducatorID = ""
                GetEducators()
            End If
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If gEducatorID = "" Then
            ShowMessage("Please select a staff member to delete.", "User Message")
        Else
            Dim row As Integer
            row = gridEducator.ActiveRow
            gridEducator.Row = row
            gridEducator.Col = 1
            Dim vEducatorName As String = gridEducator.Value.ToString
            ' Rows are deleted only after both questions are answered yes.
            If ShowQuestion("This action will delete all the data for " + vEducatorName + " and CANNOT be reversed. Are you sure you want to continue?", "User Question?") Then
                If ShowQuestion("Are you sure you want to delete?", "User Question?") Then
                    ' Deletion matches on ID alone, across all campuses and colleges, and removes
                    ' the personnel row and its qualification rows.
                    ExecuteNonResultQuery("DELETE * FROM tbl_Personnel WHERE IDNumber = '" + modDatabaseConnection.safesql(gEducatorID) + "'")
                    ExecuteNonResultQuery("DELETE * FROM tbl_lecturer_Qualificationtypes  WHERE IDNumber = '" + modDatabaseConnection.safesql(gEducatorID) + "'")
                    gEducatorID = ""
                    GetEducators()
                End If
            End If
        End If
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Me.Cursor = Cursors.WaitCursor
        ' The printed header carries the college name and its EMIS number.
        gridEducator.PrintHeader = "Private College " + gCollegeName + ": " + gCollegeEMIS.ToString
        gridEducator.PrintMarginTop = 530
        gridEducator.PrintMarginLeft = 490
        gridEducator.PrintSheet()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmSelectEducator_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close that leaves gStatus at 0 ends the whole program; any other value runs
        ' resetStatus and closes only this form.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub
End Class
