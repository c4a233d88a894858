' Captures one page of Annexure A: per-country student counts in grid columns 2 and 5. They are
' stored in tbl_AnnexureA under country codes 121 to 169 and reloaded from there. Load sums the
' quantities under codes up to 120 into TotalNationals and then calls GetAnnexure, which fills the
' grid and colours the grand-total cell. Each grid edit recomputes that grand total and turns
' cmdSave yellow, which the navigation buttons read as the unsaved-data flag. SaveAnnexure checks
' both totals before it deletes and re-inserts this page's rows, and then reloads through
' GetAnnexure.
Imports System.Data.OleDb
Imports System.Data
Public Class frmAnnexure3
    Dim PrevTotals As String = ""
    ''' <summary>
    ''' Holds the summed quantities under codes 120 and below as text; grid_EditChange adds it to
    ''' this page's cells to form the grand total.
    ''' </summary>
    Dim TotalNationals As String
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        ' A yellow cmdSave is the unsaved-changes flag. grid_EditChange sets it, and only a save
        ' that passes both total checks clears it.
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmAnnexure2.Show()
        ' setStatus runs before Close because FormClosing branches on gStatus: 0 calls
        ' ExitProgram, and any other value calls resetStatus.
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMainMenu.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmMainMenu.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Does nothing unless there are unsaved edits.
        If (cmdSave.BackColor) <> Color.Yellow Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveAnnexure()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub SaveAnnexure()
        ' Called before gTotalSouthAfricans and gTotalForeigners are read below.
        SetInternationalTotals()

        grid.Row = 25  'row with TOTAL of all nationals captured in Annexure A
        grid.Col = 5 'column with values captured in Quantity column
        Dim EnteredTotalNationals As String = grid.Text.Trim
        Dim TotalNationals As Integer = 0
        If EnteredTotalNationals <> "" Then
            ' The string converts implicitly to Integer, and a blank cell keeps 0. Non-numeric
            ' text here raises a conversion error.
            TotalNationals = EnteredTotalNationals
        End If
        ' On a mismatch the save stops before the delete, so the stored rows are left as they
        ' were.
        If gTotalSouthAfricans <> TotalNationals Then
            MessageBox.Show("The Number of South African Nationals Captured here does not match2 those captured on Table 2.2 (2.2.1)" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            SetCellBackground(grid, 5, 25, Color.Red) 'col,row
            SetCellBackground(grid, 5, 28, Color.Red) 'col,row
            Exit Sub
        Else
            SetCellBackground(grid, 5, 25, Color.White) 'col,row
        End If
        grid.Row = 28  'row with TOTAL of all nationals captured in Annexure A
        grid.Col = 5 'column with values captured in Quantity column
        Dim CapturedTotal As String = grid.Text.Trim
        If CapturedTotal = "" Then CapturedTotal = "0"
        ' For example, 40 foreigners plus 60 South Africans gives "100". This is compared as text
        ' with the trimmed row-28 cell, where a blank cell counts as "0".
        Dim AnnexureTotal As String = (gTotalForeigners + gTotalSouthAfricans).ToString
        If AnnexureTotal <> CapturedTotal Then
            MessageBox.Show("The SUM of Nationals Captured in Annexure A does not match the Total captured on Table 2.2" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH.", "WARNING!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            SetCellBackground(grid, 5, 28, Color.Red) 'col,row
            Exit Sub
        Else
            SetCellBackground(grid, 5, 28, Color.Lime) 'col,row
        End If

        ' The delete below removes only this page's codes, 121 to 169, so rows saved by the other
        ' pages are kept. Each save rewrites this page in full.
        Dim cnt As Int32 = 0
        'Clear data from table for the school
        ExecuteNonResultQuery("Delete * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 120 and CountryCD < 170")
        Dim NameCountry As String = ""
        Dim NumStud As String = ""
        Dim CountryCD1 As Integer = 0
        Dim CountryCD2 As Integer = 0
        Dim NatStud As Integer = 0
        Dim Studs As Integer = 0
        ' Row r maps column 2 to code r+117 and column 5 to code r+142. Row 4 gives codes 121 and
        ' 146, and row 27 gives 144 and 169. Row 28 gives 145 for column 2, and its column 5 holds
        ' the grand total, so it is skipped.
        For cnt = 4 To 28
            grid.Row = cnt
            grid.Col = 2
            NameCountry = grid.Value.ToString
            ' When the text does not parse, TryParse leaves 0, so blank or zero cells insert
            ' nothing.
            Int32.TryParse(NameCountry, NatStud)
            grid.Col = 5
            NumStud = grid.Value.ToString
            Int32.TryParse(NumStud, Studs)
            If NatStud <> 0 Then
                CountryCD1 = cnt + 117
                'Save data to table tbl_AnnexureA
                ExecuteNonResultQuery("Insert into tbl_AnnexureA" +
              "(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)" +
          "VALUES" +
              "(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & CountryCD1 & "," & NatStud & ")")
            End If
            If Studs <> 0 And cnt <> 28 Then
                CountryCD2 = cnt + 142
                'Save data to table tbl_AnnexureA
                ExecuteNonResultQuery("Insert into tbl_AnnexureA" +
              "(CollegeEmisNumber,CampusEmisnumber,SurveyYear,CountryCD,Quantity)" +
          "VALUES" +
              "(" & gCollegeEMIS & "," & gCampusEMIS & "," & gYear & "," & CountryCD2 & "," & Studs & ")")
            End If
        Next
        ' Reloading shows exactly what was stored and recolours the grand-total cell.
        GetAnnexure()
        cmdSave.BackColor = Control.DefaultBackColor
    End Sub
    Private Sub GetAnnexure()
        ' ClearRange arguments are column, row, column, row, which clears rows 4 to 28 of both
        ' data columns.
        grid.ClearRange(2, 4, 2, 28, True)
        grid.ClearRange(5, 4, 5, 28, True)
        Dim myCountryCD As Object
        ' Codes above 169 are fetched but fall outside the Select Case and are ignored. dtTotal
        ' has no code filter, so it sums every page of the annexure for this campus and year.
        Dim dt As DataTable = ExecuteResultQuery("Select * from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD > 120")
        Dim dtTotal As DataTable = ExecuteResultQuery("Select sum(Quantity) from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear)
        For Each dr As DataRow In dt.Rows
            Select Case CInt(dr("CountryCD").ToString)
                Case 121 To 145
                    myCountryCD = CInt(dr("CountryCD").ToString) - 117
                    ' Zero quantities are left as blank cells, which matches how the save skips
                    ' zeros.
                    If dr("Quantity") = "0" Then
                    Else
                        grid.SetText(2, myCountryCD, dr("Quantity").ToString) 'col,row
                    End If
                Case 146 To 169
                    myCountryCD = CInt(dr("CountryCD").ToString) - 142
                    If dr("Quantity") = "0" Then
                    Else
                        grid.SetText(5, myCountryCD, dr("Quantity").ToString) 'col,row
                    End If
            End Select
        Next

        For Each drTotal As DataRow In dtTotal.Rows
            ' Expr1000 is the name Access gives an unnamed aggregate column. The sum is null when
            ' no rows match, and it is then shown as 0.
            If IsDBNull(dtTotal.Rows(0)("Expr1000")) Then
                grid.SetText(5, 28, "0") 'col,row
            Else
                grid.SetText(5, 28, drTotal("Expr1000").ToString)
            End If ''col,row
        Next
        Dim NatTot As Integer
        If IsDBNull(dtTotal.Rows(0)("Expr1000")) Then
            NatTot = 0
        Else
            NatTot = dtTotal.Rows(0)("Expr1000")
        End If
        SetInternationalTotals()
        Dim intTest As String = (gTotalForeigners + gTotalSouthAfricans).ToString
        ' The string is compared with the Integer through an implicit conversion. Lime means the
        ' stored total equals gTotalForeigners plus gTotalSouthAfricans.
        If intTest = NatTot Then
            SetCellBackground(grid, 5, 28, Color.Lime) 'col,row
        Else
            SetCellBackground(grid, 5, 28, Color.Red) 'col,row
        End If
    End Sub

    Private Sub frmAnnexure3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As DataTable = ExecuteResultQuery("Select SUM(Quantity) from tbl_AnnexureA where CollegeEmisNumber = " & gCollegeEMIS & " and CampusEmisnumber = " & gCampusEMIS & " and SurveyYear = " & gYear & " and CountryCD <= 120")
        ' A null sum becomes an empty string through ToString, and the second test catches it.
        If (IsDBNull(dt.Rows(0)(0).ToString.Trim) Or dt.Rows(0)(0).ToString.Trim = "") = True Then
            TotalNationals = 0
        Else
            TotalNationals = dt.Rows(0)(0).ToString.Trim
        End If
        GetAnnexure()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If cmdSave.BackColor = Color.Yellow Then
            If ShowQuestion("You have NOT saved your data" & vbCrLf & "Are you sure you want to continue without saving?", "Data has NOT been Saved") = False Then
                Exit Sub
            End If
        End If
        Call frmAnnexure4.Show()
        setStatus()
        Me.Close()
    End Sub

    Private Sub frmAnnexure3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' gStatus 0 means the form is closing without a navigation button having called setStatus.
        If gStatus = 0 Then
            ExitProgram()
        Else
            resetStatus()
        End If
    End Sub

    Private Sub grid_EditChange(ByVal sender As System.Object, ByVal e As AxFPSpread._DSpreadEvents_EditChangeEvent) Handles grid.EditChange
        Dim Tot As Integer = 0
        Dim cellText As String
        Dim cnt As Int32
        ' The sum covers column 2 for rows 4 to 28 and column 5 for rows 4 to 27. Row 28 of column
        ' 5 is the output cell itself. For example, cells totalling 30 plus a TotalNationals of 70
        ' write 100.
        For cnt = 4 To 28
            grid.Col = 2
            grid.Row = cnt
            cellText = grid.Text.Trim
            If cellText <> "" Then
                Tot = Tot + CInt(cellText)
            End If
            grid.Col = 5
            grid.Row = cnt
            cellText = grid.Text.Trim
            If cellText <> "" Then
                If cnt <> 28 Then
                    Tot = Tot + CInt(cellText)
                End If
            End If
        Next
        Try
            ' When TotalNationals will not convert, the exception is swallowed and row 28 keeps
            ' its previous value.
            grid.SetText(5, 28, (CInt(TotalNationals) + Tot).ToString)
        Catch ex As Exception

        End Try

        ' Any edit, even one that leaves the values unchanged, marks the page unsaved.
        cmdSave.BackColor = Color.Yellow
    End Sub

    Private Sub cmdPrintPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintPage.Click
        ' Prints the sheet with a header made of the college name and its EMIS number.
        grid.PrintHeader = "Private College " & gCollegeName & ": " & gCollegeEMIS.ToString
        grid.PrintMarginTop = 530
        grid.PrintMarginLeft = 490
        grid.PrintSheet()
    End Sub
End Class
