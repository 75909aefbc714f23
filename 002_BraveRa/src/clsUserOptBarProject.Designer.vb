<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsUserOptBarProject
    Inherits clsUserOptBar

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsUserOptBarProject))
        Me.btnProjLanguage = New System.Windows.Forms.Button()
        Me.btnProjGeneral = New System.Windows.Forms.Button()
        Me.btndata = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.Images.SetKeyName(0, "screen.png")
        Me.ImageList2.Images.SetKeyName(1, "application.png")
        Me.ImageList2.Images.SetKeyName(2, "language.png")
        Me.ImageList2.Images.SetKeyName(3, "onlupdate.png")
        Me.ImageList2.Images.SetKeyName(4, "pageprops.png")
        Me.ImageList2.Images.SetKeyName(5, "folder.png")
        Me.ImageList2.Images.SetKeyName(6, "info.png")
        '
        'btnProjLanguage
        '
        Me.btnProjLanguage.BackColor = System.Drawing.Color.White
        Me.btnProjLanguage.FlatAppearance.BorderSize = 0
        Me.btnProjLanguage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProjLanguage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProjLanguage.ImageIndex = 2
        Me.btnProjLanguage.ImageList = Me.ImageList2
        Me.btnProjLanguage.Location = New System.Drawing.Point(72, 0)
        Me.btnProjLanguage.Name = "btnProjLanguage"
        Me.btnProjLanguage.Size = New System.Drawing.Size(72, 56)
        Me.btnProjLanguage.TabIndex = 24
        Me.btnProjLanguage.Text = "Language"
        Me.btnProjLanguage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProjLanguage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnProjLanguage.UseVisualStyleBackColor = False
        '
        'btnProjGeneral
        '
        Me.btnProjGeneral.BackColor = System.Drawing.Color.White
        Me.btnProjGeneral.FlatAppearance.BorderSize = 0
        Me.btnProjGeneral.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProjGeneral.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProjGeneral.ImageIndex = 5
        Me.btnProjGeneral.ImageList = Me.ImageList2
        Me.btnProjGeneral.Location = New System.Drawing.Point(0, 0)
        Me.btnProjGeneral.Name = "btnProjGeneral"
        Me.btnProjGeneral.Size = New System.Drawing.Size(72, 56)
        Me.btnProjGeneral.TabIndex = 25
        Me.btnProjGeneral.Text = "Project"
        Me.btnProjGeneral.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnProjGeneral.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnProjGeneral.UseVisualStyleBackColor = False
        '
        'btndata
        '
        Me.btndata.BackColor = System.Drawing.Color.White
        Me.btndata.FlatAppearance.BorderSize = 0
        Me.btndata.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndata.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btndata.ImageIndex = 6
        Me.btndata.ImageList = Me.ImageList2
        Me.btndata.Location = New System.Drawing.Point(144, 0)
        Me.btndata.Name = "btndata"
        Me.btndata.Size = New System.Drawing.Size(72, 56)
        Me.btndata.TabIndex = 26
        Me.btndata.Text = "Projectdata"
        Me.btndata.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btndata.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btndata.UseVisualStyleBackColor = False
        Me.btndata.Visible = False
        '
        'clsUserOptBarProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btndata)
        Me.Controls.Add(Me.btnProjGeneral)
        Me.Controls.Add(Me.btnProjLanguage)
        Me.Name = "clsUserOptBarProject"
        Me.Size = New System.Drawing.Size(437, 58)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnProjLanguage As Button
    Friend WithEvents btnProjGeneral As Button
    Friend WithEvents btndata As Button
End Class
