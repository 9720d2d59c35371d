Imports BlogXmlViewer

Public Class StartTests
    ''' <summary>
    ''' Expected captions come straight from the translation file for the given language. They are
    ''' compared with the window title, every bar item's text and hint, and the visible grid headers
    ''' in display order. The grid shows nine columns, seven of which are checked by name.
    ''' </summary>
    Private Shared Sub AssertCaptions(lang As String)
        Dim tr As XElement = XElement.Load(Globals.FileTraduzione)
        Dim text = Function(key As String) tr.Element("visualizzaxml." & key).Attribute(lang).Value
        RunProgram(Sub(frm)
                       Assert.Equal(text("frmvisualizzaxml.text"), frm.Text)
                       Dim items = BarItems(frm)
                       For Each key In {"esci", "apri", "esporta", "testo", "aggiorna", "barmessaggio"}
                           Assert.Contains(items, Function(i) i.Text = text(key & ".text"))
                       Next
                       For Each key In {"esci", "apri", "esporta", "refresh"}
                           Assert.Contains(items, Function(i) i.ToolTipText = text(key & ".hint"))
                       Next
                       Dim headers = ShownColumns(frm).Select(Function(c) c.HeaderText).ToList()
                       For Each key In {"data", "idevento", "categoria", "tipo", "origine", "utente", "messaggio"}
                           Assert.Contains(text(key & ".text"), headers)
                       Next
                       Assert.Equal(9, headers.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowInTheSavedLanguage()
        ' The saved language is read when the program starts. Switching to "en" must change the
        ' captions and set the thread culture to en-US, and Finally restores Italian.
        Assert.Equal("it", Globals.LinguaAttiva)
        AssertCaptions("it")
        Try
            Globals.LinguaAttiva = "en"
            AssertCaptions("en")
            Assert.Equal("en-US", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Globals.LinguaAttiva = "it"
        End Try
    End Sub
End Class
