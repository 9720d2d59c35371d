''' <summary>
''' Starts the application by showing FrmVisualizzaXML, given an empty string, as a modal dialog.
''' </summary>
Module Program
    Sub Main()
        Dim frm As New FrmVisualizzaXML(String.Empty)
        frm.ShowDialog()
    End Sub
End Module
