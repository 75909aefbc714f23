''' <summary>
''' Adds Escape-to-close, F1 balloon help and overridable settings hooks to a form. On Load it wires
''' key and mouse handlers into the form and its controls, then calls LoadSettings; closing calls
''' EscSaveSettings. One balloon tip object, TT1, is shared by all controls. F1 fills and shows it,
''' and mouse presses, painting, resizing, closing and other keys remove it.
''' </summary>
Public Class frm_Master

    Friend Property blnCloseOnEscape As Boolean = True
    Friend Property blnShowBubbleHelp As Boolean = True
    Friend TT1 As New clsBallonToolTip

    Private Sub frm_Master_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, whatever triggered it, not only on Escape.
        EscSaveSettings()
    End Sub

    Private Sub frm_Master_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'überall wo es zum abbrechen kommt, diverse Events hinzufügen
        InitializeEscape(Me)

        InitializeBubbleHelp(Me)

        LoadSettings()

    End Sub

    Private Sub InitializeEscape(ByRef oControl As Control)

        ' The form itself gets the handler first, then each child; only GroupBox, clsUserButtonBar
        ' and Panel are searched deeper, so controls inside other containers get no Escape
        ' handling of their own.
        AddHandler oControl.KeyDown, AddressOf FormLevelKeyHandle
        Dim ctl As Control
        For Each ctl In oControl.Controls
            AddHandler ctl.KeyDown, AddressOf FormLevelKeyHandle
            If TypeOf ctl Is GroupBox Or _
                TypeOf ctl Is clsUserButtonBar Or _
                TypeOf ctl Is Panel Then
                InitializeEscape(ctl)
            End If
        Next

    End Sub

    Private Sub InitializeBubbleHelp(ByRef oControl As Control)

        Dim ctl As Control
        For Each ctl In oControl.Controls
            ' Containers listed here get only MouseDown and are searched deeper; every other
            ' control also gets HelpRequested, so F1 help appears for leaf controls, not for their
            ' containers.
            If TypeOf ctl Is GroupBox Or _
                TypeOf ctl Is Panel Or _
                TypeOf ctl Is clsUserLangBox Then
                InitializeBubbleHelp(ctl)
                AddHandler ctl.MouseDown, AddressOf ControlsMouseDown
            Else
                AddHandler ctl.HelpRequested, AddressOf ControlsHelpRequest
                AddHandler ctl.MouseDown, AddressOf ControlsMouseDown
            End If
        Next

    End Sub

    Friend Overridable Sub LoadSettings()
    End Sub

    Friend Overridable Sub SaveSettings()
    End Sub

    Friend Overridable Sub EscSaveSettings()
    End Sub

    Private Sub FormLevelKeyHandle(ByVal o As Object, ByVal e As KeyEventArgs)

        If blnCloseOnEscape Then
            ' 27 is the Escape key code; setting blnCloseOnEscape to False turns closing off,
            ' while the tip handling below still runs.
            If e.KeyCode = 27 Then
                Me.Close()
            End If
        End If
        ' Any other key press removes an open balloon tip, whether or not the form closes. F1's own
        ' tip stays: its HelpRequested may come before this handler, and showing a tip replaces the
        ' one before.
        If e.KeyCode <> Keys.F1 Then TT1.Destroy()

    End Sub

    Private Sub ControlsHelpRequest(ByVal o As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs)

        If blnShowBubbleHelp Then
            ' If GetFieldHelp fails or returns fewer than two entries, the failing lines are
            ' skipped, and the shared tip may show an empty or earlier title and text.
            On Error Resume Next

            Dim ctl As Control = CType(o, Control)

            Dim astrHelp() As String = New String(1) {}
            astrHelp = GetFieldHelp(ctl)

            TT1.Style = clsBallonToolTip.ttStyleEnum.TTBalloon
            TT1.Icon = clsBallonToolTip.ttIconType.TTIconInfo
            TT1.Title = astrHelp(0)
            TT1.TipText = astrHelp(1)
            TT1.PopupOnDemand = True
            TT1.CreateToolTip(ctl.Handle.ToInt32)
            TT1.Show(0, ctl.Height - 1, ctl.Handle.ToInt32)
        End If

    End Sub

    Private Sub ControlsMouseDown(ByVal o As Object, ByVal MouseEvent As Windows.Forms.MouseEventArgs)

        TT1.Destroy()

    End Sub

    Private Sub frm_Master_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        TT1.Destroy()
    End Sub

    Private Sub frm_Master_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        TT1.Destroy()
    End Sub

    Private Sub frm_Master_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TT1.Destroy()
    End Sub

    Private Sub frm_Master_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TT1.Destroy()
    End Sub
End Class
