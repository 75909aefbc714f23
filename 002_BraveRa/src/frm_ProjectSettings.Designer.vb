<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ProjectSettings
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
        Me.usbProjSettings = New BraveRa.clsUserOptBarProject()
        Me.pnlGenProjSettings = New System.Windows.Forms.Panel()
        Me.chkGridTrueForAllPages = New System.Windows.Forms.CheckBox()
        Me.txtGridY = New System.Windows.Forms.TextBox()
        Me.txtGridX = New System.Windows.Forms.TextBox()
        Me.lblGridOriginY = New System.Windows.Forms.Label()
        Me.lblGridOriginX = New System.Windows.Forms.Label()
        Me.uslGridOrigin = New BraveRa.clsUserSeparatorLineLabel()
        Me.uslMultifileProject = New BraveRa.clsUserSeparatorLineLabel()
        Me.chkMultifileProject = New System.Windows.Forms.CheckBox()
        Me.pnlProjLanguage = New System.Windows.Forms.Panel()
        Me.uslProjectLanguage = New BraveRa.clsUserSeparatorLineLabel()
        Me.oUserLangBox1 = New BraveRa.clsUserLangBox()
        Me.pnlProjectMetadata = New System.Windows.Forms.Panel()
        Me.oUserDataBox1 = New BraveRa.clsUserDataBox()
        Me.uslMetadata = New BraveRa.clsUserSeparatorLineLabel()
        Me.pnlGenProjSettings.SuspendLayout()
        Me.pnlProjLanguage.SuspendLayout()
        Me.pnlProjectMetadata.SuspendLayout()
        Me.SuspendLayout()
        '
        'usbProjSettings
        '
        Me.usbProjSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usbProjSettings.BackColor = System.Drawing.Color.White
        Me.usbProjSettings.ButtonAlignment = " "
        Me.usbProjSettings.Location = New System.Drawing.Point(0, 0)
        Me.usbProjSettings.Name = "usbProjSettings"
        Me.usbProjSettings.Size = New System.Drawing.Size(911, 58)
        Me.usbProjSettings.TabIndex = 0
        '
        'pnlGenProjSettings
        '
        Me.pnlGenProjSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlGenProjSettings.Controls.Add(Me.chkGridTrueForAllPages)
        Me.pnlGenProjSettings.Controls.Add(Me.txtGridY)
        Me.pnlGenProjSettings.Controls.Add(Me.txtGridX)
        Me.pnlGenProjSettings.Controls.Add(Me.lblGridOriginY)
        Me.pnlGenProjSettings.Controls.Add(Me.lblGridOriginX)
        Me.pnlGenProjSettings.Controls.Add(Me.uslGridOrigin)
        Me.pnlGenProjSettings.Controls.Add(Me.uslMultifileProject)
        Me.pnlGenProjSettings.Controls.Add(Me.chkMultifileProject)
        Me.pnlGenProjSettings.Location = New System.Drawing.Point(12, 64)
        Me.pnlGenProjSettings.Name = "pnlGenProjSettings"
        Me.pnlGenProjSettings.Size = New System.Drawing.Size(480, 200)
        Me.pnlGenProjSettings.TabIndex = 18
        '
        'chkGridTrueForAllPages
        '
        Me.chkGridTrueForAllPages.AutoSize = True
        Me.chkGridTrueForAllPages.Location = New System.Drawing.Point(24, 32)
        Me.chkGridTrueForAllPages.Name = "chkGridTrueForAllPages"
        Me.chkGridTrueForAllPages.Size = New System.Drawing.Size(221, 17)
        Me.chkGridTrueForAllPages.TabIndex = 13
        Me.chkGridTrueForAllPages.Text = "Rasterursprung auf alle Seiten anwenden"
        Me.chkGridTrueForAllPages.UseVisualStyleBackColor = True
        '
        'txtGridY
        '
        Me.txtGridY.Location = New System.Drawing.Point(96, 76)
        Me.txtGridY.Name = "txtGridY"
        Me.txtGridY.Size = New System.Drawing.Size(56, 20)
        Me.txtGridY.TabIndex = 11
        Me.txtGridY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGridX
        '
        Me.txtGridX.Location = New System.Drawing.Point(96, 52)
        Me.txtGridX.Name = "txtGridX"
        Me.txtGridX.Size = New System.Drawing.Size(56, 20)
        Me.txtGridX.TabIndex = 10
        Me.txtGridX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGridOriginY
        '
        Me.lblGridOriginY.AutoSize = True
        Me.lblGridOriginY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGridOriginY.Location = New System.Drawing.Point(24, 80)
        Me.lblGridOriginY.Name = "lblGridOriginY"
        Me.lblGridOriginY.Size = New System.Drawing.Size(71, 13)
        Me.lblGridOriginY.TabIndex = 9
        Me.lblGridOriginY.Text = "Y-Koordinate:"
        '
        'lblGridOriginX
        '
        Me.lblGridOriginX.AutoSize = True
        Me.lblGridOriginX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGridOriginX.Location = New System.Drawing.Point(24, 56)
        Me.lblGridOriginX.Name = "lblGridOriginX"
        Me.lblGridOriginX.Size = New System.Drawing.Size(71, 13)
        Me.lblGridOriginX.TabIndex = 8
        Me.lblGridOriginX.Text = "X-Koordinate:"
        '
        'uslGridOrigin
        '
        Me.uslGridOrigin.Location = New System.Drawing.Point(8, 8)
        Me.uslGridOrigin.Name = "uslGridOrigin"
        Me.uslGridOrigin.Size = New System.Drawing.Size(464, 13)
        Me.uslGridOrigin.TabIndex = 7
        '
        'uslMultifileProject
        '
        Me.uslMultifileProject.Location = New System.Drawing.Point(8, 112)
        Me.uslMultifileProject.Name = "uslMultifileProject"
        Me.uslMultifileProject.Size = New System.Drawing.Size(464, 13)
        Me.uslMultifileProject.TabIndex = 6
        Me.uslMultifileProject.Visible = False
        '
        'chkMultifileProject
        '
        Me.chkMultifileProject.AutoSize = True
        Me.chkMultifileProject.Enabled = False
        Me.chkMultifileProject.Location = New System.Drawing.Point(24, 132)
        Me.chkMultifileProject.Name = "chkMultifileProject"
        Me.chkMultifileProject.Size = New System.Drawing.Size(103, 17)
        Me.chkMultifileProject.TabIndex = 12
        Me.chkMultifileProject.Text = "Multi-File Project"
        Me.chkMultifileProject.UseVisualStyleBackColor = True
        Me.chkMultifileProject.Visible = False
        '
        'pnlProjLanguage
        '
        Me.pnlProjLanguage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlProjLanguage.Controls.Add(Me.uslProjectLanguage)
        Me.pnlProjLanguage.Controls.Add(Me.oUserLangBox1)
        Me.pnlProjLanguage.Location = New System.Drawing.Point(8, 272)
        Me.pnlProjLanguage.Name = "pnlProjLanguage"
        Me.pnlProjLanguage.Size = New System.Drawing.Size(480, 240)
        Me.pnlProjLanguage.TabIndex = 19
        '
        'uslProjectLanguage
        '
        Me.uslProjectLanguage.Location = New System.Drawing.Point(12, 8)
        Me.uslProjectLanguage.Name = "uslProjectLanguage"
        Me.uslProjectLanguage.Size = New System.Drawing.Size(464, 13)
        Me.uslProjectLanguage.TabIndex = 5
        '
        'oUserLangBox1
        '
        Me.oUserLangBox1.Location = New System.Drawing.Point(32, 32)
        Me.oUserLangBox1.Name = "oUserLangBox1"
        Me.oUserLangBox1.Size = New System.Drawing.Size(444, 176)
        Me.oUserLangBox1.TabIndex = 0
        '
        'pnlProjectMetadata
        '
        Me.pnlProjectMetadata.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlProjectMetadata.Controls.Add(Me.oUserDataBox1)
        Me.pnlProjectMetadata.Controls.Add(Me.uslMetadata)
        Me.pnlProjectMetadata.Location = New System.Drawing.Point(514, 64)
        Me.pnlProjectMetadata.Name = "pnlProjectMetadata"
        Me.pnlProjectMetadata.Size = New System.Drawing.Size(480, 200)
        Me.pnlProjectMetadata.TabIndex = 20
        '
        'oUserDataBox1
        '
        Me.oUserDataBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.oUserDataBox1.Location = New System.Drawing.Point(24, 32)
        Me.oUserDataBox1.Name = "oUserDataBox1"
        Me.oUserDataBox1.Size = New System.Drawing.Size(444, 136)
        Me.oUserDataBox1.TabIndex = 7
        '
        'uslMetadata
        '
        Me.uslMetadata.Location = New System.Drawing.Point(8, 12)
        Me.uslMetadata.Name = "uslMetadata"
        Me.uslMetadata.Size = New System.Drawing.Size(464, 13)
        Me.uslMetadata.TabIndex = 6
        '
        'frm_ProjectSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 560)
        Me.Controls.Add(Me.pnlProjectMetadata)
        Me.Controls.Add(Me.usbProjSettings)
        Me.Controls.Add(Me.pnlProjLanguage)
        Me.Controls.Add(Me.pnlGenProjSettings)
        Me.Name = "frm_ProjectSettings"
        Me.Text = "frm_ProjectSettings"
        Me.Controls.SetChildIndex(Me.pnlGenProjSettings, 0)
        Me.Controls.SetChildIndex(Me.pnlProjLanguage, 0)
        Me.Controls.SetChildIndex(Me.usbProjSettings, 0)
        Me.Controls.SetChildIndex(Me.pnlProjectMetadata, 0)
        Me.pnlGenProjSettings.ResumeLayout(False)
        Me.pnlGenProjSettings.PerformLayout()
        Me.pnlProjLanguage.ResumeLayout(False)
        Me.pnlProjectMetadata.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents usbProjSettings As clsUserOptBarProject
    Friend WithEvents pnlGenProjSettings As System.Windows.Forms.Panel
    Friend WithEvents pnlProjLanguage As System.Windows.Forms.Panel
    Friend WithEvents oUserLangBox1 As clsUserLangBox
    Friend WithEvents uslProjectLanguage As clsUserSeparatorLineLabel
    Friend WithEvents uslMultifileProject As clsUserSeparatorLineLabel
    Friend WithEvents chkMultifileProject As CheckBox
    Friend WithEvents pnlProjectMetadata As Panel
    Friend WithEvents uslMetadata As clsUserSeparatorLineLabel
    Friend WithEvents oUserDataBox1 As clsUserDataBox
    Friend WithEvents txtGridX As TextBox
    Friend WithEvents lblGridOriginY As Label
    Friend WithEvents lblGridOriginX As Label
    Friend WithEvents uslGridOrigin As clsUserSeparatorLineLabel
    Friend WithEvents txtGridY As TextBox
    Friend WithEvents chkGridTrueForAllPages As CheckBox
End Class
