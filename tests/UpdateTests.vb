Imports BlogXmlViewer

Public Class UpdateTests
    ''' <summary>
    ''' Cerca Aggiornamenti with the update location pointed at a file of this machine; returns the
    ''' message shown.
    ''' </summary>
    Private Shared Function CheckUpdates(location As String) As String
        ' UPDATE_LOCATION points the update check at a local file and is cleared in Finally, so no
        ' other test inherits it.
        Environment.SetEnvironmentVariable("UPDATE_LOCATION", location)
        Try
            Using frm As New FrmVisualizzaXML(""), answers As New Dialogs()
                frm.Show()
                Click(frm, "Cerca Aggiornamenti")
                ' Dialogs closes each message box and keeps its text. Single requires exactly one
                ' message per check.
                Return answers.Messages.Single()
            End Using
        Finally
            Environment.SetEnvironmentVariable("UPDATE_LOCATION", Nothing)
        End Try
    End Function

    <Fact>
    Public Sub CercaAggiornamentiComparesTheVersionAtTheLocation()
        Dim current As String = GetType(FrmVisualizzaXML).Assembly.GetName().Version.ToString()
        Dim location As String = TempFile(".txt")
        File.WriteAllText(location, "9.9.9.9" & vbLf)
        Assert.Contains("An update is available: version 9.9.9.9", CheckUpdates(location))
        File.WriteAllText(location, current)
        Assert.Contains("Version " & current & " is up to date", CheckUpdates(location))
        File.Delete(location)
        ' Once the file is deleted, the message shown must name the location that could not be
        ' read.
        Assert.Contains(location, CheckUpdates(location))
    End Sub
End Class
