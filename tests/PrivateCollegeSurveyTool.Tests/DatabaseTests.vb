' The database layer as the screens use it: a failing query is logged and reported.
Public Class DatabaseTests
    <Fact>
    Public Sub FailingQueryIsLoggedWithItsTextAndShowsTheErrorDialog()
        NewDatabase()
        Dim texts = Answer(Sub() Assert.ThrowsAny(Of Exception)(Sub() ExecuteResultQuery("select Quantity from tbl_Nowhere")))
        Assert.Equal({"An ERROR has occured. Please check the log file for details."}, texts)
        Dim log As String = IO.File.ReadAllText(Application.StartupPath & "\Log\Error.txt")
        Assert.Contains("Error Executing: ""select Quantity from tbl_Nowhere""", log)
        Assert.Contains("Reason: ", log)
    End Sub
End Class
