<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateDialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblVersion = New System.Windows.Forms.Label
        Me.llblInfo = New System.Windows.Forms.LinkLabel
        Me.lblFile = New System.Windows.Forms.Label
        Me.prgDownload = New System.Windows.Forms.ProgressBar
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 9)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(360, 36)
        Me.lblVersion.TabIndex = 0
        '
        'llblInfo
        '
        Me.llblInfo.AutoSize = True
        Me.llblInfo.Location = New System.Drawing.Point(12, 50)
        Me.llblInfo.Name = "llblInfo"
        Me.llblInfo.TabIndex = 1
        Me.llblInfo.TabStop = True
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(12, 76)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(360, 18)
        Me.lblFile.TabIndex = 2
        '
        'prgDownload
        '
        Me.prgDownload.Location = New System.Drawing.Point(12, 97)
        Me.prgDownload.Name = "prgDownload"
        Me.prgDownload.Size = New System.Drawing.Size(360, 20)
        Me.prgDownload.TabIndex = 3
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(172, 128)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(100, 25)
        Me.btnDownload.TabIndex = 4
        Me.btnDownload.Text = "Herunterladen"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(278, 128)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Abbrechen"
        '
        'frmUpdateDialog
        '
        Me.AcceptButton = Me.btnDownload
        Me.ClientSize = New System.Drawing.Size(384, 165)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.llblInfo)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.prgDownload)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents llblInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
