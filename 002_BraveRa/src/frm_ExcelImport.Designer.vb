<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ExcelImport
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
        Me.rbtCurrentPage = New System.Windows.Forms.RadioButton()
        Me.grpPageRange = New System.Windows.Forms.GroupBox()
        Me.rbtAllPages = New System.Windows.Forms.RadioButton()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.lblDescrHeader = New System.Windows.Forms.Label()
        Me.cmbFormatTemplate = New System.Windows.Forms.ComboBox()
        Me.grpExImportFile = New System.Windows.Forms.GroupBox()
        Me.fbcExcelImportFile = New BraveRa.clsUserFileBrowserControl()
        Me.grpRepImportTempl = New System.Windows.Forms.GroupBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.grpImportAsLanguage = New System.Windows.Forms.GroupBox()
        Me.cmbImportAsLanguage = New System.Windows.Forms.ComboBox()
        Me.grpPageRange.SuspendLayout()
        Me.grpExImportFile.SuspendLayout()
        Me.grpRepImportTempl.SuspendLayout()
        Me.grpImportAsLanguage.SuspendLayout()
        Me.SuspendLayout()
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
        'grpPageRange
        '
        Me.grpPageRange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPageRange.Controls.Add(Me.rbtCurrentPage)
        Me.grpPageRange.Controls.Add(Me.rbtAllPages)
        Me.grpPageRange.Location = New System.Drawing.Point(5, 271)
        Me.grpPageRange.Name = "grpPageRange"
        Me.grpPageRange.Size = New System.Drawing.Size(358, 70)
        Me.grpPageRange.TabIndex = 9
        Me.grpPageRange.TabStop = False
        Me.grpPageRange.Text = "Seitenbereich"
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
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Location = New System.Drawing.Point(203, 353)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 8
        Me.btnImport.Text = "Importieren"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.Location = New System.Drawing.Point(287, 353)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 7
        Me.btCancel.Text = "Abbrechen"
        Me.btCancel.UseVisualStyleBackColor = True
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
        'grpExImportFile
        '
        Me.grpExImportFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExImportFile.Controls.Add(Me.fbcExcelImportFile)
        Me.grpExImportFile.Location = New System.Drawing.Point(5, 152)
        Me.grpExImportFile.Name = "grpExImportFile"
        Me.grpExImportFile.Size = New System.Drawing.Size(358, 48)
        Me.grpExImportFile.TabIndex = 6
        Me.grpExImportFile.TabStop = False
        Me.grpExImportFile.Text = "Excel Import-File"
        '
        'fbcExcelImportFile
        '
        Me.fbcExcelImportFile.Location = New System.Drawing.Point(7, 19)
        Me.fbcExcelImportFile.Name = "fbcExcelImportFile"
        Me.fbcExcelImportFile.Size = New System.Drawing.Size(339, 20)
        Me.fbcExcelImportFile.TabIndex = 0
        '
        'grpRepImportTempl
        '
        Me.grpRepImportTempl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRepImportTempl.Controls.Add(Me.txtDescription)
        Me.grpRepImportTempl.Controls.Add(Me.lblDescrHeader)
        Me.grpRepImportTempl.Controls.Add(Me.cmbFormatTemplate)
        Me.grpRepImportTempl.Location = New System.Drawing.Point(5, 8)
        Me.grpRepImportTempl.Name = "grpRepImportTempl"
        Me.grpRepImportTempl.Size = New System.Drawing.Size(358, 140)
        Me.grpRepImportTempl.TabIndex = 5
        Me.grpRepImportTempl.TabStop = False
        Me.grpRepImportTempl.Text = "Berichtsvorlage"
        '
        'txtDescription
        '
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Location = New System.Drawing.Point(12, 64)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(331, 70)
        Me.txtDescription.TabIndex = 3
        '
        'grpImportAsLanguage
        '
        Me.grpImportAsLanguage.Controls.Add(Me.cmbImportAsLanguage)
        Me.grpImportAsLanguage.Location = New System.Drawing.Point(5, 206)
        Me.grpImportAsLanguage.Name = "grpImportAsLanguage"
        Me.grpImportAsLanguage.Size = New System.Drawing.Size(358, 54)
        Me.grpImportAsLanguage.TabIndex = 10
        Me.grpImportAsLanguage.TabStop = False
        Me.grpImportAsLanguage.Text = "Import as language"
        '
        'cmbImportAsLanguage
        '
        Me.cmbImportAsLanguage.FormattingEnabled = True
        Me.cmbImportAsLanguage.Location = New System.Drawing.Point(7, 19)
        Me.cmbImportAsLanguage.Name = "cmbImportAsLanguage"
        Me.cmbImportAsLanguage.Size = New System.Drawing.Size(339, 21)
        Me.cmbImportAsLanguage.TabIndex = 0
        '
        'frm_ExcelImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 383)
        Me.Controls.Add(Me.grpImportAsLanguage)
        Me.Controls.Add(Me.grpPageRange)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.grpExImportFile)
        Me.Controls.Add(Me.grpRepImportTempl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_ExcelImport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frm_ExcelImport"
        Me.grpPageRange.ResumeLayout(False)
        Me.grpPageRange.PerformLayout()
        Me.grpExImportFile.ResumeLayout(False)
        Me.grpRepImportTempl.ResumeLayout(False)
        Me.grpRepImportTempl.PerformLayout()
        Me.grpImportAsLanguage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbtCurrentPage As System.Windows.Forms.RadioButton
    Friend WithEvents grpPageRange As System.Windows.Forms.GroupBox
    Friend WithEvents rbtAllPages As System.Windows.Forms.RadioButton
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents lblDescrHeader As System.Windows.Forms.Label
    Friend WithEvents cmbFormatTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents grpExImportFile As System.Windows.Forms.GroupBox
    Friend WithEvents grpRepImportTempl As System.Windows.Forms.GroupBox
    Friend WithEvents fbcExcelImportFile As BraveRa.clsUserFileBrowserControl
    Friend WithEvents grpImportAsLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents cmbImportAsLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
End Class
