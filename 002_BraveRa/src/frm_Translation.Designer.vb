<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Translation
    Inherits BraveRa.frm_Vfrm_Master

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
        Me.lblSourceLanguage = New System.Windows.Forms.Label()
        Me.lblTranslationHeader = New System.Windows.Forms.Label()
        Me.txtInfoMessage = New System.Windows.Forms.TextBox()
        Me.ucmbProgramLanguage = New BraveRa.clsUserProjectLangCmBox()
        Me.utxtTranslationText = New BraveRa.clsUserText()
        Me.SuspendLayout()
        '
        'lblSourceLanguage
        '
        Me.lblSourceLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSourceLanguage.AutoSize = True
        Me.lblSourceLanguage.Location = New System.Drawing.Point(248, 12)
        Me.lblSourceLanguage.Name = "lblSourceLanguage"
        Me.lblSourceLanguage.Size = New System.Drawing.Size(95, 13)
        Me.lblSourceLanguage.TabIndex = 1
        Me.lblSourceLanguage.Text = "Source Language:"
        Me.lblSourceLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTranslationHeader
        '
        Me.lblTranslationHeader.AutoSize = True
        Me.lblTranslationHeader.Location = New System.Drawing.Point(12, 40)
        Me.lblTranslationHeader.Name = "lblTranslationHeader"
        Me.lblTranslationHeader.Size = New System.Drawing.Size(219, 13)
        Me.lblTranslationHeader.TabIndex = 3
        Me.lblTranslationHeader.Text = "Inhalt des aktiven Feldes in der Quellsprache"
        '
        'txtInfoMessage
        '
        Me.txtInfoMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfoMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfoMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfoMessage.ForeColor = System.Drawing.Color.Red
        Me.txtInfoMessage.Location = New System.Drawing.Point(16, 64)
        Me.txtInfoMessage.Multiline = True
        Me.txtInfoMessage.Name = "txtInfoMessage"
        Me.txtInfoMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfoMessage.Size = New System.Drawing.Size(468, 36)
        Me.txtInfoMessage.TabIndex = 4
        Me.txtInfoMessage.Text = "Das aktive Feld ist nicht mehrsprachig"
        Me.txtInfoMessage.Visible = False
        '
        'ucmbProgramLanguage
        '
        Me.ucmbProgramLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucmbProgramLanguage.Location = New System.Drawing.Point(348, 8)
        Me.ucmbProgramLanguage.Name = "ucmbProgramLanguage"
        Me.ucmbProgramLanguage.Size = New System.Drawing.Size(144, 21)
        Me.ucmbProgramLanguage.TabIndex = 5
        '
        'utxtTranslationText
        '
        Me.utxtTranslationText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.utxtTranslationText.Location = New System.Drawing.Point(12, 60)
        Me.utxtTranslationText.Name = "utxtTranslationText"
        Me.utxtTranslationText.Size = New System.Drawing.Size(480, 88)
        Me.utxtTranslationText.TabIndex = 2
        '
        'frm_Translation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 157)
        Me.Controls.Add(Me.ucmbProgramLanguage)
        Me.Controls.Add(Me.txtInfoMessage)
        Me.Controls.Add(Me.lblTranslationHeader)
        Me.Controls.Add(Me.utxtTranslationText)
        Me.Controls.Add(Me.lblSourceLanguage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Translation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "frm_Translation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSourceLanguage As System.Windows.Forms.Label
    Friend WithEvents utxtTranslationText As BraveRa.clsUserText
    Friend WithEvents lblTranslationHeader As System.Windows.Forms.Label
    Friend WithEvents txtInfoMessage As System.Windows.Forms.TextBox
    Friend WithEvents ucmbProgramLanguage As BraveRa.clsUserProjectLangCmBox
End Class
