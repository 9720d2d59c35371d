Imports BlogXmlViewer
Imports NPOI.HSSF.UserModel
Imports PdfSharpCore.Pdf.Content
Imports PdfSharpCore.Pdf.Content.Objects
Imports PdfSharpCore.Pdf.IO

Public Class ExportTests
    ''' <summary>
    ''' The header row each export must begin with: the column captions in the order the grid shows
    ''' them.
    ''' </summary>
    Private Shared ReadOnly Captions As String() = {"Area", "Data", "ID Evento", "Categoria", "Tipo", "Origine", "PC", "Utente", "Messaggio"}

    Private Shared Function ShownValues(i As Integer) As String()
        ' One grid row as shown for Row(i); i is pasted into the text, so ShownValues(2) gives
        ' "102", "PC-02" and "Accesso eseguito 2", which match only for i from 1 to 9.
        Return {"Archivio", "15/12/2026 12:30", "10" & i, "Sicurezza", "Info", "Login", "PC-0" & i, "mario", "Accesso eseguito " & i}
    End Function

    ''' <summary>
    ''' Opens an archive of the given rows, then exports it through the Esporta entry to a new file.
    ''' </summary>
    Private Shared Function Export(entry As String, extension As String, count As Integer) As String
        Dim file As String = TempFile(extension)
        ' The dialogs answer the Apri click with an archive of Row(1) to Row(count), then the
        ' export's save dialog with the new file's path.
        Using frm As New FrmVisualizzaXML(""), answers As New Dialogs(Archive(Enumerable.Range(1, count).Select(AddressOf Row).ToArray()), file)
            frm.Show()
            Click(frm, "Apri")
            Click(frm, entry)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub TestoWritesALinePerRow()
        Dim lines As String() = File.ReadAllLines(Export("Testo", ".txt", 2))
        ' The text export is one tab-separated line for the header and one per row.
        Assert.Equal({Captions, ShownValues(1), ShownValues(2)}.Select(Function(r) String.Join(vbTab, r)), lines)
    End Sub

    <Fact>
    Public Sub HtmlWritesOneTable()
        ' XDocument.Parse accepts only well-formed XML, so this also checks that the whole file
        ' parses as XML.
        Dim table As XElement = XDocument.Parse(File.ReadAllText(Export("Html", ".html", 2))).Descendants("table").Single()
        Dim rows = table.Elements("tr").Select(Function(tr) tr.Elements().Select(Function(c) c.Value).ToArray()).ToList()
        Assert.Equal({Captions, ShownValues(1), ShownValues(2)}, rows)
    End Sub

    <Fact>
    Public Sub ExcelWritesAWorkbook()
        Using fs As FileStream = File.OpenRead(Export("Excel", ".xls", 2))
            Dim sheet = New HSSFWorkbook(fs).GetSheetAt(0)
            ' LastRowNum is the zero-based index of the last row, so three rows give 2 and the
            ' range 0 to 2; StringCellValue works because every cell was written as text.
            Dim rows = Enumerable.Range(0, sheet.LastRowNum + 1).Select(Function(i) sheet.GetRow(i).Cells.Select(Function(c) c.StringCellValue).ToArray()).ToList()
            Assert.Equal({Captions, ShownValues(1), ShownValues(2)}, rows)
        End Using
    End Sub

    ''' <summary>
    ''' Walks a PDF content tree depth-first, yielding each string literal; a node that is neither
    ''' an operator nor a sequence gives Nothing for seq, so the loop runs zero times.
    ''' </summary>
    Private Shared Iterator Function Strings(content As CObject) As IEnumerable(Of String)
        If TypeOf content Is CString Then Yield CType(content, CString).Value
        Dim seq As CSequence = If(TypeOf content Is COperator, CType(content, COperator).Operands, TryCast(content, CSequence))
        For i = 0 To If(seq?.Count, 0) - 1
            For Each s In Strings(seq(i))
                Yield s
            Next
        Next
    End Function

    <Fact>
    Public Sub PdfWritesEveryRowOnAsManyPagesAsTheyNeed()
        ' Sixty rows plus the header at 14 points a line are more than one landscape page holds,
        ' so the export must start new pages.
        Dim doc = PdfReader.Open(Export("Pdf", ".pdf", 60), PdfDocumentOpenMode.ReadOnly)
        Assert.True(doc.PageCount > 1)
        Dim text As List(Of String) = doc.Pages.Cast(Of PdfSharpCore.Pdf.PdfPage)().SelectMany(Function(p) Strings(ContentReader.ReadContent(p))).ToList()
        Assert.Equal(Captions, text.Take(Captions.Length))
        For i = 1 To 60
            ' Every row's message must reach some page, whichever page it fell on.
            Assert.Contains("Accesso eseguito " & i, text)
        Next
    End Sub
End Class
