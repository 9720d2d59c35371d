' Stand-in for Kjs.AppLife's update controller, which no registry serves and whose update server
' can't be had here. UpdateInteractive reads the newest version as plain text from UpdateLocation
' (or from the UPDATE_LOCATION environment variable, where it is set), compares it with the version
' of the host assembly and tells the user which is newer. It installs nothing.
Imports System.Net

Namespace Kjs.AppLife.Update.Controller
    Public Enum ErrorDisplayLevel
        ShowExceptionMessage
    End Enum

    Public Class UpdateController
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ApplicationId As Guid
        Public Property BypassProxyOnLocal As Boolean
        Public Property PublicKeyToken As String
        Public Property UpdateLocation As String
        Public Property UseHostAssemblyVersion As Boolean

        Public Sub UpdateInteractive(owner As IWin32Window, errorDisplay As ErrorDisplayLevel)
            Try
                Dim current As Version = owner.GetType().Assembly.GetName().Version
                Dim newest As Version
                Using client As New WebClient()
                    newest = Version.Parse(client.DownloadString(If(Environment.GetEnvironmentVariable("UPDATE_LOCATION"), UpdateLocation)).Trim())
                End Using
                If newest > current Then
                    MessageBox.Show(owner, String.Format("An update is available: version {0} (this is version {1}).", newest, current), "Update")
                Else
                    MessageBox.Show(owner, String.Format("Version {0} is up to date (the newest is {1}).", current, newest), "Update")
                End If
            Catch ex As Exception When errorDisplay = ErrorDisplayLevel.ShowExceptionMessage
                MessageBox.Show(owner, ex.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
    End Class
End Namespace
