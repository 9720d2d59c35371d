' Stand-in for LTP.ExceptionHandler, which no registry serves: ShowError shows the message in an
' error message box.
Namespace LTP.ExceptionHandler
    Public Module ExtendedMsg
        Public Sub ShowError(message As String)
            MessageBox.Show(message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Module
End Namespace
