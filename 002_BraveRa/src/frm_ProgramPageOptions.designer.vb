<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ProgramPageOptions
    Inherits BraveRa.frm_OptionMaster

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
        Me.pnlGeneralSettings = New System.Windows.Forms.Panel()
        Me.chkGridTrueForAllPages = New System.Windows.Forms.CheckBox()
        Me.txtGridY = New System.Windows.Forms.TextBox()
        Me.txtGridX = New System.Windows.Forms.TextBox()
        Me.lblGridOriginY = New System.Windows.Forms.Label()
        Me.lblGridOriginX = New System.Windows.Forms.Label()
        Me.uslGridOrigin = New BraveRa.clsUserSeparatorLineLabel()
        Me.rbtStandardPage = New System.Windows.Forms.RadioButton()
        Me.rbtMasterPage = New System.Windows.Forms.RadioButton()
        Me.uslPageType = New BraveRa.clsUserSeparatorLineLabel()
        Me.usbPageOptionButtonBar = New BraveRa.clsUserOptBarPage()
        Me.pnlGeneralSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGeneralSettings
        '
        Me.pnlGeneralSettings.Controls.Add(Me.chkGridTrueForAllPages)
        Me.pnlGeneralSettings.Controls.Add(Me.txtGridY)
        Me.pnlGeneralSettings.Controls.Add(Me.txtGridX)
        Me.pnlGeneralSettings.Controls.Add(Me.lblGridOriginY)
        Me.pnlGeneralSettings.Controls.Add(Me.lblGridOriginX)
        Me.pnlGeneralSettings.Controls.Add(Me.uslGridOrigin)
        Me.pnlGeneralSettings.Controls.Add(Me.rbtStandardPage)
        Me.pnlGeneralSettings.Controls.Add(Me.rbtMasterPage)
        Me.pnlGeneralSettings.Controls.Add(Me.uslPageType)
        Me.pnlGeneralSettings.Location = New System.Drawing.Point(8, 64)
        Me.pnlGeneralSettings.Name = "pnlGeneralSettings"
        Me.pnlGeneralSettings.Size = New System.Drawing.Size(480, 200)
        Me.pnlGeneralSettings.TabIndex = 17
        '
        'chkGridTrueForAllPages
        '
        Me.chkGridTrueForAllPages.AutoSize = True
        Me.chkGridTrueForAllPages.Location = New System.Drawing.Point(32, 108)
        Me.chkGridTrueForAllPages.Name = "chkGridTrueForAllPages"
        Me.chkGridTrueForAllPages.Size = New System.Drawing.Size(221, 17)
        Me.chkGridTrueForAllPages.TabIndex = 19
        Me.chkGridTrueForAllPages.Text = "Rasterursprung auf alle Seiten anwenden"
        Me.chkGridTrueForAllPages.UseVisualStyleBackColor = True
        '
        'txtGridY
        '
        Me.txtGridY.Location = New System.Drawing.Point(104, 152)
        Me.txtGridY.Name = "txtGridY"
        Me.txtGridY.Size = New System.Drawing.Size(56, 20)
        Me.txtGridY.TabIndex = 18
        Me.txtGridY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGridX
        '
        Me.txtGridX.Location = New System.Drawing.Point(104, 128)
        Me.txtGridX.Name = "txtGridX"
        Me.txtGridX.Size = New System.Drawing.Size(56, 20)
        Me.txtGridX.TabIndex = 17
        Me.txtGridX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGridOriginY
        '
        Me.lblGridOriginY.AutoSize = True
        Me.lblGridOriginY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGridOriginY.Location = New System.Drawing.Point(32, 156)
        Me.lblGridOriginY.Name = "lblGridOriginY"
        Me.lblGridOriginY.Size = New System.Drawing.Size(71, 13)
        Me.lblGridOriginY.TabIndex = 16
        Me.lblGridOriginY.Text = "Y-Koordinate:"
        '
        'lblGridOriginX
        '
        Me.lblGridOriginX.AutoSize = True
        Me.lblGridOriginX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGridOriginX.Location = New System.Drawing.Point(32, 132)
        Me.lblGridOriginX.Name = "lblGridOriginX"
        Me.lblGridOriginX.Size = New System.Drawing.Size(71, 13)
        Me.lblGridOriginX.TabIndex = 15
        Me.lblGridOriginX.Text = "X-Koordinate:"
        '
        'uslGridOrigin
        '
        Me.uslGridOrigin.Location = New System.Drawing.Point(16, 84)
        Me.uslGridOrigin.Name = "uslGridOrigin"
        Me.uslGridOrigin.Size = New System.Drawing.Size(464, 13)
        Me.uslGridOrigin.TabIndex = 14
        '
        'rbtStandardPage
        '
        Me.rbtStandardPage.AutoSize = True
        Me.rbtStandardPage.Location = New System.Drawing.Point(30, 50)
        Me.rbtStandardPage.Name = "rbtStandardPage"
        Me.rbtStandardPage.Size = New System.Drawing.Size(90, 17)
        Me.rbtStandardPage.TabIndex = 9
        Me.rbtStandardPage.TabStop = True
        Me.rbtStandardPage.Text = "Standardseite"
        Me.rbtStandardPage.UseVisualStyleBackColor = True
        '
        'rbtMasterPage
        '
        Me.rbtMasterPage.AutoSize = True
        Me.rbtMasterPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtMasterPage.Location = New System.Drawing.Point(30, 31)
        Me.rbtMasterPage.Name = "rbtMasterPage"
        Me.rbtMasterPage.Size = New System.Drawing.Size(79, 17)
        Me.rbtMasterPage.TabIndex = 8
        Me.rbtMasterPage.TabStop = True
        Me.rbtMasterPage.Text = "Masterseite"
        Me.rbtMasterPage.UseVisualStyleBackColor = True
        '
        'uslPageType
        '
        Me.uslPageType.Location = New System.Drawing.Point(16, 12)
        Me.uslPageType.Name = "uslPageType"
        Me.uslPageType.Size = New System.Drawing.Size(464, 13)
        Me.uslPageType.TabIndex = 4
        '
        'usbPageOptionButtonBar
        '
        Me.usbPageOptionButtonBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usbPageOptionButtonBar.BackColor = System.Drawing.Color.White
        Me.usbPageOptionButtonBar.ButtonAlignment = " "
        Me.usbPageOptionButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.usbPageOptionButtonBar.Name = "usbPageOptionButtonBar"
        Me.usbPageOptionButtonBar.Size = New System.Drawing.Size(619, 58)
        Me.usbPageOptionButtonBar.TabIndex = 18
        '
        'frm_ProgramPageOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 321)
        Me.Controls.Add(Me.usbPageOptionButtonBar)
        Me.Controls.Add(Me.pnlGeneralSettings)
        Me.Name = "frm_ProgramPageOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPageOptions"
        Me.Controls.SetChildIndex(Me.pnlGeneralSettings, 0)
        Me.Controls.SetChildIndex(Me.usbPageOptionButtonBar, 0)
        Me.pnlGeneralSettings.ResumeLayout(False)
        Me.pnlGeneralSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGeneralSettings As System.Windows.Forms.Panel
    Friend WithEvents uslPageType As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents rbtStandardPage As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMasterPage As System.Windows.Forms.RadioButton
    Friend WithEvents usbPageOptionButtonBar As BraveRa.clsUserOptBarPage
    Friend WithEvents chkGridTrueForAllPages As CheckBox
    Friend WithEvents txtGridY As TextBox
    Friend WithEvents txtGridX As TextBox
    Friend WithEvents lblGridOriginY As Label
    Friend WithEvents lblGridOriginX As Label
    Friend WithEvents uslGridOrigin As clsUserSeparatorLineLabel
End Class
