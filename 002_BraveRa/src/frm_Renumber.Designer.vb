<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Renumber
    Inherits BraveRa.frm_Master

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
        Me.cmbShapetypes = New System.Windows.Forms.ComboBox()
        Me.txtInitialValue = New System.Windows.Forms.TextBox()
        Me.lblInitialValue = New System.Windows.Forms.Label()
        Me.lblIncrement = New System.Windows.Forms.Label()
        Me.txtIncrement = New System.Windows.Forms.TextBox()
        Me.uslShapetypes = New BraveRa.clsUserSeparatorLineLabel()
        Me.uslParameter = New BraveRa.clsUserSeparatorLineLabel()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmbShapetypes
        '
        Me.cmbShapetypes.FormattingEnabled = True
        Me.cmbShapetypes.Location = New System.Drawing.Point(40, 28)
        Me.cmbShapetypes.Name = "cmbShapetypes"
        Me.cmbShapetypes.Size = New System.Drawing.Size(200, 21)
        Me.cmbShapetypes.TabIndex = 1
        '
        'txtInitialValue
        '
        Me.txtInitialValue.Location = New System.Drawing.Point(108, 92)
        Me.txtInitialValue.Name = "txtInitialValue"
        Me.txtInitialValue.Size = New System.Drawing.Size(72, 20)
        Me.txtInitialValue.TabIndex = 2
        Me.txtInitialValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInitialValue
        '
        Me.lblInitialValue.AutoSize = True
        Me.lblInitialValue.Location = New System.Drawing.Point(36, 96)
        Me.lblInitialValue.Name = "lblInitialValue"
        Me.lblInitialValue.Size = New System.Drawing.Size(52, 13)
        Me.lblInitialValue.TabIndex = 2
        Me.lblInitialValue.Text = "Startwert:"
        '
        'lblIncrement
        '
        Me.lblIncrement.AutoSize = True
        Me.lblIncrement.Location = New System.Drawing.Point(36, 120)
        Me.lblIncrement.Name = "lblIncrement"
        Me.lblIncrement.Size = New System.Drawing.Size(57, 13)
        Me.lblIncrement.TabIndex = 3
        Me.lblIncrement.Text = "Increment:"
        '
        'txtIncrement
        '
        Me.txtIncrement.Location = New System.Drawing.Point(108, 116)
        Me.txtIncrement.Name = "txtIncrement"
        Me.txtIncrement.Size = New System.Drawing.Size(72, 20)
        Me.txtIncrement.TabIndex = 3
        Me.txtIncrement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'uslShapetypes
        '
        Me.uslShapetypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uslShapetypes.Location = New System.Drawing.Point(16, 8)
        Me.uslShapetypes.Name = "uslShapetypes"
        Me.uslShapetypes.Size = New System.Drawing.Size(268, 15)
        Me.uslShapetypes.TabIndex = 4
        Me.uslShapetypes.TabStop = False
        '
        'uslParameter
        '
        Me.uslParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uslParameter.Location = New System.Drawing.Point(16, 68)
        Me.uslParameter.Name = "uslParameter"
        Me.uslParameter.Size = New System.Drawing.Size(268, 15)
        Me.uslParameter.TabIndex = 4
        Me.uslParameter.TabStop = False
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(131, 148)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 4
        Me.btOK.Text = "OK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(212, 148)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'lblOptions
        '
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Location = New System.Drawing.Point(188, 96)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(39, 13)
        Me.lblOptions.TabIndex = 9
        Me.lblOptions.Text = "Label1"
        '
        'frm_Renumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 178)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.uslParameter)
        Me.Controls.Add(Me.uslShapetypes)
        Me.Controls.Add(Me.lblIncrement)
        Me.Controls.Add(Me.lblInitialValue)
        Me.Controls.Add(Me.txtIncrement)
        Me.Controls.Add(Me.txtInitialValue)
        Me.Controls.Add(Me.cmbShapetypes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Renumber"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frm_Renumber"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbShapetypes As System.Windows.Forms.ComboBox
    Friend WithEvents txtInitialValue As System.Windows.Forms.TextBox
    Friend WithEvents lblInitialValue As System.Windows.Forms.Label
    Friend WithEvents lblIncrement As System.Windows.Forms.Label
    Friend WithEvents txtIncrement As System.Windows.Forms.TextBox
    Friend WithEvents uslShapetypes As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents uslParameter As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents lblOptions As System.Windows.Forms.Label
End Class
