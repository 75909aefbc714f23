<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Debugging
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Ticker = New System.Windows.Forms.Label()
        Me.txtDebugInfo1 = New System.Windows.Forms.TextBox()
        Me.txtMessages = New System.Windows.Forms.TextBox()
        Me.btnClearMessages = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkInfo = New System.Windows.Forms.CheckBox()
        Me.chkWarnung = New System.Windows.Forms.CheckBox()
        Me.chkEreignis = New System.Windows.Forms.CheckBox()
        Me.chkFehler = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkTimeStamp = New System.Windows.Forms.CheckBox()
        Me.btnDelReg = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnDebugMessage = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Ticker
        '
        Me.Ticker.AutoSize = True
        Me.Ticker.ForeColor = System.Drawing.Color.Red
        Me.Ticker.Location = New System.Drawing.Point(0, 0)
        Me.Ticker.Name = "Ticker"
        Me.Ticker.Size = New System.Drawing.Size(19, 13)
        Me.Ticker.TabIndex = 14
        Me.Ticker.Text = "----"
        '
        'txtDebugInfo1
        '
        Me.txtDebugInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDebugInfo1.Location = New System.Drawing.Point(8, 186)
        Me.txtDebugInfo1.Multiline = True
        Me.txtDebugInfo1.Name = "txtDebugInfo1"
        Me.txtDebugInfo1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDebugInfo1.Size = New System.Drawing.Size(412, 280)
        Me.txtDebugInfo1.TabIndex = 15
        '
        'txtMessages
        '
        Me.txtMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessages.Location = New System.Drawing.Point(8, 32)
        Me.txtMessages.Multiline = True
        Me.txtMessages.Name = "txtMessages"
        Me.txtMessages.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessages.Size = New System.Drawing.Size(412, 122)
        Me.txtMessages.TabIndex = 16
        '
        'btnClearMessages
        '
        Me.btnClearMessages.Location = New System.Drawing.Point(352, 4)
        Me.btnClearMessages.Name = "btnClearMessages"
        Me.btnClearMessages.Size = New System.Drawing.Size(47, 23)
        Me.btnClearMessages.TabIndex = 17
        Me.btnClearMessages.Text = "clear"
        Me.btnClearMessages.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Messages:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Infos:"
        '
        'chkInfo
        '
        Me.chkInfo.AutoSize = True
        Me.chkInfo.Location = New System.Drawing.Point(160, 12)
        Me.chkInfo.Name = "chkInfo"
        Me.chkInfo.Size = New System.Drawing.Size(29, 17)
        Me.chkInfo.TabIndex = 21
        Me.chkInfo.Text = "I"
        Me.chkInfo.UseVisualStyleBackColor = True
        '
        'chkWarnung
        '
        Me.chkWarnung.AutoSize = True
        Me.chkWarnung.Location = New System.Drawing.Point(200, 12)
        Me.chkWarnung.Name = "chkWarnung"
        Me.chkWarnung.Size = New System.Drawing.Size(37, 17)
        Me.chkWarnung.TabIndex = 22
        Me.chkWarnung.Text = "W"
        Me.chkWarnung.UseVisualStyleBackColor = True
        '
        'chkEreignis
        '
        Me.chkEreignis.AutoSize = True
        Me.chkEreignis.Location = New System.Drawing.Point(248, 12)
        Me.chkEreignis.Name = "chkEreignis"
        Me.chkEreignis.Size = New System.Drawing.Size(33, 17)
        Me.chkEreignis.TabIndex = 23
        Me.chkEreignis.Text = "E"
        Me.chkEreignis.UseVisualStyleBackColor = True
        '
        'chkFehler
        '
        Me.chkFehler.AutoSize = True
        Me.chkFehler.Checked = True
        Me.chkFehler.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFehler.Location = New System.Drawing.Point(292, 12)
        Me.chkFehler.Name = "chkFehler"
        Me.chkFehler.Size = New System.Drawing.Size(32, 17)
        Me.chkFehler.TabIndex = 24
        Me.chkFehler.Text = "F"
        Me.chkFehler.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(76, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Types:"
        '
        'chkTimeStamp
        '
        Me.chkTimeStamp.AutoSize = True
        Me.chkTimeStamp.Location = New System.Drawing.Point(120, 12)
        Me.chkTimeStamp.Name = "chkTimeStamp"
        Me.chkTimeStamp.Size = New System.Drawing.Size(33, 17)
        Me.chkTimeStamp.TabIndex = 26
        Me.chkTimeStamp.Text = "T"
        Me.chkTimeStamp.UseVisualStyleBackColor = True
        '
        'btnDelReg
        '
        Me.btnDelReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelReg.Location = New System.Drawing.Point(426, 384)
        Me.btnDelReg.Name = "btnDelReg"
        Me.btnDelReg.Size = New System.Drawing.Size(75, 53)
        Me.btnDelReg.TabIndex = 27
        Me.btnDelReg.Text = "Delete Registration Key"
        Me.btnDelReg.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(426, 443)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 27
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(426, 325)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 53)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "Delete Settings File"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnDebugMessage
        '
        Me.btnDebugMessage.Location = New System.Drawing.Point(426, 32)
        Me.btnDebugMessage.Name = "btnDebugMessage"
        Me.btnDebugMessage.Size = New System.Drawing.Size(75, 23)
        Me.btnDebugMessage.TabIndex = 28
        Me.btnDebugMessage.Text = "DebugMessage"
        Me.btnDebugMessage.UseVisualStyleBackColor = True
        '
        'frm_Debugging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 471)
        Me.Controls.Add(Me.btnDebugMessage)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnDelReg)
        Me.Controls.Add(Me.chkTimeStamp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkFehler)
        Me.Controls.Add(Me.chkEreignis)
        Me.Controls.Add(Me.chkWarnung)
        Me.Controls.Add(Me.chkInfo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClearMessages)
        Me.Controls.Add(Me.txtMessages)
        Me.Controls.Add(Me.txtDebugInfo1)
        Me.Controls.Add(Me.Ticker)
        Me.Name = "frm_Debugging"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Debugging-Formular"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Ticker As System.Windows.Forms.Label
    Friend WithEvents txtDebugInfo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMessages As System.Windows.Forms.TextBox
    Friend WithEvents btnClearMessages As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarnung As System.Windows.Forms.CheckBox
    Friend WithEvents chkEreignis As System.Windows.Forms.CheckBox
    Friend WithEvents chkFehler As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkTimeStamp As System.Windows.Forms.CheckBox
    Friend WithEvents btnDelReg As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnDebugMessage As System.Windows.Forms.Button
End Class
