' Keeps a key/value configuration in an XML file where each key is a child element of the root and
' its value sits in the valore attribute. The constructor loads the file into an in-memory
' XmlDocument, or creates an empty one on disk, and every later read or write works on that
' document. When encryption is on, the file on disk stays encrypted between calls: each step
' decrypts it in place, does its work and encrypts it again, so DeCriptaFile and CriptaFile must
' always alternate.
Imports System.IO
Imports System.Xml

Public Class ConfigManager

	Private m_CreaBackup As Boolean
	Private m_Cripta As Boolean

	Private m_FileName As String
	Private xmldoc As XmlDocument

	Private Const ConfigSectionName As String = "configuration"
	Private Const ValueAttributeName As String = "valore"

	Private cry As New Crypto("configmanager")


	''' <summary>
	''' Costruisce inmemoria la struttura XML associata al file di configurazione se esiste, altrimenti la crea
	''' </summary>
	''' <param name="FileName">Nome file di configurazione</param>
	''' <param name="CreaBackup"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal FileName As String, ByVal CreaBackup As Boolean)
		Me.New(FileName, CreaBackup, False)
	End Sub

	''' <summary>
	''' Costruisce inmemoria la struttura XML associata al file di configurazione se esiste, altrimenti la crea
	''' </summary>
	''' <param name="FileName">Nome file di configurazione</param>
	''' <param name="CreaBackup"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal FileName As String, ByVal CreaBackup As Boolean, CriptaConfig As Boolean)
		m_FileName = FileName
		m_CreaBackup = CreaBackup
		Me.m_Cripta = CriptaConfig

		' A new file gets an XML declaration and an empty configuration root, so later lookups
		' always find the section element.
		xmldoc = New XmlDocument
		Dim fin As New System.IO.FileInfo(FileName)

		'Verifica le directory necessarie
		If Not fin.Exists Then
			If Not fin.Directory.Exists Then fin.Directory.Create()
			xmldoc.AppendChild(xmldoc.CreateXmlDeclaration("1.0", "utf-8", ""))
			xmldoc.AppendChild(xmldoc.CreateElement(ConfigSectionName))
			xmldoc.Save(m_FileName)
		Else
			' The encrypted form is Base64 text rather than XML, so the file has to be decrypted
			' in place before Load can parse it.
			If m_Cripta Then DeCriptaFile(m_FileName)
			xmldoc.Load(m_FileName)
		End If
		'Cripta
		If m_Cripta Then CriptaFile(m_FileName)


	End Sub


	Public Function LeggiValoreConfig(ByVal Chiave As String) As String
		Dim ret As String = String.Empty
		If m_Cripta Then DeCriptaFile(m_FileName)

		' Lookups search only the direct children of the document and then of the root, and take
		' the first element whose name matches; a missing key leaves the result as an empty
		' string.
		Dim nSezione As XmlElement = Me.TrovaNodo(ConfigSectionName, xmldoc)
		Dim n As XmlElement = Me.TrovaNodo(Chiave, nSezione)

		If n IsNot Nothing Then
			ret = n.Attributes(ValueAttributeName).Value
		End If
		If m_Cripta Then CriptaFile(m_FileName)

		Return ret
	End Function

	Public Sub SalvaConfig(ByVal Chiave As String, ByVal Valore As String)
		Dim nSezione As XmlElement = Me.TrovaNodo(ConfigSectionName, xmldoc)
		Dim n As XmlElement = Me.TrovaNodo(Chiave, nSezione)
		If n Is Nothing Then
			n = xmldoc.CreateElement(Chiave)
			n.SetAttribute(ValueAttributeName, Valore)
			nSezione.AppendChild(n)
		Else
			'e' cambiato il valore e quindi lo modifica
			n.Attributes(ValueAttributeName).Value = Valore
		End If

		' The backup copies the file as it stands before this save, which under encryption is the
		' previous encrypted content.
		If m_CreaBackup Then CreaBackup()
		xmldoc.Save(m_FileName)
		'Cripta
		If m_Cripta Then CriptaFile(m_FileName)

	End Sub

	Private Sub CreaBackup()
		Try
			' File.Delete does nothing when no .bak exists; any failure is swallowed so a failed
			' backup never stops the save.
			Dim FileBack As String = m_FileName & ".bak"
			File.Delete(FileBack)
			File.Copy(m_FileName, FileBack)
		Catch ex As Exception

		End Try

	End Sub

	Private Function TrovaNodo(ByVal NomeNodo As String, ByVal nd As XmlNode) As XmlElement
		Dim ret As XmlNode = Nothing

		For Each n As XmlNode In nd.ChildNodes
			If n.Name = NomeNodo Then
				ret = n
				Exit For
			End If
		Next

		Return ret
	End Function

#Region "metodi per crittazione"
	''' <summary>
	''' Reads the whole file and overwrites it with the encrypted Base64 text; two calls in a row
	''' encrypt twice, and DeCriptaFile then undoes only one layer.
	''' </summary>
	Public Sub CriptaFile(ByVal fn As String)
		Dim strText As String = String.Empty
		Dim myR As New StreamReader(fn)
		strText = myR.ReadToEnd
		myR.Close()
		myR.Dispose()

		Dim strCri As String = cry.EncryptData(strText)
		Dim myW As New StreamWriter(fn)
		myW.Write(strCri)
		myW.Close()
		myW.Dispose()
	End Sub
	Public Sub DeCriptaFile(ByVal fn As String)
		Dim strText As String = String.Empty
		Dim myR As New StreamReader(fn)
		strText = myR.ReadToEnd
		myR.Close()
		myR.Dispose()

		Dim strCri As String = cry.DecryptData(strText)

		Dim myW As New StreamWriter(fn)
		myW.Write(strCri)
		myW.Close()
		myW.Dispose()
	End Sub


#End Region



End Class
