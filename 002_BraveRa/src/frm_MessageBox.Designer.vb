<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_MessageBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbxIcon = New System.Windows.Forms.PictureBox()
        Me.rtfMessage = New System.Windows.Forms.RichTextBox()
        Me.chkDontShowAgain = New System.Windows.Forms.CheckBox()
        CType(Me.pbxIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbxIcon
        '
        Me.pbxIcon.Location = New System.Drawing.Point(12, 12)
        Me.pbxIcon.Name = "pbxIcon"
        Me.pbxIcon.Size = New System.Drawing.Size(32, 32)
        Me.pbxIcon.TabIndex = 0
        Me.pbxIcon.TabStop = False
        Me.pbxIcon.Visible = False
        '
        'rtfMessage
        '
        Me.rtfMessage.BackColor = System.Drawing.SystemColors.Control
        Me.rtfMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfMessage.Location = New System.Drawing.Point(56, 12)
        Me.rtfMessage.Name = "rtfMessage"
        Me.rtfMessage.ReadOnly = True
        Me.rtfMessage.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtfMessage.Size = New System.Drawing.Size(300, 40)
        Me.rtfMessage.TabIndex = 1
        Me.rtfMessage.TabStop = False
        Me.rtfMessage.Text = ""
        '
        'chkDontShowAgain
        '
        Me.chkDontShowAgain.AutoSize = True
        Me.chkDontShowAgain.Location = New System.Drawing.Point(12, 64)
        Me.chkDontShowAgain.Name = "chkDontShowAgain"
        Me.chkDontShowAgain.Size = New System.Drawing.Size(160, 17)
        Me.chkDontShowAgain.TabIndex = 10
        Me.chkDontShowAgain.Text = "Don't show this message again"
        Me.chkDontShowAgain.UseVisualStyleBackColor = True
        Me.chkDontShowAgain.Visible = False
        '
        'frm_MessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 118)
        Me.Controls.Add(Me.chkDontShowAgain)
        Me.Controls.Add(Me.rtfMessage)
        Me.Controls.Add(Me.pbxIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_MessageBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm_MessageBox"
        Me.TopMost = True
        CType(Me.pbxIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbxIcon As System.Windows.Forms.PictureBox
    Friend WithEvents rtfMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents chkDontShowAgain As System.Windows.Forms.CheckBox
End Class
