' Holds application-wide state and helpers shared by the forms. The selected college, campus and
' survey year scope the queries. An error log sits beside the executable. There are message-box
' wrappers, spread-grid cell helpers, scoped deletes, and cached totals that are compared with
' grid cells. LogError creates the Log folder and Error.txt on demand before appending.
' SetInternationalTotals and SetTableTotals query through ExecuteResultQuery filtered by
' gCollegeEMIS, gCampusEMIS and gYear, so those and CurrentDatabase must be set before they run.
Imports AxFPSpread
Module modGeneral
    Private Logpath As String = Application.StartupPath & "\Log"
    Private ErrorFile As String = Logpath & "\Error.txt"
    Public gKeyList As New List(Of Object)
    Public gYear As Integer = 2021
    ''' <summary>
    ''' Read once at startup from the last write time of the running assembly file.
    ''' </summary>
    Public gReleaseDate As Date = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).LastWriteTime
    Public gReleaseVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    Public gCampusEMIS As Int32
    Public gCampusName As String
    Public gHeadOffice As Boolean
    Public gCollegeEMIS As Int32
    Public gCollegeName As String
    Public gProvCD As Integer
    Public gEducatorID As String = ""
    Public DatabasePath As String = Application.StartupPath & "\PrivateCollegeData"
    ''' <summary>
    ''' Starts empty; the connection strings in modDatabaseConnection embed this path, so it must be
    ''' set before any query runs.
    ''' </summary>
    Public CurrentDatabase As String = ""
    Public selrow As Integer
    Public gStatus As Integer = 0
    ''' <summary>
    ''' Writes a timestamp line, an optional quoted command line, the exception message and a blank
    ''' separator line. If the folder or file cannot be created, nothing is written and only the
    ''' failure box appears.
    ''' </summary>
    Public Sub LogError(ex As Exception, Optional command As String = "")
        If CreateErrorFolder() Then
            If CreateErrorFile() Then
                IO.File.AppendAllText(ErrorFile, Date.Now & vbCrLf)
                If command <> "" Then
                    IO.File.AppendAllText(ErrorFile, "Error Executing: """ & command & """" & vbCrLf)
                End If
                IO.File.AppendAllText(ErrorFile, "Reason: " & ex.Message & vbCrLf)
                IO.File.AppendAllText(ErrorFile, vbCrLf)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same entry layout for a plain message, except the command is not wrapped in quotes.
    ''' </summary>
    Public Sub LogError(msg As String, Optional command As String = "")
        If CreateErrorFolder() Then
            If CreateErrorFile() Then
                IO.File.AppendAllText(ErrorFile, Date.Now & vbCrLf)
                If command <> "" Then
                    IO.File.AppendAllText(ErrorFile, "Error Executing: " & command & vbCrLf)
                End If
                IO.File.AppendAllText(ErrorFile, "Reason: " & msg & vbCrLf)
                IO.File.AppendAllText(ErrorFile, vbCrLf)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True when Error.txt already exists or was just created. Dispose releases the handle
    ''' from Create so later AppendAllText calls can open the file.
    ''' </summary>
    Private Function CreateErrorFile() As Boolean
        Dim result As Boolean = False
        If Not IO.File.Exists(ErrorFile) Then
            Try
                IO.File.Create(ErrorFile).Dispose()
                result = True
            Catch ex As Exception
                ShowError("The application is unable to create an Error log File in " & vbCrLf _
                          & Logpath)
                result = False
            End Try
        Else
            result = True
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns True when the Log folder exists or was created. On failure it shows a box naming the
    ''' startup folder and returns False, which makes LogError skip writing.
    ''' </summary>
    Private Function CreateErrorFolder() As Boolean
        Dim result As Boolean = False
        Dim exists As Boolean = IO.Directory.Exists(Logpath)
        If Not exists Then
            Try
                IO.Directory.CreateDirectory(Logpath)
                result = True
            Catch ex As Exception
                ShowError("The application is unable to create an Error log Folder in " & vbCrLf _
                          & Application.StartupPath)
                result = False
            End Try
        Else
            result = True
        End If
        Return result
    End Function
    Public Sub AddAccess()
    End Sub
    Public Sub resetStatus()
        gStatus = 0
    End Sub
    Public Sub setStatus()
        gStatus = 1
    End Sub
    ''' <summary>
    ''' Maps 0 to 8 onto these codes in order, e.g. 3 gives KZ; any other number, negatives
    ''' included, gives an empty string.
    ''' </summary>
    Public Function IntToProv(num As Integer) As String
        Dim result As String = ""
        Select Case num
            Case 0 : result = "EC"
            Case 1 : result = "FS"
            Case 2 : result = "GP"
            Case 3 : result = "KZ"
            Case 4 : result = "LP"
            Case 5 : result = "MP"
            Case 6 : result = "NC"
            Case 7 : result = "NW"
            Case 8 : result = "WC"
            Case Else : result = ""
        End Select
        Return result
    End Function
    Public Sub ExitApplication()
        If ShowQuestion("Are you sure you want to exit the program?") Then
            ExitProgram()
        End If
    End Sub

    Private Exiting As Boolean = False
    ''' <summary>
    ''' Application.Exit raises every open form's FormClosing, whose handlers call this again while
    ''' gStatus is 0. .NET ignores such a nested call; Mono does not, so it is skipped here.
    ''' </summary>
    Public Sub ExitProgram()
        If Exiting Then Exit Sub
        Exiting = True
        Application.Exit()
        ' Cleared once Application.Exit returns, so the guard only blocks calls nested inside it.
        Exiting = False
    End Sub

#Region "GRID"
    ''' <summary>
    ''' The grid is read through a current-cell cursor: Col and Row are set first, then Value reads
    ''' that cell. Any failure is logged and yields an empty string.
    ''' </summary>
    Public Function GetSpreadCellValue(grid As AxvaSpread, col As Integer, row As Integer) As String
        Try
            grid.Col = col
            grid.Row = row
            Return grid.Value.ToString
        Catch ex As Exception
            LogError(ex)
            Return ""
        End Try
    End Function
    Public Sub SetSpreadCellValue(grid As AxvaSpread, col As Integer, row As Integer, Optional value As String = "")
        grid.SetText(col, row, value)
    End Sub
    ''' <summary>
    ''' Visits every cell in the inclusive rectangle row by row, moving the grid's current cell as
    ''' it goes; this leaves the cursor on the last cell visited.
    ''' </summary>
    Public Sub SuppressZero(grid As AxvaSpread, startCol As Integer, startRow As Integer, endCol As Integer, endRows As Integer)
        For Row = startRow To endRows
            For Col = startCol To endCol
                Try
                    grid.Row = Row
                    grid.Col = Col
                    Dim value As String = grid.Value.ToString
                    ' A cell that converts to 0 is overwritten with a single space. Text CInt
                    ' cannot convert, such as an empty cell, throws; that cell is logged and left
                    ' unchanged, and the loop carries on.
                    If CInt(value) = 0 Then
                        grid.SetText(Col, Row, " ")
                    End If
                Catch ex As Exception
                    LogError(ex)
                End Try
            Next
        Next
    End Sub
#End Region

#Region "DELETE"
    ''' <summary>
    ''' Delcontrol picks the WHERE clause. 1 matches IDNumber to LectureID with apostrophes doubled.
    ''' 2 matches the current college and campus. 3 matches the current campus and vHeadCountType. 4
    ''' matches the whole current college. Any other value runs nothing.
    ''' </summary>
    Public Sub DeleteRec(tablename As String, Delcontrol As Integer, Optional LectureID As String = "", Optional vHeadCountType As Integer = 0)
        ''Delcontrol = 1 is for delete individual lecture
        Dim strQuery As String = ""

        If Delcontrol = 1 Then
            strQuery = "DELETE * FROM " & tablename & " WHERE IDNumber = '" & Replace(LectureID, "'", "''") & "'"
            ExecuteNonResultQuery(strQuery)
        ElseIf Delcontrol = 2 Then
            strQuery = "DELETE * FROM " & tablename & " WHERE collegeemisnumber = " & gCollegeEMIS & " and CampusEmisNumber = " & gCampusEMIS
            ExecuteNonResultQuery(strQuery)
        ElseIf Delcontrol = 3 Then
            strQuery = "DELETE * FROM " & tablename & " WHERE CampusEmisNumber = " & gCampusEMIS & " and HeadCountTableTypeCD = " & vHeadCountType
            ExecuteNonResultQuery(strQuery)
        ElseIf Delcontrol = 4 Then
            strQuery = "DELETE * FROM " & tablename & " WHERE CollegeEmisNumber = " & gCollegeEMIS
            ExecuteNonResultQuery(strQuery)
        End If
    End Sub
#End Region

#Region "ALERTS"
    Public Sub ShowMessage(msg As String, Optional title As String = "User Message")
        MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Sub ShowError(msg As String, Optional title As String = "Error Message")
        MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Public Function ShowQuestion(msg As String, Optional title As String = "User Question?") As Boolean
        ' Any result other than Yes counts as No.
        Dim result As DialogResult = MessageBox.Show(msg, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result = DialogResult.No Then
            Return False
        ElseIf result = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Suppress"
    ''' <summary>
    ''' KeyPreview lets the form receive key events before its focused control does.
    ''' </summary>
    Public Sub SetKeyPreview(ByRef form As Windows.Forms.Form)
        form.KeyPreview = True
    End Sub
#End Region

    ''' <summary>
    ''' Sums of enrolment quantities filled by SetInternationalTotals; AreNationalTotalsSet turns
    ''' True after the first completed fill and nothing here clears it.
    ''' </summary>
    Public gTotalSouthAfricans As Integer = 0
    Public gTotalForeigners As Integer = 0
    Public AreNationalTotalsSet As Boolean = False
    Public Sub SetInternationalTotals()
        ' Both queries are scoped to the current college, campus and survey year. Each row's
        ' quantity is summed, the first table into gTotalSouthAfricans and the second into
        ' gTotalForeigners.
        Dim dtGender As DataTable = ExecuteResultQuery("Select * from tbl_studentEnrolment where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and surveyyear = " & gYear)
        Dim dtNationality As DataTable = ExecuteResultQuery("Select * from tbl_studentEnrolmentInternational where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and surveyyear = " & gYear)
        ' Reset before summing so repeated calls recompute rather than accumulate; empty results
        ' leave both at zero.
        gTotalForeigners = 0
        gTotalSouthAfricans = 0

        For Each drcurr As DataRow In dtGender.Rows
            gTotalSouthAfricans += CInt(drcurr("quantity").ToString)
        Next
        For Each drcurr As DataRow In dtNationality.Rows
            gTotalForeigners += CInt(drcurr("quantity").ToString)
        Next
        ' Reached only after both sums finish; a failed query or a non-numeric quantity throws
        ' first and leaves the flag as it was.
        AreNationalTotalsSet = True
    End Sub

    ''' <summary>
    ''' Per-registration-type totals filled by SetTableTotals; AreTableTotalsSet turns True after
    ''' the first completed fill.
    ''' </summary>
    Public T31 As Integer = 0
    Public T38 As Integer = 0
    Public T39_T311 As Integer = 0
    Public T312 As Integer = 0
    Public T313 As Integer = 0
    Public T314 As Integer = 0
    Public AreTableTotalsSet As Boolean = False
    Public Sub SetTableTotals()
        T31 = 0
        T38 = 0
        T39_T311 = 0
        T312 = 0
        T313 = 0
        T314 = 0

        Dim dtType As DataTable = ExecuteResultQuery("Select * from tbl_studentregistration where collegeemisnumber = " & gCollegeEMIS & " and campusemisnumber = " & gCampusEMIS & " and surveyyear = " & gYear)
        For Each drcurr As DataRow In dtType.Rows
            ' The code picks the bucket, with 1 to 6 feeding the six fields in order, e.g. a row
            ' with code 3 and quantity 12 adds 12 to T39_T311; other codes are ignored.
            Select Case CInt(drcurr("registrationtypecd").ToString)
                Case 1 : T31 += CInt(drcurr("quantity").ToString)
                Case 2 : T38 += CInt(drcurr("quantity").ToString)
                Case 3 : T39_T311 += CInt(drcurr("quantity").ToString)
                Case 4 : T312 += CInt(drcurr("quantity").ToString)
                Case 5 : T313 += CInt(drcurr("quantity").ToString)
                Case 6 : T314 += CInt(drcurr("quantity").ToString)
            End Select
        Next
        AreTableTotalsSet = True
    End Sub

    ''' <summary>
    ''' A ManualTotal of -1 means the cell at Col and Row is read instead. An empty or non-numeric
    ''' cell then counts as 0, e.g. T24Total 40 against a cell reading 38 shows the warning and
    ''' returns False. A mismatch turns the cell red and a match turns it lime, but only when the
    ''' cell holds text, so blank cells keep their background.
    ''' </summary>
    Public Function TotalsMatch(grid As AxvaSpread, Col As Integer, Row As Integer, T24Total As Integer, TotalTitle As String, T24Row As String, Optional ManualTotal As Int32 = -1) As Boolean
        grid.Row = Row
        grid.Col = Col
        Dim value As String = grid.Text.Trim
        Dim intValue As Integer = 0
        If ManualTotal = -1 Then
            If Not Integer.TryParse(value, intValue) Then
                intValue = 0
            End If
        Else
            intValue = ManualTotal
        End If
        If T24Total <> intValue Then
            If value <> "" Then
                grid.BackColor = Color.Red
            End If
            MessageBox.Show(String.Format("The Sum of {0} does not match the Total captured in Table 2.4 ({1}). " & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", TotalTitle, T24Row), "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If value <> "" Then
            grid.BackColor = Color.Lime
        End If
        Return True
    End Function
    ''' <summary>
    ''' Applies cColor only when the cell at Col and Row holds non-blank text, the same rule
    ''' TotalsMatch uses for its red and lime.
    ''' </summary>
    Public Sub SetCellBackground(grid As AxvaSpread, Col As Integer, Row As Integer, cColor As Color)
        grid.Col = Col
        grid.Row = Row
        Dim value As String = grid.Text.Trim
        If value <> "" Then
            grid.BackColor = cColor
        End If
    End Sub
End Module
