' Test helpers: a fresh copy of the template database, a person's clicks and typing on the
' program's grids, and answers to its message boxes (modal: they are closed from a timer).
Imports System.Reflection
Imports AxFPSpread

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ui
    ''' <summary>The program's default form instances, as its own code reaches them.</summary>
    Friend ReadOnly Property Forms As PrivateCollegeSurveyTool.My.MyProject.MyForms
        Get
            Return PrivateCollegeSurveyTool.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Makes a copy of the template database the current one, for college 500 and site 1.</summary>
    Friend Function NewDatabase(Optional campusName As String = "Main Site") As String
        CloseAll()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".mdb")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrivateCollege2021.mdb"), path)
        CurrentDatabase = path
        gCollegeEMIS = 500 : gCollegeName = "Test College"
        gCampusEMIS = 1 : gCampusName = campusName
        Return path
    End Function

    ''' <summary>Runs a query on the current database, as the program does.</summary>
    Friend Function Rows(query As String, ParamArray values() As Object) As DataRowCollection
        Return ExecuteResultQuery(query, values).Rows
    End Function

    ''' <summary>Clicks a cell as a person does (through the grid's own click event).</summary>
    Friend Sub Click(grid As AxvaSpread, col As Integer, row As Integer)
        Dim args As New DataGridViewCellEventArgs(col - 1, row - 1)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid.Sheet, {args})
    End Sub

    ''' <summary>Types text into a cell as a person does: edit, type, leave the cell.</summary>
    Friend Sub Type(grid As AxvaSpread, col As Integer, row As Integer, text As String)
        grid.Sheet.CurrentCell = grid.Sheet.Rows(row - 1).Cells(col - 1)
        grid.Sheet.BeginEdit(True)
        grid.Sheet.EditingControl.Text = text
        grid.Sheet.EndEdit()
    End Sub

    ''' <summary>Reads a cell's value as the program's code does.</summary>
    Friend Function Cell(grid As AxvaSpread, col As Integer, row As Integer) As String
        Return GetSpreadCellValue(grid, col, row)
    End Function

    ''' <summary>
    ''' Runs the action, answering each message box or error dialog it shows with the next answer
    ''' ("OK", "Yes", "No", "Ignore", "Abort"; OK once they run out), and returns the boxes' texts
    ''' (an error dialog's title) in order.
    ''' </summary>
    Friend Function Answer(action As Action, ParamArray answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is ThreadExceptionDialog Then
                        texts.Add(f.Text)
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    Else
                        Continue For
                    End If
                    Dim wanted As String = If(texts.Count <= answers.Length, answers(texts.Count - 1), "OK")
                    f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = wanted).PerformClick()
                    Return
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Runs the printing action and returns the text of the new PDF that the CUPS PDF queue leaves
    ''' in ~/PDF (README, "Printing"; the folder is made by the first PDF), once it holds the
    ''' expected text or after 20 seconds.
    ''' </summary>
    Friend Function PrintedText(print As Action, expected As String) As String
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf"), New String() {})
        print()
        Dim text As String = ""
        For waited As Integer = 1 To 100
            Threading.Thread.Sleep(200)
            If Not IO.Directory.Exists(folder) Then Continue For
            For Each pdf As String In IO.Directory.GetFiles(folder, "*.pdf").Except(before)
                Dim reader As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                text = reader.StandardOutput.ReadToEnd()
                reader.WaitForExit()
                If text.Contains(expected) Then Return text
            Next
        Next
        Return text
    End Function

    ''' <summary>
    ''' Closes every open screen without ending the program; the events pumped after it also take
    ''' up the quit message that a test's Application.Exit leaves behind.
    ''' </summary>
    Friend Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            setStatus()
            f.Close()
        Next
        resetStatus()
        Application.DoEvents()
    End Sub
End Module
