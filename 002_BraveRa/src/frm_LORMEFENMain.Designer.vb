<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_LORMEFENMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LORMEFENMain))
        Me.mnuMainMenu = New System.Windows.Forms.MenuStrip
        Me.mniFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mniWordReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mniExcelExport = New System.Windows.Forms.ToolStripMenuItem
        Me.mniTranslationImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mniSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mniSaveAsWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.mniSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mniPageProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mniProjectProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mniDisplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mniTranslform = New System.Windows.Forms.ToolStripMenuItem
        Me.mniShapeBuilder = New System.Windows.Forms.ToolStripMenuItem
        Me.mniProjectExplorer = New System.Windows.Forms.ToolStripMenuItem
        Me.mniToolBars = New System.Windows.Forms.ToolStripMenuItem
        Me.mniShow_ShapeNavi = New System.Windows.Forms.ToolStripMenuItem
        Me.mniShow_View = New System.Windows.Forms.ToolStripMenuItem
        Me.mniFunction = New System.Windows.Forms.ToolStripMenuItem
        Me.mniRenumber = New System.Windows.Forms.ToolStripMenuItem
        Me.mniAlignGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mniOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mniProgramSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mniHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mniLORMEFENHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mniRegister = New System.Windows.Forms.ToolStripMenuItem
        Me.mniAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mniOBRODOR = New System.Windows.Forms.ToolStripMenuItem
        Me.mniTurnBack = New System.Windows.Forms.ToolStripMenuItem
        Me.mniAdjustShapes = New System.Windows.Forms.ToolStripMenuItem
        Me.MasterPageCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DelStdPagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DoReferenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.XMLExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAllShapesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tscMainContainer = New System.Windows.Forms.ToolStripContainer
        Me.lblAnchor = New System.Windows.Forms.Label
        Me.tsView = New System.Windows.Forms.ToolStrip
        Me.tsbTranslation = New System.Windows.Forms.ToolStripButton
        Me.tsbShapeBuilder = New System.Windows.Forms.ToolStripButton
        Me.tsbProjectExplorer = New System.Windows.Forms.ToolStripButton
        Me.tsShapeNavi = New System.Windows.Forms.ToolStrip
        Me.tsbPrevious = New System.Windows.Forms.ToolStripButton
        Me.tsbNext = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbReload = New System.Windows.Forms.ToolStripButton
        Me.mnuMainMenu.SuspendLayout()
        Me.tscMainContainer.ContentPanel.SuspendLayout()
        Me.tscMainContainer.TopToolStripPanel.SuspendLayout()
        Me.tscMainContainer.SuspendLayout()
        Me.tsView.SuspendLayout()
        Me.tsShapeNavi.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMainMenu
        '
        Me.mnuMainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniFile, Me.mniDisplay, Me.mniFunction, Me.mniOptions, Me.mniHelp, Me.mniOBRODOR})
        Me.mnuMainMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.mnuMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuMainMenu.Name = "mnuMainMenu"
        Me.mnuMainMenu.Size = New System.Drawing.Size(371, 40)
        Me.mnuMainMenu.TabIndex = 8
        Me.mnuMainMenu.Text = "MenuStrip1"
        '
        'mniFile
        '
        Me.mniFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniWordReport, Me.mniExcelExport, Me.mniTranslationImport, Me.mniSeparator1, Me.mniSaveAsWebsite, Me.mniSeparator2, Me.mniPageProperties, Me.mniProjectProperties})
        Me.mniFile.Name = "mniFile"
        Me.mniFile.Size = New System.Drawing.Size(35, 17)
        Me.mniFile.Text = "File"
        '
        'mniWordReport
        '
        Me.mniWordReport.Image = My.Resources.Resources.page_white_word
        Me.mniWordReport.Name = "mniWordReport"
        Me.mniWordReport.Size = New System.Drawing.Size(173, 22)
        Me.mniWordReport.Text = "Word-Report"
        '
        'mniExcelExport
        '
        Me.mniExcelExport.Image = My.Resources.Resources.page_white_excel
        Me.mniExcelExport.Name = "mniExcelExport"
        Me.mniExcelExport.Size = New System.Drawing.Size(173, 22)
        Me.mniExcelExport.Text = "Excel-Export"
        '
        'mniTranslationImport
        '
        Me.mniTranslationImport.Name = "mniTranslationImport"
        Me.mniTranslationImport.Size = New System.Drawing.Size(173, 22)
        Me.mniTranslationImport.Text = "Import Translation"
        Me.mniTranslationImport.Visible = False
        '
        'mniSeparator1
        '
        Me.mniSeparator1.Name = "mniSeparator1"
        Me.mniSeparator1.Size = New System.Drawing.Size(170, 6)
        '
        'mniSaveAsWebsite
        '
        Me.mniSaveAsWebsite.Name = "mniSaveAsWebsite"
        Me.mniSaveAsWebsite.Size = New System.Drawing.Size(173, 22)
        Me.mniSaveAsWebsite.Text = "Save as website"
        '
        'mniSeparator2
        '
        Me.mniSeparator2.Name = "mniSeparator2"
        Me.mniSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'mniPageProperties
        '
        Me.mniPageProperties.Name = "mniPageProperties"
        Me.mniPageProperties.Size = New System.Drawing.Size(173, 22)
        Me.mniPageProperties.Text = "Seite einrichten"
        '
        'mniProjectProperties
        '
        Me.mniProjectProperties.Name = "mniProjectProperties"
        Me.mniProjectProperties.Size = New System.Drawing.Size(173, 22)
        Me.mniProjectProperties.Text = "Eigenschaften"
        '
        'mniDisplay
        '
        Me.mniDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniTranslform, Me.mniShapeBuilder, Me.mniProjectExplorer, Me.mniToolBars})
        Me.mniDisplay.Name = "mniDisplay"
        Me.mniDisplay.Size = New System.Drawing.Size(53, 17)
        Me.mniDisplay.Text = "Display"
        '
        'mniTranslform
        '
        Me.mniTranslform.Image = My.Resources.Resources.language_or
        Me.mniTranslform.Name = "mniTranslform"
        Me.mniTranslform.Size = New System.Drawing.Size(175, 22)
        Me.mniTranslform.Text = "Translation"
        '
        'mniShapeBuilder
        '
        Me.mniShapeBuilder.Image = My.Resources.Resources.tools
        Me.mniShapeBuilder.Name = "mniShapeBuilder"
        Me.mniShapeBuilder.Size = New System.Drawing.Size(175, 22)
        Me.mniShapeBuilder.Text = "mniShapeBuilder"
        '
        'mniProjectExplorer
        '
        Me.mniProjectExplorer.Image = My.Resources.Resources.pro_explorer
        Me.mniProjectExplorer.Name = "mniProjectExplorer"
        Me.mniProjectExplorer.Size = New System.Drawing.Size(175, 22)
        Me.mniProjectExplorer.Text = "mniProjectExplorer"
        '
        'mniToolBars
        '
        Me.mniToolBars.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniShow_ShapeNavi, Me.mniShow_View})
        Me.mniToolBars.Name = "mniToolBars"
        Me.mniToolBars.Size = New System.Drawing.Size(175, 22)
        Me.mniToolBars.Text = "mniToolBars"
        '
        'mniShow_ShapeNavi
        '
        Me.mniShow_ShapeNavi.Name = "mniShow_ShapeNavi"
        Me.mniShow_ShapeNavi.Size = New System.Drawing.Size(184, 22)
        Me.mniShow_ShapeNavi.Text = "mniShow_ShapeNavi"
        '
        'mniShow_View
        '
        Me.mniShow_View.Name = "mniShow_View"
        Me.mniShow_View.Size = New System.Drawing.Size(184, 22)
        Me.mniShow_View.Text = "mniShow_View"
        '
        'mniFunction
        '
        Me.mniFunction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniRenumber, Me.mniAlignGrid})
        Me.mniFunction.Name = "mniFunction"
        Me.mniFunction.Size = New System.Drawing.Size(65, 17)
        Me.mniFunction.Text = "Functions"
        '
        'mniRenumber
        '
        Me.mniRenumber.Name = "mniRenumber"
        Me.mniRenumber.Size = New System.Drawing.Size(152, 22)
        Me.mniRenumber.Text = "Renumber"
        '
        'mniAlignGrid
        '
        Me.mniAlignGrid.Image = My.Resources.Resources.align
        Me.mniAlignGrid.Name = "mniAlignGrid"
        Me.mniAlignGrid.Size = New System.Drawing.Size(152, 22)
        Me.mniAlignGrid.Text = "Align grid"
        '
        'mniOptions
        '
        Me.mniOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniProgramSettings})
        Me.mniOptions.Name = "mniOptions"
        Me.mniOptions.Size = New System.Drawing.Size(56, 17)
        Me.mniOptions.Text = "Options"
        '
        'mniProgramSettings
        '
        Me.mniProgramSettings.Name = "mniProgramSettings"
        Me.mniProgramSettings.Size = New System.Drawing.Size(167, 22)
        Me.mniProgramSettings.Text = "Program Settings"
        '
        'mniHelp
        '
        Me.mniHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniLORMEFENHelp, Me.mniRegister, Me.mniAbout})
        Me.mniHelp.Name = "mniHelp"
        Me.mniHelp.Size = New System.Drawing.Size(40, 17)
        Me.mniHelp.Text = "Help"
        '
        'mniLORMEFENHelp
        '
        Me.mniLORMEFENHelp.Image = My.Resources.Resources.help
        Me.mniLORMEFENHelp.Name = "mniLORMEFENHelp"
        Me.mniLORMEFENHelp.Size = New System.Drawing.Size(166, 22)
        Me.mniLORMEFENHelp.Text = "LORMEFEN Help"
        '
        'mniRegister
        '
        Me.mniRegister.Name = "mniRegister"
        Me.mniRegister.Size = New System.Drawing.Size(166, 22)
        Me.mniRegister.Text = "Addon aktivieren"
        '
        'mniAbout
        '
        Me.mniAbout.Name = "mniAbout"
        Me.mniAbout.Size = New System.Drawing.Size(166, 22)
        Me.mniAbout.Text = "About"
        '
        'mniOBRODOR
        '
        Me.mniOBRODOR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniTurnBack, Me.mniAdjustShapes, Me.MasterPageCopyToolStripMenuItem, Me.DelStdPagesToolStripMenuItem, Me.DoReferenceToolStripMenuItem, Me.XMLExportToolStripMenuItem, Me.SaveAllShapesToolStripMenuItem})
        Me.mniOBRODOR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mniOBRODOR.Name = "mniOBRODOR"
        Me.mniOBRODOR.Size = New System.Drawing.Size(74, 17)
        Me.mniOBRODOR.Text = "OBRODORAddons"
        Me.mniOBRODOR.Visible = False
        '
        'mniTurnBack
        '
        Me.mniTurnBack.Name = "mniTurnBack"
        Me.mniTurnBack.Size = New System.Drawing.Size(167, 22)
        Me.mniTurnBack.Text = "Turn Back"
        '
        'mniAdjustShapes
        '
        Me.mniAdjustShapes.Name = "mniAdjustShapes"
        Me.mniAdjustShapes.Size = New System.Drawing.Size(167, 22)
        Me.mniAdjustShapes.Text = "ReviseShapeXML"
        '
        'MasterPageCopyToolStripMenuItem
        '
        Me.MasterPageCopyToolStripMenuItem.Name = "MasterPageCopyToolStripMenuItem"
        Me.MasterPageCopyToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.MasterPageCopyToolStripMenuItem.Text = "MasterPageCopy"
        '
        'DelStdPagesToolStripMenuItem
        '
        Me.DelStdPagesToolStripMenuItem.Name = "DelStdPagesToolStripMenuItem"
        Me.DelStdPagesToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.DelStdPagesToolStripMenuItem.Text = "DelStdPages"
        '
        'DoReferenceToolStripMenuItem
        '
        Me.DoReferenceToolStripMenuItem.Name = "DoReferenceToolStripMenuItem"
        Me.DoReferenceToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.DoReferenceToolStripMenuItem.Text = "DoReference"
        '
        'XMLExportToolStripMenuItem
        '
        Me.XMLExportToolStripMenuItem.Name = "XMLExportToolStripMenuItem"
        Me.XMLExportToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.XMLExportToolStripMenuItem.Text = "XML_Export"
        '
        'SaveAllShapesToolStripMenuItem
        '
        Me.SaveAllShapesToolStripMenuItem.Name = "SaveAllShapesToolStripMenuItem"
        Me.SaveAllShapesToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.SaveAllShapesToolStripMenuItem.Text = "SaveAllShapes"
        '
        'tscMainContainer
        '
        '
        'tscMainContainer.BottomToolStripPanel
        '
        Me.tscMainContainer.BottomToolStripPanelVisible = False
        '
        'tscMainContainer.ContentPanel
        '
        Me.tscMainContainer.ContentPanel.Controls.Add(Me.lblAnchor)
        Me.tscMainContainer.ContentPanel.Size = New System.Drawing.Size(371, 275)
        Me.tscMainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tscMainContainer.LeftToolStripPanelVisible = False
        Me.tscMainContainer.Location = New System.Drawing.Point(0, 40)
        Me.tscMainContainer.Name = "tscMainContainer"
        Me.tscMainContainer.RightToolStripPanelVisible = False
        Me.tscMainContainer.Size = New System.Drawing.Size(371, 300)
        Me.tscMainContainer.TabIndex = 9
        Me.tscMainContainer.Text = "ToolStripContainer1"
        '
        'tscMainContainer.TopToolStripPanel
        '
        Me.tscMainContainer.TopToolStripPanel.Controls.Add(Me.tsView)
        Me.tscMainContainer.TopToolStripPanel.Controls.Add(Me.tsShapeNavi)
        '
        'lblAnchor
        '
        Me.lblAnchor.AutoSize = True
        Me.lblAnchor.Location = New System.Drawing.Point(3, 0)
        Me.lblAnchor.Name = "lblAnchor"
        Me.lblAnchor.Size = New System.Drawing.Size(0, 13)
        Me.lblAnchor.TabIndex = 0
        '
        'tsView
        '
        Me.tsView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsView.Dock = System.Windows.Forms.DockStyle.None
        Me.tsView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbTranslation, Me.tsbShapeBuilder, Me.tsbProjectExplorer})
        Me.tsView.Location = New System.Drawing.Point(3, 0)
        Me.tsView.Name = "tsView"
        Me.tsView.Size = New System.Drawing.Size(81, 25)
        Me.tsView.TabIndex = 1
        '
        'tsbTranslation
        '
        Me.tsbTranslation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTranslation.Image = My.Resources.Resources.language_or
        Me.tsbTranslation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTranslation.Name = "tsbTranslation"
        Me.tsbTranslation.Size = New System.Drawing.Size(23, 22)
        Me.tsbTranslation.Text = "tsbTranslation"
        Me.tsbTranslation.ToolTipText = "Translation"
        '
        'tsbShapeBuilder
        '
        Me.tsbShapeBuilder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShapeBuilder.Image = CType(resources.GetObject("tsbShapeBuilder.Image"), System.Drawing.Image)
        Me.tsbShapeBuilder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShapeBuilder.Name = "tsbShapeBuilder"
        Me.tsbShapeBuilder.Size = New System.Drawing.Size(23, 22)
        Me.tsbShapeBuilder.Text = "tsbShapeBuilder"
        Me.tsbShapeBuilder.ToolTipText = " ShapeBuilder"
        '
        'tsbProjectExplorer
        '
        Me.tsbProjectExplorer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbProjectExplorer.Image = CType(resources.GetObject("tsbProjectExplorer.Image"), System.Drawing.Image)
        Me.tsbProjectExplorer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbProjectExplorer.Name = "tsbProjectExplorer"
        Me.tsbProjectExplorer.Size = New System.Drawing.Size(23, 22)
        Me.tsbProjectExplorer.Text = "ToolStripButton1"
        Me.tsbProjectExplorer.ToolTipText = "Project Explorer"
        '
        'tsShapeNavi
        '
        Me.tsShapeNavi.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsShapeNavi.Dock = System.Windows.Forms.DockStyle.None
        Me.tsShapeNavi.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrevious, Me.tsbNext, Me.ToolStripSeparator2, Me.tsbReload})
        Me.tsShapeNavi.Location = New System.Drawing.Point(84, 0)
        Me.tsShapeNavi.Name = "tsShapeNavi"
        Me.tsShapeNavi.Size = New System.Drawing.Size(58, 25)
        Me.tsShapeNavi.TabIndex = 0
        Me.tsShapeNavi.Text = "ToolStrip1"
        '
        'tsbPrevious
        '
        Me.tsbPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrevious.Image = CType(resources.GetObject("tsbPrevious.Image"), System.Drawing.Image)
        Me.tsbPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrevious.Name = "tsbPrevious"
        Me.tsbPrevious.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrevious.Text = "ToolStripButton1"
        Me.tsbPrevious.ToolTipText = "previous"
        '
        'tsbNext
        '
        Me.tsbNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNext.Image = CType(resources.GetObject("tsbNext.Image"), System.Drawing.Image)
        Me.tsbNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNext.Name = "tsbNext"
        Me.tsbNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbNext.Text = "ToolStripButton2"
        Me.tsbNext.ToolTipText = "next"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator2.Visible = False
        '
        'tsbReload
        '
        Me.tsbReload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReload.Image = CType(resources.GetObject("tsbReload.Image"), System.Drawing.Image)
        Me.tsbReload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReload.Name = "tsbReload"
        Me.tsbReload.Size = New System.Drawing.Size(23, 22)
        Me.tsbReload.Text = "ToolStripButton3"
        Me.tsbReload.ToolTipText = "reload"
        Me.tsbReload.Visible = False
        '
        'frm_LORMEFENMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(371, 340)
        Me.Controls.Add(Me.tscMainContainer)
        Me.Controls.Add(Me.mnuMainMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(100, 100)
        Me.Name = "frm_LORMEFENMain"
        Me.Text = "frm_LORMEFENMain"
        Me.mnuMainMenu.ResumeLayout(False)
        Me.mnuMainMenu.PerformLayout()
        Me.tscMainContainer.ContentPanel.ResumeLayout(False)
        Me.tscMainContainer.ContentPanel.PerformLayout()
        Me.tscMainContainer.TopToolStripPanel.ResumeLayout(False)
        Me.tscMainContainer.TopToolStripPanel.PerformLayout()
        Me.tscMainContainer.ResumeLayout(False)
        Me.tscMainContainer.PerformLayout()
        Me.tsView.ResumeLayout(False)
        Me.tsView.PerformLayout()
        Me.tsShapeNavi.ResumeLayout(False)
        Me.tsShapeNavi.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mniFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniWordReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniExcelExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSaveAsWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mniFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniRenumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniLORMEFENHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniAlignGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniProgramSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniTranslform As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniShapeBuilder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniOBRODOR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniTurnBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniAdjustShapes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterPageCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelStdPagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniProjectExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscMainContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsView As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbTranslation As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShapeBuilder As System.Windows.Forms.ToolStripButton
    Friend WithEvents mniToolBars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniShow_ShapeNavi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniShow_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsShapeNavi As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbPrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblAnchor As System.Windows.Forms.Label
    Friend WithEvents tsbProjectExplorer As System.Windows.Forms.ToolStripButton
    Friend WithEvents DoReferenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XMLExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniTranslationImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mniPageProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniProjectProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAllShapesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
