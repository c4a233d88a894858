' Annexure A: the four pages of students by nationality (CountryCD ranges 1-60, 61-120, 121-169
' and 181-184) and their totals against Tables 2.2 and 2.3.
Imports AxFPSpread

Public Class AnnexureTests
    ''' <summary>
    ''' Every seeded annexure row belongs to college 500, campus 1 and 2021; the two ? placeholders
    ''' take the country code and then the quantity, in the order the values are passed.
    ''' </summary>
    Private Const AnnexureInsert As String = "insert into tbl_AnnexureA(CollegeEmisNumber, CampusEmisNumber, SurveyYear, CountryCD, Quantity) values(500, 1, 2021, ?, ?)"

    ''' <summary>
    ''' True only for an open form with that name that is also shown; a form that is open but hidden
    ''' does not count.
    ''' </summary>
    Private Function Visible(name As String) As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Each row's values are joined with spaces, so a CountryCD and Quantity row compares as text
    ''' such as "31 3"; the row order is whatever the query orders by.
    ''' </summary>
    Private Function Saved(query As String) As String()
        Return Rows(query).Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' The grid reports the back colour of its current cell, so Col and Row are set first; the
    ''' current cell stays moved afterwards.
    ''' </summary>
    Private Function CellColor(grid As AxvaSpread, col As Integer, row As Integer) As Color
        grid.Col = col
        grid.Row = row
        Return grid.BackColor
    End Function

    <Fact>
    Public Sub Pages1And2ShowAndSaveOnlyTheirOwnCountryCodes()
        NewDatabase()
        ' Codes 1 and 60 are page 1's first and last, 61 and 120 are page 2's, and 150 lies on
        ' page 3, so each page's save can be checked against rows it must leave alone.
        For Each c In {(1, 4), (60, 6), (61, 7), (120, 9), (150, 2)}
            ExecuteNonResultQuery(AnnexureInsert, c.Item1, c.Item2)
        Next
        Forms.frmMainMenu.Show()
        Forms.frmMainMenu.Button15.PerformClick()
        Dim page1 = Forms.frmAnnexure
        Assert.True(Visible("frmAnnexure"))
        ' Page 1 lays codes 1-30 down column 2 and codes 31-60 down column 5 from row 4: row 4
        ' holds codes 1 and 31, and row 33 holds codes 30 and 60.
        Assert.Equal({"4", "6", ""}, {Cell(page1.grid, 2, 4), Cell(page1.grid, 5, 33), Cell(page1.grid, 2, 33)})
        Type(page1.grid, 2, 4, "")
        Type(page1.grid, 5, 4, "3")
        ' Clearing code 1, entering 3 for code 31 and typing a non-number for code 30 cover a
        ' delete, an insert and an entry that is not stored.
        Type(page1.grid, 2, 33, "x")
        page1.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, page1.cmdSave.BackColor)
        ' Code 1 is gone, code 31 is added, and the "x" for code 30 leaves no row, while the rows
        ' for codes 61 and up are untouched.
        Assert.Equal({"31 3", "60 6", "61 7", "120 9", "150 2"}, Saved("select CountryCD, Quantity from tbl_AnnexureA order by CountryCD"))
        ' The grid is shown again from what was saved.
        Assert.Equal({"", "3"}, {Cell(page1.grid, 2, 4), Cell(page1.grid, 5, 4)})

        page1.cmdNext.PerformClick()
        Dim page2 = Forms.frmAnnexure2
        ' Page 2 uses the same layout for codes 61-120: row 4 of column 2 is code 61 and row 33 of
        ' column 5 is code 120.
        Assert.Equal({"7", "9"}, {Cell(page2.grid, 2, 4), Cell(page2.grid, 5, 33)})
        Type(page2.grid, 2, 33, "5")
        ' A quantity of 0 for code 120 removes its row on save rather than storing 0, and the cell
        ' then shows empty.
        Type(page2.grid, 5, 33, "0")
        Type(page2.grid, 5, 4, "1")
        page2.cmdSave.PerformClick()
        Assert.NotEqual(Color.Yellow, page2.cmdSave.BackColor)
        Assert.Equal({"31 3", "60 6", "61 7", "90 5", "91 1", "150 2"}, Saved("select CountryCD, Quantity from tbl_AnnexureA order by CountryCD"))
        Assert.Equal("", Cell(page2.grid, 5, 33))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Page3ShowsItsCodesAndARunningTotalOfTheWholeAnnexure()
        NewDatabase()
        ' Only this enrolment total of 20 is seeded, so the annexure's running total is compared
        ' with 20.
        ExecuteNonResultQuery("insert into tbl_StudentEnrolment(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 20)")
        For Each c In {(5, 10), (121, 3), (145, 1), (146, 2), (169, 4)}
            ExecuteNonResultQuery(AnnexureInsert, c.Item1, c.Item2)
        Next
        Dim form = Forms.frmAnnexure3
        form.Show()
        ' Page 3 runs codes 121-145 down column 2 (rows 4-28) and codes 146-169 down column 5
        ' (rows 4-27), which leaves row 28 of column 5 for the total.
        Assert.Equal({"3", "1", "2", "4"}, {Cell(form.grid, 2, 4), Cell(form.grid, 2, 28), Cell(form.grid, 5, 4), Cell(form.grid, 5, 27)})
        ' Row 28 column 5: the sum of every code, green when it matches Tables 2.2 + 2.3.
        Assert.Equal("20", Cell(form.grid, 5, 28))
        Assert.Equal(Color.Lime, CellColor(form.grid, 5, 28))
        ' An edit adds the earlier pages' 10 to this page's cells.
        Type(form.grid, 5, 26, "5")
        ' The 3 + 1 + 2 + 4 + 5 on this page, plus 10 for code 5, makes 25, which no longer equals
        ' the 20 seeded.
        Assert.Equal("25", Cell(form.grid, 5, 28))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Page3SaveKeepsPage4sRows()
        NewDatabase()
        ExecuteNonResultQuery("insert into tbl_StudentEnrolment(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 60)")
        ' These totals of 60 and 6 make 66, which the page 3 edit below reaches exactly.
        ExecuteNonResultQuery("insert into tbl_StudentEnrolmentInternational(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 6)")
        For Each c In {(167, 60), (181, 4)}
            ExecuteNonResultQuery(AnnexureInsert, c.Item1, c.Item2)
        Next
        Dim form = Forms.frmAnnexure3
        form.Show()
        ' The running total that an edit gives counts the pages up to this one: 60 + 6.
        Type(form.grid, 2, 4, "6")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        ' Saving page 3 replaced only codes 121-169, so code 181 from page 4 keeps its row.
        Assert.Equal({"121 6", "167 60", "181 4"}, Saved("select CountryCD, Quantity from tbl_AnnexureA order by CountryCD"))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Page4SavesOnlyWhenSouthAfricansAndTheTotalMatchTables22And23()
        NewDatabase()
        ExecuteNonResultQuery("insert into tbl_StudentEnrolment(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 60)")
        ExecuteNonResultQuery("insert into tbl_StudentEnrolmentInternational(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 10)")
        ' Page 3 holds South Africa (167) and a foreign country; two foreign students are still to come.
        ExecuteNonResultQuery(AnnexureInsert, 121, 8)
        ExecuteNonResultQuery(AnnexureInsert, 167, 60)
        Dim form = Forms.frmAnnexure4
        form.Show()
        ' Codes 121 and 167 give 8 + 60 = 68 on page 4, which is below the 60 + 10 = 70 seeded,
        ' hence red.
        Assert.Equal("68", Cell(form.grid, 5, 7))
        Assert.Equal(Color.Red, CellColor(form.grid, 5, 7))

        ' Page 4 lists codes 181-184 in column 2, rows 4-7, so this cell is code 181.
        Type(form.grid, 2, 4, "3")
        Assert.Equal("71", Cell(form.grid, 5, 7))
        Assert.Equal({"The SUM of Nationals Captured in Annexure A does not match the Total captured on Table 2.2" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH."},
                     Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        ' With 61 the seeded total becomes 71 and matches the grid, so the save reaches the South
        ' African check, where 60 for code 167 no longer matches 61.
        ExecuteNonResultQuery("update tbl_StudentEnrolment set Quantity = 61")
        Assert.Equal({"The Number of South African Nationals Captured here does not match those captured on Table 2.2 (2.2.1)" & vbCrLf & "THE DATA WILL NOT BE SAVED UNLESS THE TOTALS MATCH."},
                     Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        ' Neither refused save stored any page 4 row.
        Assert.Equal(0, Rows("select * from tbl_AnnexureA where CountryCD > 180").Count)

        ExecuteNonResultQuery("update tbl_StudentEnrolment set Quantity = 60")
        Type(form.grid, 2, 4, "")
        Type(form.grid, 2, 7, "2")
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.NotEqual(Color.Yellow, form.cmdSave.BackColor)
        ' 8 + 60 + 2 = 70 matches, and the cleared cell for code 181 leaves no row.
        Assert.Equal({"121 8", "167 60", "184 2"}, Saved("select CountryCD, Quantity from tbl_AnnexureA order by CountryCD"))
        Assert.Equal({"2", "70"}, {Cell(form.grid, 2, 7), Cell(form.grid, 5, 7)})
        Assert.Equal(Color.Lime, CellColor(form.grid, 5, 7))

        ' With no rows at 180 or below, the running total starts from 0.
        NewDatabase()
        ' No enrolment row is seeded, so the 2 for code 184 alone must match this international
        ' total of 2.
        ExecuteNonResultQuery("insert into tbl_StudentEnrolmentInternational(CollegeEmisNumber, CampusEmisNumber, GenderCD, SurveyYear, Quantity) values(500, 1, 1, 2021, 2)")
        form = Forms.frmAnnexure4
        form.Show()
        Type(form.grid, 2, 7, "2")
        Assert.Equal("2", Cell(form.grid, 5, 7))
        Assert.Empty(Answer(Sub() form.cmdSave.PerformClick()))
        Assert.Equal({"184 2"}, Saved("select CountryCD, Quantity from tbl_AnnexureA"))
        CloseAll()
    End Sub
End Class
