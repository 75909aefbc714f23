<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsUserOptBarProgram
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsUserOptBarProgram))
        Me.btnOnlineUpdate = New System.Windows.Forms.Button()
        Me.btnLanguage = New System.Windows.Forms.Button()
        Me.btnView = New System.Windows.Forms.Button()
        Me.btnGeneral = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.Images.SetKeyName(0, "screen.png")
        Me.ImageList2.Images.SetKeyName(1, "application.png")
        Me.ImageList2.Images.SetKeyName(2, "language.png")
        Me.ImageList2.Images.SetKeyName(3, "onlupdate.png")
        '
        'btnOnlineUpdate
        '
        Me.btnOnlineUpdate.BackColor = System.Drawing.Color.White
        Me.btnOnlineUpdate.FlatAppearance.BorderSize = 0
        Me.btnOnlineUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOnlineUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOnlineUpdate.ImageIndex = 3
        Me.btnOnlineUpdate.ImageList = Me.ImageList2
        Me.btnOnlineUpdate.Location = New System.Drawing.Point(216, 0)
        Me.btnOnlineUpdate.Name = "btnOnlineUpdate"
        Me.btnOnlineUpdate.Size = New System.Drawing.Size(72, 56)
        Me.btnOnlineUpdate.TabIndex = 23
        Me.btnOnlineUpdate.Text = "Update"
        Me.btnOnlineUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOnlineUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnOnlineUpdate.UseVisualStyleBackColor = False
        '
        'btnLanguage
        '
        Me.btnLanguage.BackColor = System.Drawing.Color.White
        Me.btnLanguage.FlatAppearance.BorderSize = 0
        Me.btnLanguage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLanguage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLanguage.ImageIndex = 2
        Me.btnLanguage.ImageList = Me.ImageList2
        Me.btnLanguage.Location = New System.Drawing.Point(144, 0)
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.Size = New System.Drawing.Size(72, 56)
        Me.btnLanguage.TabIndex = 22
        Me.btnLanguage.Text = "Sprache"
        Me.btnLanguage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLanguage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnLanguage.UseVisualStyleBackColor = False
        '
        'btnView
        '
        Me.btnView.BackColor = System.Drawing.Color.White
        Me.btnView.FlatAppearance.BorderSize = 0
        Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnView.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnView.ImageIndex = 0
        Me.btnView.ImageList = Me.ImageList2
        Me.btnView.Location = New System.Drawing.Point(72, 0)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(72, 56)
        Me.btnView.TabIndex = 21
        Me.btnView.Text = "Ansicht"
        Me.btnView.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnView.UseVisualStyleBackColor = False
        '
        'btnGeneral
        '
        Me.btnGeneral.BackColor = System.Drawing.Color.White
        Me.btnGeneral.FlatAppearance.BorderSize = 0
        Me.btnGeneral.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGeneral.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnGeneral.ImageIndex = 1
        Me.btnGeneral.ImageList = Me.ImageList2
        Me.btnGeneral.Location = New System.Drawing.Point(0, 0)
        Me.btnGeneral.Name = "btnGeneral"
        Me.btnGeneral.Size = New System.Drawing.Size(72, 56)
        Me.btnGeneral.TabIndex = 20
        Me.btnGeneral.Text = "Allgemein"
        Me.btnGeneral.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGeneral.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnGeneral.UseVisualStyleBackColor = False
        '
        'clsUserOptBarProgram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btnOnlineUpdate)
        Me.Controls.Add(Me.btnLanguage)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.btnGeneral)
        Me.Name = "clsUserOptBarProgram"
        Me.Size = New System.Drawing.Size(520, 58)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOnlineUpdate As Button
    Friend WithEvents btnLanguage As Button
    Friend WithEvents btnView As Button
    Friend WithEvents btnGeneral As Button
End Class
