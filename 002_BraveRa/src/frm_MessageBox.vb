''' <summary>
''' Message box whose caption and text come from the language file: the form's Name selects the
''' caption and the text box's Name (set through Message) selects the text when LocalizeForm runs.
''' </summary>
Friend Class frm_MessageBox
    Private Const cintMargin As Integer = 12
    Private Const cintMaxTextWidth As Integer = 400

    Private colButtons As New List(Of Button)
    Private enmIcon As MessageBoxIcon = MessageBoxIcon.None
    Private enmDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
    Private blnShowCheckBox As Boolean = False

    ''' <summary>
    ''' The name of the message text box, e.g. "rtfCloseWholeProject"; LocalizeForm loads the text
    ''' under that name.
    ''' </summary>
    Friend Property Message As String
        Get
            Return rtfMessage.Name
        End Get
        Set(value As String)
            rtfMessage.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one button per answer, named "btn" and the answer (btnYes, btnNo ...), each closing
    ''' the form with its DialogResult.
    ''' </summary>
    Friend WriteOnly Property Buttons As MessageBoxButtons
        Set(value As MessageBoxButtons)
            Dim aResults() As DialogResult
            Select Case value
                Case MessageBoxButtons.OKCancel
                    aResults = {DialogResult.OK, DialogResult.Cancel}
                Case MessageBoxButtons.AbortRetryIgnore
                    aResults = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
                Case MessageBoxButtons.YesNoCancel
                    aResults = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
                Case MessageBoxButtons.YesNo
                    aResults = {DialogResult.Yes, DialogResult.No}
                Case MessageBoxButtons.RetryCancel
                    aResults = {DialogResult.Retry, DialogResult.Cancel}
                Case Else
                    aResults = {DialogResult.OK}
            End Select

            For Each btn As Button In colButtons
                Me.Controls.Remove(btn)
                btn.Dispose()
            Next
            colButtons.Clear()

            For Each oResult As DialogResult In aResults
                Dim btn As New Button
                With btn
                    .Name = "btn" & oResult.ToString
                    .Text = oResult.ToString
                    .DialogResult = oResult
                    .Size = New Size(75, 23)
                    .TabIndex = colButtons.Count
                End With
                If oResult = DialogResult.Cancel Then Me.CancelButton = btn
                colButtons.Add(btn)
                Me.Controls.Add(btn)
            Next
        End Set
    End Property

    Friend Shadows Property Icon As MessageBoxIcon
        Get
            Return enmIcon
        End Get
        Set(value As MessageBoxIcon)
            enmIcon = value
            Select Case value
                Case MessageBoxIcon.Error
                    pbxIcon.Image = SystemIcons.Error.ToBitmap
                Case MessageBoxIcon.Question
                    pbxIcon.Image = SystemIcons.Question.ToBitmap
                Case MessageBoxIcon.Warning
                    pbxIcon.Image = SystemIcons.Warning.ToBitmap
                Case MessageBoxIcon.Information
                    pbxIcon.Image = SystemIcons.Information.ToBitmap
                Case Else
                    pbxIcon.Image = Nothing
            End Select
            pbxIcon.Visible = (pbxIcon.Image IsNot Nothing)
        End Set
    End Property

    Friend Property DefaultButton As MessageBoxDefaultButton
        Get
            Return enmDefaultButton
        End Get
        Set(value As MessageBoxDefaultButton)
            enmDefaultButton = value
        End Set
    End Property

    Friend Property ShowCheckBox As Boolean
        Get
            Return blnShowCheckBox
        End Get
        Set(value As Boolean)
            blnShowCheckBox = value
            chkDontShowAgain.Visible = value
        End Set
    End Property

    Friend ReadOnly Property blnDontShowAgain As Boolean
        Get
            Return chkDontShowAgain.Checked
        End Get
    End Property

    ''' <summary>
    ''' Fits the form to the (localized) text: the text wraps at cintMaxTextWidth, the check box and
    ''' the right-aligned buttons go below it.
    ''' </summary>
    Friend Sub DoResize()
        Dim intLeft As Integer = cintMargin
        If enmIcon <> MessageBoxIcon.None Then intLeft = pbxIcon.Right + cintMargin

        Dim szText As Size = TextRenderer.MeasureText(rtfMessage.Text, rtfMessage.Font, New Size(cintMaxTextWidth, 0), TextFormatFlags.WordBreak)
        rtfMessage.SetBounds(intLeft, cintMargin, szText.Width + 8, szText.Height + 8)

        Dim intTop As Integer = Math.Max(rtfMessage.Bottom, pbxIcon.Bottom) + cintMargin
        Dim intWidth As Integer = rtfMessage.Right + cintMargin
        If blnShowCheckBox Then
            chkDontShowAgain.Location = New Point(cintMargin, intTop)
            intTop = chkDontShowAgain.Bottom + cintMargin
            intWidth = Math.Max(intWidth, chkDontShowAgain.Right + cintMargin)
        End If

        Dim intButtonsWidth As Integer = colButtons.Count * 81 - 6
        intWidth = Math.Max(intWidth, intButtonsWidth + 2 * cintMargin)
        Me.ClientSize = New Size(intWidth, intTop + 23 + cintMargin)

        Dim x As Integer = intWidth - cintMargin - intButtonsWidth
        For Each btn As Button In colButtons
            btn.Location = New Point(x, intTop)
            x += 81
        Next
    End Sub

    Private Sub frm_MessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Button1 = 0, Button2 = 256, Button3 = 512.
        Dim i As Integer = CInt(enmDefaultButton) \ 256
        If i < colButtons.Count Then
            Me.AcceptButton = colButtons(i)
            Me.ActiveControl = colButtons(i)
        End If
    End Sub
End Class
