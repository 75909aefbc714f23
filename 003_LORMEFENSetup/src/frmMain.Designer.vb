<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblWelcome = New System.Windows.Forms.Label
        Me.lblText = New System.Windows.Forms.Label
        Me.picOBRODORLogo = New System.Windows.Forms.PictureBox
        Me.picBtn32Bit = New System.Windows.Forms.PictureBox
        Me.picBtn64Bit = New System.Windows.Forms.PictureBox
        Me.llblCDdurchsuchen = New System.Windows.Forms.LinkLabel
        Me.llblHelp = New System.Windows.Forms.LinkLabel
        Me.llblExit = New System.Windows.Forms.LinkLabel
        CType(Me.picOBRODORLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBtn32Bit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBtn64Bit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWelcome
        '
        Me.lblWelcome.AutoSize = True
        Me.lblWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome.Location = New System.Drawing.Point(172, 21)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(114, 24)
        Me.lblWelcome.TabIndex = 11
        Me.lblWelcome.Text = "Willkommen"
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.Location = New System.Drawing.Point(173, 55)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(411, 90)
        Me.lblText.TabIndex = 12
        Me.lblText.Text = resources.GetString("lblText.Text")
        '
        'picOBRODORLogo
        '
        Me.picOBRODORLogo.BackgroundImage = CType(resources.GetObject("picOBRODORLogo.BackgroundImage"), System.Drawing.Image)
        Me.picOBRODORLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picOBRODORLogo.Location = New System.Drawing.Point(12, 21)
        Me.picOBRODORLogo.Name = "picOBRODORLogo"
        Me.picOBRODORLogo.Size = New System.Drawing.Size(112, 68)
        Me.picOBRODORLogo.TabIndex = 13
        Me.picOBRODORLogo.TabStop = False
        '
        'picBtn32Bit
        '
        Me.picBtn32Bit.Image = My.Resources.Resources.BtnKlBlue
        Me.picBtn32Bit.Location = New System.Drawing.Point(176, 162)
        Me.picBtn32Bit.Name = "picBtn32Bit"
        Me.picBtn32Bit.Size = New System.Drawing.Size(288, 60)
        Me.picBtn32Bit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBtn32Bit.TabIndex = 15
        Me.picBtn32Bit.TabStop = False
        '
        'picBtn64Bit
        '
        Me.picBtn64Bit.Image = CType(resources.GetObject("picBtn64Bit.Image"), System.Drawing.Image)
        Me.picBtn64Bit.Location = New System.Drawing.Point(176, 241)
        Me.picBtn64Bit.Name = "picBtn64Bit"
        Me.picBtn64Bit.Size = New System.Drawing.Size(288, 60)
        Me.picBtn64Bit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBtn64Bit.TabIndex = 16
        Me.picBtn64Bit.TabStop = False
        '
        'llblCDdurchsuchen
        '
        Me.llblCDdurchsuchen.AutoSize = True
        Me.llblCDdurchsuchen.BackColor = System.Drawing.Color.Transparent
        Me.llblCDdurchsuchen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblCDdurchsuchen.LinkColor = System.Drawing.Color.RoyalBlue
        Me.llblCDdurchsuchen.Location = New System.Drawing.Point(173, 341)
        Me.llblCDdurchsuchen.Name = "llblCDdurchsuchen"
        Me.llblCDdurchsuchen.Size = New System.Drawing.Size(126, 16)
        Me.llblCDdurchsuchen.TabIndex = 18
        Me.llblCDdurchsuchen.TabStop = True
        Me.llblCDdurchsuchen.Text = " CD Durchsuchen"
        '
        'llblHelp
        '
        Me.llblHelp.AutoSize = True
        Me.llblHelp.BackColor = System.Drawing.Color.Transparent
        Me.llblHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblHelp.LinkColor = System.Drawing.Color.RoyalBlue
        Me.llblHelp.Location = New System.Drawing.Point(366, 341)
        Me.llblHelp.Name = "llblHelp"
        Me.llblHelp.Size = New System.Drawing.Size(143, 16)
        Me.llblHelp.TabIndex = 18
        Me.llblHelp.TabStop = True
        Me.llblHelp.Text = "Hilfe zur Installation"
        '
        'llblExit
        '
        Me.llblExit.AutoSize = True
        Me.llblExit.BackColor = System.Drawing.Color.Transparent
        Me.llblExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblExit.LinkColor = System.Drawing.Color.RoyalBlue
        Me.llblExit.Location = New System.Drawing.Point(565, 341)
        Me.llblExit.Name = "llblExit"
        Me.llblExit.Size = New System.Drawing.Size(65, 16)
        Me.llblExit.TabIndex = 19
        Me.llblExit.TabStop = True
        Me.llblExit.Text = "Abbruch"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 382)
        Me.Controls.Add(Me.llblExit)
        Me.Controls.Add(Me.llblHelp)
        Me.Controls.Add(Me.llblCDdurchsuchen)
        Me.Controls.Add(Me.picBtn64Bit)
        Me.Controls.Add(Me.picBtn32Bit)
        Me.Controls.Add(Me.picOBRODORLogo)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.lblWelcome)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(689, 420)
        Me.MinimumSize = New System.Drawing.Size(689, 420)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OBRODOR SoftwareAtlas 4.0 - Setup"
        CType(Me.picOBRODORLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBtn32Bit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBtn64Bit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents picOBRODORLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picBtn32Bit As System.Windows.Forms.PictureBox
    Friend WithEvents picBtn64Bit As System.Windows.Forms.PictureBox
    Friend WithEvents llblCDdurchsuchen As System.Windows.Forms.LinkLabel
    Friend WithEvents llblHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents llblExit As System.Windows.Forms.LinkLabel
End Class
