Imports System.Globalization
Imports BlogXmlViewer

''' <summary>
''' Exercises the Crypto, ConfigManager and TranslateManager classes and the Globals helpers against
''' real files. The language and skin test changes shared settings in Globals and puts them back in
''' a Finally block, so tests that read the same configuration afterwards still find Italian.
''' </summary>
Public Class HelperTests
    <Fact>
    Public Sub CryptoRoundTrip()
        Dim c As New Crypto("chiave di prova")
        ' The accented letter checks that non-ASCII text survives encryption and decryption with
        ' the same key.
        Dim secret As String = c.EncryptData("Accesso è riuscito")
        Assert.NotEqual("Accesso è riuscito", secret)
        Assert.Equal("Accesso è riuscito", c.DecryptData(secret))
        ' An empty ciphertext is expected to decrypt to an empty string rather than throw.
        Assert.Equal("", c.DecryptData(""))
    End Sub

    <Fact>
    Public Sub ConfigManagerSavesReadsAndKeepsABackup()
        ' The GUID folder does not exist yet, so the save is expected to work into a directory
        ' that has not been created.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "config.xml")
        ' With the second argument True, each save keeps the previous file as config.xml.bak.
        ' After saving "uno" and then "due", the file holds "due" and the backup holds "uno".
        Dim cfg As New ConfigManager(file, True)
        cfg.SalvaConfig("Chiave", "uno")
        cfg.SalvaConfig("Chiave", "due")
        Assert.Equal("due", cfg.LeggiValoreConfig("Chiave"))
        ' A key that was never saved reads as an empty string, not Nothing.
        Assert.Equal("", cfg.LeggiValoreConfig("Assente"))
        ' Each key is stored as an element of the same name whose valore attribute holds the
        ' value, in plain text when the third argument is omitted.
        Assert.Equal("uno", XElement.Load(file & ".bak").Element("Chiave").@valore)
        Assert.Equal("due", New ConfigManager(file, False).LeggiValoreConfig("Chiave"))
    End Sub

    <Fact>
    Public Sub ConfigManagerReopensAnEncryptedFile()
        Dim file As String = TempFile(".xml")
        ' With the third argument True, the value is encrypted on disk. A second instance built
        ' with the same flags still decrypts it, so the key does not depend on the instance.
        Call New ConfigManager(file, False, True).SalvaConfig("Chiave", "segreta")
        Assert.DoesNotContain("segreta", IO.File.ReadAllText(file))
        Assert.Equal("segreta", New ConfigManager(file, False, True).LeggiValoreConfig("Chiave"))
    End Sub

    <Fact>
    Public Sub TranslateManagerAndTraduciReadTheLanguageAttribute()
        ' The translation file has one element per lowercase key and one attribute per language
        ' code. A missing key or a missing language both give an empty string.
        Dim tr As New TranslateManager(Globals.FileTraduzione, False)
        Assert.Equal("Open", tr.LeggiValore("visualizzaxml.apri.text", "en"))
        Assert.Equal("", tr.LeggiValore("visualizzaxml.apri.text", "de"))
        Assert.Equal("", tr.LeggiValore("assente", "it"))
        ' Traduci is given the mixed-case key and still finds the lowercase entry.
        Assert.Equal("Apri", Globals.Traduci("VisualizzaXML.Apri.Text", "it"))
    End Sub

    <Fact>
    Public Sub LanguageAndSkinAreSavedInTheConfiguration()
        Try
            ' Setting LinguaAttiva writes the configuration file at once, with the value encrypted
            ' by Globals.Cry, so the stored attribute differs from "en" but decrypts to it.
            Globals.LinguaAttiva = "en"
            Assert.Equal("en", Globals.LinguaAttiva)
            Dim stored As String = XElement.Load(Globals.FileConfigurazione).Element("Lingua").@valore
            Assert.NotEqual("en", stored)
            Assert.Equal("en", Globals.Cry.DecryptData(stored))
            Assert.Equal("Seven", Globals.SkinUtente)
            Globals.SkinUtente = "Office"
            Assert.Equal("Office", Globals.SkinUtente)
        Finally
            Globals.LinguaAttiva = "it"
            Globals.SkinUtente = ""
        End Try
    End Sub

    <Fact>
    Public Sub DeCriptaDsPnaReadsAWholeEncryptedFile()
        ' DeCriptaDsPna expects the whole XML of the DataSet encrypted as one string, unlike the
        ' archives in Ui, where each value is encrypted separately. Row order is kept on reading.
        Dim ds As New DataSet("Archivio")
        ds.Tables.Add("Evento").Columns.Add("Message")
        ds.Tables(0).Rows.Add("primo")
        ds.Tables(0).Rows.Add("secondo")
        Dim file As String = TempFile(".pna")
        IO.File.WriteAllText(file, Globals.CryXml.EncryptData(ds.GetXml()))
        Dim read As DataSet = Globals.DeCriptaDsPna(file)
        Assert.Equal({"primo", "secondo"}, read.Tables("Evento").Rows.Cast(Of DataRow)().Select(Function(r) r("Message")))
    End Sub

    <Fact>
    Public Sub StringHelpers()
        Dim msg As String = "Errore: Utente=Mario" & vbCr & "Riga=2"
        ' CercaInMessaggio finds the key without regard to case and returns the lowercased text
        ' between the separator and the next carriage return.
        Assert.Equal("mario", Globals.CercaInMessaggio(msg, "utente", "="))
        Assert.Equal("", Globals.CercaInMessaggio(msg, "password", "="))
        ' When the key's value is empty because a carriage return follows at once, the whole
        ' message is expected back in lower case.
        Assert.Equal("utente=" & vbCr & "riga=2", Globals.CercaInMessaggio("Utente=" & vbCr & "Riga=2", "utente", "="))
        ' GetStringa keeps the text before the first separator, or all of it when the separator is
        ' absent. An empty separator yields an empty string.
        Assert.Equal("abc", Globals.GetStringa("abc;def;g", ";"))
        Assert.Equal("abc", Globals.GetStringa("abc", ";"))
        Assert.Equal("", Globals.GetStringa("abc", ""))
        ' GetStringaLeft keeps the text after the last separator, so "abc;def;g" gives "g".
        Assert.Equal("g", Globals.GetStringaLeft("abc;def;g", ";"))
        Assert.Equal("", Globals.GetStringaLeft("", ";"))
        ' PreparaStringaDB trims the text, doubles each apostrophe for SQL and turns the comma
        ' into a dot.
        Assert.Equal("l''uno.5", Globals.PreparaStringaDB(" l'uno,5 "))
        ' Position 1 gives A and position 10 gives L, so the sequence skips J and K. Position 22
        ' lies past its end and gives an empty string.
        Assert.Equal("A", Globals.CaricaLettere(1))
        Assert.Equal("L", Globals.CaricaLettere(10))
        Assert.Equal("", Globals.CaricaLettere(22))
    End Sub

    <Fact>
    Public Sub NullAndEmptyValues()
        ' IfNull turns Nothing, DBNull and "" into the fallback, which defaults to "". Any other
        ' value comes back as its string form, so 5 becomes "5".
        Assert.Equal("", Globals.IfNull(Nothing))
        Assert.Equal("x", Globals.IfNull(DBNull.Value, "x"))
        Assert.Equal("x", Globals.IfNull("", "x"))
        Assert.Equal("5", Globals.IfNull(5, "x"))
        Assert.False(Globals.EsisteTXT(Nothing))
        Assert.False(Globals.EsisteTXT(DBNull.Value))
        Assert.False(Globals.EsisteTXT("  "))
        ' EsisteTXT treats zero like an empty value, not only Nothing, DBNull and blank text.
        Assert.False(Globals.EsisteTXT(0))
        Assert.True(Globals.EsisteTXT("a"))
    End Sub

    <Fact>
    Public Sub ChangeLanguageSetsTheThreadCultures()
        ' The thread cultures are saved first and restored in Finally, so later tests on this
        ' thread keep their formatting.
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim uiCulture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            ' The mixed-case "IT-it" is expected to come back normalised as "it-IT" on both
            ' cultures.
            Globals.ChangeLanguage("IT-it")
            Assert.Equal("it-IT", Threading.Thread.CurrentThread.CurrentCulture.Name)
            Assert.Equal("it-IT", Threading.Thread.CurrentThread.CurrentUICulture.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try
    End Sub

    <Fact>
    Public Sub ScriviLogExAppendsToRegLog()
        ' reg.log sits in the application folder and is only appended to. Two fresh GUIDs let the
        ' test find its own lines as the last two, in call order, each ending in " - " and the
        ' message.
        Dim log As String = Path.Combine(My.Application.Info.DirectoryPath, "reg.log")
        Dim first As String = Guid.NewGuid().ToString()
        Dim second As String = Guid.NewGuid().ToString()
        Globals.ScriviLogEx(first)
        Globals.ScriviLogEx(second)
        Dim lines As String() = File.ReadAllLines(log)
        Assert.EndsWith(" - " & first, lines(lines.Length - 2))
        Assert.EndsWith(" - " & second, lines(lines.Length - 1))
    End Sub
End Class
