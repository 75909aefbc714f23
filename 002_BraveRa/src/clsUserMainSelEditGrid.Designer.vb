<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsUserMainSelEditGrid
    Inherits BraveRa.clsUserMainEditableGrid

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsUserMainSelEditGrid))
        Me.btnSelAll = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSelNone = New System.Windows.Forms.Button()
        Me.btnShowHide = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBrokenRelation = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnSelAll
        '
        Me.btnSelAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelAll.ImageIndex = 3
        Me.btnSelAll.ImageList = Me.ImageList1
        Me.btnSelAll.Location = New System.Drawing.Point(76, 222)
        Me.btnSelAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelAll.Name = "btnSelAll"
        Me.btnSelAll.Size = New System.Drawing.Size(24, 24)
        Me.btnSelAll.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnSelAll, "select all")
        Me.btnSelAll.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "zoom_in")
        Me.ImageList1.Images.SetKeyName(1, "zoom_out")
        Me.ImageList1.Images.SetKeyName(2, "page_sel_none.png")
        Me.ImageList1.Images.SetKeyName(3, "page_sel_all.png")
        Me.ImageList1.Images.SetKeyName(4, "ref_break.png")
        '
        'btnSelNone
        '
        Me.btnSelNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelNone.ImageIndex = 2
        Me.btnSelNone.ImageList = Me.ImageList1
        Me.btnSelNone.Location = New System.Drawing.Point(104, 222)
        Me.btnSelNone.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelNone.Name = "btnSelNone"
        Me.btnSelNone.Size = New System.Drawing.Size(24, 24)
        Me.btnSelNone.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnSelNone, "select none")
        Me.btnSelNone.UseVisualStyleBackColor = True
        '
        'btnShowHide
        '
        Me.btnShowHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowHide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowHide.ImageIndex = 1
        Me.btnShowHide.ImageList = Me.ImageList1
        Me.btnShowHide.Location = New System.Drawing.Point(132, 222)
        Me.btnShowHide.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShowHide.Name = "btnShowHide"
        Me.btnShowHide.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHide.TabIndex = 9
        Me.btnShowHide.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnShowHide, "show / hide")
        Me.btnShowHide.UseVisualStyleBackColor = True
        '
        'btnBrokenRelation
        '
        Me.btnBrokenRelation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrokenRelation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrokenRelation.ImageIndex = 4
        Me.btnBrokenRelation.ImageList = Me.ImageList1
        Me.btnBrokenRelation.Location = New System.Drawing.Point(160, 222)
        Me.btnBrokenRelation.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBrokenRelation.Name = "btnBrokenRelation"
        Me.btnBrokenRelation.Size = New System.Drawing.Size(24, 24)
        Me.btnBrokenRelation.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnBrokenRelation, "select broken")
        Me.btnBrokenRelation.UseVisualStyleBackColor = True
        '
        'clsUserMainSelEditGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnBrokenRelation)
        Me.Controls.Add(Me.btnShowHide)
        Me.Controls.Add(Me.btnSelNone)
        Me.Controls.Add(Me.btnSelAll)
        Me.Name = "clsUserMainSelEditGrid"
        Me.Size = New System.Drawing.Size(420, 247)
        Me.Controls.SetChildIndex(Me.btnSelAll, 0)
        Me.Controls.SetChildIndex(Me.btnSelNone, 0)
        Me.Controls.SetChildIndex(Me.btnShowHide, 0)
        Me.Controls.SetChildIndex(Me.btnBrokenRelation, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSelAll As System.Windows.Forms.Button
    Private WithEvents btnSelNone As System.Windows.Forms.Button
    Private WithEvents btnShowHide As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents btnBrokenRelation As System.Windows.Forms.Button

End Class
