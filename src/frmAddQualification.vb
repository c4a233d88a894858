''' <summary>
''' Collects a new qualification's NQF field, ID, title and level, checks them, rejects an ID
''' already in lst_qualifications and inserts the row. Cancel closes only after the user confirms.
''' Any close, by Save or Cancel, runs FormClosing, which reloads the qualification list on frmOccQ.
''' Editing any input turns the Save button yellow.
''' </summary>
Public Class frmAddQualification
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' The form closes only on a yes answer, and that close still refreshes frmOccQ.
        If ShowQuestion("You have NOT saved your data. Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: field, title, ID, level, then duplicate ID. Each failure shows a
    ''' message, restores the default cursor and returns, so the wait cursor set here is never left
    ''' on.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Me.Cursor = Cursors.WaitCursor

        'Validate the Field entered
        Dim strField As String

        strField = Trim(cboField.Text)

        If strField = "" Then
            ShowMessage("You must select the NQF field.", "User Message")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Validate the title entered
        Dim strTitle As String

        strTitle = Trim(txtTitle.Text)

        If strTitle = "" Then
            ShowMessage("You must enter the qualification title.", "User Message")
            Me.Cursor = Cursors.Default
            txtTitle.Focus()
            Exit Sub
        End If

        'Validate the NQFId entered
        Dim strNQFID As Integer

        ' Zero is refused as well as text that doesn't parse, so both "0" and "abc" fail here.
        If Int32.TryParse(Trim(txtNQFID.Text), strNQFID) = False Or strNQFID = 0 Then
            ShowMessage("You must enter the NQF ID number.", "User Message")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Validate the level
        Dim strLevel As String

        strLevel = Trim(cboLevel.Text)

        If strLevel = "" Then
            ShowMessage("You must enter the qualification level.", "User Message")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim rsNQFID As DataTable
        ' The ID is an integer parsed above, which is why it is joined straight into the lookup
        ' text.
        rsNQFID = ExecuteResultQuery("Select NQFid, qualificationtitle from lst_qualifications where NQFID =" & strNQFID)

        If rsNQFID.Rows.Count <> 0 Then
            'data exists for this NQFID
            For Each r As DataRow In rsNQFID.Rows
                ShowMessage("Please enter a new NQF ID as the ID already exists for " & r.Item("qualificationtitle").ToString & ".", "User Message")
                txtNQFID.Clear()
                Exit For
            Next
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'insert data
        AddQualification("insert into lst_qualifications(NQFField,NQFId,QualificationTitle,NQFLevel)VALUES(" & CInt(strField.Substring(0, 2)) & _
                         "," & strNQFID & ",?,?)", strTitle, strLevel)
        ' The insert above takes the field number from the first two characters of the combo text,
        ' so "07 ..." stores 7, and passes title and level as the two ? values. This close then
        ' triggers the refresh.
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ShowMessage(cboField.Text, "User Message")
    End Sub

    ''' <summary>
    ''' Passes the statement and its values, in the order of the ? placeholders, to
    ''' ExecuteNonResultQuery.
    ''' </summary>
    Private Sub AddQualification(str As String, ParamArray values() As Object)
        ExecuteNonResultQuery(str, values)
    End Sub

    Private Sub frmAddQualification_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Clearing cboSelect before LoadQualifications means the reload starts from an empty list.
        With frmOccQ
            'clear code
            .cboSelect.Items.Clear()
            'populate
            .LoadQualifications()
            ' Restores the cursor that a successful save left as the wait cursor.
            Me.Cursor = Cursors.Default
        End With

    End Sub

    Private Sub cboField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboField.SelectedIndexChanged
        ' Nothing on this form sets the Save colour back once it has turned yellow.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub txtNQFID_TextChanged(sender As Object, e As EventArgs) Handles txtNQFID.TextChanged
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub txtTitle_TextChanged(sender As Object, e As EventArgs) Handles txtTitle.TextChanged
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cboLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLevel.SelectedIndexChanged
        cmdSave.BackColor = Color.Yellow
    End Sub
End Class
