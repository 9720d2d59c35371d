Imports System.IO
Imports System.Xml


''' <summary>
''' IN
''' Classe Traduzione
''' </summary>
''' <remarks></remarks>
Public Class TranslateManager
    Dim m_CreaBackup As Boolean
    Dim m_Cripta As Boolean
    Dim m_FileName As String
    Dim xmldoc As XmlDocument = Nothing

    ' translate/add[@chiave="Lingua"]
    Private Const ConfigSectionName As String = "translate" 'La radice
    Private Const ValueAttributeName As String = "valore" 'L'attributo

    ''' <summary>
    ''' Traduzione Classe
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="CreaBackup"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal FileName As String, ByVal CreaBackup As Boolean)
        m_FileName = FileName
        m_CreaBackup = CreaBackup

        xmldoc = New XmlDocument()

        Dim file = New FileInfo(FileName)
        If Not file.Exists Then
            If Not file.Directory.Exists Then
                file.Directory.Create()
            End If
            xmldoc.AppendChild(xmldoc.CreateXmlDeclaration("1.0", "utf-8", ""))
            xmldoc.AppendChild(xmldoc.CreateElement(ConfigSectionName))
            xmldoc.Save(m_FileName)
        Else
            xmldoc.Load(m_FileName)
        End If

    End Sub

    ''' <summary>
    ''' Legge Valore
    ''' </summary>
    ''' <param name="Chiave"></param>
    ''' <param name="lang"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LeggiValore(ByVal Chiave As String, lang As String) As String
        Dim tmp As String = String.Empty

        'Prendiamo la lista delle chiavi
        Dim trad As XmlElement = TrovaNodo(ConfigSectionName, xmldoc)
        'Cerchiamo di trovare l'elemento da aggiornare ...
        Dim xnode As XmlElement = TrovaNodo(Chiave, trad)

        If Not xnode Is Nothing AndAlso xnode.Attributes(lang) IsNot Nothing Then
            tmp = xnode.Attributes(lang).Value
        End If
        Return tmp

    End Function
    ''' <summary>
    ''' Creazione Backup
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreaBackup()
        Try
            Dim backupFile As String = m_FileName + ".bak"
            'Cancelliamo eventuali copie esistenti
            File.Delete(backupFile)
            'Fra tutte le copie che facciamo ...
            File.Copy(m_FileName, backupFile)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Trova Nodo ...
    ''' </summary>
    ''' <param name="NomeNodo"></param>
    ''' <param name="nd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TrovaNodo(ByVal NomeNodo As String, ByVal nd As XmlNode) As XmlElement

        Dim nodo As XmlNode = Nothing

        For Each xn As XmlNode In nd.ChildNodes
            If xn.Name = NomeNodo Then
                nodo = xn
                Exit For
            End If
        Next

        Return nodo

    End Function
End Class
