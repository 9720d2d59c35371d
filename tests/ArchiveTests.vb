Imports BlogXmlViewer

Public Class ArchiveTests
    ''' <summary>
    ''' The two rows the grid should show for Row(1) and Row(2), one string per row as ShownRows
    ''' gives them; they differ only in the event number, the PC and the message's last digit.
    ''' </summary>
    Private Shared ReadOnly Expected As String() = {
        "Archivio|15/12/2026 12:30|101|Sicurezza|Info|Login|PC-01|mario|Accesso eseguito 1",
        "Archivio|15/12/2026 12:30|102|Sicurezza|Info|Login|PC-02|mario|Accesso eseguito 2"}

    <Fact>
    Public Sub ApriShowsTheRowsDecryptedAndRefreshReadsThemOnce()
        ' The dialogs answer the two Apri clicks in order: first an archive of rows 1 and 2, then
        ' one of row 2 alone.
        Using frm As New FrmVisualizzaXML(""), answers As New Dialogs(Archive(Row(1), Row(2)), Archive(Row(2)))
            frm.Show()
            ' A Refresh before anything is opened must leave the grid empty.
            Click(frm, "Refresh")
            Assert.Empty(ShownRows(frm))
            Click(frm, "Apri")
            Assert.Equal(Expected, ShownRows(frm))
            Dim data = CType(Grid(frm).DataSource, DataTable)
            ' The table keeps the full DateTime, its one second included, while the grid shows it
            ' as 15/12/2026 12:30.
            Assert.Equal(New DateTime(2026, 12, 15, 12, 30, 1), data.Rows(0)("Date"))
            Assert.Equal(True, data.Rows(0)("IsLogin"))
            ' Refresh reads the open archive again and must not double its rows.
            Click(frm, "Refresh")
            Assert.Equal(Expected, ShownRows(frm))
            ' A second Apri replaces the rows rather than adding to them.
            Click(frm, "Apri")
            Assert.Equal({Expected(1)}, ShownRows(frm))
            Assert.Empty(answers.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ApriShowsTheErrorsAndTheWindowGoesOn()
        Dim noTable As String = TempFile(".xml")
        File.WriteAllText(noTable, "<archivio />")
        Dim badLogin As String() = Row(2)
        ' Index 9 of row 2 gets "forse"; the assertions below expect it to be rejected with one
        ' message naming it, leaving only row 1 shown.
        badLogin(9) = "forse"
        Using frm As New FrmVisualizzaXML(""), answers As New Dialogs(noTable, Archive(Row(1), badLogin))
            frm.Show()
            ' An archive with no table gives a single message and an empty grid, and the window
            ' must still take the next Apri.
            Click(frm, "Apri")
            Assert.Single(answers.Messages)
            Assert.Empty(ShownRows(frm))
            Click(frm, "Apri")
            Assert.Equal(2, answers.Messages.Count)
            Assert.Contains("forse", answers.Messages(1))
            Assert.Equal({Expected(0)}, ShownRows(frm))
        End Using
    End Sub

    <Fact>
    Public Sub EsciKeepsTheLayoutAndTheWindowSizeForTheNextStart()
        Dim layout As String = Path.Combine(Application.StartupPath, "Layout", "VistaGriglia.xml")
        Try
            RunProgram(Sub(frm)
                           Dim g = Grid(frm)
                           ' Mono's DataGridView puts a column given a DisplayIndex past the end last.
                           g.Columns("colTIPO").DisplayIndex = g.Columns.Count
                           g.Columns("colUTENTE").Width = 321
                           frm.ClientSize = New Size(900, 500)
                       End Sub)
            Assert.True(File.Exists(layout))
            ' Reload drops the values held in memory, so the second run sees only what the first
            ' one saved.
            Global.BlogXmlViewer.My.MySettings.Default.Reload()
            RunProgram(Sub(frm)
                           Dim g = Grid(frm)
                           Assert.Equal("colTIPO", ShownColumns(frm).Last().Name)
                           Assert.Equal(321, g.Columns("colUTENTE").Width)
                           Assert.Equal(New Size(900, 500), frm.ClientSize)
                       End Sub)
        Finally
            ' Removes the saved layout and puts the settings back to their defaults, so later
            ' tests start from the default layout and size.
            File.Delete(layout)
            Global.BlogXmlViewer.My.MySettings.Default.Reset()
        End Try
    End Sub
End Class
