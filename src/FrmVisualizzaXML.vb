' Shows event records read from an XML file in a bound grid and exports them. The constructor
' translates the captions and builds the typed table `data`, binding it as GC's DataSource.
' Opening a file or refreshing clears that table and then calls Apri. Apri runs every stored field
' through CryXml.DecryptData and appends the results as rows. The grid layout is restored on load
' from StartupPath\Layout\VistaGriglia.xml and saved back to the same file on close.
Imports LTP.ExceptionHandler.ExtendedMsg

Public Class FrmVisualizzaXML
    Public Sub New(Intestatario As String)
        InitializeComponent()

        ''LINGUA
        If LinguaAttiva = "it" Then
            ChangeLanguage("IT-it")
        Else
            ChangeLanguage("EN-en")
        End If

        ''-----------textEx-------------
        Me.Text = Traduci("visualizzaxml.frmvisualizzaxml.text", LinguaAttiva)
        BarEsci.Caption = Traduci("visualizzaxml.esci.text", LinguaAttiva)
        BarEsci.Hint = Traduci("visualizzaxml.esci.hint", LinguaAttiva)
        BarApri.Caption = Traduci("visualizzaxml.apri.text", LinguaAttiva)
        BarApri.Hint = Traduci("visualizzaxml.apri.hint", LinguaAttiva)
        BarEsporta.Caption = Traduci("visualizzaxml.esporta.text", LinguaAttiva)
        BarEsporta.Hint = Traduci("visualizzaxml.esporta.hint", LinguaAttiva)
        BarRefresh.Hint = Traduci("visualizzaxml.refresh.hint", LinguaAttiva)
        BarTesto.Caption = Traduci("visualizzaxml.testo.text", LinguaAttiva)
        BarAggiorna.Caption = Traduci("visualizzaxml.aggiorna.text", LinguaAttiva)
        colDATA.Caption = Traduci("visualizzaxml.data.text", LinguaAttiva)
        colEvento.Caption = Traduci("visualizzaxml.idevento.text", LinguaAttiva)
        colCATEGORIA.Caption = Traduci("visualizzaxml.categoria.text", LinguaAttiva)
        colTIPO.Caption = Traduci("visualizzaxml.tipo.text", LinguaAttiva)
        colORIGINE.Caption = Traduci("visualizzaxml.origine.text", LinguaAttiva)
        colUTENTE.Caption = Traduci("visualizzaxml.utente.text", LinguaAttiva)
        colMESSAGGIO.Caption = Traduci("visualizzaxml.messaggio.text", LinguaAttiva)
        BarMessaggio.Caption = Traduci("visualizzaxml.barmessaggio.text", LinguaAttiva)
        ''------------------------------

        Try
            data = New DataTable("ColumnsTable")
            ' Apri fills rows with Rows.Add by position, so the order of these AddColumn calls
            ' must match the order of the values passed there.
            data.BeginInit()
            AddColumn(data, "IDEvent", System.Type.GetType("System.String"))
            AddColumn(data, "Category", System.Type.GetType("System.String"))
            AddColumn(data, "Type", System.Type.GetType("System.String"))
            AddColumn(data, "Source", System.Type.GetType("System.String"))
            AddColumn(data, "Host", System.Type.GetType("System.String"))
            AddColumn(data, "User", System.Type.GetType("System.String"))
            AddColumn(data, "Message", System.Type.GetType("System.String"))
            AddColumn(data, "Name", System.Type.GetType("System.String"))
            ' Date and the two flags are typed, so Rows.Add converts the decrypted strings into
            ' DateTime and Boolean and throws on text it cannot convert.
            AddColumn(data, "Date", System.Type.GetType("System.DateTime"))
            AddColumn(data, "IsLogin", System.Type.GetType("System.Boolean"))
            AddColumn(data, "IsAdmin", System.Type.GetType("System.Boolean"))
            AddColumn(data, "NomeAdmin", System.Type.GetType("System.String"))
            data.EndInit()
            GC.DataSource = data
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

#Region "Variabili"
    ''' <summary>
    ''' Starting folder for every export dialog; opening a file reads the documents folder directly
    ''' instead.
    ''' </summary>
    Dim path As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
    ''' <summary>
    ''' Remembers the last opened file so refresh can reload it; it stays empty until a file has
    ''' been opened.
    ''' </summary>
    Dim NomeFile As String = String.Empty
    Dim data As DataTable = Nothing
#End Region

    ''' <summary>
    ''' The caption is the same as the column name, so headers stay in English until the grid
    ''' captions set above are used.
    ''' </summary>
    Private Sub AddColumn(data As DataTable, name As String, type As Type)
        Dim column As New DataColumn(name, type)
        column.Caption = name
        data.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Apri appends rows and never clears them, so callers must clear `data` first or a reload will
    ''' duplicate every record. An empty path does nothing, which lets refresh run safely before any
    ''' file has been opened.
    ''' </summary>
    Private Sub Apri(n As String)
        Try
            If n <> "" Then
                Dim ds As New DataSet

                ds.ReadXml(n)
                ' Only the first table of the XML is read. A file with no tables, or a row missing
                ' one of these columns, throws, and the error is shown by the Catch below.
                For i = 0 To ds.Tables.Item(0).Rows.Count - 1
                    Dim IDEvento As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("IDEvent").ToString)
                    Dim Categoria As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Category").ToString)
                    Dim Tipo As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Type").ToString)
                    Dim Origine As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Source").ToString)
                    Dim PC As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Host").ToString)
                    Dim Utente As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("User").ToString)
                    Dim Messaggio As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Message").ToString)
                    Dim Aree As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Name").ToString)
                    Dim DataEvento As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("Date").ToString)
                    Dim IsLogin As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("IsLogin").ToString)
                    Dim IsAdmin As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("IsAdmin").ToString)
                    Dim NomeAdmin As String = CryXml.DecryptData(ds.Tables.Item(0).Rows(i)("NomeAdmin").ToString)

                    ' Every dot in the date becomes a colon, so "12.30.45" arrives in the Date
                    ' column as "12:30:45". CBool accepts "True" or "False". If a row fails, the
                    ' rows already added stay in the table.
                    data.Rows.Add(IDEvento, Categoria, Tipo, Origine, PC, Utente, Messaggio, Aree, DataEvento.Replace(".", ":"), CBool(IsLogin), CBool(IsAdmin), NomeAdmin)
                Next
                GC.DataSource = data
                GV.BestFitColumns()
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarApri_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarApri.ItemClick
        Try
            OFD.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            OFD.Filter = "File XML|*.xml"

            If OFD.ShowDialog = DialogResult.OK Then
                NomeFile = OFD.FileName
                ' The table is cleared only after OK, so cancelling the dialog keeps the current
                ' records.
                If data IsNot Nothing Then data.Rows.Clear()
                Apri(NomeFile)
            End If

        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarExcel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarExcel.ItemClick
        Try
            SFD.InitialDirectory = path
            SFD.Filter = "File Excel|*.xls"
            If SFD.ShowDialog() = DialogResult.OK Then
                ' Exports what GV currently shows, then Process.Start opens the saved file with
                ' the program the shell links to that extension.
                Me.GV.ExportToXls(SFD.FileName)
                Process.Start(SFD.FileName)
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarHtml_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarHtml.ItemClick
        Try
            SFD.InitialDirectory = path
            SFD.Filter = "File Html|*.html"
            If SFD.ShowDialog() = DialogResult.OK Then
                Me.GV.ExportToHtml(SFD.FileName)
                Process.Start(SFD.FileName)
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarPdf_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarPdf.ItemClick
        Try
            SFD.InitialDirectory = path
            SFD.Filter = "File PDF|*.pdf"
            If SFD.ShowDialog() = DialogResult.OK Then
                Me.GV.ExportToPdf(SFD.FileName)
                Process.Start(SFD.FileName)
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarTesto_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarTesto.ItemClick
        Try
            SFD.InitialDirectory = path
            SFD.Filter = "File Text|*.txt"
            If SFD.ShowDialog() = DialogResult.OK Then
                Me.GV.ExportToText(SFD.FileName)
                Process.Start(SFD.FileName)
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub BarEsci_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarEsci.ItemClick
        ' When the form was shown with ShowDialog, setting DialogResult closes it and hands Cancel
        ' back to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BarRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarRefresh.ItemClick
        ' Re-reads the same file so that changes to it on disk appear; with no file opened yet,
        ' this only empties the grid.
        If data IsNot Nothing Then data.Rows.Clear()
        Apri(NomeFile)
    End Sub
    Private Sub FrmVisualizzaXML_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The layout saved here is the one Load restores next time. Load creates the Layout
        ' folder, so this save has a folder to write into.
        GV.SaveLayoutToXml(Application.StartupPath & "\Layout\VistaGriglia.xml")
        My.Settings.Save()
    End Sub

    Private Sub FrmVisualizzaXML_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BarMan.LargeIcons = True
        Try
            ' Both steps share one Try, so a failure to create the folder also skips restoring the
            ' layout, and the grid keeps its default layout.
            If Not IO.Directory.Exists(Application.StartupPath & "\Layout") Then IO.Directory.CreateDirectory(Application.StartupPath & "\Layout")
            If IO.File.Exists(Application.StartupPath & "\Layout\VistaGriglia.xml") Then GV.RestoreLayoutFromXml(Application.StartupPath & "\Layout\VistaGriglia.xml")
        Catch ex As Exception
            ShowError(ex.Message)
        End Try

    End Sub

    Private Sub BarAggiorna_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarAggiorna.ItemClick
        Try
            ' Any exception that escapes UpdateInteractive is reported through ShowError, like
            ' every other action on this form.
            UpLife.UpdateInteractive(Me, Kjs.AppLife.Update.Controller.ErrorDisplayLevel.ShowExceptionMessage)
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub GC_Click(sender As Object, e As EventArgs) Handles GC.Click

    End Sub

    Private Sub BarMessaggio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarMessaggio.ItemClick

    End Sub
End Class
