Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports BlogXmlViewer

''' <summary>
''' Drives the window as a user does: the bar items and the grid as they show on screen, the program
''' started as Sub Main starts it, and the dialogs that a click opens answered from a timer.
''' </summary>
Friend Module Ui
    Friend ReadOnly Fields As String() = {"IDEvent", "Category", "Type", "Source", "Host", "User", "Message", "Name", "Date", "IsLogin", "IsAdmin", "NomeAdmin"}

    ''' <summary>
    ''' The values of a plain archive row, before they are encrypted.
    ''' </summary>
    Friend Function Row(i As Integer) As String()
        Return {"10" & i, "Sicurezza", "Info", "Login", "PC-0" & i, "mario", "Accesso eseguito " & i, "Archivio", "15/12/2026 12.30." & (i Mod 60).ToString("00"), "True", "False", "admin"}
    End Function

    ''' <summary>
    ''' Writes an archive as the logger does: one element per field, each value encrypted with CryXml.
    ''' </summary>
    Friend Function Archive(ParamArray rows As String()()) As String
        Dim t As New DataTable("Evento")
        For Each f In Fields
            t.Columns.Add(f)
        Next
        For Each r In rows
            t.Rows.Add(r.Select(Function(v) CObj(Globals.CryXml.EncryptData(v))).ToArray())
        Next
        Dim ds As New DataSet("Archivio")
        ds.Tables.Add(t)
        Dim file As String = TempFile(".xml")
        ds.WriteXml(file)
        Return file
    End Function

    Friend Function TempFile(extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function

    Friend Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Function Items(list As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return list.Cast(Of ToolStripItem)().SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ''' <summary>
    ''' Every item of the bars, with the entries of their drop-downs.
    ''' </summary>
    Friend Function BarItems(frm As Form) As List(Of ToolStripItem)
        Return AllControls(frm).OfType(Of ToolStrip)().SelectMany(Function(s) Items(s.Items)).ToList()
    End Function

    Friend Sub Click(frm As Form, caption As String)
        BarItems(frm).Single(Function(i) i.Text = caption).PerformClick()
    End Sub

    Friend Function Grid(frm As Form) As DataGridView
        Return AllControls(frm).OfType(Of DataGridView)().Single()
    End Function

    Friend Function ShownColumns(frm As Form) As List(Of DataGridViewColumn)
        Return Grid(frm).Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
    End Function

    ''' <summary>
    ''' The rows as the grid shows them, each value as shown, separated by "|".
    ''' </summary>
    Friend Function ShownRows(frm As Form) As List(Of String)
        Dim cols = ShownColumns(frm)
        Return Grid(frm).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", cols.Select(Function(c) r.Cells(c.Index).FormattedValue))).ToList()
    End Function

    ''' <summary>
    ''' Starts the program as Sub Main does; once the window shows, runs the check on it, then Esci.
    ''' </summary>
    Friend Sub RunProgram(check As Action(Of FrmVisualizzaXML))
        Dim failure As ExceptionDispatchInfo = Nothing
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim frm = Application.OpenForms.OfType(Of FrmVisualizzaXML)().FirstOrDefault()
                                   If frm Is Nothing OrElse Not frm.Visible Then Return
                                   t.Stop()
                                   Try
                                       check(frm)
                                   Catch ex As Exception
                                       failure = ExceptionDispatchInfo.Capture(ex)
                                   End Try
                                   Click(frm, frm.BarEsci.Caption)
                               End Sub
            t.Start()
            Program.Main()
        End Using
        failure?.Throw()
    End Sub
End Module

''' <summary>
''' While it lives, answers each file dialog with the next of its file names and closes each message
''' box, keeping its text.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Private ReadOnly m_Timer As New Timer With {.Interval = 100}
    Private ReadOnly m_FileNames As Queue(Of String)
    Friend ReadOnly Messages As New List(Of String)

    Friend Sub New(ParamArray fileNames As String())
        m_FileNames = New Queue(Of String)(fileNames)
        AddHandler m_Timer.Tick, AddressOf Answer
        m_Timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.Close()
                Case "DialogForm"
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = m_FileNames.Dequeue()
                    CType(f.AcceptButton, Button).PerformClick()
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
