<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_LORMEFENIntro
    Inherits BraveRa.frm_ProgressMaster

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LORMEFENIntro))
        Me.timMinUptime = New System.Windows.Forms.Timer(Me.components)
        Me.timWatchdog = New System.Windows.Forms.Timer(Me.components)
        Me.timMaxUpTime = New System.Windows.Forms.Timer(Me.components)
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.ulbBeta = New BraveRa.clsUserNotTranslLabel()
        Me.lblLicenceHeader = New System.Windows.Forms.Label()
        Me.lblHeader1 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblClose = New System.Windows.Forms.Label()
        Me.lblCopyRight2 = New System.Windows.Forms.Label()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.ulblCopyright = New BraveRa.clsUserNotTranslLabel()
        Me.ulblLicence = New BraveRa.clsUserNotTranslLabel()
        Me.ulblVersion = New BraveRa.clsUserNotTranslLabel()
        Me.ulblCopyrightText = New BraveRa.clsUserNotTranslLabel()
        Me.ulblTitle = New BraveRa.clsUserNotTranslLabel()
        Me.lblTrialVersion = New System.Windows.Forms.Label()
        Me.grpTrialPeriode = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnResumeTrial = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.lblEvaluationText = New System.Windows.Forms.Label()
        Me.lblRemainingTime = New System.Windows.Forms.Label()
        Me.pgbTrialPeriode = New System.Windows.Forms.ProgressBar()
        Me.txtLicenceOwnder = New System.Windows.Forms.TextBox()
        Me.txtLicenceKey = New System.Windows.Forms.TextBox()
        Me.lblLicenceOwner = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnGoBack = New System.Windows.Forms.Button()
        Me.grpProduktActivation = New System.Windows.Forms.GroupBox()
        Me.btnRegisterCancel = New System.Windows.Forms.Button()
        Me.btnBuyLicence = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlStandard.SuspendLayout()
        Me.grpTrialPeriode.SuspendLayout()
        Me.grpProduktActivation.SuspendLayout()
        Me.SuspendLayout()
        '
        'timMinUptime
        '
        Me.timMinUptime.Interval = 3000
        '
        'timMaxUpTime
        '
        Me.timMaxUpTime.Interval = 10000
        '
        'pnlStandard
        '
        Me.pnlStandard.BackgroundImage = CType(resources.GetObject("pnlStandard.BackgroundImage"), System.Drawing.Image)
        Me.pnlStandard.Controls.Add(Me.ulbBeta)
        Me.pnlStandard.Controls.Add(Me.lblLicenceHeader)
        Me.pnlStandard.Controls.Add(Me.lblHeader1)
        Me.pnlStandard.Controls.Add(Me.lblProgress)
        Me.pnlStandard.Controls.Add(Me.lblClose)
        Me.pnlStandard.Controls.Add(Me.lblCopyRight2)
        Me.pnlStandard.Controls.Add(Me.lblSubtitle)
        Me.pnlStandard.Controls.Add(Me.ulblCopyright)
        Me.pnlStandard.Controls.Add(Me.ulblLicence)
        Me.pnlStandard.Controls.Add(Me.ulblVersion)
        Me.pnlStandard.Controls.Add(Me.ulblCopyrightText)
        Me.pnlStandard.Controls.Add(Me.ulblTitle)
        Me.pnlStandard.Location = New System.Drawing.Point(0, 0)
        Me.pnlStandard.MaximumSize = New System.Drawing.Size(600, 300)
        Me.pnlStandard.MinimumSize = New System.Drawing.Size(600, 300)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(600, 300)
        Me.pnlStandard.TabIndex = 14
        '
        'ulbBeta
        '
        Me.ulbBeta.BackColor = System.Drawing.Color.Transparent
        Me.ulbBeta.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulbBeta.ForeColor = System.Drawing.Color.Red
        Me.ulbBeta.Location = New System.Drawing.Point(233, 63)
        Me.ulbBeta.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ulbBeta.Name = "ulbBeta"
        Me.ulbBeta.Size = New System.Drawing.Size(193, 20)
        Me.ulbBeta.TabIndex = 27
        Me.ulbBeta.Tag = "Technical Preview"
        Me.ulbBeta.Visible = False
        '
        'lblLicenceHeader
        '
        Me.lblLicenceHeader.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblLicenceHeader.AutoSize = True
        Me.lblLicenceHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenceHeader.ForeColor = System.Drawing.Color.White
        Me.lblLicenceHeader.Location = New System.Drawing.Point(27, 179)
        Me.lblLicenceHeader.Name = "lblLicenceHeader"
        Me.lblLicenceHeader.Size = New System.Drawing.Size(158, 13)
        Me.lblLicenceHeader.TabIndex = 24
        Me.lblLicenceHeader.Text = "Dieses Produkt ist lizenziert für:"
        '
        'lblHeader1
        '
        Me.lblHeader1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblHeader1.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader1.ForeColor = System.Drawing.Color.White
        Me.lblHeader1.Location = New System.Drawing.Point(27, 101)
        Me.lblHeader1.Name = "lblHeader1"
        Me.lblHeader1.Size = New System.Drawing.Size(303, 16)
        Me.lblHeader1.TabIndex = 21
        Me.lblHeader1.Text = "Die professionelle Lösung für Prozessmanagement"
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.White
        Me.lblProgress.Location = New System.Drawing.Point(27, 161)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(17, 13)
        Me.lblProgress.TabIndex = 22
        Me.lblProgress.Text = "{}"
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClose
        '
        Me.lblClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblClose.BackColor = System.Drawing.Color.Transparent
        Me.lblClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClose.ForeColor = System.Drawing.Color.White
        Me.lblClose.Location = New System.Drawing.Point(575, 275)
        Me.lblClose.Name = "lblClose"
        Me.lblClose.Size = New System.Drawing.Size(22, 22)
        Me.lblClose.TabIndex = 20
        Me.lblClose.Text = "X"
        Me.lblClose.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblCopyRight2
        '
        Me.lblCopyRight2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCopyRight2.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyRight2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight2.ForeColor = System.Drawing.Color.White
        Me.lblCopyRight2.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCopyRight2.Location = New System.Drawing.Point(27, 232)
        Me.lblCopyRight2.Name = "lblCopyRight2"
        Me.lblCopyRight2.Size = New System.Drawing.Size(264, 58)
        Me.lblCopyRight2.TabIndex = 19
        Me.lblCopyRight2.Text = "HINWEIS: Dieses Programm ist urheberrechtlich geschützt. Unbefugte Vervielfältigu" & _
    "ng oder unbefugter Vertrieb dieses Programms oder eines Teils davon sind strafba" & _
    "r."
        Me.lblCopyRight2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSubtitle.AutoSize = True
        Me.lblSubtitle.BackColor = System.Drawing.Color.Transparent
        Me.lblSubtitle.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitle.ForeColor = System.Drawing.Color.White
        Me.lblSubtitle.Location = New System.Drawing.Point(27, 63)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(182, 19)
        Me.lblSubtitle.TabIndex = 14
        Me.lblSubtitle.Text = "ADDON FÜR MS VISIO"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ulblCopyright
        '
        Me.ulblCopyright.AutoSize = True
        Me.ulblCopyright.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ulblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.ulblCopyright.Font = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblCopyright.ForeColor = System.Drawing.Color.White
        Me.ulblCopyright.Location = New System.Drawing.Point(369, 15)
        Me.ulblCopyright.Margin = New System.Windows.Forms.Padding(6)
        Me.ulblCopyright.Name = "ulblCopyright"
        Me.ulblCopyright.Size = New System.Drawing.Size(36, 22)
        Me.ulblCopyright.TabIndex = 26
        Me.ulblCopyright.Tag = "®"
        '
        'ulblLicence
        '
        Me.ulblLicence.BackColor = System.Drawing.Color.Transparent
        Me.ulblLicence.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblLicence.ForeColor = System.Drawing.Color.White
        Me.ulblLicence.Location = New System.Drawing.Point(27, 197)
        Me.ulblLicence.Name = "ulblLicence"
        Me.ulblLicence.Size = New System.Drawing.Size(264, 40)
        Me.ulblLicence.TabIndex = 26
        Me.ulblLicence.Tag = "{}"
        '
        'ulblVersion
        '
        Me.ulblVersion.BackColor = System.Drawing.Color.Transparent
        Me.ulblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblVersion.ForeColor = System.Drawing.Color.White
        Me.ulblVersion.Location = New System.Drawing.Point(29, 125)
        Me.ulblVersion.Name = "ulblVersion"
        Me.ulblVersion.Size = New System.Drawing.Size(342, 12)
        Me.ulblVersion.TabIndex = 26
        Me.ulblVersion.Tag = "Version {0}.{0}."
        '
        'ulblCopyrightText
        '
        Me.ulblCopyrightText.BackColor = System.Drawing.Color.Transparent
        Me.ulblCopyrightText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblCopyrightText.ForeColor = System.Drawing.Color.White
        Me.ulblCopyrightText.Location = New System.Drawing.Point(27, 145)
        Me.ulblCopyrightText.Name = "ulblCopyrightText"
        Me.ulblCopyrightText.Size = New System.Drawing.Size(342, 13)
        Me.ulblCopyrightText.TabIndex = 26
        Me.ulblCopyrightText.Tag = "Copyright (C) 2010 Example Software GmbH. All rights reserved."
        '
        'ulblTitle
        '
        Me.ulblTitle.BackColor = System.Drawing.Color.Transparent
        Me.ulblTitle.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblTitle.ForeColor = System.Drawing.Color.White
        Me.ulblTitle.Location = New System.Drawing.Point(24, 17)
        Me.ulblTitle.Margin = New System.Windows.Forms.Padding(12, 11, 12, 11)
        Me.ulblTitle.Name = "ulblTitle"
        Me.ulblTitle.Size = New System.Drawing.Size(407, 44)
        Me.ulblTitle.TabIndex = 26
        Me.ulblTitle.Tag = "Example SoftwareAtlas"
        '
        'lblTrialVersion
        '
        Me.lblTrialVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblTrialVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.lblTrialVersion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTrialVersion.Location = New System.Drawing.Point(19, 10)
        Me.lblTrialVersion.Name = "lblTrialVersion"
        Me.lblTrialVersion.Size = New System.Drawing.Size(445, 22)
        Me.lblTrialVersion.TabIndex = 25
        Me.lblTrialVersion.Text = "Demoversion"
        Me.lblTrialVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpTrialPeriode
        '
        Me.grpTrialPeriode.BackColor = System.Drawing.SystemColors.Control
        Me.grpTrialPeriode.Controls.Add(Me.btnCancel)
        Me.grpTrialPeriode.Controls.Add(Me.btnResumeTrial)
        Me.grpTrialPeriode.Controls.Add(Me.lblTrialVersion)
        Me.grpTrialPeriode.Controls.Add(Me.btnRegister)
        Me.grpTrialPeriode.Controls.Add(Me.lblEvaluationText)
        Me.grpTrialPeriode.Controls.Add(Me.lblRemainingTime)
        Me.grpTrialPeriode.Controls.Add(Me.pgbTrialPeriode)
        Me.grpTrialPeriode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpTrialPeriode.Location = New System.Drawing.Point(12, 308)
        Me.grpTrialPeriode.Name = "grpTrialPeriode"
        Me.grpTrialPeriode.Size = New System.Drawing.Size(576, 135)
        Me.grpTrialPeriode.TabIndex = 11
        Me.grpTrialPeriode.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(398, 75)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnResumeTrial
        '
        Me.btnResumeTrial.Enabled = False
        Me.btnResumeTrial.Location = New System.Drawing.Point(337, 103)
        Me.btnResumeTrial.Name = "btnResumeTrial"
        Me.btnResumeTrial.Size = New System.Drawing.Size(136, 23)
        Me.btnResumeTrial.TabIndex = 14
        Me.btnResumeTrial.Text = "Use Evaluation Version"
        Me.btnResumeTrial.UseVisualStyleBackColor = False
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(484, 103)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(75, 23)
        Me.btnRegister.TabIndex = 15
        Me.btnRegister.Text = "Register"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'lblEvaluationText
        '
        Me.lblEvaluationText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.lblEvaluationText.Location = New System.Drawing.Point(20, 33)
        Me.lblEvaluationText.Name = "lblEvaluationText"
        Me.lblEvaluationText.Size = New System.Drawing.Size(538, 43)
        Me.lblEvaluationText.TabIndex = 13
        Me.lblEvaluationText.Text = "Evaluation Periode"
        '
        'lblRemainingTime
        '
        Me.lblRemainingTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemainingTime.AutoSize = True
        Me.lblRemainingTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.lblRemainingTime.Location = New System.Drawing.Point(20, 103)
        Me.lblRemainingTime.Name = "lblRemainingTime"
        Me.lblRemainingTime.Size = New System.Drawing.Size(135, 13)
        Me.lblRemainingTime.TabIndex = 13
        Me.lblRemainingTime.Text = "5 von 30 Tagen verbleiben"
        Me.lblRemainingTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pgbTrialPeriode
        '
        Me.pgbTrialPeriode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.pgbTrialPeriode.Location = New System.Drawing.Point(20, 84)
        Me.pgbTrialPeriode.Name = "pgbTrialPeriode"
        Me.pgbTrialPeriode.Size = New System.Drawing.Size(538, 10)
        Me.pgbTrialPeriode.TabIndex = 11
        Me.pgbTrialPeriode.Value = 30
        '
        'txtLicenceOwnder
        '
        Me.txtLicenceOwnder.Location = New System.Drawing.Point(166, 23)
        Me.txtLicenceOwnder.Name = "txtLicenceOwnder"
        Me.txtLicenceOwnder.Size = New System.Drawing.Size(318, 20)
        Me.txtLicenceOwnder.TabIndex = 100
        '
        'txtLicenceKey
        '
        Me.txtLicenceKey.Location = New System.Drawing.Point(166, 52)
        Me.txtLicenceKey.Name = "txtLicenceKey"
        Me.txtLicenceKey.Size = New System.Drawing.Size(318, 20)
        Me.txtLicenceKey.TabIndex = 120
        '
        'lblLicenceOwner
        '
        Me.lblLicenceOwner.AutoSize = True
        Me.lblLicenceOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenceOwner.Location = New System.Drawing.Point(53, 26)
        Me.lblLicenceOwner.Name = "lblLicenceOwner"
        Me.lblLicenceOwner.Size = New System.Drawing.Size(75, 13)
        Me.lblLicenceOwner.TabIndex = 1
        Me.lblLicenceOwner.Text = "Lizenznehmer:"
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.Location = New System.Drawing.Point(55, 52)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(88, 13)
        Me.lblKey.TabIndex = 1
        Me.lblKey.Text = "Lizenz-Schlüssel:"
        '
        'btnActivate
        '
        Me.btnActivate.BackColor = System.Drawing.SystemColors.Control
        Me.btnActivate.Location = New System.Drawing.Point(386, 88)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(87, 23)
        Me.btnActivate.TabIndex = 130
        Me.btnActivate.Text = "Freischalten"
        Me.btnActivate.UseVisualStyleBackColor = False
        '
        'btnGoBack
        '
        Me.btnGoBack.BackColor = System.Drawing.SystemColors.Control
        Me.btnGoBack.Location = New System.Drawing.Point(484, 88)
        Me.btnGoBack.Name = "btnGoBack"
        Me.btnGoBack.Size = New System.Drawing.Size(75, 23)
        Me.btnGoBack.TabIndex = 140
        Me.btnGoBack.Text = "Back"
        Me.btnGoBack.UseVisualStyleBackColor = False
        '
        'grpProduktActivation
        '
        Me.grpProduktActivation.Controls.Add(Me.btnRegisterCancel)
        Me.grpProduktActivation.Controls.Add(Me.btnGoBack)
        Me.grpProduktActivation.Controls.Add(Me.btnBuyLicence)
        Me.grpProduktActivation.Controls.Add(Me.btnActivate)
        Me.grpProduktActivation.Controls.Add(Me.lblKey)
        Me.grpProduktActivation.Controls.Add(Me.lblLicenceOwner)
        Me.grpProduktActivation.Controls.Add(Me.txtLicenceKey)
        Me.grpProduktActivation.Controls.Add(Me.txtLicenceOwnder)
        Me.grpProduktActivation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpProduktActivation.Location = New System.Drawing.Point(12, 494)
        Me.grpProduktActivation.Name = "grpProduktActivation"
        Me.grpProduktActivation.Size = New System.Drawing.Size(576, 121)
        Me.grpProduktActivation.TabIndex = 141
        Me.grpProduktActivation.TabStop = False
        Me.grpProduktActivation.Text = "Produktaktivierung"
        '
        'btnRegisterCancel
        '
        Me.btnRegisterCancel.Location = New System.Drawing.Point(483, 59)
        Me.btnRegisterCancel.Name = "btnRegisterCancel"
        Me.btnRegisterCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnRegisterCancel.TabIndex = 141
        Me.btnRegisterCancel.Text = "Abbruch"
        Me.btnRegisterCancel.UseVisualStyleBackColor = False
        '
        'btnBuyLicence
        '
        Me.btnBuyLicence.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuyLicence.Location = New System.Drawing.Point(226, 88)
        Me.btnBuyLicence.Name = "btnBuyLicence"
        Me.btnBuyLicence.Size = New System.Drawing.Size(151, 23)
        Me.btnBuyLicence.TabIndex = 130
        Me.btnBuyLicence.Text = "Lizenz erwerben"
        Me.btnBuyLicence.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(1, 301)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(598, 1)
        Me.Panel1.TabIndex = 142
        '
        'frm_LORMEFENIntro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(600, 670)
        Me.Controls.Add(Me.grpProduktActivation)
        Me.Controls.Add(Me.grpTrialPeriode)
        Me.Controls.Add(Me.pnlStandard)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "frm_LORMEFENIntro"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LORMEFEN_Intro"
        Me.TopMost = True
        Me.pnlStandard.ResumeLayout(False)
        Me.pnlStandard.PerformLayout()
        Me.grpTrialPeriode.ResumeLayout(False)
        Me.grpTrialPeriode.PerformLayout()
        Me.grpProduktActivation.ResumeLayout(False)
        Me.grpProduktActivation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents timMinUptime As System.Windows.Forms.Timer
    Friend WithEvents timWatchdog As System.Windows.Forms.Timer
    Friend WithEvents timMaxUpTime As System.Windows.Forms.Timer
    Friend WithEvents pnlStandard As System.Windows.Forms.Panel
    Friend WithEvents lblLicenceHeader As System.Windows.Forms.Label
    Friend WithEvents lblHeader1 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblClose As System.Windows.Forms.Label
    Friend WithEvents lblCopyRight2 As System.Windows.Forms.Label
    Friend WithEvents lblSubtitle As System.Windows.Forms.Label
    Friend WithEvents lblTrialVersion As System.Windows.Forms.Label
    Friend WithEvents ulblTitle As BraveRa.clsUserNotTranslLabel
    Friend WithEvents ulblCopyright As BraveRa.clsUserNotTranslLabel
    Friend WithEvents ulblLicence As BraveRa.clsUserNotTranslLabel
    Friend WithEvents ulblCopyrightText As BraveRa.clsUserNotTranslLabel
    Friend WithEvents ulblVersion As BraveRa.clsUserNotTranslLabel
    Friend WithEvents grpTrialPeriode As System.Windows.Forms.GroupBox
    Friend WithEvents btnResumeTrial As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents lblRemainingTime As System.Windows.Forms.Label
    Friend WithEvents pgbTrialPeriode As System.Windows.Forms.ProgressBar
    Friend WithEvents txtLicenceOwnder As System.Windows.Forms.TextBox
    Friend WithEvents txtLicenceKey As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenceOwner As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents btnGoBack As System.Windows.Forms.Button
    Friend WithEvents grpProduktActivation As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblEvaluationText As System.Windows.Forms.Label
    Friend WithEvents btnBuyLicence As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRegisterCancel As System.Windows.Forms.Button
    Friend WithEvents ulbBeta As BraveRa.clsUserNotTranslLabel

End Class
