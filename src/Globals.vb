Imports System.IO
Imports System.Text
Imports System.Resources
Imports System.Threading
Imports System.Xml

''' <summary>
''' IN
''' Varie Utilities
''' </summary>
''' <remarks></remarks>
Public Class Globals
    'Variabili Globali Generali
#Region "Configurazione"

    'Dichiariamo il file di configurazione e le sue chiavi
    Public Shared FileConfigurazione As String = My.Application.Info.DirectoryPath & "\config.xml"
    'Se vogliamo avere dei backup del file di configurazione
    Private Shared CR As New ConfigManager(FileConfigurazione, True, False)


    'Dichiariamo il file di configurazione e le sue chiavi
    Public Shared FileTraduzione As String = My.Application.Info.DirectoryPath & "\translate.xml"
    'Se vogliamo avere dei backup del file di configurazione
    Private Shared TR As New TranslateManager(FileTraduzione, False)
#End Region

#Region "Inizializzazione maschera"
    ''' <summary>
    ''' Traduci
    ''' </summary>
    ''' <param name="chiave"></param>
    ''' <param name="lang"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Traduci(chiave As String, lang As String) As String
        Dim tmpStringa As String = String.Empty
        tmpStringa = IfNull(TR.LeggiValore(chiave.ToLower, lang), "")
        Return tmpStringa
    End Function
#End Region


#Region "PROPERTIES"
    ''' <summary>
    ''' Lingua
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property LinguaAttiva As String
        Get
            Dim lt As String
            Try
                lt = IfNull(Cry.DecryptData(CR.LeggiValoreConfig("Lingua")), "xx")
            Catch ex As Exception
                lt = "xx"
            End Try

            Return lt
        End Get
        Set(value As String)
            value = Cry.EncryptData(value)
            CR.SalvaConfig("Lingua", value)
        End Set
    End Property
    ''' <summary>
    ''' SkinUtente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property SkinUtente As String
        Get
            Return IfNull(CR.LeggiValoreConfig("SkinUtente"), "Seven")
        End Get
        Set(value As String)
            CR.SalvaConfig("SkinUtente", value)
        End Set
    End Property
#End Region

    Public Shared Cry As New Crypto("<CONFIG_CRYPTO_KEY>")
    Public Shared CryXml As New Crypto("<XML_CRYPTO_KEY>")
    Public Shared CryCloud As New Crypto("<CLOUD_CRYPTO_KEY>")
    ' Built on first use: a ConnSQL creates an OleDbConnection, which throws where OLE DB is missing (Mono).
    Private Shared ReadOnly LazyConnCloud As New Lazy(Of ConnSQL)(Function() New ConnSQL("Provider=SQLOLEDB.1;Password=" & CryCloud.DecryptData("") & ";Persist Security Info=True;User ID=" & CryCloud.DecryptData("") & "@logserver;Initial Catalog=dblogger;Encrypt=True;Data Source=tcp:logserver.example,1433;TrustServerCertificate=False;MultipleActiveResultSets=False"))
    Public Shared ReadOnly Property ConnCloud As ConnSQL
        Get
            Return LazyConnCloud.Value
        End Get
    End Property


    Public Shared Discovering As Boolean = False
    Friend NotInheritable Class Utente

        Friend Shared Property IDUtente() As Integer
        Friend Shared Property NomeUtente() As String = String.Empty
        Friend Shared Property Amministratore() As Boolean
        Friend Shared Property UserMail As String = String.Empty


    End Class


    'Funzioni

    ''' <summary>
    ''' Decripta Dataset
    ''' </summary>
    ''' <param name="fn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeCriptaDsPna(fn As String) As DataSet
        Dim rd As New StreamReader(fn, Encoding.UTF8)
        Dim tex As String = rd.ReadToEnd()
        rd.Close()
        rd.Dispose()

        Dim tmptempFile As String = Path.GetTempFileName
        Dim ds As New DataSet()
        ' The decrypted text is deleted even when decryption or reading fails.
        Try
            Using wt As New StreamWriter(tmptempFile)
                wt.Write(Globals.CryXml.DecryptData(tex))
            End Using
            Dim settings As New XmlReaderSettings()
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using xr As XmlReader = XmlReader.Create(tmptempFile, settings)
                ds.ReadXml(xr)
            End Using
        Finally
            File.Delete(tmptempFile)
        End Try
        Return ds
    End Function


    ''' <summary>
    ''' Cerca Stringa
    ''' </summary>
    ''' <param name="messaggio"></param>
    ''' <param name="voce"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CercaInMessaggio(ByVal messaggio As String, ByVal voce As String, ByVal chiave As String) As String
        Dim validkey As Boolean
        Dim tmpmessaggio As String = String.Empty
        validkey = messaggio.ToLower.Contains(voce)
        If validkey Then
            Dim pos As Integer = messaggio.ToLower.IndexOf(voce)
            Dim tmptext As String = messaggio.ToLower.Substring(pos)
            Dim tmpS1 As String = GetStringa(tmptext, vbCr)
            tmpmessaggio = GetStringaLeft(tmpS1, chiave)
            If tmpmessaggio = "" Then
                tmpmessaggio = tmptext
            End If

        End If
        Return tmpmessaggio
    End Function

#Region "GESTIONE TIPO DI DATO"
    ''' <summary>
    ''' IfNull Function
    ''' </summary>
    ''' <param name="valore"></param>
    ''' <param name="valorenull"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IfNull(ByVal valore As Object, Optional ByVal valorenull As String = "") As String

        If valore Is Nothing OrElse valore Is DBNull.Value OrElse valore.ToString() = String.Empty Then Return valorenull
        Return valore.ToString()
    End Function
    ''' <summary>
    ''' Esiste Txt
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EsisteTXT(txt As Object) As Boolean
        If txt Is Nothing OrElse txt Is DBNull.Value OrElse txt.ToString().Trim().Length = 0 OrElse txt.ToString = "0" Then
            Return False
        Else
            Return True
        End If


    End Function

#End Region

#Region "GESTIONE STRINGHE"
    ''' <summary>
    ''' Restituisce la stringa compresa subito prima del carattere passato come parametro
    ''' </summary>
    ''' <param name="testo">Come indicato nella descrizione della funzione</param>
    ''' <param name="FinoA">Carattere finale</param>
    ''' <returns>Come indicato nella descrizione della funzione</returns>
    ''' <remarks>Una stringa è composta da un insieme di singoli caratteri</remarks>
    Public Shared Function GetStringa(ByVal testo As String, ByVal FinoA As String) As String
        Dim Punt, Lung As Integer
        Dim car, app As String
        If testo = "" Then Return ""
        If FinoA = "" Then Return ""
        Punt = 1
        Lung = Len(testo)
        app = ""
        car = Mid(testo, Punt, 1)

        While Punt <= Lung And car <> FinoA  'Inizia a leggere ogni singolo carattere della stringa
            car = Mid(testo, Punt, 1)        'finchè non raggiunge quello specificato come parametro
            If car <> FinoA Then app = app & car
            Punt = Punt + 1

        End While
        GetStringa = app
    End Function

    Public Shared Function GetStringaLeft(ByVal testo As String, ByVal FinoA As String) As String
        Dim Punt, Lung As Integer
        Dim car, app As String
        If testo = "" Then Return ""
        If FinoA = "" Then Return ""
        Punt = 1
        Lung = Len(testo)
        app = ""
        car = Mid(testo, Lung, 1)

        While Lung >= Punt And car <> FinoA  'Inizia a leggere ogni singolo carattere della stringa
            car = Mid(testo, Lung, 1)        'finchè non raggiunge quello specificato come parametro
            If car <> FinoA Then app = car & app
            Lung = Lung - 1

        End While
        GetStringaLeft = app
    End Function

    Public Shared Function PreparaStringaDB(ByVal inp As String) As String
        Return inp.Replace("'", "''").Replace(",", ".").Trim
    End Function


    ''' <summary>
    ''' Carica Lettere
    ''' </summary>
    ''' <param name="ix"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function CaricaLettere(ix As Integer) As String
        Dim tmpC As String = "ABCDEFGHILMNOPQRSTUVZ"
        Return (Mid(tmpC, ix, 1))
    End Function

#End Region
#Region "LINGUA"
    Public Shared Sub ChangeLanguage(ByVal language As String)
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture(language)
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.CreateSpecificCulture(language)
    End Sub
#End Region

#Region "Gestione Log"
    Public Shared Sub ScriviLogEx(ByVal exT As String)
        Dim oWrite As System.IO.StreamWriter
        Dim ScriviIn As String = String.Format("{0}\reg.log", My.Application.Info.DirectoryPath)

        If Not System.IO.File.Exists(ScriviIn) Then
            oWrite = System.IO.File.CreateText(ScriviIn)
        Else
            oWrite = System.IO.File.AppendText(ScriviIn)
        End If
        oWrite.WriteLine(DateTime.Now.ToString() & " - " & exT)
        oWrite.Flush()
        oWrite.Close()
    End Sub
#End Region

End Class
