<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_MasterCopy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_MasterCopy))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblSourcePage = New System.Windows.Forms.Label()
        Me.lblSourceProj = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSourcePage = New System.Windows.Forms.ComboBox()
        Me.cmbSourceProj = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblTargetPage = New System.Windows.Forms.Label()
        Me.lblTargetProj = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbTargetPage = New System.Windows.Forms.ComboBox()
        Me.cmbTargetProj = New System.Windows.Forms.ComboBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(288, 76)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(88, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSourcePage)
        Me.GroupBox1.Controls.Add(Me.lblSourceProj)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbSourcePage)
        Me.GroupBox1.Controls.Add(Me.cmbSourceProj)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(24, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 148)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Quell-Projekt"
        '
        'lblSourcePage
        '
        Me.lblSourcePage.AutoSize = True
        Me.lblSourcePage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSourcePage.Location = New System.Drawing.Point(76, 120)
        Me.lblSourcePage.Name = "lblSourcePage"
        Me.lblSourcePage.Size = New System.Drawing.Size(39, 13)
        Me.lblSourcePage.TabIndex = 6
        Me.lblSourcePage.Text = "Label5"
        '
        'lblSourceProj
        '
        Me.lblSourceProj.AutoSize = True
        Me.lblSourceProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblSourceProj.Location = New System.Drawing.Point(12, 76)
        Me.lblSourceProj.Name = "lblSourceProj"
        Me.lblSourceProj.Size = New System.Drawing.Size(39, 13)
        Me.lblSourceProj.TabIndex = 6
        Me.lblSourceProj.Text = "Label5"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Masterseite"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Dokument"
        '
        'cmbSourcePage
        '
        Me.cmbSourcePage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourcePage.FormattingEnabled = True
        Me.cmbSourcePage.Location = New System.Drawing.Point(12, 116)
        Me.cmbSourcePage.Name = "cmbSourcePage"
        Me.cmbSourcePage.Size = New System.Drawing.Size(56, 21)
        Me.cmbSourcePage.TabIndex = 4
        '
        'cmbSourceProj
        '
        Me.cmbSourceProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourceProj.FormattingEnabled = True
        Me.cmbSourceProj.Location = New System.Drawing.Point(12, 52)
        Me.cmbSourceProj.Name = "cmbSourceProj"
        Me.cmbSourceProj.Size = New System.Drawing.Size(228, 21)
        Me.cmbSourceProj.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(568, 211)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Abbrechen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(484, 211)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Übertragen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblTargetPage)
        Me.GroupBox2.Controls.Add(Me.lblTargetProj)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmbTargetPage)
        Me.GroupBox2.Controls.Add(Me.cmbTargetProj)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(388, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 148)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ziel-Projekt"
        '
        'lblTargetPage
        '
        Me.lblTargetPage.AutoSize = True
        Me.lblTargetPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblTargetPage.Location = New System.Drawing.Point(72, 120)
        Me.lblTargetPage.Name = "lblTargetPage"
        Me.lblTargetPage.Size = New System.Drawing.Size(39, 13)
        Me.lblTargetPage.TabIndex = 7
        Me.lblTargetPage.Text = "Label5"
        '
        'lblTargetProj
        '
        Me.lblTargetProj.AutoSize = True
        Me.lblTargetProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblTargetProj.Location = New System.Drawing.Point(12, 80)
        Me.lblTargetProj.Name = "lblTargetProj"
        Me.lblTargetProj.Size = New System.Drawing.Size(39, 13)
        Me.lblTargetProj.TabIndex = 7
        Me.lblTargetProj.Text = "Label5"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Masterseite"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Dokument"
        '
        'cmbTargetPage
        '
        Me.cmbTargetPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTargetPage.FormattingEnabled = True
        Me.cmbTargetPage.Location = New System.Drawing.Point(12, 116)
        Me.cmbTargetPage.Name = "cmbTargetPage"
        Me.cmbTargetPage.Size = New System.Drawing.Size(56, 21)
        Me.cmbTargetPage.TabIndex = 4
        '
        'cmbTargetProj
        '
        Me.cmbTargetProj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTargetProj.FormattingEnabled = True
        Me.cmbTargetProj.Location = New System.Drawing.Point(12, 52)
        Me.cmbTargetProj.Name = "cmbTargetProj"
        Me.cmbTargetProj.Size = New System.Drawing.Size(228, 21)
        Me.cmbTargetProj.TabIndex = 3
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(24, 176)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(620, 16)
        Me.ProgressBar1.TabIndex = 5
        Me.ProgressBar1.Visible = False
        '
        'frm_MasterCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 238)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frm_MasterCopy"
        Me.Text = "Masterseite übertragen"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSourcePage As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSourceProj As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbTargetPage As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTargetProj As System.Windows.Forms.ComboBox
    Friend WithEvents lblSourceProj As System.Windows.Forms.Label
    Friend WithEvents lblSourcePage As System.Windows.Forms.Label
    Friend WithEvents lblTargetPage As System.Windows.Forms.Label
    Friend WithEvents lblTargetProj As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
