<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ExcelReport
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
        Me.grpRepTempl = New System.Windows.Forms.GroupBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescrHeader = New System.Windows.Forms.Label
        Me.cmbFormatTemplate = New System.Windows.Forms.ComboBox
        Me.grpExTempl = New System.Windows.Forms.GroupBox
        Me.cmbExcelTemplate = New System.Windows.Forms.ComboBox
        Me.btCancel = New System.Windows.Forms.Button
        Me.btnCreate = New System.Windows.Forms.Button
        Me.grpPageRange = New System.Windows.Forms.GroupBox
        Me.rbtCurrentPage = New System.Windows.Forms.RadioButton
        Me.rbtSelectedPages = New System.Windows.Forms.RadioButton
        Me.rbtAllPages = New System.Windows.Forms.RadioButton
        Me.txtPageRange = New System.Windows.Forms.TextBox
        Me.lblSelPages = New System.Windows.Forms.Label
        Me.grpRepTempl.SuspendLayout()
        Me.grpExTempl.SuspendLayout()
        Me.grpPageRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRepTempl
        '
        Me.grpRepTempl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRepTempl.Controls.Add(Me.txtDescription)
        Me.grpRepTempl.Controls.Add(Me.lblDescrHeader)
        Me.grpRepTempl.Controls.Add(Me.cmbFormatTemplate)
        Me.grpRepTempl.Location = New System.Drawing.Point(8, 12)
        Me.grpRepTempl.Name = "grpRepTempl"
        Me.grpRepTempl.Size = New System.Drawing.Size(358, 140)
        Me.grpRepTempl.TabIndex = 0
        Me.grpRepTempl.TabStop = False
        Me.grpRepTempl.Text = "Berichtsvorlage"
        '
        'txtDescription
        '
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Location = New System.Drawing.Point(15, 64)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(331, 70)
        Me.txtDescription.TabIndex = 2
        '
        'lblDescrHeader
        '
        Me.lblDescrHeader.AutoSize = True
        Me.lblDescrHeader.Location = New System.Drawing.Point(12, 48)
        Me.lblDescrHeader.Name = "lblDescrHeader"
        Me.lblDescrHeader.Size = New System.Drawing.Size(75, 13)
        Me.lblDescrHeader.TabIndex = 1
        Me.lblDescrHeader.Text = "Beschreibung:"
        '
        'cmbFormatTemplate
        '
        Me.cmbFormatTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFormatTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormatTemplate.FormattingEnabled = True
        Me.cmbFormatTemplate.Location = New System.Drawing.Point(12, 20)
        Me.cmbFormatTemplate.Name = "cmbFormatTemplate"
        Me.cmbFormatTemplate.Size = New System.Drawing.Size(334, 21)
        Me.cmbFormatTemplate.TabIndex = 0
        '
        'grpExTempl
        '
        Me.grpExTempl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExTempl.Controls.Add(Me.cmbExcelTemplate)
        Me.grpExTempl.Location = New System.Drawing.Point(8, 156)
        Me.grpExTempl.Name = "grpExTempl"
        Me.grpExTempl.Size = New System.Drawing.Size(358, 48)
        Me.grpExTempl.TabIndex = 1
        Me.grpExTempl.TabStop = False
        Me.grpExTempl.Text = "Excel Formatvorlage"
        '
        'cmbExcelTemplate
        '
        Me.cmbExcelTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbExcelTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExcelTemplate.FormattingEnabled = True
        Me.cmbExcelTemplate.Location = New System.Drawing.Point(12, 16)
        Me.cmbExcelTemplate.Name = "cmbExcelTemplate"
        Me.cmbExcelTemplate.Size = New System.Drawing.Size(334, 21)
        Me.cmbExcelTemplate.TabIndex = 0
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(290, 342)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 2
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Location = New System.Drawing.Point(206, 342)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(75, 23)
        Me.btnCreate.TabIndex = 3
        Me.btnCreate.Text = "Erstellen"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'grpPageRange
        '
        Me.grpPageRange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPageRange.Controls.Add(Me.rbtCurrentPage)
        Me.grpPageRange.Controls.Add(Me.rbtSelectedPages)
        Me.grpPageRange.Controls.Add(Me.rbtAllPages)
        Me.grpPageRange.Controls.Add(Me.txtPageRange)
        Me.grpPageRange.Controls.Add(Me.lblSelPages)
        Me.grpPageRange.Location = New System.Drawing.Point(8, 212)
        Me.grpPageRange.Name = "grpPageRange"
        Me.grpPageRange.Size = New System.Drawing.Size(358, 124)
        Me.grpPageRange.TabIndex = 4
        Me.grpPageRange.TabStop = False
        Me.grpPageRange.Text = "Seitenbereich"
        '
        'rbtCurrentPage
        '
        Me.rbtCurrentPage.AutoSize = True
        Me.rbtCurrentPage.Checked = True
        Me.rbtCurrentPage.Location = New System.Drawing.Point(12, 41)
        Me.rbtCurrentPage.Name = "rbtCurrentPage"
        Me.rbtCurrentPage.Size = New System.Drawing.Size(130, 17)
        Me.rbtCurrentPage.TabIndex = 7
        Me.rbtCurrentPage.TabStop = True
        Me.rbtCurrentPage.Text = "Aktuelles Zeichenblatt"
        Me.rbtCurrentPage.UseVisualStyleBackColor = True
        '
        'rbtSelectedPages
        '
        Me.rbtSelectedPages.AutoSize = True
        Me.rbtSelectedPages.Location = New System.Drawing.Point(12, 62)
        Me.rbtSelectedPages.Name = "rbtSelectedPages"
        Me.rbtSelectedPages.Size = New System.Drawing.Size(96, 17)
        Me.rbtSelectedPages.TabIndex = 6
        Me.rbtSelectedPages.Text = "Zeichenblätter:"
        Me.rbtSelectedPages.UseVisualStyleBackColor = True
        '
        'rbtAllPages
        '
        Me.rbtAllPages.AutoSize = True
        Me.rbtAllPages.Location = New System.Drawing.Point(12, 20)
        Me.rbtAllPages.Name = "rbtAllPages"
        Me.rbtAllPages.Size = New System.Drawing.Size(113, 17)
        Me.rbtAllPages.TabIndex = 5
        Me.rbtAllPages.Text = "Alle Zeichenblätter"
        Me.rbtAllPages.UseVisualStyleBackColor = True
        '
        'txtPageRange
        '
        Me.txtPageRange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPageRange.Location = New System.Drawing.Point(112, 59)
        Me.txtPageRange.Name = "txtPageRange"
        Me.txtPageRange.Size = New System.Drawing.Size(170, 20)
        Me.txtPageRange.TabIndex = 4
        '
        'lblSelPages
        '
        Me.lblSelPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblSelPages.Location = New System.Drawing.Point(28, 84)
        Me.lblSelPages.Name = "lblSelPages"
        Me.lblSelPages.Size = New System.Drawing.Size(312, 36)
        Me.lblSelPages.TabIndex = 3
        Me.lblSelPages.Text = "Einzelbereiche müssen durch Semikolon und Seitenbereiche durch Bindestriche getre" & _
            "nnt werden, z.B. 1;3;5-6"
        '
        'frm_ExcelReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 370)
        Me.Controls.Add(Me.grpPageRange)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.grpExTempl)
        Me.Controls.Add(Me.grpRepTempl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ExcelReport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frm_ExcelReport"
        Me.TopMost = True
        Me.grpRepTempl.ResumeLayout(False)
        Me.grpRepTempl.PerformLayout()
        Me.grpExTempl.ResumeLayout(False)
        Me.grpPageRange.ResumeLayout(False)
        Me.grpPageRange.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpRepTempl As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescrHeader As System.Windows.Forms.Label
    Friend WithEvents cmbFormatTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents grpExTempl As System.Windows.Forms.GroupBox
    Friend WithEvents cmbExcelTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents grpPageRange As System.Windows.Forms.GroupBox
    Friend WithEvents txtPageRange As System.Windows.Forms.TextBox
    Friend WithEvents lblSelPages As System.Windows.Forms.Label
    Friend WithEvents rbtCurrentPage As System.Windows.Forms.RadioButton
    Friend WithEvents rbtSelectedPages As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAllPages As System.Windows.Forms.RadioButton
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
End Class
