<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsUserOptBarPage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsUserOptBarPage))
        Me.btnPageProps = New System.Windows.Forms.Button()
        Me.ulblUserHeader = New BraveRa.clsUserHeader()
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
        '
        'btnPageProps
        '
        Me.btnPageProps.BackColor = System.Drawing.Color.White
        Me.btnPageProps.FlatAppearance.BorderSize = 0
        Me.btnPageProps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPageProps.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPageProps.ImageIndex = 4
        Me.btnPageProps.ImageList = Me.ImageList2
        Me.btnPageProps.Location = New System.Drawing.Point(0, 0)
        Me.btnPageProps.Name = "btnPageProps"
        Me.btnPageProps.Size = New System.Drawing.Size(72, 56)
        Me.btnPageProps.TabIndex = 20
        Me.btnPageProps.Text = "Page"
        Me.btnPageProps.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPageProps.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnPageProps.UseVisualStyleBackColor = False
        '
        'ulblUserHeader
        '
        Me.ulblUserHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ulblUserHeader.BackColor = System.Drawing.Color.White
        Me.ulblUserHeader.Location = New System.Drawing.Point(375, 36)
        Me.ulblUserHeader.Name = "ulblUserHeader"
        Me.ulblUserHeader.Size = New System.Drawing.Size(240, 18)
        Me.ulblUserHeader.TabIndex = 21
        '
        'clsUserOptBarPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ulblUserHeader)
        Me.Controls.Add(Me.btnPageProps)
        Me.Name = "clsUserOptBarPage"
        Me.Size = New System.Drawing.Size(619, 58)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPageProps As Button
    Friend WithEvents ulblUserHeader As clsUserHeader
End Class
