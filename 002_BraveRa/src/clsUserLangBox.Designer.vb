<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsUserLangBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(clsUserLangBox))
        Me.dgvLanguage = New System.Windows.Forms.DataGridView()
        Me.btnNewRow = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDelRow = New System.Windows.Forms.Button()
        CType(Me.dgvLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvLanguage
        '
        Me.dgvLanguage.AllowUserToAddRows = False
        Me.dgvLanguage.AllowUserToResizeColumns = False
        Me.dgvLanguage.AllowUserToResizeRows = False
        Me.dgvLanguage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLanguage.BackgroundColor = System.Drawing.Color.White
        Me.dgvLanguage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLanguage.Location = New System.Drawing.Point(0, 0)
        Me.dgvLanguage.MultiSelect = False
        Me.dgvLanguage.Name = "dgvLanguage"
        Me.dgvLanguage.RowHeadersVisible = False
        Me.dgvLanguage.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvLanguage.RowTemplate.Height = 19
        Me.dgvLanguage.Size = New System.Drawing.Size(444, 188)
        Me.dgvLanguage.TabIndex = 0
        '
        'btnNewRow
        '
        Me.btnNewRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewRow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewRow.ImageIndex = 1
        Me.btnNewRow.ImageList = Me.ImageList1
        Me.btnNewRow.Location = New System.Drawing.Point(0, 193)
        Me.btnNewRow.Name = "btnNewRow"
        Me.btnNewRow.Size = New System.Drawing.Size(84, 24)
        Me.btnNewRow.TabIndex = 1
        Me.btnNewRow.Text = "Neu"
        Me.btnNewRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewRow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNewRow.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "delete.png")
        Me.ImageList1.Images.SetKeyName(1, "add.png")
        '
        'btnDelRow
        '
        Me.btnDelRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelRow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelRow.ImageIndex = 0
        Me.btnDelRow.ImageList = Me.ImageList1
        Me.btnDelRow.Location = New System.Drawing.Point(96, 193)
        Me.btnDelRow.Name = "btnDelRow"
        Me.btnDelRow.Size = New System.Drawing.Size(84, 24)
        Me.btnDelRow.TabIndex = 2
        Me.btnDelRow.Text = "Entfernen"
        Me.btnDelRow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDelRow.UseVisualStyleBackColor = True
        '
        'clsUserLangBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDelRow)
        Me.Controls.Add(Me.btnNewRow)
        Me.Controls.Add(Me.dgvLanguage)
        Me.Name = "clsUserLangBox"
        Me.Size = New System.Drawing.Size(447, 220)
        CType(Me.dgvLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvLanguage As System.Windows.Forms.DataGridView
    Friend WithEvents btnNewRow As System.Windows.Forms.Button
    Friend WithEvents btnDelRow As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents colActive As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
