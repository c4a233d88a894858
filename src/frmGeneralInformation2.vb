''' <summary>
''' Shows and saves one college campus's general-information survey answers on a spreadsheet-style
''' grid, plus a set of tick boxes stored as rows of tbl_SETAAccreditation. On load, LoadGeneralInfo
''' fills the answer cells from tbl_GeneralCollegeInformation and GETSETA ticks boxes from the
''' accreditation rows, all keyed by the global gCollegeEMIS and gCampusEMIS. Edits and button
''' clicks in the grid turn cmdSave yellow, and that colour serves as the shared unsaved-changes
''' flag checked by Save and by every navigation button. Saving validates the answers, updates the
''' general row, then SaveSETA rewrites the accreditation rows and clears the flag.
''' </summary>
Public Class frmGeneralInformation2
    Private _provinceCD As Integer = 0


    ''' <summary>
    ''' Rebuilds the accreditation rows from the grid's tick boxes in columns 3, 5, 8, 11, 13 and
    ''' 15. It inserts one row tagged with gYear for each box whose cell reads "1", using GETSETAID
    ''' on the label one or two columns to its left. It is called only at the end of
    ''' SaveGeneralInfo, after every validation has passed.
    ''' </summary>
    Private Sub SaveSETA()
        Dim row As Integer = 0
        Dim col As Integer = 0
        Dim InputSetaNumber As String = ""

        ' The delete removes every row for this college and campus, whatever its survey year, so
        ' an unticked box simply has no row afterwards. Without it, re-saving would add a second
        ' copy for each box that was already ticked.
        ExecuteNonResultQuery("DELETE * FROM tbl_SETAAccreditation WHERE collegeemisnumber = " & gCollegeEMIS & " and CampusEMISNumber = " & gCampusEMIS)

        ' Label one column left: a tick in (3, 14) reads its label from (2, 14).
        col = 3
        For row = 14 To 17
            grid.Row = row
            grid.Col = col
            InputSetaNumber = GetSpreadCellValue(grid, col, row)
            If InputSetaNumber = "1" Then
                Dim setaText As String = GetSpreadCellValue(grid, col - 1, row)
                Dim setaVal As Long = GETSETAID(setaText)

                ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
            End If
        Next row

        col = 5
        For row = 14 To 17
            grid.Row = row
            grid.Col = col
            InputSetaNumber = GetSpreadCellValue(grid, col, row)
            If InputSetaNumber = "1" Then
                Dim setaText As String = GetSpreadCellValue(grid, col - 1, row)
                Dim setaVal As Long = GETSETAID(setaText)

                ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
            End If
        Next row

        ' For columns 8 and 11 the label sits two columns left, e.g. a tick in (8, 15) reads its
        ' label from (6, 15). The id found here must lead back to the same cell when GETSETA maps
        ' ids to cells.
        col = 8
        For row = 14 To 17
            grid.Row = row
            grid.Col = col
            InputSetaNumber = GetSpreadCellValue(grid, col, row)
            If InputSetaNumber = "1" Then
                Dim setaText As String = GetSpreadCellValue(grid, col - 2, row)
                Dim setaVal As Long = GETSETAID(setaText)
                ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
            End If
        Next row

        col = 11
        For row = 14 To 17
            grid.Row = row
            grid.Col = col
            InputSetaNumber = GetSpreadCellValue(grid, col, row)
            If InputSetaNumber = "1" Then
                Dim setaText As String = GetSpreadCellValue(grid, col - 2, row)
                Dim setaVal As Long = GETSETAID(setaText)
                ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
            End If
        Next row

        col = 13
        For row = 14 To 17
            grid.Row = row
            grid.Col = col
            InputSetaNumber = GetSpreadCellValue(grid, col, row)
            If InputSetaNumber = "1" Then
                Dim setaText As String = GetSpreadCellValue(grid, col - 1, row)
                Dim setaVal As Long = GETSETAID(setaText)
                ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
            End If
        Next row

        ' Column 15 holds a single box at row 14, matching id 21 in GETSETA, so no loop is needed.
        col = 15
        row = 14

        grid.Row = row
        grid.Col = col
        InputSetaNumber = GetSpreadCellValue(grid, col, row)
        If InputSetaNumber = "1" Then
            Dim setaText As String = GetSpreadCellValue(grid, col - 1, row)
            Dim setaVal As Long = GETSETAID(setaText)
            ExecuteNonResultQuery("Insert into tbl_SETAAccreditation(Collegeemisnumber,campusemisnumber,surveyyear,setaid)VALUES(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & setaVal & ")")
        End If
        ' Copying cmdNext's colour clears the yellow unsaved flag, so Save and the navigation
        ' prompts treat the page as saved.
        cmdSave.BackColor = cmdNext.BackColor
    End Sub

    ''' <summary>
    ''' Maps a label text to its numeric id by exact match. Ids 1 to 21 follow the order of the
    ''' tick-box cells that GETSETA fills, column by column and row 14 to 17. Any text not listed,
    ''' including an empty cell, yields 0, and SaveSETA inserts that 0 as the id.
    ''' </summary>
    Private Function GETSETAID(setaValue As String) As Long

        Select Case setaValue

            Case "AGRISETA"
                Return 1

            Case "BANKSETA"
                Return 2

            Case "CATHSSET"
                Return 3

            Case "CETA"
                Return 4

            Case "CHIETA"
                Return 5

            Case "ETDP-SETA"
                Return 6

            Case "EWSETA"
                Return 7

            Case "FASSET"
                Return 8

            Case "FOODBEV"
                Return 9

            Case "FP&M SETA"
                Return 10

            Case "HWSETA"
                Return 11

            Case "INSETA"
                Return 12

            Case "LGSETA"
                Return 13

            Case "MERSETA"
                Return 14

            Case "MICT SETA"
                Return 15

            Case "MQA"
                Return 16

            Case "PSETA"
                Return 17

            Case "SASSETA"
                Return 18

            Case "SERVICES SETA"
                Return 19

            Case "TETA"
                Return 20

            Case "W&R-SETA"
                Return 21

        End Select
        Return 0
    End Function

    ''' <summary>
    ''' A click on a grid button cell only marks the page as changed; ChangeSETA decides whether the
    ''' clicked cell is one of the tick boxes.
    ''' </summary>
    Private Sub grid_ButtonClicked(ByVal sender As Object, ByVal e As AxFPSpread._DSpreadEvents_ButtonClickedEvent) Handles grid.ButtonClicked

        ChangeSETA(grid.ActiveCol, grid.ActiveRow)

    End Sub

    ''' <summary>
    ''' Validates the answers in column 15 (rows 3 to 12), the coordinates in column 6 and the
    ''' college type in column 9. It stops at the first problem with a message and writes nothing.
    ''' Only when every check passes does it update the general row and call SaveSETA, so the
    ''' unsaved flag stays yellow after a failed check.
    ''' </summary>
    Private Sub SaveGeneralInfo()
        Dim ImprovedToilets As String = GetSpreadCellValue(grid, 15, 3)
        Dim ToiletsMale As String = GetSpreadCellValue(grid, 15, 4)
        Dim ToiletsFemale As String = GetSpreadCellValue(grid, 15, 5)
        Dim UsableMale As String = GetSpreadCellValue(grid, 15, 6)
        Dim UsableFemale As String = GetSpreadCellValue(grid, 15, 7)

        ' Empty and "0" both count as unanswered. An answer of "1" needs toilet counts, while "2"
        ' forces them to zero. Example: "1" with male and female both empty sums 0 + 0 = 0 and is
        ' rejected.
        If ImprovedToilets = "" Or ImprovedToilets = "0" Then
            ShowMessage("Please complete question 1.23 to continue.", "User Message")
            Exit Sub
        Else
            If ImprovedToilets = "1" And CInt(IIf(ToiletsMale = "", 0, ToiletsMale)) + CInt(IIf(ToiletsFemale = "", 0, ToiletsFemale)) = 0 Then
                ShowMessage("Please complete question 1.24 to continue.", "User Message")
                Exit Sub
            End If
        End If

        ' With answer "2" the counts are saved as 0 even if the cells still hold numbers, matching
        ' the cells that grid_EditChange clears and locks.
        If ImprovedToilets = "2" Then
            ToiletsFemale = "0"
            ToiletsMale = "0"
        End If


        ' Each of the next four questions follows the same rule: empty or "0" blocks the save.
        Dim DrinkingWater As String = GetSpreadCellValue(grid, 15, 9)
        If DrinkingWater = "" Or DrinkingWater = "0" Then
            ShowMessage("Please complete question 1.26 to continue.", "User Message")
            Exit Sub

        End If
        Dim Handwashing As String = GetSpreadCellValue(grid, 15, 10)
        If Handwashing = "" Or Handwashing = "0" Then
            ShowMessage("Please complete question 1.27 to continue.", "User Message")
            Exit Sub

        End If
        Dim AdaptedInfrastructure As String = GetSpreadCellValue(grid, 15, 11)
        If AdaptedInfrastructure = "" Or AdaptedInfrastructure = "0" Then
            ShowMessage("Please complete question 1.28 to continue.", "User Message")
            Exit Sub

        End If
        Dim LifeSkills As String = GetSpreadCellValue(grid, 15, 12)
        If LifeSkills = "" Or LifeSkills = "0" Then
            ShowMessage("Please complete question 1.29 to continue.", "User Message")
            Exit Sub
        End If

        Dim GISLongitude As String = GetSpreadCellValue(grid, 6, 20)
        Dim GISLatitude As String = GetSpreadCellValue(grid, 6, 21)

        If GISLongitude = "" Then
            ShowMessage("You need to enter the Longitude.", "User Message")
            Exit Sub
        End If


        If GISLatitude = "" Then
            ShowMessage("You need to enter the Latitude.", "User Message")
            Exit Sub
        End If

        ' This accepts only values above 15.999999 and below 34.0. For example, 16.0 and 33.9
        ' pass, while 34.0 and a text that is not a number fail.
        If Not IsNumeric(GISLongitude) OrElse (CDbl(GISLongitude) <= 15.999999 Or CDbl(GISLongitude) >= 34.0) Then
            ShowMessage("Longitude value must be between 16 and 33.", "User Message")
            Exit Sub

        End If

        ' Accepts -35.0 through -22.0: -35.0 is above -35.000001 and -22.0 is below -21.999999, so
        ' both pass. By contrast, -21.9, -35.1 and non-numeric text all fail.
        If Not IsNumeric(GISLatitude) OrElse (CDbl(GISLatitude) <= -35.000001 Or CDbl(GISLatitude) >= -21.999999) Then
            ShowMessage("Latitude value must be between -35 and -22.", "User Message")
            Exit Sub
        End If

        ' The grid holds the type as an index, but it is saved as text, and LoadGeneralInfo maps
        ' the text back. Any other index becomes a single space, which Trim in the update turns
        ' into an empty string.
        Dim CollegeType As String = GetSpreadCellValue(grid, 9, 22)
        Select Case CollegeType

            Case "0"
                CollegeType = "Conventional Private College"

            Case "1"
                CollegeType = "Education and Training Provider"

            Case "2"
                CollegeType = "Workplace Provider"
            Case Else
                CollegeType = " "

        End Select

        ' Empty count cells are written as 0, which is why LoadGeneralInfo leaves a cell blank
        ' when its stored value is "0". The update only changes an existing row matched on
        ' Campusnumber. If no row matches, nothing is written here, though SaveSETA still runs.
        ExecuteNonResultQuery("UPDATE tbl_GeneralCollegeInformation set " &
                            "ImprovedToilets = " & CInt(ImprovedToilets) & ", " &
                            "ToiletsMale = " & CInt(IIf(ToiletsMale = "", 0, ToiletsMale)) & ", " &
                            "ToiletsFemale = " & CInt(IIf(ToiletsFemale = "", 0, ToiletsFemale)) & ", " &
                            "UsableMale = " & CInt(IIf(UsableMale = "", 0, UsableMale)) & ", " &
                            "UsableFemale = " & CInt(IIf(UsableFemale = "", 0, UsableFemale)) & ", " &
                            "DrinkingWater = " & CInt(DrinkingWater) & ", " &
                            "Handwashing = " & CInt(Handwashing) & ", " &
                            "AdaptedInfrastructure = " & CInt(AdaptedInfrastructure) & ", " &
                            "LifeSkills = " & CInt(LifeSkills) & ", " &
                            "GISLongitude = " & Trim(GISLongitude) & ", " &
                            "GISlatitude = " & Trim(GISLatitude) & ", " &
                            "collegetype = '" & Trim(CollegeType) & "'," &
                            "SurveyYear = " & gYear & " where CollegeEmisNumber = " & gCollegeEMIS & " and Campusnumber = " & gCampusEMIS)
        SaveSETA()

    End Sub
    ''' <summary>
    ''' Fills the grid from the general row for this college and campus. If several rows match, each
    ''' later row overwrites the cells set by the earlier one, and if none match the cells are left
    ''' unchanged.
    ''' </summary>
    Private Sub LoadGeneralInfo()


        Dim dtEntities As DataTable

        dtEntities = ExecuteResultQuery("Select * from tbl_GeneralCollegeInformation WHERE CollegeEmisNumber = " & gCollegeEMIS & " and Campusnumber = " & gCampusEMIS)
        For Each dr As DataRow In dtEntities.Rows
            ' Stored zeros are skipped so unanswered questions show as empty rather than 0,
            ' undoing the empty-to-0 conversion done when saving.
            If dr("ImprovedToilets").ToString <> "0" Then
                grid.SetText(15, 3, dr("ImprovedToilets").ToString)
            End If

            If dr("ToiletsMale").ToString <> "0" Then
                grid.SetText(15, 4, dr("ToiletsMale").ToString)
            End If

            If dr("ToiletsFemale").ToString <> "0" Then
                grid.SetText(15, 5, dr("ToiletsFemale").ToString)

            End If
            If dr("UsableMale").ToString <> "0" Then
                grid.SetText(15, 6, dr("UsableMale").ToString)

            End If
            If dr("UsableFemale").ToString <> "0" Then
                grid.SetText(15, 7, dr("UsableFemale").ToString)

            End If

            If dr("DrinkingWater").ToString <> "0" Then
                grid.SetText(15, 9, dr("DrinkingWater").ToString)

            End If
            If dr("Handwashing").ToString <> "0" Then
                grid.SetText(15, 10, dr("Handwashing").ToString)

            End If
            If dr("AdaptedInfrastructure").ToString <> "0" Then
                grid.SetText(15, 11, dr("AdaptedInfrastructure").ToString)

            End If
            If dr("LifeSkills").ToString <> "0" Then
                grid.SetText(15, 12, dr("LifeSkills").ToString)

            End If

            grid.SetText(6, 20, dr("GISLongitude").ToString)
            grid.SetText(6, 21, dr("GISLAtitude").ToString)

            ' Reverses the index-to-text mapping in SaveGeneralInfo; unknown or empty text leaves
            ' cell (9, 22) unchanged.
            Select Case dr("collegetype").ToString
                Case "Conventional Private College"
                    grid.SetText(9, 22, 0)

                Case "Education and Training Provider"
                    grid.SetText(9, 22, 1)

                Case "Workplace Provider"
                    grid.SetText(9, 22, 2)

            End Select

            ' Repeats for column 15 the clearing, greying and locking that grid_EditChange applies
            ' for answer "2". The count cells therefore load in the same state as after an edit to
            ' "2".
            If dr("ImprovedToilets").ToString = "2" Then
                grid.SetText(15, 4, "")

                grid.Row = 4
                grid.Col = 15
                grid.BackColor = Color.FromArgb(223, 223, 223)
                grid.Lock = True

                grid.SetText(15, 5, "")

                grid.Row = 5
                grid.Col = 15
                grid.BackColor = Color.FromArgb(223, 223, 223)
                grid.Lock = True


            End If
        Next
    End Sub

    ''' <summary>
    ''' Ticks one box per stored id by writing "1" into the cell that SaveSETA reads for that id,
    ''' across all survey years for this college and campus. Ids outside 1 to 21, including 0, tick
    ''' nothing. Example: id 10 ticks (8, 15), whose label two columns left is the text GETSETAID
    ''' maps to 10.
    ''' </summary>
    Private Sub GETSETA()
        Dim dtType As DataTable

        dtType = ExecuteResultQuery("Select * from tbl_Setaaccreditation  WHERE collegeemisnumber = " & gCollegeEMIS & " and CampusEMisNumber = " & gCampusEMIS)
        For Each dr As DataRow In dtType.Rows
            Select Case dr("setaID")
                Case 1
                    grid.SetText(3, 14, "1")

                Case 2
                    grid.SetText(3, 15, "1")

                Case 3
                    grid.SetText(3, 16, "1")

                Case 4
                    grid.SetText(3, 17, "1")
                Case 5
                    grid.SetText(5, 14, "1")

                Case 6
                    grid.SetText(5, 15, "1")

                Case 7
                    grid.SetText(5, 16, "1")

                Case 8
                    grid.SetText(5, 17, "1")
                Case 9
                    grid.SetText(8, 14, "1")

                Case 10
                    grid.SetText(8, 15, "1")

                Case 11
                    grid.SetText(8, 16, "1")

                Case 12
                    grid.SetText(8, 17, "1")

                Case 13
                    grid.SetText(11, 14, "1")

                Case 14
                    grid.SetText(11, 15, "1")

                Case 15
                    grid.SetText(11, 16, "1")

                Case 16
                    grid.SetText(11, 17, "1")
                Case 17
                    grid.SetText(13, 14, "1")

                Case 18
                    grid.SetText(13, 15, "1")

                Case 19
                    grid.SetText(13, 16, "1")

                Case 20
                    grid.SetText(13, 17, "1")
                Case 21
                    grid.SetText(15, 14, "1")
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Saves only while the yellow unsaved flag is set; the wait cursor covers the database work.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If cmdSave.BackColor <> Color.Yellow Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        SaveGeneralInfo()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The college name goes into cell (6, 2). Then the general answers and the tick boxes are
    ''' loaded for the current gCollegeEMIS and gCampusEMIS.
    ''' </summary>
    Private Sub frmGeneralInformation2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "General Information Private College: " & gCampusName
        grid.SetText(6, 2, gCollegeName)
        LoadGeneralInfo()
        GETSETA()
    End Sub

    ''' <summary>
    ''' Which branch runs depends on gStatus. Each navigation handler calls setStatus just before
    ''' Me.Close, so that call must stay ahead of the close for this check to see it.
    ''' </summary>
    Private Sub frmGeneralInformation2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    ''' <summary>
    ''' Asks before leaving when the unsaved flag is yellow; declining keeps the user on this page.
    ''' Campus is set to False before frmStaffInformation is shown, and this form closes only after
    ''' the next one is open.
    ''' </summary>
    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click

        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If

        frmStaffInformation.Campus = False

        frmStaffInformation.Show()
        setStatus()
        Me.Close()

    End Sub

    Private Sub cmdMainMenu_Click(sender As Object, e As EventArgs) Handles cmdMainMenu.Click

        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmMainMenu.Show()
        setStatus()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Prints the grid with a header built from gCollegeName and gCollegeEMIS.
    ''' </summary>
    Private Sub cmdPrintPage_Click(sender As Object, e As EventArgs) Handles cmdPrintPage.Click
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString()
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub

    ''' <summary>
    ''' Any typing in the grid sets the unsaved flag. For row 3 of the edited column, answer 1
    ''' whitens and unlocks the two count cells below it. Answer 2 clears, greys and locks them, and
    ''' other values leave them as they are.
    ''' </summary>
    Private Sub grid_EditChange(sender As Object, e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        Dim val As Object = Nothing
        Dim row As Short = grid.ActiveRow
        Dim col As Short = grid.ActiveCol

        cmdSave.BackColor = Color.Yellow
        If row = 3 Then
            grid.GetText(col, 3, val)

            If val = 1 Then

                grid.Row = 4
                grid.Col = col
                grid.BackColor = Color.FromArgb(255, 255, 255)
                grid.Lock = False
                grid.Row = 5
                grid.Col = col
                grid.BackColor = Color.FromArgb(255, 255, 255)
                grid.Lock = False

            ElseIf val = 2 Then

                grid.SetText(col, 4, "")

                grid.Row = 4
                grid.Col = col
                grid.BackColor = Color.FromArgb(223, 223, 223)
                grid.Lock = True

                grid.SetText(col, 5, "")

                grid.Row = 5
                grid.Col = col
                grid.BackColor = Color.FromArgb(223, 223, 223)
                grid.Lock = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks unsaved changes only for clicks in rows 14 to 17 of the tick-box columns; clicks
    ''' anywhere else do nothing.
    ''' </summary>
    Private Sub ChangeSETA(c As Integer, r As Integer)
        If r >= 14 And r <= 17 Then
            Select Case c
                Case 3, 5, 8, 11, 13, 15
                    cmdSave.BackColor = Color.Yellow
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Gives the same unsaved-data prompt as the other navigation buttons, then returns to
    ''' frmGeneralInformation.
    ''' </summary>
    Private Sub cmdPrevious_Click(sender As Object, e As EventArgs) Handles cmdPrevious.Click
        If cmdSave.BackColor = Color.Yellow Then
            If Not ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") Then
                Exit Sub
            End If
        End If
        frmGeneralInformation.Show()
        setStatus()
        Me.Close()
    End Sub
End Class
