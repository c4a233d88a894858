' Print Page goes to the default printer, here the CUPS PDF queue (README, "Printing"), whose pages
' land in ~/PDF.
Public Class PrintTests
    <Fact>
    Public Sub PrintPageLeavesAPdfWithTheHeaderAndTheTypedValues()
        NewDatabase()
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before As Integer = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf").Length, 0)
        Forms.frmStudentInfo.Show()
        Type(Forms.frmStudentInfo.grid, 3, 4, "42")
        Type(Forms.frmStudentInfo.grid, 12, 15, "17")
        Forms.frmStudentInfo.cmdPrintPage.PerformClick()
        CloseAll()
        Dim text As String = ""
        For waited As Integer = 1 To 100
            Threading.Thread.Sleep(200)
            If Not IO.Directory.Exists(folder) OrElse IO.Directory.GetFiles(folder, "*.pdf").Length = before Then Continue For
            Dim pdf As String = IO.Directory.GetFiles(folder, "*.pdf").OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
            Dim reader As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            text = reader.StandardOutput.ReadToEnd()
            reader.WaitForExit()
            If text.Contains("17") Then Exit For
        Next
        Assert.Contains("Private College Test College: 500", text)
        Assert.Contains("42", text)
        Assert.Contains("17", text)
    End Sub
End Class
