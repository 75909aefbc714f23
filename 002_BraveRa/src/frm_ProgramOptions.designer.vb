<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ProgramOptions
    Inherits frm_OptionMaster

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_ProgramOptions))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlLanguage = New System.Windows.Forms.Panel()
        Me.uslProgramLanguage = New BraveRa.clsUserSeparatorLineLabel()
        Me.cmbLanguages = New System.Windows.Forms.ComboBox()
        Me.pctCountry = New System.Windows.Forms.PictureBox()
        Me.pnlGeneralSettings = New System.Windows.Forms.Panel()
        Me.chkAutoNum = New System.Windows.Forms.CheckBox()
        Me.uslLayerBehavior = New BraveRa.clsUserSeparatorLineLabel()
        Me.uslShapeBehavior = New BraveRa.clsUserSeparatorLineLabel()
        Me.chkAutoLayerProperties = New System.Windows.Forms.CheckBox()
        Me.chkAutoAdjustShapes = New System.Windows.Forms.CheckBox()
        Me.chkDelRelaying = New System.Windows.Forms.CheckBox()
        Me.btnLoadStandardSettings = New System.Windows.Forms.Button()
        Me.pnlView = New System.Windows.Forms.Panel()
        Me.chkUseMainFormColor = New System.Windows.Forms.CheckBox()
        Me.pnlOnlineUpdate = New System.Windows.Forms.Panel()
        Me.btnCheckUpdates = New System.Windows.Forms.Button()
        Me.btnUpdateLog = New System.Windows.Forms.Button()
        Me.rbtAutoUpdate = New System.Windows.Forms.RadioButton()
        Me.chkAutomUpdateCheck = New System.Windows.Forms.CheckBox()
        Me.lblOnlineUpdateHeader = New System.Windows.Forms.Label()
        Me.rbtShowUpdtMessage = New System.Windows.Forms.RadioButton()
        Me.usbOptionButtonBar = New BraveRa.clsUserOptBarProgram()
        Me.pnlLanguage.SuspendLayout()
        CType(Me.pctCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGeneralSettings.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.pnlOnlineUpdate.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "de")
        Me.ImageList1.Images.SetKeyName(1, "en")
        Me.ImageList1.Images.SetKeyName(2, "noFlag.png")
        '
        'pnlLanguage
        '
        Me.pnlLanguage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlLanguage.Controls.Add(Me.uslProgramLanguage)
        Me.pnlLanguage.Controls.Add(Me.cmbLanguages)
        Me.pnlLanguage.Controls.Add(Me.pctCountry)
        Me.pnlLanguage.Location = New System.Drawing.Point(0, 60)
        Me.pnlLanguage.Name = "pnlLanguage"
        Me.pnlLanguage.Size = New System.Drawing.Size(468, 140)
        Me.pnlLanguage.TabIndex = 15
        '
        'uslProgramLanguage
        '
        Me.uslProgramLanguage.Location = New System.Drawing.Point(16, 12)
        Me.uslProgramLanguage.Name = "uslProgramLanguage"
        Me.uslProgramLanguage.Size = New System.Drawing.Size(412, 16)
        Me.uslProgramLanguage.TabIndex = 5
        '
        'cmbLanguages
        '
        Me.cmbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguages.FormattingEnabled = True
        Me.cmbLanguages.Location = New System.Drawing.Point(28, 36)
        Me.cmbLanguages.Name = "cmbLanguages"
        Me.cmbLanguages.Size = New System.Drawing.Size(205, 21)
        Me.cmbLanguages.TabIndex = 1
        '
        'pctCountry
        '
        Me.pctCountry.Location = New System.Drawing.Point(241, 32)
        Me.pctCountry.Name = "pctCountry"
        Me.pctCountry.Size = New System.Drawing.Size(48, 44)
        Me.pctCountry.TabIndex = 0
        Me.pctCountry.TabStop = False
        '
        'pnlGeneralSettings
        '
        Me.pnlGeneralSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlGeneralSettings.Controls.Add(Me.chkAutoNum)
        Me.pnlGeneralSettings.Controls.Add(Me.uslLayerBehavior)
        Me.pnlGeneralSettings.Controls.Add(Me.uslShapeBehavior)
        Me.pnlGeneralSettings.Controls.Add(Me.chkAutoLayerProperties)
        Me.pnlGeneralSettings.Controls.Add(Me.chkAutoAdjustShapes)
        Me.pnlGeneralSettings.Controls.Add(Me.chkDelRelaying)
        Me.pnlGeneralSettings.Controls.Add(Me.btnLoadStandardSettings)
        Me.pnlGeneralSettings.Location = New System.Drawing.Point(12, 402)
        Me.pnlGeneralSettings.Name = "pnlGeneralSettings"
        Me.pnlGeneralSettings.Size = New System.Drawing.Size(492, 208)
        Me.pnlGeneralSettings.TabIndex = 17
        '
        'chkAutoNum
        '
        Me.chkAutoNum.AutoSize = True
        Me.chkAutoNum.Location = New System.Drawing.Point(32, 72)
        Me.chkAutoNum.Name = "chkAutoNum"
        Me.chkAutoNum.Size = New System.Drawing.Size(269, 17)
        Me.chkAutoNum.TabIndex = 6
        Me.chkAutoNum.Text = "Autom. Nummerierung beim Einfügen neuer Shapes"
        Me.chkAutoNum.UseVisualStyleBackColor = True
        '
        'uslLayerBehavior
        '
        Me.uslLayerBehavior.Location = New System.Drawing.Point(12, 104)
        Me.uslLayerBehavior.Name = "uslLayerBehavior"
        Me.uslLayerBehavior.Size = New System.Drawing.Size(464, 13)
        Me.uslLayerBehavior.TabIndex = 5
        '
        'uslShapeBehavior
        '
        Me.uslShapeBehavior.Location = New System.Drawing.Point(16, 12)
        Me.uslShapeBehavior.Name = "uslShapeBehavior"
        Me.uslShapeBehavior.Size = New System.Drawing.Size(464, 13)
        Me.uslShapeBehavior.TabIndex = 4
        '
        'chkAutoLayerProperties
        '
        Me.chkAutoLayerProperties.AutoSize = True
        Me.chkAutoLayerProperties.Location = New System.Drawing.Point(32, 124)
        Me.chkAutoLayerProperties.Name = "chkAutoLayerProperties"
        Me.chkAutoLayerProperties.Size = New System.Drawing.Size(242, 17)
        Me.chkAutoLayerProperties.TabIndex = 3
        Me.chkAutoLayerProperties.Text = "Layer Einstellungen auf alle Seiten übertragen"
        Me.chkAutoLayerProperties.UseVisualStyleBackColor = True
        '
        'chkAutoAdjustShapes
        '
        Me.chkAutoAdjustShapes.AutoSize = True
        Me.chkAutoAdjustShapes.Location = New System.Drawing.Point(32, 52)
        Me.chkAutoAdjustShapes.Name = "chkAutoAdjustShapes"
        Me.chkAutoAdjustShapes.Size = New System.Drawing.Size(241, 17)
        Me.chkAutoAdjustShapes.TabIndex = 2
        Me.chkAutoAdjustShapes.Text = "Shapes beim Ablegen automatisch ausrichten"
        Me.chkAutoAdjustShapes.UseVisualStyleBackColor = True
        '
        'chkDelRelaying
        '
        Me.chkDelRelaying.AutoSize = True
        Me.chkDelRelaying.Location = New System.Drawing.Point(32, 32)
        Me.chkDelRelaying.Name = "chkDelRelaying"
        Me.chkDelRelaying.Size = New System.Drawing.Size(282, 17)
        Me.chkDelRelaying.TabIndex = 0
        Me.chkDelRelaying.Text = "Löschweiterleitung bei Shapes unterschiedlichen Typs"
        Me.chkDelRelaying.UseVisualStyleBackColor = True
        '
        'btnLoadStandardSettings
        '
        Me.btnLoadStandardSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoadStandardSettings.Location = New System.Drawing.Point(352, 160)
        Me.btnLoadStandardSettings.Name = "btnLoadStandardSettings"
        Me.btnLoadStandardSettings.Size = New System.Drawing.Size(128, 23)
        Me.btnLoadStandardSettings.TabIndex = 1
        Me.btnLoadStandardSettings.Text = "Settings zurücksetzen"
        Me.btnLoadStandardSettings.UseVisualStyleBackColor = True
        '
        'pnlView
        '
        Me.pnlView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlView.Controls.Add(Me.chkUseMainFormColor)
        Me.pnlView.Location = New System.Drawing.Point(0, 224)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Size = New System.Drawing.Size(444, 172)
        Me.pnlView.TabIndex = 18
        '
        'chkUseMainFormColor
        '
        Me.chkUseMainFormColor.AutoSize = True
        Me.chkUseMainFormColor.Location = New System.Drawing.Point(32, 12)
        Me.chkUseMainFormColor.Name = "chkUseMainFormColor"
        Me.chkUseMainFormColor.Size = New System.Drawing.Size(341, 17)
        Me.chkUseMainFormColor.TabIndex = 1
        Me.chkUseMainFormColor.Text = "Farbe des Addons als Hintergrundfarbe für Schablonen verwenden"
        Me.chkUseMainFormColor.UseVisualStyleBackColor = True
        '
        'pnlOnlineUpdate
        '
        Me.pnlOnlineUpdate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlOnlineUpdate.Controls.Add(Me.btnCheckUpdates)
        Me.pnlOnlineUpdate.Controls.Add(Me.btnUpdateLog)
        Me.pnlOnlineUpdate.Controls.Add(Me.rbtAutoUpdate)
        Me.pnlOnlineUpdate.Controls.Add(Me.chkAutomUpdateCheck)
        Me.pnlOnlineUpdate.Controls.Add(Me.lblOnlineUpdateHeader)
        Me.pnlOnlineUpdate.Controls.Add(Me.rbtShowUpdtMessage)
        Me.pnlOnlineUpdate.Location = New System.Drawing.Point(491, 60)
        Me.pnlOnlineUpdate.Name = "pnlOnlineUpdate"
        Me.pnlOnlineUpdate.Size = New System.Drawing.Size(906, 220)
        Me.pnlOnlineUpdate.TabIndex = 20
        '
        'btnCheckUpdates
        '
        Me.btnCheckUpdates.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckUpdates.Location = New System.Drawing.Point(31, 53)
        Me.btnCheckUpdates.Name = "btnCheckUpdates"
        Me.btnCheckUpdates.Size = New System.Drawing.Size(159, 23)
        Me.btnCheckUpdates.TabIndex = 5
        Me.btnCheckUpdates.Text = "Auf Updates prüfen"
        Me.btnCheckUpdates.UseVisualStyleBackColor = True
        '
        'btnUpdateLog
        '
        Me.btnUpdateLog.Enabled = False
        Me.btnUpdateLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdateLog.Location = New System.Drawing.Point(314, 194)
        Me.btnUpdateLog.Name = "btnUpdateLog"
        Me.btnUpdateLog.Size = New System.Drawing.Size(159, 23)
        Me.btnUpdateLog.TabIndex = 4
        Me.btnUpdateLog.Text = "Update-Chronik anzeigen"
        Me.btnUpdateLog.UseVisualStyleBackColor = True
        Me.btnUpdateLog.Visible = False
        '
        'rbtAutoUpdate
        '
        Me.rbtAutoUpdate.AutoSize = True
        Me.rbtAutoUpdate.Enabled = False
        Me.rbtAutoUpdate.Location = New System.Drawing.Point(50, 154)
        Me.rbtAutoUpdate.Name = "rbtAutoUpdate"
        Me.rbtAutoUpdate.Size = New System.Drawing.Size(283, 17)
        Me.rbtAutoUpdate.TabIndex = 3
        Me.rbtAutoUpdate.TabStop = True
        Me.rbtAutoUpdate.Text = "Das Update automatisch herunterladen und installieren"
        Me.rbtAutoUpdate.UseVisualStyleBackColor = True
        Me.rbtAutoUpdate.Visible = False
        '
        'chkAutomUpdateCheck
        '
        Me.chkAutomUpdateCheck.AutoSize = True
        Me.chkAutomUpdateCheck.Location = New System.Drawing.Point(32, 20)
        Me.chkAutomUpdateCheck.Name = "chkAutomUpdateCheck"
        Me.chkAutomUpdateCheck.Size = New System.Drawing.Size(273, 17)
        Me.chkAutomUpdateCheck.TabIndex = 0
        Me.chkAutomUpdateCheck.Text = "Beim Programmstart automatisch auf Updates prüfen"
        Me.chkAutomUpdateCheck.UseVisualStyleBackColor = True
        '
        'lblOnlineUpdateHeader
        '
        Me.lblOnlineUpdateHeader.AutoSize = True
        Me.lblOnlineUpdateHeader.Enabled = False
        Me.lblOnlineUpdateHeader.Location = New System.Drawing.Point(22, 114)
        Me.lblOnlineUpdateHeader.Name = "lblOnlineUpdateHeader"
        Me.lblOnlineUpdateHeader.Size = New System.Drawing.Size(168, 13)
        Me.lblOnlineUpdateHeader.TabIndex = 2
        Me.lblOnlineUpdateHeader.Text = "Wenn Updates gefunden wurden:"
        Me.lblOnlineUpdateHeader.Visible = False
        '
        'rbtShowUpdtMessage
        '
        Me.rbtShowUpdtMessage.AutoSize = True
        Me.rbtShowUpdtMessage.Enabled = False
        Me.rbtShowUpdtMessage.Location = New System.Drawing.Point(50, 134)
        Me.rbtShowUpdtMessage.Name = "rbtShowUpdtMessage"
        Me.rbtShowUpdtMessage.Size = New System.Drawing.Size(189, 17)
        Me.rbtShowUpdtMessage.TabIndex = 1
        Me.rbtShowUpdtMessage.TabStop = True
        Me.rbtShowUpdtMessage.Text = "Nachfragen was getan werden soll"
        Me.rbtShowUpdtMessage.UseVisualStyleBackColor = True
        Me.rbtShowUpdtMessage.Visible = False
        '
        'usbOptionButtonBar
        '
        Me.usbOptionButtonBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usbOptionButtonBar.BackColor = System.Drawing.Color.White
        Me.usbOptionButtonBar.ButtonAlignment = " "
        Me.usbOptionButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.usbOptionButtonBar.Name = "usbOptionButtonBar"
        Me.usbOptionButtonBar.Size = New System.Drawing.Size(964, 58)
        Me.usbOptionButtonBar.TabIndex = 21
        '
        'frm_ProgramOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(958, 483)
        Me.Controls.Add(Me.pnlOnlineUpdate)
        Me.Controls.Add(Me.pnlGeneralSettings)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.pnlLanguage)
        Me.Controls.Add(Me.usbOptionButtonBar)
        Me.MinimumSize = New System.Drawing.Size(8, 300)
        Me.Name = "frm_ProgramOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmOptions"
        Me.Controls.SetChildIndex(Me.usbOptionButtonBar, 0)
        Me.Controls.SetChildIndex(Me.pnlLanguage, 0)
        Me.Controls.SetChildIndex(Me.pnlView, 0)
        Me.Controls.SetChildIndex(Me.pnlGeneralSettings, 0)
        Me.Controls.SetChildIndex(Me.pnlOnlineUpdate, 0)
        Me.pnlLanguage.ResumeLayout(False)
        CType(Me.pctCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGeneralSettings.ResumeLayout(False)
        Me.pnlGeneralSettings.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.pnlView.PerformLayout()
        Me.pnlOnlineUpdate.ResumeLayout(False)
        Me.pnlOnlineUpdate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlLanguage As System.Windows.Forms.Panel
    Friend WithEvents cmbLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents pctCountry As System.Windows.Forms.PictureBox
    Friend WithEvents pnlGeneralSettings As System.Windows.Forms.Panel
    Friend WithEvents chkDelRelaying As System.Windows.Forms.CheckBox
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents pnlOnlineUpdate As System.Windows.Forms.Panel
    Friend WithEvents chkUseMainFormColor As System.Windows.Forms.CheckBox
    Friend WithEvents btnLoadStandardSettings As System.Windows.Forms.Button
    Friend WithEvents usbOptionButtonBar As BraveRa.clsUserOptBarProgram
    Friend WithEvents chkAutoAdjustShapes As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoLayerProperties As System.Windows.Forms.CheckBox
    Friend WithEvents btnUpdateLog As System.Windows.Forms.Button
    Friend WithEvents rbtAutoUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents chkAutomUpdateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents lblOnlineUpdateHeader As System.Windows.Forms.Label
    Friend WithEvents rbtShowUpdtMessage As System.Windows.Forms.RadioButton
    Friend WithEvents uslShapeBehavior As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents uslLayerBehavior As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents uslProgramLanguage As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents chkAutoNum As System.Windows.Forms.CheckBox
    Friend WithEvents btnCheckUpdates As System.Windows.Forms.Button
End Class
