<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_GridAlignment
    Inherits BraveRa.frm_Master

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
        Me.btAdjustGrid = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.uslPageRange = New BraveRa.clsUserSeparatorLineLabel()
        Me.rbtAlignAllPages = New System.Windows.Forms.RadioButton()
        Me.rbtAlignActivePage = New System.Windows.Forms.RadioButton()
        Me.cmbAlignShapetypes = New System.Windows.Forms.ComboBox()
        Me.uslAlignShapetypes = New BraveRa.clsUserSeparatorLineLabel()
        Me.chkAllShapeTypes = New System.Windows.Forms.CheckBox()
        Me.uslLine = New BraveRa.clsUserSeparatorLine()
        Me.SuspendLayout()
        '
        'btAdjustGrid
        '
        Me.btAdjustGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btAdjustGrid.Location = New System.Drawing.Point(172, 156)
        Me.btAdjustGrid.Name = "btAdjustGrid"
        Me.btAdjustGrid.Size = New System.Drawing.Size(75, 23)
        Me.btAdjustGrid.TabIndex = 6
        Me.btAdjustGrid.Text = "Ausrichten"
        Me.btAdjustGrid.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(253, 156)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 7
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'uslPageRange
        '
        Me.uslPageRange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uslPageRange.Location = New System.Drawing.Point(12, 65)
        Me.uslPageRange.Name = "uslPageRange"
        Me.uslPageRange.Size = New System.Drawing.Size(315, 15)
        Me.uslPageRange.TabIndex = 8
        '
        'rbtAlignAllPages
        '
        Me.rbtAlignAllPages.AutoSize = True
        Me.rbtAlignAllPages.Location = New System.Drawing.Point(24, 88)
        Me.rbtAlignAllPages.Name = "rbtAlignAllPages"
        Me.rbtAlignAllPages.Size = New System.Drawing.Size(69, 17)
        Me.rbtAlignAllPages.TabIndex = 9
        Me.rbtAlignAllPages.TabStop = True
        Me.rbtAlignAllPages.Text = "All Pages"
        Me.rbtAlignAllPages.UseVisualStyleBackColor = True
        '
        'rbtAlignActivePage
        '
        Me.rbtAlignActivePage.AutoSize = True
        Me.rbtAlignActivePage.Checked = True
        Me.rbtAlignActivePage.Location = New System.Drawing.Point(24, 108)
        Me.rbtAlignActivePage.Name = "rbtAlignActivePage"
        Me.rbtAlignActivePage.Size = New System.Drawing.Size(83, 17)
        Me.rbtAlignActivePage.TabIndex = 9
        Me.rbtAlignActivePage.TabStop = True
        Me.rbtAlignActivePage.Text = "Active Page"
        Me.rbtAlignActivePage.UseVisualStyleBackColor = True
        '
        'cmbAlignShapetypes
        '
        Me.cmbAlignShapetypes.FormattingEnabled = True
        Me.cmbAlignShapetypes.Location = New System.Drawing.Point(12, 32)
        Me.cmbAlignShapetypes.Name = "cmbAlignShapetypes"
        Me.cmbAlignShapetypes.Size = New System.Drawing.Size(200, 21)
        Me.cmbAlignShapetypes.TabIndex = 10
        '
        'uslAlignShapetypes
        '
        Me.uslAlignShapetypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uslAlignShapetypes.Location = New System.Drawing.Point(8, 9)
        Me.uslAlignShapetypes.Name = "uslAlignShapetypes"
        Me.uslAlignShapetypes.Size = New System.Drawing.Size(315, 15)
        Me.uslAlignShapetypes.TabIndex = 11
        Me.uslAlignShapetypes.TabStop = False
        '
        'chkAllShapeTypes
        '
        Me.chkAllShapeTypes.AutoSize = True
        Me.chkAllShapeTypes.Checked = True
        Me.chkAllShapeTypes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllShapeTypes.Location = New System.Drawing.Point(224, 36)
        Me.chkAllShapeTypes.Name = "chkAllShapeTypes"
        Me.chkAllShapeTypes.Size = New System.Drawing.Size(99, 17)
        Me.chkAllShapeTypes.TabIndex = 12
        Me.chkAllShapeTypes.Text = "all ShapeTypes"
        Me.chkAllShapeTypes.UseVisualStyleBackColor = True
        '
        'uslLine
        '
        Me.uslLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uslLine.Location = New System.Drawing.Point(12, 136)
        Me.uslLine.Name = "uslLine"
        Me.uslLine.Size = New System.Drawing.Size(317, 15)
        Me.uslLine.TabIndex = 13
        '
        'frm_GridAlignment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 186)
        Me.Controls.Add(Me.uslLine)
        Me.Controls.Add(Me.chkAllShapeTypes)
        Me.Controls.Add(Me.uslAlignShapetypes)
        Me.Controls.Add(Me.cmbAlignShapetypes)
        Me.Controls.Add(Me.rbtAlignActivePage)
        Me.Controls.Add(Me.rbtAlignAllPages)
        Me.Controls.Add(Me.uslPageRange)
        Me.Controls.Add(Me.btAdjustGrid)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_GridAlignment"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frm_GridAlignment"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btAdjustGrid As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents uslPageRange As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents rbtAlignAllPages As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAlignActivePage As System.Windows.Forms.RadioButton
    Friend WithEvents cmbAlignShapetypes As System.Windows.Forms.ComboBox
    Friend WithEvents uslAlignShapetypes As BraveRa.clsUserSeparatorLineLabel
    Friend WithEvents chkAllShapeTypes As System.Windows.Forms.CheckBox
    Friend WithEvents uslLine As BraveRa.clsUserSeparatorLine
End Class
