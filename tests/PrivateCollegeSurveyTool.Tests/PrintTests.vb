' Print Page goes to the default printer, here the CUPS PDF queue (README, "Printing"), whose pages
' land in ~/PDF.
Public Class PrintTests
    <Fact>
    Public Sub PrintPageLeavesAPdfWithTheHeaderAndTheTypedValues()
        NewDatabase()
        Forms.frmStudentInfo.Show()
        Type(Forms.frmStudentInfo.grid, 3, 4, "42")
        Type(Forms.frmStudentInfo.grid, 12, 15, "17")
        Dim text As String = PrintedText(Sub() Forms.frmStudentInfo.cmdPrintPage.PerformClick(), "17")
        CloseAll()
        Assert.Contains("Private College Test College: 500", text)
        Assert.Contains("42", text)
        Assert.Contains("17", text)
    End Sub
End Class
