<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmVisualizzaXML
    Inherits DevExpress.XtraEditors.XtraForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla utilizzando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVisualizzaXML))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.GC = New DevExpress.XtraGrid.GridControl()
        Me.GV = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colEvento = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCATEGORIA = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTIPO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colORIGINE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPC = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUTENTE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDATA = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMESSAGGIO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoExEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit()
        Me.colAREA = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.BarMan = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.BarEsci = New DevExpress.XtraBars.BarButtonItem()
        Me.BarApri = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEsporta = New DevExpress.XtraBars.BarSubItem()
        Me.BarExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHtml = New DevExpress.XtraBars.BarButtonItem()
        Me.BarPdf = New DevExpress.XtraBars.BarButtonItem()
        Me.BarTesto = New DevExpress.XtraBars.BarButtonItem()
        Me.BarRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAggiorna = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.BarMessaggio = New DevExpress.XtraBars.BarStaticItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarCancella = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSalva = New DevExpress.XtraBars.BarButtonItem()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.xOFD = New DevExpress.XtraEditors.XtraOpenFileDialog(Me.components)
        Me.xSFD = New DevExpress.XtraEditors.XtraSaveFileDialog(Me.components)
        Me.UpLife = New Kjs.AppLife.Update.Controller.UpdateController(Me.components)
        CType(Me.GC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarMan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GC
        '
        Me.GC.Cursor = System.Windows.Forms.Cursors.Default
        Me.GC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GC.Location = New System.Drawing.Point(0, 27)
        Me.GC.MainView = Me.GV
        Me.GC.Name = "GC"
        Me.GC.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoExEdit1})
        Me.GC.Size = New System.Drawing.Size(1240, 668)
        Me.GC.TabIndex = 1
        Me.GC.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GV})
        '
        'GV
        '
        Me.GV.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colEvento, Me.colCATEGORIA, Me.colTIPO, Me.colORIGINE, Me.colPC, Me.colUTENTE, Me.colDATA, Me.colMESSAGGIO, Me.colAREA})
        Me.GV.GridControl = Me.GC
        Me.GV.Name = "GV"
        Me.GV.OptionsLayout.Columns.StoreAllOptions = True
        Me.GV.OptionsLayout.StoreAllOptions = True
        Me.GV.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GV.OptionsView.ShowAutoFilterRow = True
        Me.GV.OptionsView.ShowFooter = True
        '
        'colEvento
        '
        Me.colEvento.Caption = "ID Evento"
        Me.colEvento.FieldName = "IDEvent"
        Me.colEvento.Name = "colEvento"
        Me.colEvento.OptionsColumn.AllowEdit = False
        Me.colEvento.OptionsColumn.ReadOnly = True
        Me.colEvento.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colEvento.Visible = True
        Me.colEvento.VisibleIndex = 2
        Me.colEvento.Width = 65
        '
        'colCATEGORIA
        '
        Me.colCATEGORIA.Caption = "Categoria"
        Me.colCATEGORIA.FieldName = "Category"
        Me.colCATEGORIA.Name = "colCATEGORIA"
        Me.colCATEGORIA.OptionsColumn.AllowEdit = False
        Me.colCATEGORIA.OptionsColumn.ReadOnly = True
        Me.colCATEGORIA.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colCATEGORIA.Visible = True
        Me.colCATEGORIA.VisibleIndex = 3
        Me.colCATEGORIA.Width = 135
        '
        'colTIPO
        '
        Me.colTIPO.Caption = "Tipo"
        Me.colTIPO.FieldName = "Type"
        Me.colTIPO.Name = "colTIPO"
        Me.colTIPO.OptionsColumn.AllowEdit = False
        Me.colTIPO.OptionsColumn.ReadOnly = True
        Me.colTIPO.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colTIPO.Visible = True
        Me.colTIPO.VisibleIndex = 4
        Me.colTIPO.Width = 48
        '
        'colORIGINE
        '
        Me.colORIGINE.Caption = "Origine"
        Me.colORIGINE.FieldName = "Source"
        Me.colORIGINE.Name = "colORIGINE"
        Me.colORIGINE.OptionsColumn.AllowEdit = False
        Me.colORIGINE.OptionsColumn.ReadOnly = True
        Me.colORIGINE.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colORIGINE.Visible = True
        Me.colORIGINE.VisibleIndex = 5
        Me.colORIGINE.Width = 151
        '
        'colPC
        '
        Me.colPC.Caption = "PC"
        Me.colPC.FieldName = "Host"
        Me.colPC.Name = "colPC"
        Me.colPC.OptionsColumn.AllowEdit = False
        Me.colPC.OptionsColumn.ReadOnly = True
        Me.colPC.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colPC.Visible = True
        Me.colPC.VisibleIndex = 6
        Me.colPC.Width = 134
        '
        'colUTENTE
        '
        Me.colUTENTE.Caption = "Utente"
        Me.colUTENTE.FieldName = "User"
        Me.colUTENTE.Name = "colUTENTE"
        Me.colUTENTE.OptionsColumn.AllowEdit = False
        Me.colUTENTE.OptionsColumn.ReadOnly = True
        Me.colUTENTE.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colUTENTE.Visible = True
        Me.colUTENTE.VisibleIndex = 7
        Me.colUTENTE.Width = 168
        '
        'colDATA
        '
        Me.colDATA.Caption = "Data"
        Me.colDATA.FieldName = "Date"
        Me.colDATA.Name = "colDATA"
        Me.colDATA.OptionsColumn.AllowEdit = False
        Me.colDATA.OptionsColumn.ReadOnly = True
        Me.colDATA.Visible = True
        Me.colDATA.VisibleIndex = 1
        Me.colDATA.Width = 126
        '
        'colMESSAGGIO
        '
        Me.colMESSAGGIO.Caption = "Messaggio"
        Me.colMESSAGGIO.ColumnEdit = Me.RepositoryItemMemoExEdit1
        Me.colMESSAGGIO.FieldName = "Message"
        Me.colMESSAGGIO.Name = "colMESSAGGIO"
        Me.colMESSAGGIO.OptionsColumn.ReadOnly = True
        Me.colMESSAGGIO.Visible = True
        Me.colMESSAGGIO.VisibleIndex = 8
        Me.colMESSAGGIO.Width = 153
        '
        'RepositoryItemMemoExEdit1
        '
        Me.RepositoryItemMemoExEdit1.AutoHeight = False
        Me.RepositoryItemMemoExEdit1.Name = "RepositoryItemMemoExEdit1"
        '
        'colAREA
        '
        Me.colAREA.Caption = "Area"
        Me.colAREA.FieldName = "Name"
        Me.colAREA.Name = "colAREA"
        Me.colAREA.OptionsColumn.AllowEdit = False
        Me.colAREA.OptionsColumn.ReadOnly = True
        Me.colAREA.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        Me.colAREA.Visible = True
        Me.colAREA.VisibleIndex = 0
        Me.colAREA.Width = 92
        '
        'BarMan
        '
        Me.BarMan.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1, Me.Bar3})
        Me.BarMan.DockControls.Add(Me.barDockControlTop)
        Me.BarMan.DockControls.Add(Me.barDockControlBottom)
        Me.BarMan.DockControls.Add(Me.barDockControlLeft)
        Me.BarMan.DockControls.Add(Me.barDockControlRight)
        Me.BarMan.Form = Me
        Me.BarMan.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEsci, Me.BarCancella, Me.BarEsporta, Me.BarExcel, Me.BarHtml, Me.BarPdf, Me.BarTesto, Me.BarRefresh, Me.BarMessaggio, Me.BarButtonItem2, Me.BarSalva, Me.BarApri, Me.BarAggiorna})
        Me.BarMan.MaxItemId = 13
        Me.BarMan.StatusBar = Me.Bar3
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarEsci, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarApri, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarEsporta, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BarRefresh), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarAggiorna, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'BarEsci
        '
        Me.BarEsci.Caption = "Esci"
        Me.BarEsci.Id = 0
        Me.BarEsci.ImageOptions.SvgImage = CType(resources.GetObject("BarEsci.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarEsci.Name = "BarEsci"
        '
        'BarApri
        '
        Me.BarApri.Caption = "Apri"
        Me.BarApri.Id = 11
        Me.BarApri.ImageOptions.SvgImage = CType(resources.GetObject("BarApri.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarApri.Name = "BarApri"
        '
        'BarEsporta
        '
        Me.BarEsporta.Caption = "Esporta"
        Me.BarEsporta.Id = 2
        Me.BarEsporta.ImageOptions.SvgImage = CType(resources.GetObject("BarEsporta.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarEsporta.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.BarHtml), New DevExpress.XtraBars.LinkPersistInfo(Me.BarPdf), New DevExpress.XtraBars.LinkPersistInfo(Me.BarTesto)})
        Me.BarEsporta.Name = "BarEsporta"
        '
        'BarExcel
        '
        Me.BarExcel.Caption = "Excel"
        Me.BarExcel.Id = 3
        Me.BarExcel.ImageOptions.SvgImage = CType(resources.GetObject("BarExcel.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarExcel.Name = "BarExcel"
        '
        'BarHtml
        '
        Me.BarHtml.Caption = "Html"
        Me.BarHtml.Id = 4
        Me.BarHtml.ImageOptions.SvgImage = CType(resources.GetObject("BarHtml.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarHtml.Name = "BarHtml"
        '
        'BarPdf
        '
        Me.BarPdf.Caption = "Pdf"
        Me.BarPdf.Id = 5
        Me.BarPdf.ImageOptions.SvgImage = CType(resources.GetObject("BarPdf.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarPdf.Name = "BarPdf"
        '
        'BarTesto
        '
        Me.BarTesto.Caption = "Testo"
        Me.BarTesto.Id = 6
        Me.BarTesto.ImageOptions.SvgImage = CType(resources.GetObject("BarTesto.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarTesto.Name = "BarTesto"
        '
        'BarRefresh
        '
        Me.BarRefresh.Caption = "Refresh"
        Me.BarRefresh.Id = 7
        Me.BarRefresh.ImageOptions.SvgImage = CType(resources.GetObject("BarRefresh.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarRefresh.Name = "BarRefresh"
        '
        'BarAggiorna
        '
        Me.BarAggiorna.Caption = "Cerca Aggiornamenti"
        Me.BarAggiorna.Id = 12
        Me.BarAggiorna.ImageOptions.SvgImage = CType(resources.GetObject("BarAggiorna.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarAggiorna.Name = "BarAggiorna"
        '
        'Bar3
        '
        Me.Bar3.BarName = "Status bar"
        Me.Bar3.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarMessaggio, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.DrawDragBorder = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "Status bar"
        '
        'BarMessaggio
        '
        Me.BarMessaggio.Caption = "Utilizzare [Apri] per aprire gli archivi xml salvati nella cartella specificata."
        Me.BarMessaggio.Id = 8
        Me.BarMessaggio.ImageOptions.SvgImage = CType(resources.GetObject("BarMessaggio.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.BarMessaggio.Name = "BarMessaggio"
        Me.BarMessaggio.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarMan
        Me.barDockControlTop.Size = New System.Drawing.Size(1240, 27)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 695)
        Me.barDockControlBottom.Manager = Me.BarMan
        Me.barDockControlBottom.Size = New System.Drawing.Size(1240, 25)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 27)
        Me.barDockControlLeft.Manager = Me.BarMan
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 668)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1240, 27)
        Me.barDockControlRight.Manager = Me.BarMan
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 668)
        '
        'BarCancella
        '
        Me.BarCancella.Caption = "Cancella"
        Me.BarCancella.Id = 1
        Me.BarCancella.ImageOptions.Image = CType(resources.GetObject("BarCancella.ImageOptions.Image"), System.Drawing.Image)
        Me.BarCancella.Name = "BarCancella"
        ToolTipTitleItem1.Text = "Cancella"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Elimina il nominativo specificato"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.BarCancella.SuperTip = SuperToolTip1
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.Id = 9
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarSalva
        '
        Me.BarSalva.Caption = "Salva"
        Me.BarSalva.Id = 10
        Me.BarSalva.ImageOptions.Image = CType(resources.GetObject("BarSalva.ImageOptions.Image"), System.Drawing.Image)
        Me.BarSalva.Name = "BarSalva"
        '
        'xOFD
        '
        Me.xOFD.FileName = "XtraOpenFileDialog1"
        '
        'xSFD
        '
        Me.xSFD.FileName = "XtraSaveFileDialog1"
        '
        'UpLife
        '
        Me.UpLife.ApplicationId = New System.Guid("00000000-0000-0000-0000-000000000000")
        Me.UpLife.BypassProxyOnLocal = True
        Me.UpLife.PublicKeyToken = resources.GetString("UpLife.PublicKeyToken")
        Me.UpLife.UpdateLocation = "http://updates.example/download/blogxml/update"
        Me.UpLife.UseHostAssemblyVersion = True
        '
        'FrmVisualizzaXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = Global.BlogXmlViewer.My.MySettings.Default.SizeXML
        Me.Controls.Add(Me.GC)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("ClientSize", Global.BlogXmlViewer.My.MySettings.Default, "SizeXML", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.IconOptions.ShowIcon = False
        Me.Name = "FrmVisualizzaXML"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visualizzatore Archivi"
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarMan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GC As DevExpress.XtraGrid.GridControl
    Friend WithEvents GV As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colEvento As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCATEGORIA As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTIPO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colORIGINE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPC As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colUTENTE As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDATA As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMESSAGGIO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemMemoExEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit
    Friend WithEvents SFD As SaveFileDialog
    Friend WithEvents BarMan As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents BarEsci As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarApri As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEsporta As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarHtml As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarPdf As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarTesto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents BarMessaggio As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarCancella As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSalva As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents OFD As OpenFileDialog
    Friend WithEvents colAREA As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarAggiorna As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents xOFD As DevExpress.XtraEditors.XtraOpenFileDialog
    Friend WithEvents xSFD As DevExpress.XtraEditors.XtraSaveFileDialog
    Private WithEvents UpLife As Kjs.AppLife.Update.Controller.UpdateController
End Class
