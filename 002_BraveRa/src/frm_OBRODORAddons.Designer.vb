<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_OBRODORAddons
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tqcHelpers = New System.Windows.Forms.TabControl()
        Me.tpShortHelpers = New System.Windows.Forms.TabPage()
        Me.btnMasterPage = New System.Windows.Forms.Button()
        Me.btnLockTheme = New System.Windows.Forms.Button()
        Me.btnPageSettings = New System.Windows.Forms.Button()
        Me.chkDeleteOther = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnClearShapes = New System.Windows.Forms.Button()
        Me.btnArrange = New System.Windows.Forms.Button()
        Me.tpShapeReferenz = New System.Windows.Forms.TabPage()
        Me.btnActualize = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.tpMasters = New System.Windows.Forms.TabPage()
        Me.btnMark = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.rbtAllPages = New System.Windows.Forms.RadioButton()
        Me.rbtActivePage = New System.Windows.Forms.RadioButton()
        Me.btnAlginShapes = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtToleranz = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.txtGridImportContent = New System.Windows.Forms.TextBox()
        Me.lblActiveShape = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.timActiveShape = New System.Windows.Forms.Timer(Me.components)
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.tqcHelpers.SuspendLayout()
        Me.tpShortHelpers.SuspendLayout()
        Me.tpShapeReferenz.SuspendLayout()
        Me.tpMasters.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tqcHelpers
        '
        Me.tqcHelpers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tqcHelpers.Controls.Add(Me.tpShortHelpers)
        Me.tqcHelpers.Controls.Add(Me.tpShapeReferenz)
        Me.tqcHelpers.Controls.Add(Me.tpMasters)
        Me.tqcHelpers.Controls.Add(Me.TabPage1)
        Me.tqcHelpers.Controls.Add(Me.TabPage2)
        Me.tqcHelpers.Location = New System.Drawing.Point(12, 12)
        Me.tqcHelpers.Name = "tqcHelpers"
        Me.tqcHelpers.SelectedIndex = 0
        Me.tqcHelpers.Size = New System.Drawing.Size(594, 278)
        Me.tqcHelpers.TabIndex = 0
        '
        'tpShortHelpers
        '
        Me.tpShortHelpers.Controls.Add(Me.btnMasterPage)
        Me.tpShortHelpers.Controls.Add(Me.btnLockTheme)
        Me.tpShortHelpers.Controls.Add(Me.btnPageSettings)
        Me.tpShortHelpers.Controls.Add(Me.chkDeleteOther)
        Me.tpShortHelpers.Controls.Add(Me.Button1)
        Me.tpShortHelpers.Controls.Add(Me.Label1)
        Me.tpShortHelpers.Controls.Add(Me.lblLine)
        Me.tpShortHelpers.Controls.Add(Me.btnAll)
        Me.tpShortHelpers.Controls.Add(Me.btnClearShapes)
        Me.tpShortHelpers.Controls.Add(Me.btnArrange)
        Me.tpShortHelpers.Location = New System.Drawing.Point(4, 22)
        Me.tpShortHelpers.Name = "tpShortHelpers"
        Me.tpShortHelpers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpShortHelpers.Size = New System.Drawing.Size(586, 252)
        Me.tpShortHelpers.TabIndex = 0
        Me.tpShortHelpers.Text = "Short Helpers"
        Me.tpShortHelpers.UseVisualStyleBackColor = True
        '
        'btnMasterPage
        '
        Me.btnMasterPage.Location = New System.Drawing.Point(16, 164)
        Me.btnMasterPage.Name = "btnMasterPage"
        Me.btnMasterPage.Size = New System.Drawing.Size(313, 23)
        Me.btnMasterPage.TabIndex = 10
        Me.btnMasterPage.Text = "MasterPageRahmen korrigieren"
        Me.btnMasterPage.UseVisualStyleBackColor = True
        '
        'btnLockTheme
        '
        Me.btnLockTheme.Location = New System.Drawing.Point(16, 135)
        Me.btnLockTheme.Name = "btnLockTheme"
        Me.btnLockTheme.Size = New System.Drawing.Size(313, 23)
        Me.btnLockTheme.TabIndex = 9
        Me.btnLockTheme.Text = "Design für OBRODOR Shapes sperren"
        Me.btnLockTheme.UseVisualStyleBackColor = True
        '
        'btnPageSettings
        '
        Me.btnPageSettings.Location = New System.Drawing.Point(245, 223)
        Me.btnPageSettings.Name = "btnPageSettings"
        Me.btnPageSettings.Size = New System.Drawing.Size(229, 23)
        Me.btnPageSettings.TabIndex = 8
        Me.btnPageSettings.Text = "Seiteneinstellungen"
        Me.btnPageSettings.UseVisualStyleBackColor = True
        Me.btnPageSettings.Visible = False
        '
        'chkDeleteOther
        '
        Me.chkDeleteOther.AutoSize = True
        Me.chkDeleteOther.Checked = True
        Me.chkDeleteOther.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDeleteOther.Location = New System.Drawing.Point(16, 112)
        Me.chkDeleteOther.Name = "chkDeleteOther"
        Me.chkDeleteOther.Size = New System.Drawing.Size(189, 17)
        Me.chkDeleteOther.TabIndex = 7
        Me.chkDeleteOther.Text = "bestehende Zuordnungen löschen"
        Me.chkDeleteOther.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 83)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(313, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Layer Zuordnen (einheitlicher Layer pro Shapetyp)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(346, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 2)
        Me.Label1.TabIndex = 5
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.Color.Black
        Me.lblLine.Location = New System.Drawing.Point(346, 13)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(2, 165)
        Me.lblLine.TabIndex = 5
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(396, 85)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(119, 23)
        Me.btnAll.TabIndex = 4
        Me.btnAll.Text = "alles bereinigen"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'btnClearShapes
        '
        Me.btnClearShapes.Location = New System.Drawing.Point(16, 44)
        Me.btnClearShapes.Name = "btnClearShapes"
        Me.btnClearShapes.Size = New System.Drawing.Size(313, 23)
        Me.btnClearShapes.TabIndex = 3
        Me.btnClearShapes.Text = "ShapeSheet bereinigen (unnötige Felder löschen)"
        Me.btnClearShapes.UseVisualStyleBackColor = True
        '
        'btnArrange
        '
        Me.btnArrange.Location = New System.Drawing.Point(16, 10)
        Me.btnArrange.Name = "btnArrange"
        Me.btnArrange.Size = New System.Drawing.Size(313, 23)
        Me.btnArrange.TabIndex = 1
        Me.btnArrange.Text = "Shapes anordnen (Reihenfolge auf dem Zeichenblatt)"
        Me.btnArrange.UseVisualStyleBackColor = True
        '
        'tpShapeReferenz
        '
        Me.tpShapeReferenz.Controls.Add(Me.btnActualize)
        Me.tpShapeReferenz.Controls.Add(Me.ListBox1)
        Me.tpShapeReferenz.Location = New System.Drawing.Point(4, 22)
        Me.tpShapeReferenz.Name = "tpShapeReferenz"
        Me.tpShapeReferenz.Padding = New System.Windows.Forms.Padding(3)
        Me.tpShapeReferenz.Size = New System.Drawing.Size(586, 252)
        Me.tpShapeReferenz.TabIndex = 1
        Me.tpShapeReferenz.Text = "ShapeReferenz"
        Me.tpShapeReferenz.UseVisualStyleBackColor = True
        '
        'btnActualize
        '
        Me.btnActualize.Location = New System.Drawing.Point(16, 198)
        Me.btnActualize.Name = "btnActualize"
        Me.btnActualize.Size = New System.Drawing.Size(201, 23)
        Me.btnActualize.TabIndex = 1
        Me.btnActualize.Text = "selektiere Shapes ohne Master"
        Me.btnActualize.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 6)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(550, 186)
        Me.ListBox1.TabIndex = 0
        '
        'tpMasters
        '
        Me.tpMasters.Controls.Add(Me.btnMark)
        Me.tpMasters.Controls.Add(Me.ListBox2)
        Me.tpMasters.Location = New System.Drawing.Point(4, 22)
        Me.tpMasters.Name = "tpMasters"
        Me.tpMasters.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMasters.Size = New System.Drawing.Size(586, 252)
        Me.tpMasters.TabIndex = 2
        Me.tpMasters.Text = "MasterShapes"
        Me.tpMasters.UseVisualStyleBackColor = True
        '
        'btnMark
        '
        Me.btnMark.Location = New System.Drawing.Point(314, 178)
        Me.btnMark.Name = "btnMark"
        Me.btnMark.Size = New System.Drawing.Size(229, 23)
        Me.btnMark.TabIndex = 4
        Me.btnMark.Text = "nicht verwendete Mastershapes markieren"
        Me.btnMark.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(18, 15)
        Me.ListBox2.MultiColumn = True
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox2.Size = New System.Drawing.Size(280, 186)
        Me.ListBox2.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rbtAllPages)
        Me.TabPage1.Controls.Add(Me.rbtActivePage)
        Me.TabPage1.Controls.Add(Me.btnAlginShapes)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtToleranz)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(586, 252)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "ShapeAusrichtung"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'rbtAllPages
        '
        Me.rbtAllPages.AutoSize = True
        Me.rbtAllPages.Location = New System.Drawing.Point(100, 71)
        Me.rbtAllPages.Name = "rbtAllPages"
        Me.rbtAllPages.Size = New System.Drawing.Size(74, 17)
        Me.rbtAllPages.TabIndex = 3
        Me.rbtAllPages.Text = "alle Seiten"
        Me.rbtAllPages.UseVisualStyleBackColor = True
        '
        'rbtActivePage
        '
        Me.rbtActivePage.AutoSize = True
        Me.rbtActivePage.Checked = True
        Me.rbtActivePage.Location = New System.Drawing.Point(100, 48)
        Me.rbtActivePage.Name = "rbtActivePage"
        Me.rbtActivePage.Size = New System.Drawing.Size(81, 17)
        Me.rbtActivePage.TabIndex = 3
        Me.rbtActivePage.TabStop = True
        Me.rbtActivePage.Text = "aktive Seite"
        Me.rbtActivePage.UseVisualStyleBackColor = True
        '
        'btnAlginShapes
        '
        Me.btnAlginShapes.Location = New System.Drawing.Point(19, 116)
        Me.btnAlginShapes.Name = "btnAlginShapes"
        Me.btnAlginShapes.Size = New System.Drawing.Size(196, 22)
        Me.btnAlginShapes.TabIndex = 2
        Me.btnAlginShapes.Text = "Ausrichten starten"
        Me.btnAlginShapes.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Toleranz [mm]"
        '
        'txtToleranz
        '
        Me.txtToleranz.Location = New System.Drawing.Point(100, 17)
        Me.txtToleranz.Name = "txtToleranz"
        Me.txtToleranz.Size = New System.Drawing.Size(100, 20)
        Me.txtToleranz.TabIndex = 0
        Me.txtToleranz.Text = "10"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnImport)
        Me.TabPage2.Controls.Add(Me.txtGridImportContent)
        Me.TabPage2.Controls.Add(Me.lblActiveShape)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(586, 252)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "GridImport"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Location = New System.Drawing.Point(19, 223)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 2
        Me.btnImport.Text = "importieren"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'txtGridImportContent
        '
        Me.txtGridImportContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtGridImportContent.Location = New System.Drawing.Point(19, 41)
        Me.txtGridImportContent.Multiline = True
        Me.txtGridImportContent.Name = "txtGridImportContent"
        Me.txtGridImportContent.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGridImportContent.Size = New System.Drawing.Size(561, 180)
        Me.txtGridImportContent.TabIndex = 1
        '
        'lblActiveShape
        '
        Me.lblActiveShape.AutoSize = True
        Me.lblActiveShape.Location = New System.Drawing.Point(16, 13)
        Me.lblActiveShape.Name = "lblActiveShape"
        Me.lblActiveShape.Size = New System.Drawing.Size(39, 13)
        Me.lblActiveShape.TabIndex = 0
        Me.lblActiveShape.Text = "Label3"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(527, 296)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Schliessen"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'timActiveShape
        '
        Me.timActiveShape.Interval = 500
        '
        'chkOnTop
        '
        Me.chkOnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkOnTop.AutoSize = True
        Me.chkOnTop.Location = New System.Drawing.Point(12, 300)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Size = New System.Drawing.Size(127, 17)
        Me.chkOnTop.TabIndex = 2
        Me.chkOnTop.Text = "immer im Vordergrund"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'frm_OBRODORAddons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(618, 324)
        Me.Controls.Add(Me.chkOnTop)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tqcHelpers)
        Me.Name = "frm_OBRODORAddons"
        Me.Text = "OBRODOR Zusatztools / Addons"
        Me.TopMost = True
        Me.tqcHelpers.ResumeLayout(False)
        Me.tpShortHelpers.ResumeLayout(False)
        Me.tpShortHelpers.PerformLayout()
        Me.tpShapeReferenz.ResumeLayout(False)
        Me.tpMasters.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tqcHelpers As System.Windows.Forms.TabControl
    Friend WithEvents tpShortHelpers As System.Windows.Forms.TabPage
    Friend WithEvents btnClearShapes As System.Windows.Forms.Button
    Friend WithEvents btnArrange As System.Windows.Forms.Button
    Friend WithEvents tpShapeReferenz As System.Windows.Forms.TabPage
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkDeleteOther As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnActualize As System.Windows.Forms.Button
    Friend WithEvents tpMasters As System.Windows.Forms.TabPage
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents btnMark As System.Windows.Forms.Button
    Friend WithEvents btnPageSettings As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents rbtAllPages As System.Windows.Forms.RadioButton
    Friend WithEvents rbtActivePage As System.Windows.Forms.RadioButton
    Friend WithEvents btnAlginShapes As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtToleranz As System.Windows.Forms.TextBox
    Friend WithEvents btnLockTheme As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents txtGridImportContent As System.Windows.Forms.TextBox
    Friend WithEvents lblActiveShape As System.Windows.Forms.Label
    Friend WithEvents timActiveShape As System.Windows.Forms.Timer
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents btnMasterPage As Button
End Class
