<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_PageProps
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
        Me.grpMessage = New System.Windows.Forms.GroupBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.grpType = New System.Windows.Forms.GroupBox()
        Me.rbtStandardPage = New System.Windows.Forms.RadioButton()
        Me.rbtMasterPage = New System.Windows.Forms.RadioButton()
        Me.grpMessage.SuspendLayout()
        Me.grpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMessage
        '
        Me.grpMessage.Controls.Add(Me.txtMessage)
        Me.grpMessage.Controls.Add(Me.lblHeader)
        Me.grpMessage.Location = New System.Drawing.Point(8, 84)
        Me.grpMessage.Name = "grpMessage"
        Me.grpMessage.Size = New System.Drawing.Size(376, 76)
        Me.grpMessage.TabIndex = 7
        Me.grpMessage.TabStop = False
        '
        'txtMessage
        '
        Me.txtMessage.BackColor = System.Drawing.SystemColors.Control
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMessage.Location = New System.Drawing.Point(9, 27)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(339, 45)
        Me.txtMessage.TabIndex = 1
        Me.txtMessage.Text = "TEXT"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(6, 11)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(45, 13)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Label1"
        '
        'btOK
        '
        Me.btOK.Location = New System.Drawing.Point(228, 164)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(309, 164)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.rbtStandardPage)
        Me.grpType.Controls.Add(Me.rbtMasterPage)
        Me.grpType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpType.Location = New System.Drawing.Point(8, 8)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(376, 70)
        Me.grpType.TabIndex = 4
        Me.grpType.TabStop = False
        Me.grpType.Text = "Typ der aktiven Seite"
        '
        'rbtStandardPage
        '
        Me.rbtStandardPage.AutoSize = True
        Me.rbtStandardPage.Location = New System.Drawing.Point(6, 38)
        Me.rbtStandardPage.Name = "rbtStandardPage"
        Me.rbtStandardPage.Size = New System.Drawing.Size(90, 17)
        Me.rbtStandardPage.TabIndex = 1
        Me.rbtStandardPage.TabStop = True
        Me.rbtStandardPage.Text = "Standardseite"
        Me.rbtStandardPage.UseVisualStyleBackColor = True
        '
        'rbtMasterPage
        '
        Me.rbtMasterPage.AutoSize = True
        Me.rbtMasterPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbtMasterPage.Location = New System.Drawing.Point(6, 19)
        Me.rbtMasterPage.Name = "rbtMasterPage"
        Me.rbtMasterPage.Size = New System.Drawing.Size(79, 17)
        Me.rbtMasterPage.TabIndex = 0
        Me.rbtMasterPage.TabStop = True
        Me.rbtMasterPage.Text = "Masterseite"
        Me.rbtMasterPage.UseVisualStyleBackColor = True
        '
        'frm_PageProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 191)
        Me.Controls.Add(Me.grpMessage)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.grpType)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_PageProps"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seiteneigenschaften"
        Me.grpMessage.ResumeLayout(False)
        Me.grpMessage.PerformLayout()
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpMessage As System.Windows.Forms.GroupBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents rbtStandardPage As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMasterPage As System.Windows.Forms.RadioButton

End Class
