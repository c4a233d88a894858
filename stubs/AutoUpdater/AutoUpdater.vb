' Stand-in for the AutoUpdater.NET package (AutoUpdaterDotNET.AutoUpdater), which no registry here
' serves. Start(url) reads the update XML (<item><version/><url/></item>) in the background,
' compares its version with the running program's and, when it is newer, asks before opening the
' download url. A server that cannot be reached, or a file that cannot be read, is ignored quietly.
Imports System.Threading.Tasks

Namespace Global.AutoUpdaterDotNET
    Public NotInheritable Class AutoUpdater
        Public Shared Sub Start(url As String)
            Dim running As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
            Dim ui As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Task.Run(Sub() Check(url, running, ui))
        End Sub

        Friend Shared Sub Check(url As String, running As Version, ui As Threading.SynchronizationContext)
            Dim item As Xml.XmlNode
            Try
                Dim doc As New Xml.XmlDocument()
                Using client As New Net.WebClient()
                    doc.LoadXml(client.DownloadString(url))
                End Using
                item = doc.SelectSingleNode("//item")
                If New Version(item("version").InnerText.Trim) <= running Then Return
            Catch ex As Exception
                Return
            End Try
            Dim ask As Threading.SendOrPostCallback =
                Sub(state)
                    If MessageBox.Show("There is a new version " & item("version").InnerText.Trim & " available. You are using version " & running.ToString & "." & vbCrLf & "Do you want to download it now?",
                                       "Update Available", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        Process.Start(item("url").InnerText.Trim)
                    End If
                End Sub
            If ui Is Nothing Then ask(Nothing) Else ui.Post(ask, Nothing)
        End Sub
    End Class
End Namespace
