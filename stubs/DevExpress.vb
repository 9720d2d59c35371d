' Stand-in for the DevExpress WinForms controls that FrmVisualizzaXML uses; no registry serves
' DevExpress. Bars are shown as tool strips and the grid as a DataGridView. What the designer sets
' beyond that (icons, options, tooltips, repository items, the Xtra dialogs) is only held as set.
Imports System.Drawing
Imports NPOI.HSSF.UserModel
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

Namespace DevExpress.Utils
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of ToolTipItem)
    End Class

    Public Class ToolTipItem
        Public Property Text As String
        Public Property LeftIndent As Integer
    End Class

    Public Class ToolTipTitleItem
        Inherits ToolTipItem
    End Class
End Namespace

Namespace DevExpress.Utils.Svg
    Public Class SvgImage
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class XtraForm
        Inherits Form
        Public ReadOnly Property IconOptions As New FormIconOptions(Me)
    End Class

    Public Class FormIconOptions
        Private ReadOnly m_Form As Form

        Public Sub New(form As Form)
            m_Form = form
        End Sub

        Public Property ShowIcon As Boolean
            Get
                Return m_Form.ShowIcon
            End Get
            Set(value As Boolean)
                m_Form.ShowIcon = value
            End Set
        End Property
    End Class

    Public Class XtraFileDialog
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property FileName As String
    End Class

    Public Class XtraOpenFileDialog
        Inherits XtraFileDialog

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class XtraSaveFileDialog
        Inherits XtraFileDialog

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Implements ISupportInitialize

        Public Property Name As String
        Public Property AutoHeight As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemMemoExEdit
        Inherits RepositoryItem
    End Class
End Namespace

Namespace DevExpress.XtraGrid
    ''' <summary>
    ''' Shows its DataSource in a DataGridView; the columns come from the GridView bound to it.
    ''' </summary>
    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}

        Private m_Dragged As DataGridViewColumn
        Private m_DraggedWidth As Integer

        Public Sub New()
            Controls.Add(Grid)
            AddHandler Grid.MouseDown, AddressOf HeaderDown
            AddHandler Grid.MouseUp, AddressOf HeaderUp
        End Sub

        ''' <summary>
        ''' Mono's DataGridView re-sorts its columns at each DisplayIndex set and leaves ties in no
        ''' fixed order: each column moved past the end in turn leaves them in the order given.
        ''' </summary>
        Friend Sub ShowInOrder(order As IEnumerable(Of DataGridViewColumn))
            For Each c In order
                c.DisplayIndex = Grid.Columns.Count
            Next
        End Sub

        ' Mono's DataGridView does not move a column by its header: a header dropped on another
        ' takes its place.
        Private Function HeaderAt(e As MouseEventArgs) As DataGridViewColumn
            Dim hit As DataGridView.HitTestInfo = Grid.HitTest(e.X, e.Y)
            Return If(hit.Type = DataGridViewHitTestType.ColumnHeader, Grid.Columns(hit.ColumnIndex), Nothing)
        End Function

        Private Sub HeaderDown(sender As Object, e As MouseEventArgs)
            m_Dragged = HeaderAt(e)
            If m_Dragged IsNot Nothing Then m_DraggedWidth = m_Dragged.Width
        End Sub

        Private Sub HeaderUp(sender As Object, e As MouseEventArgs)
            Dim target As DataGridViewColumn = HeaderAt(e)
            ' A width that changed on the way was a resize, not a move.
            If m_Dragged IsNot Nothing AndAlso target IsNot Nothing AndAlso target IsNot m_Dragged AndAlso m_Dragged.Width = m_DraggedWidth Then
                Dim order As List(Of DataGridViewColumn) = (From c As DataGridViewColumn In Grid.Columns Order By c.DisplayIndex).ToList()
                order.Remove(m_Dragged)
                order.Insert(target.DisplayIndex, m_Dragged)
                ShowInOrder(order)
            End If
            m_Dragged = Nothing
        End Sub

        Public Property MainView As Views.Base.BaseView
        Public ReadOnly Property RepositoryItems As New List(Of XtraEditors.Repository.RepositoryItem)
        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)

        ''' <summary>
        ''' AutoGenerateColumns is off, so a source bound to a grid whose view has no columns shows
        ''' none, where DevExpress creates columns from the source's fields.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return Grid.DataSource
            End Get
            Set(value As Object)
                Grid.DataSource = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    ''' <summary>
    ''' Only Contains, out of DevExpress's several conditions such as Like, Equals and BeginsWith.
    ''' </summary>
    Public Enum AutoFilterCondition
        Contains
    End Enum

    ''' <summary>
    ''' Each property writes through to the DataGridView column that shows it.
    ''' </summary>
    Public Class GridColumn
        Friend ReadOnly Col As DataGridViewColumn = New DataGridViewTextBoxColumn()
        Private m_VisibleIndex As Integer = -1

        Public Property Caption As String
            Get
                Return Col.HeaderText
            End Get
            Set(value As String)
                Col.HeaderText = value
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return Col.DataPropertyName
            End Get
            Set(value As String)
                Col.DataPropertyName = value
            End Set
        End Property

        Public Property Name As String
            Get
                Return Col.Name
            End Get
            Set(value As String)
                Col.Name = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Col.Visible
            End Get
            Set(value As Boolean)
                Col.Visible = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return Col.Width
            End Get
            Set(value As Integer)
                Col.Width = value
            End Set
        End Property

        ''' <summary>
        ''' Held as set until the view puts the column in the grid; then its display position there.
        ''' </summary>
        Public Property VisibleIndex As Integer
            Get
                Return If(Col.DataGridView Is Nothing, m_VisibleIndex, Col.DisplayIndex)
            End Get
            Set(value As Integer)
                ' Unlike DevExpress, where a VisibleIndex of -1 hides the column and a new value
                ' moves it at once, a value set here after the view's EndInit changes nothing
                ' shown; before it, the default -1 only sorts the column first.
                m_VisibleIndex = value
            End Set
        End Property

        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property OptionsFilter As New OptionsColumnFilter
        Public Property ColumnEdit As XtraEditors.Repository.RepositoryItem
    End Class

    ''' <summary>
    ''' AllowEdit and ReadOnly reach the grid only once, at the view's EndInit; a later change has
    ''' no effect here, unlike DevExpress, where it applies at once.
    ''' </summary>
    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class OptionsColumnFilter
        Public Property AutoFilterCondition As AutoFilterCondition
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String
        Public Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public MustOverride Sub EndInit() Implements ISupportInitialize.EndInit
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridView
        Inherits Base.BaseView

        ''' <summary>
        ''' A plain list, not DevExpress's column collection: a column added after EndInit is never
        ''' put in the grid, and members such as AddVisible are absent.
        ''' </summary>
        Public ReadOnly Property Columns As New List(Of Columns.GridColumn)
        Public ReadOnly Property OptionsLayout As New OptionsLayoutGrid
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsView As New GridOptionsView

        ''' <summary>
        ''' Puts the columns in the grid, in VisibleIndex order.
        ''' </summary>
        Public Overrides Sub EndInit()
            Dim order As List(Of DataGridViewColumn) = (From c In Columns Order By c.VisibleIndex Select c.Col).ToList()
            For Each c In Columns
                GridControl.Grid.Columns.Add(c.Col)
                c.Col.ReadOnly = c.OptionsColumn.ReadOnly OrElse Not c.OptionsColumn.AllowEdit
            Next
            GridControl.ShowInOrder(order)
        End Sub

        Public Sub BestFitColumns()
            GridControl.Grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        ''' <summary>
        ''' Writes only each column's name, position, visibility and width, in a layout of its own
        ''' rather than DevExpress's serialized format, and ignores OptionsLayout; a file written by
        ''' the real control has no column elements, so RestoreLayoutFromXml applies nothing from
        ''' it.
        ''' </summary>
        Public Sub SaveLayoutToXml(xmlFile As String)
            Call New XElement("layout", From c In Columns Select New XElement("column", New XAttribute("name", c.Name), New XAttribute("visibleIndex", c.VisibleIndex), New XAttribute("visible", c.Visible), New XAttribute("width", c.Width))).Save(xmlFile)
        End Sub

        Public Sub RestoreLayoutFromXml(xmlFile As String)
            Dim order As New List(Of DataGridViewColumn)
            For Each e In XElement.Load(xmlFile).Elements("column").OrderBy(Function(x) CInt(x.@visibleIndex))
                Dim c As Columns.GridColumn = Columns.Find(Function(x) x.Name = e.@name)
                If c Is Nothing Then Continue For
                c.Visible = CBool(e.@visible)
                c.Width = CInt(e.@width)
                order.Add(c.Col)
            Next
            GridControl.ShowInOrder(order)
        End Sub

#Region "Esportazioni: le colonne visibili nel loro ordine, e i valori come la griglia li mostra"
        Private Function ShownColumns() As List(Of DataGridViewColumn)
            Return (From c As DataGridViewColumn In GridControl.Grid.Columns Where c.Visible Order By c.DisplayIndex).ToList()
        End Function

        Private Function ShownRows() As List(Of String())
            Dim cols As List(Of DataGridViewColumn) = ShownColumns()
            Dim rows As New List(Of String()) From {cols.Select(Function(c) c.HeaderText).ToArray()}
            For Each r As DataGridViewRow In GridControl.Grid.Rows
                rows.Add(cols.Select(Function(c) CStr(r.Cells(c.Index).FormattedValue)).ToArray())
            Next
            Return rows
        End Function

        Public Sub ExportToText(filePath As String)
            File.WriteAllLines(filePath, ShownRows().Select(Function(r) String.Join(vbTab, r)))
        End Sub

        Public Sub ExportToHtml(filePath As String)
            Dim table As New XElement("table", New XAttribute("border", 1), ShownRows().Select(Function(r, i) New XElement("tr", r.Select(Function(v) New XElement(If(i = 0, "th", "td"), v)))))
            File.WriteAllText(filePath, "<!DOCTYPE html>" & vbLf & New XElement("html", New XElement("head", New XElement("meta", New XAttribute("charset", "utf-8")), New XElement("title", Name)), New XElement("body", table)).ToString())
        End Sub

        ''' <summary>
        ''' Every cell, the header row included, is written as the text the grid shows, with no
        ''' column widths or appearance, unlike DevExpress, which carries those over.
        ''' </summary>
        Public Sub ExportToXls(filePath As String)
            Dim book As New HSSFWorkbook()
            Dim sheet = book.CreateSheet(Name)
            Dim rows As List(Of String()) = ShownRows()
            For i = 0 To rows.Count - 1
                Dim row = sheet.CreateRow(i)
                For j = 0 To rows(i).Length - 1
                    row.CreateCell(j).SetCellValue(rows(i)(j))
                Next
            Next
            Using fs As FileStream = File.Create(filePath)
                book.Write(fs)
            End Using
        End Sub

        ''' <summary>
        ''' Landscape pages, the columns as wide as in the grid scaled to the page, each cell clipped
        ''' to its column; a new page when a page is full.
        ''' </summary>
        Public Sub ExportToPdf(filePath As String)
            Const Margin As Double = 30, LineHeight As Double = 14
            Dim doc As New PdfDocument()
            Dim font As New XFont("DejaVu Sans", 8, XFontStyle.Regular, New XPdfFontOptions(PdfFontEncoding.WinAnsi))
            Dim widths As Integer() = ShownColumns().Select(Function(c) c.Width).ToArray()
            Dim page As PdfPage = Nothing
            Dim gfx As XGraphics = Nothing
            Dim y As Double = 0
            For Each r In ShownRows()
                If page Is Nothing OrElse y + LineHeight > page.Height.Point - Margin Then
                    page = doc.AddPage()
                    page.Orientation = PdfSharpCore.PageOrientation.Landscape
                    gfx = XGraphics.FromPdfPage(page)
                    y = Margin
                End If
                Dim scale As Double = (page.Width.Point - 2 * Margin) / Math.Max(1, widths.Sum())
                Dim x As Double = Margin
                For j = 0 To r.Length - 1
                    Dim cell As New XRect(x, y, widths(j) * scale, LineHeight)
                    gfx.Save()
                    gfx.IntersectClip(cell)
                    gfx.DrawString(r(j), font, XBrushes.Black, cell, XStringFormats.TopLeft)
                    gfx.Restore()
                    x += cell.Width
                Next
                y += LineHeight
            Next
            doc.Save(filePath)
        End Sub
#End Region
    End Class

    Public Class OptionsLayoutGrid
        Public Property StoreAllOptions As Boolean
        Public ReadOnly Property Columns As New OptionsColumnLayout
    End Class

    Public Class OptionsColumnLayout
        Public Property StoreAllOptions As Boolean
    End Class

    Public Class GridOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class GridOptionsView
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowFooter As Boolean
    End Class
End Namespace

Namespace DevExpress.XtraBars
    ''' <summary>
    ''' Only Top and Bottom, unlike DevExpress's BarDockStyle, which also has Left, Right, None and
    ''' Standalone; their values equal DockStyle's, so EndInit can cast one to the other to find the
    ''' matching dock control.
    ''' </summary>
    Public Enum BarDockStyle
        Top = DockStyle.Top
        Bottom = DockStyle.Bottom
    End Enum

    Public Enum BarCanDockStyle
        Bottom
    End Enum

    Public Enum BarLinkUserDefines
        PaintStyle
    End Enum

    Public Enum BarItemPaintStyle
        CaptionGlyph
    End Enum

    ''' <summary>
    ''' At EndInit each bar becomes a tool strip in the dock control of its dock style, an item per
    ''' link in LinksPersistInfo order.
    ''' </summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Bars As New List(Of Bar)
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property Items As New List(Of BarItem)
        Public Property Form As Control
        Public Property MaxItemId As Integer
        Public Property StatusBar As Bar
        Public Property LargeIcons As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each b In Bars
                Dim strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden, .Text = b.Text}
                AddLinks(b.LinksPersistInfo, strip.Items)
                DockControls.Find(Function(d) d.Dock = CType(b.DockStyle, DockStyle)).Controls.Add(strip)
            Next
        End Sub

        Private Shared Sub AddLinks(links As List(Of LinkPersistInfo), target As ToolStripItemCollection)
            For Each l In links
                target.Add(l.Item.Ui)
                Dim subItem = TryCast(l.Item, BarSubItem)
                If subItem IsNot Nothing Then AddLinks(subItem.LinksPersistInfo, CType(subItem.Ui, ToolStripDropDownItem).DropDownItems)
            Next
        End Sub
    End Class

    Public Class BarDockControl
        Inherits Panel
        Public Property Manager As BarManager
    End Class

    Public Class Bar
        Public Property BarName As String
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        Public Property DockStyle As BarDockStyle
        Public Property CanDockStyle As BarCanDockStyle
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)
        Public ReadOnly Property OptionsBar As New BarOptions
        Public Property Text As String
    End Class

    Public Class BarOptions
        Public Property AllowQuickCustomization As Boolean = True
        Public Property UseWholeRow As Boolean
        Public Property DrawDragBorder As Boolean = True
    End Class

    Public Class LinkPersistInfo
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property UserDefine As BarLinkUserDefines
        Public ReadOnly Property Settings As Object()

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, ParamArray settings As Object())
            Me.UserDefine = userDefine
            Me.Item = item
            Me.Settings = settings
        End Sub
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    ''' <summary>
    ''' Caption and Hint write through to the tool strip item that shows the bar item; its click
    ''' raises ItemClick.
    ''' </summary>
    Public MustInherit Class BarItem
        Friend ReadOnly Ui As ToolStripItem

        Public Event ItemClick(sender As Object, e As ItemClickEventArgs)

        Protected Sub New(ui As ToolStripItem)
            Me.Ui = ui
            ' Raised only from the tool strip item's click; DevExpress also raises the
            ' BarManager's own ItemClick, which this stub lacks.
            AddHandler ui.Click, Sub() RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Public Property Caption As String
            Get
                Return Ui.Text
            End Get
            Set(value As String)
                Ui.Text = value
            End Set
        End Property

        Public Property Hint As String
            Get
                Return Ui.ToolTipText
            End Get
            Set(value As String)
                Ui.ToolTipText = value
            End Set
        End Property

        Public Property Id As Integer
        Public Property Name As String
        Public ReadOnly Property ImageOptions As New BarItemImageOptions
        Public Property SuperTip As Utils.SuperToolTip
    End Class

    Public Class BarItemImageOptions
        Public Property SvgImage As Utils.Svg.SvgImage
        Public Property Image As Image
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Public Sub New()
            MyBase.New(New ToolStripButton())
        End Sub
    End Class

    Public Class BarSubItem
        Inherits BarItem

        Public Sub New()
            MyBase.New(New ToolStripDropDownButton())
        End Sub

        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)
    End Class

    Public Class BarStaticItem
        Inherits BarItem

        Public Sub New()
            MyBase.New(New ToolStripLabel())
        End Sub

        Public Property PaintStyle As BarItemPaintStyle
    End Class
End Namespace
