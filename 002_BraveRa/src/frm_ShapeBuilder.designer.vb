<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ShapeBuilder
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
        Me.lblSBHeader = New System.Windows.Forms.Label()
        Me.btnProzess = New System.Windows.Forms.Button()
        Me.lstShapetypes = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lblSBHeader
        '
        Me.lblSBHeader.AutoSize = True
        Me.lblSBHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSBHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblSBHeader.Name = "lblSBHeader"
        Me.lblSBHeader.Size = New System.Drawing.Size(143, 13)
        Me.lblSBHeader.TabIndex = 2
        Me.lblSBHeader.Text = "choose new Shapetype:"
        '
        'btnProzess
        '
        Me.btnProzess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProzess.Location = New System.Drawing.Point(173, 193)
        Me.btnProzess.Name = "btnProzess"
        Me.btnProzess.Size = New System.Drawing.Size(75, 23)
        Me.btnProzess.TabIndex = 8
        Me.btnProzess.Text = "Anwenden"
        Me.btnProzess.UseVisualStyleBackColor = True
        '
        'lstShapetypes
        '
        Me.lstShapetypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstShapetypes.FormattingEnabled = True
        Me.lstShapetypes.Location = New System.Drawing.Point(8, 28)
        Me.lstShapetypes.Name = "lstShapetypes"
        Me.lstShapetypes.Size = New System.Drawing.Size(241, 160)
        Me.lstShapetypes.TabIndex = 9
        '
        'frm_ShapeBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 220)
        Me.Controls.Add(Me.lstShapetypes)
        Me.Controls.Add(Me.btnProzess)
        Me.Controls.Add(Me.lblSBHeader)
        Me.Name = "frm_ShapeBuilder"
        Me.Text = "frm_ShapeBuilder"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSBHeader As System.Windows.Forms.Label
    Friend WithEvents btnProzess As System.Windows.Forms.Button
    Friend WithEvents lstShapetypes As System.Windows.Forms.ListBox
End Class
