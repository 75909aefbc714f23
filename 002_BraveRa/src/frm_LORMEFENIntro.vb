' Startup dialog shown while the application initializes. It shows progress text with trailing
' dots, and either the licence owner or a trial countdown. It closes itself through
' oLORMEFENApp.oProgress.Deactivate. Three timers drive closing: timMinUptime releases a flag
' after a minimum display time, and timWatchdog then closes the dialog for an unexpired full
' licence or swaps in a cancel button otherwise. timMaxUpTime closes it after a longer time, but
' only for an unexpired full licence. DeactivateForm stops the timers and stops the application
' when the trial is done or a full licence has expired. With Option Compare Text, every string "="
' here is case-insensitive, including the key-sequence and licence-name checks.
Option Compare Text
Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Friend Class frm_LORMEFENIntro
    Inherits frm_ProgressMaster

    Private oLORMEFENApp As clsApplication
    ''' <summary>
    ''' Set only by the timMinUptime tick and cleared by SetStandards; timWatchdog acts only once
    ''' this is True.
    ''' </summary>
    Private blnMinUptimeReleased As Boolean = False
    Friend blnInitEnded As Boolean = False

    ''' <summary>
    ''' These four values are compared with strEnteredPass in ulblCopyright_KeyDown to open the
    ''' debugging and add-on windows.
    ''' </summary>
    Private strPasswd As String = "189838765189"
    Private strPasswd2 As String = "1898387656568777378189"
    Private strPasswd3 As String = "189718083189"
    Private strPasswd4 As String = "1865"

    ''' <summary>
    ''' Collects the numeric key codes typed on ulblCopyright; it is cleared only by SetStandards,
    ''' so any wrong key spoils the sequence until the next reset.
    ''' </summary>
    Private strEnteredPass As String = ""

    Private _intProgressMaxValue As Integer = 0
    Private _intProgressValue As Integer = 0
    Private _strProgressText As String = ""
    Public TimerSeconds As Boolean = False

    ''' <summary>
    ''' Shared vertical position and side margin for both group boxes, which overlap at the same
    ''' spot and are shown one at a time by ToggleFormType.
    ''' </summary>
    Private intTop As Integer = 308
    Private intMargin As Integer = 12

    Friend Enum enmFormType
        IntroForm = 0
        TrialPeriode = 1
        Register = 2
        OnlyRegister = 3
        
    End Enum


    Public Sub New(ByRef LORMEFENApp As clsApplication)
        ' The Me.InitializeComponent call is required for Windows Forms designer support. 
        InitializeComponent()
        oLORMEFENApp = LORMEFENApp

        ' Add any initialization after InitializeComponent() call.
        For Each oControl As Control In Me.Controls
            ' Me.Controls holds only direct children, so Escape is caught for top-level controls
            ' and the form, not for controls nested inside the group boxes.
            AddHandler oControl.KeyDown, AddressOf FormLevelKeyHandle
        Next
        AddHandler Me.KeyDown, AddressOf FormLevelKeyHandle


        With grpProduktActivation
            .Width = Me.Width - 2 * intMargin
            .Top = intTop
            .Left = intMargin

        End With
        With grpTrialPeriode
            .Width = Me.Width - 2 * intMargin
            .Top = intTop
            .Left = intMargin
        End With


        ' btnCancel is stacked exactly over btnResumeTrial and hidden; timWatchdog later swaps
        ' their visibility when the trial or licence has run out.
        With btnCancel
            .Top = btnResumeTrial.Top
            .Left = btnResumeTrial.Left
            .Width = btnResumeTrial.Width
            .Visible = False
        End With

        ' btnRegisterCancel sits over btnGoBack; ToggleFormType shows one or the other depending
        ' on whether a way back to the trial view is offered.
        With btnRegisterCancel
            .Top = btnGoBack.Top
            .Left = btnGoBack.Left
            .Width = btnGoBack.Width
            .Visible = False
        End With

        ulblLicence.Text = ""

        Me.ToggleFormType(enmFormType.IntroForm)
    End Sub

    Friend Overrides Sub DeactivateForm()
        MyBase.DeactivateForm()

        ' Timers are stopped first so a later watchdog or max-uptime tick cannot call Deactivate
        ' again on a dialog that is already closing.
        timMaxUpTime.Enabled = False
        timMinUptime.Enabled = False
        timWatchdog.Enabled = False
        'Program starten:
        oLORMEFENApp.blnEnableWorkingAfterStartup = True
        'Vorgang beenden, weil Testzeit um ist:
        If oLORMEFENApp.oLicence.TrialVersion And oLORMEFENApp.oLicence.blnTrialDone Then
            'wenn probeversion zu ende und wenn einie Project geöfnnet ist
            oLORMEFENApp.StopRunning()
        End If
        ' An expired full licence ends the program just as a finished trial does, after startup
        ' work has been released.
        If oLORMEFENApp.oLicence.FullVersion And oLORMEFENApp.oLicence.blnLicenceExpired Then
            oLORMEFENApp.StopRunning()
        End If
    End Sub

    Friend Overrides Sub ActivateForm()
        MyBase.ActivateForm()

        modLocalization.LocalizeForm(Me)

        'Allgemeine eigenschaften setzen:
        SetStandards()
        ' SetStandards has just restarted both timers; with TimerSeconds True they are stopped
        ' again, so blnMinUptimeReleased stays False and the watchdog never closes the dialog on
        ' its own.
        If TimerSeconds = True Then
            timMinUptime.Enabled = False
            timMaxUpTime.Enabled = False

        ElseIf TimerSeconds = False Then
            timMinUptime.Enabled = True
            timMaxUpTime.Enabled = True
        End If
    End Sub
    Friend Overrides Sub Reset()
        MyBase.Reset()

        lblProgress.Text = ""

    End Sub
    ''' <summary>
    ''' Switches which group box is visible and resizes the form around it. The activation layouts
    ''' are the group height plus both margins plus 300, for example 200 + 24 + 300 = 524.
    ''' </summary>
    Friend Sub ToggleFormType(ByVal Type As enmFormType)
        Select Case Type

            Case enmFormType.TrialPeriode
                'alle testeigenschaften auslesen
                'testversion aktivieren evtl. fehlermeldung bei problem

                'UI bearbeiten
                grpProduktActivation.Visible = False
                grpTrialPeriode.Visible = True

                ' TrialPeriode leaves btnGoBack and btnRegisterCancel as they were, so their state
                ' comes from the last Register or OnlyRegister layout.
                Me.Height = grpTrialPeriode.Height + 2 * intMargin + 300

                ''Die Labels die den Lizenzcode bezeichnen deaktivieren:
                lblLicenceHeader.Visible = False

            Case enmFormType.Register

                'oder produktschlüssel-einbindung aktivieren
                '--> textbox .focus()

                'UI bearbeiten
                grpProduktActivation.Visible = True
                grpTrialPeriode.Visible = False
                btnGoBack.Visible = True
                btnRegisterCancel.Visible = False

                Me.Height = grpProduktActivation.Height + 2 * intMargin + 300

                lblLicenceHeader.Visible = False

            Case enmFormType.IntroForm
                Me.Height = 300
                Me.Width = 600

                'UI bearbeiten
                grpProduktActivation.Visible = False
                grpTrialPeriode.Visible = False

                lblLicenceHeader.Visible = True
            ' OnlyRegister is Register without a way back to the trial view: btnGoBack is hidden
            ' and btnRegisterCancel, which closes the dialog, is shown instead.
            Case enmFormType.OnlyRegister

                'UI bearbeiten
                grpProduktActivation.Visible = True
                grpTrialPeriode.Visible = False
                btnGoBack.Visible = False
                btnRegisterCancel.Visible = True

                Me.Height = grpProduktActivation.Height + 2 * intMargin + 300
        End Select
    End Sub


    ''' <summary>
    ''' Resets the dialog to its start state on each load and activation, then picks the layout from
    ''' the licence state.
    ''' </summary>
    Friend Sub SetStandards()

        strEnteredPass = ""
        Me.blnInitEnded = False

        Me.blnMinUptimeReleased = False

        ulblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)

        ' Disabling and then re-enabling a Windows Forms timer restarts its interval, so each
        ' activation gets the full minimum and maximum display time again.
        With Me.timMaxUpTime
            .Enabled = False
            .Enabled = True
        End With
        With Me.timMinUptime
            .Enabled = False
            .Enabled = True
        End With
        With timWatchdog
            .Enabled = True
        End With

        intProgressMaxValue = 0
        intProgressValue = 0
        ' The maximum is 0 here, so GetPoints fails on the division and returns an empty string,
        ' and the label shows just the single space.
        SetProgress(" ")

        'Meldung ob Lizenz_Expired oder Lizenz_trial um ist anzeigen:
        If oLORMEFENApp.oLicence.FullVersion And Not oLORMEFENApp.oLicence.blnLicenceExpired Then
            'Dialog smaller machen und elemente deaktivieren
            Me.ToggleFormType(enmFormType.IntroForm)
            ' Only a full, unexpired licence gets the small intro layout; an expired full licence
            ' falls through to the trial layout below.
            ulblLicence.Text = Me.oLORMEFENApp.oLicence.LicenceInfo.Name & System.Environment.NewLine & "Product-ID: " & oLORMEFENApp.oLicence.strFullRegCode
        Else
            'testdaten einstellen und gültigkeitsende einstellen
            Me.ToggleFormType(enmFormType.TrialPeriode)
            ulblLicence.Text = " "
            If oLORMEFENApp.oLicence.strTrialDone = "1" Then
                pgbTrialPeriode.Value = 0
                lblRemainingTime.Text = GetText(26)
            Else
                ' The bar's maximum is remaining plus used days, for example 12 + 18 = 30 with
                ' value 12, while the label text always quotes 30 as the total.
                pgbTrialPeriode.Maximum = oLORMEFENApp.oLicence.mintTrialDaysRemaining + oLORMEFENApp.oLicence.mintUsedTrialDays
                pgbTrialPeriode.Value = oLORMEFENApp.oLicence.mintTrialDaysRemaining
                lblRemainingTime.Text = oLORMEFENApp.oLicence.mintTrialDaysRemaining.ToString & " von " & 30.ToString & " Tagen verbleiben"
            End If
        End If

    End Sub

    Private Sub frm_LORMEFENIntro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub Form_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        modLocalization.LocalizeForm(Me)
        ulblCopyrightText.Text = My.Application.Info.Copyright
        ' Intervals are in milliseconds: 3 seconds minimum display and 60 seconds before a valid
        ' full licence closes the dialog automatically.
        Me.timMinUptime.Interval = 3000
        Me.timMaxUpTime.Interval = 60000

        'Allgemeine eigenschaften setzen:
        SetStandards()
    End Sub

    Overloads Friend Overrides Sub SetProgress(ByVal msg As String)
        strProgressText = msg
        UpdateProgressLabel()

    End Sub
    ''' <summary>
    ''' A zero argument leaves the stored value unchanged, so this overload cannot reset value or
    ''' maximum to 0; the message is always replaced, even with "".
    ''' </summary>
    Overloads Friend Overrides Sub SetProgress(Optional ByVal intMaxValue As Integer = 0, Optional ByVal intValue As Integer = 0, Optional ByVal msg As String = "")
        Try


            If intValue <> 0 Then intProgressValue = intValue
            If intMaxValue <> 0 Then intProgressMaxValue = intMaxValue
            strProgressText = msg
            UpdateProgressLabel()
        Catch ex As Exception

        End Try
    End Sub

    Friend Overrides Sub DoProgress(Optional ByVal intValue As Integer = 1, Optional ByVal msg As String = "")
        ' Adds the step to the stored value and keeps the current maximum, for example value 2
        ' with step 1 gives 3.
        Dim p As Integer = intProgressValue + intValue
        SetProgress(intProgressMaxValue, p, msg)
    End Sub

    Friend WriteOnly Property blnShowLicenceInfo() As Boolean
        Set(ByVal Value As Boolean)
            ulblLicence.Visible = value
            lblLicenceHeader.Visible = value
        End Set
    End Property

    Friend Property intProgressMaxValue() As Integer
        Get
            Return _intProgressMaxValue
        End Get
        Set(ByVal Value As Integer)
            _intProgressMaxValue = value
        End Set
    End Property
    Friend Property intProgressValue() As Integer
        Get
            Return _intProgressValue
        End Get

        Set(ByVal Value As Integer)
            _intProgressValue = value

        End Set
    End Property
    Friend Property strProgressText() As String
        Get
            Return _strProgressText
        End Get
        Set(ByVal value As String)
            _strProgressText = value
        End Set
    End Property

    Private Sub UpdateProgressLabel()
        lblProgress.Text = strProgressText & GetPoints()
        ' DoEvents lets the label repaint while startup work runs on the UI thread; it also lets
        ' pending timer ticks, including the watchdog, run at this point.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Renders progress as up to six " ." pairs: each dot stands for one sixth of the maximum,
    ''' rounded to four decimals.
    ''' </summary>
    Private Function GetPoints() As String
        Dim intPointCount As Integer = 6
        Dim ProgressPercent As Double = 0
        Dim strPoints As String = ""
        Try

            ' Example: maximum 12 gives 2 per dot, so value 6 yields 3 loop passes and " . . .";
            ' the Double loop bound is rounded to Integer, so 5 / 1.6667 still gives 3.
            ProgressPercent = Math.Round(Me.intProgressMaxValue / intPointCount, 4)
            For i As Integer = 1 To intProgressValue / ProgressPercent
                strPoints &= " ."
            Next

            Return strPoints
        Catch ex As Exception
            ' A maximum of 0 makes the bound a non-finite Double, whose conversion to the Integer
            ' loop limit throws, so no dots are shown.
            Return ""
        End Try
    End Function

#Region "Form Controls Level"
    ''' <summary>
    ''' Escape closes the dialog through the same path as the close label.
    ''' </summary>
    Private Sub FormLevelKeyHandle(ByVal o As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' handles keystrokes
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            oLORMEFENApp.oProgress.Deactivate()
        End If
    End Sub
#End Region

#Region "Control Region"
    Private Sub timMinUptime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timMinUptime.Tick
        'Nach Mindestlaufzeit des timers wieder schließen:
        Me.timMinUptime.Enabled = False
        ' One-shot: the timer turns itself off, so the minimum uptime is released exactly once per
        ' SetStandards.
        Me.blnMinUptimeReleased = True
    End Sub


    ''' <summary>
    ''' Runs repeatedly until DeactivateForm disables it, so the branch below is re-applied on every
    ''' tick. It acts only when the application has finished initializing and the minimum uptime has
    ''' passed; both conditions are evaluated because And does not short-circuit.
    ''' </summary>
    Private Sub timWatchdog_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timWatchdog.Tick
        'Dialog schließen wenn:
        '1. Probeversion und init_ended und mindestlaufzeit abgelaufen
        '2. vollversion bezahlt und init_ended und anmeldefenster wieder da (timer wieder aus) d.h. nach timer wieder neuladen.

        If Not Me.oLORMEFENApp.blnInitializeInProgress And Me.blnMinUptimeReleased Then
            'dann sind alle nötigen systeminitis first getan:

            If oLORMEFENApp.oLicence.FullVersion Then

                If Not oLORMEFENApp.oLicence.blnLicenceExpired Then
                    oLORMEFENApp.oProgress.Deactivate()
                Else
                    'license abgelaufen und aufn lauf
                    Me.btnCancel.Visible = True
                    ' Expired full licence: only the cancel button remains, and pressing it leads
                    ' to DeactivateForm stopping the program.
                    Me.btnResumeTrial.Visible = False

                End If
            Else
                ' probeversion
                If oLORMEFENApp.oLicence.mintTrialDaysRemaining = 0 Or oLORMEFENApp.oLicence.strTrialDone = "1" Then
                    'probeversion auf einem! und gleichen:txtComputer
                    Me.btnCancel.Visible = True
                    ' A trial counts as over either by zero remaining days or by the stored done
                    ' flag "1".
                    Me.btnResumeTrial.Visible = False
                Else
                    'button wieder aktivieren:
                    Me.btnResumeTrial.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Trial and expired users are not timed out; their dialog stays until they act.
    ''' </summary>
    Private Sub timMaxUpTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timMaxUpTime.Tick
        'Cancly dialog, weil zu lange aktiv
        If oLORMEFENApp.oLicence.FullVersion AndAlso Not oLORMEFENApp.oLicence.blnLicenceExpired Then
            oLORMEFENApp.oProgress.Deactivate()
        End If

    End Sub

    Private Sub lblClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClose.Click
        oLORMEFENApp.oProgress.Deactivate()
    End Sub
    ''' <summary>
    ''' Despite its name, this handles btnGoBack and returns from the activation view to the trial
    ''' view.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnGoBack.Click
        Me.ToggleFormType(enmFormType.TrialPeriode)
    End Sub

    Private Sub btnActivate_Click(sender As System.Object, e As System.EventArgs) Handles btnActivate.Click
        ' The dialog closes and the add-on window opens only when AuthorizeComp accepts the owner
        ' and key; on failure the form stays as it is.
        If oLORMEFENApp.oLicence.AuthorizeComp(txtLicenceOwnder.Text, txtLicenceKey.Text) Then
            oLORMEFENApp.oProgress.Deactivate()
            oLORMEFENApp.oActiveProject.oActiveDocument.OpenAddonWindow()
        End If
    End Sub

    Private Sub btnResume_Click(sender As System.Object, e As System.EventArgs) Handles btnResumeTrial.Click
        oLORMEFENApp.oProgress.Deactivate()
        oLORMEFENApp.oActiveProject.oActiveDocument.OpenAddonWindow()
    End Sub

    Private Sub btnRegister_Click(sender As System.Object, e As System.EventArgs) Handles btnRegister.Click
        Me.ToggleFormType(enmFormType.Register)
    End Sub
#End Region


    'Draw Border around Form
    Private Sub frm_LORMEFENIntro_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim g As System.Drawing.Graphics = e.Graphics
        Dim myPen As Pen = New Pen(Color.Black, 1)

        ' Width - 1 and Height - 1 keep the 1-pixel outline inside the client area, since
        ' DrawRectangle covers the right and bottom edge pixels.
        g.DrawRectangle(myPen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))

        myPen.Dispose()
    End Sub

    Private Sub btnBuyLicence_Click(sender As System.Object, e As System.EventArgs) Handles btnBuyLicence.Click
        ' Dropping TopMost lets the browser window opened next appear above this dialog.
        Me.TopMost = False
        Me.ShowInTaskbar = True
        System.Diagnostics.Process.Start("http://www.examplesoftware.example/lormefen_order.html")
    End Sub

    Private Sub btnCancelTrial_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        'schließt das fenster und releaes das programm
        oLORMEFENApp.oProgress.Deactivate()
    End Sub

    Private Sub btnRegisterCancel_Click(sender As Object, e As System.EventArgs) Handles btnRegisterCancel.Click
        'schließt das fenster und releaes das programm
        oLORMEFENApp.oProgress.Deactivate()
    End Sub

    ''' <summary>
    ''' Each key's code is appended as its number, and the buffer is compared with the stored
    ''' sequences only when the licence name, from its second character, matches strCompName. On
    ''' Error Resume Next skips any failing statement, for example when the active document or its
    ''' main form is not set.
    ''' </summary>
    Private Sub ulblCopyright_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ulblCopyright.KeyDown
        Dim frmDebug As frm_Debugging
        Dim strCompName As String = "EXAMPLE SOFTWARE" 'Entwicklungsrechner mit debuggen
        Dim intLength As Integer = strCompName.Length
        On Error Resume Next
        'hier aktuell eigenschaftsfenster öffnen:
        strEnteredPass &= CType(e.KeyCode, String)
        ' Mid gives "" without a licence name; Substring would throw and Resume Next would enter the block.
        If Mid(oLORMEFENApp.oLicence.LicenceInfo.Name, 2, intLength) = strCompName Then
            ' The first sequence opens the debugging form and closes the dialog.
            If strEnteredPass = strPasswd Then
                frmDebug = New frm_Debugging(Me.oLORMEFENApp)
                oLORMEFENApp.frmDebug = frmDebug
                oLORMEFENApp.frmDebug.Show()
                blnDevelopementOn = True
                oLORMEFENApp.oProgress.Deactivate()
            ElseIf strEnteredPass = strPasswd2 Then
                frmDebug = New frm_Debugging(Me.oLORMEFENApp)
                oLORMEFENApp.frmDebug = frmDebug
                oLORMEFENApp.frmDebug.Show()
                blnDevelopementOn = True
                ' The second sequence also reveals two menu items on the add-on main form, which
                ' requires an active project and document.
                oLORMEFENApp.oActiveProject.oActiveDocument.oAddonMainForm.mniOBRODOR.Visible = True
                oLORMEFENApp.oActiveProject.oActiveDocument.oAddonMainForm.mniTranslationImport.Visible = True
                oLORMEFENApp.oProgress.Deactivate()
            ElseIf strEnteredPass = strPasswd3 Or strEnteredPass = strPasswd4 Then
                ' The add-on window is created once and not reopened while oLORMEFENApp still holds it.
                If oLORMEFENApp.frm_OBRODORAddons Is Nothing Then
                    oLORMEFENApp.frm_OBRODORAddons = New frm_OBRODORAddons(oLORMEFENApp)
                    oLORMEFENApp.frm_OBRODORAddons.Show()
                End If
                blnDevelopementOn = True
                oLORMEFENApp.oProgress.Deactivate()
            End If

        End If
    End Sub

    Private Sub ulblCopyright_Load(sender As System.Object, e As System.EventArgs) Handles ulblCopyright.Load

    End Sub

    Private Sub pnlStandard_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlStandard.Paint

    End Sub

    Private Sub lblSubtitle_Click(sender As Object, e As System.EventArgs) Handles lblSubtitle.Click

    End Sub

    Private Sub ulbBeta_Load(sender As Object, e As System.EventArgs) Handles ulbBeta.Load

    End Sub
End Class
