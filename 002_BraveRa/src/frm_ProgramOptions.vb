' Options dialog that fills its controls from the stored settings object when shown and writes
' them back to that object and the XML store on save. The constructor takes the application object
' from the main form, localizes the form and its button bar, and disables update controls unless
' the licence is a full version. Load runs form standards, then languages, then settings, so the
' saved language index is applied to an already filled combo box. Changing the language swaps the
' flag picture, and button-bar clicks choose which settings panel is shown.
Option Compare Text
Option Explicit On
Option Strict On

Public Class frm_ProgramOptions
    Inherits frm_OptionMaster

    ''' <summary>
    ''' Row 1 holds display names at the same positions as the codes in AvailableLanguages, so combo
    ''' index i means AvailableLanguages(i) throughout the form.
    ''' </summary>
    Private strLangNames(,) As String = AvailableLanguageNames()
    Private oLORMEFENApp As clsApplication
    Private oFrmMain As frm_LORMEFENMain

    Friend Sub New(ByRef oFrmMain As frm_LORMEFENMain)

        InitializeComponent()

        oLORMEFENApp = oFrmMain.oLORMEFENApp
        Me.oFrmMain = oFrmMain
        LocalizeForm(Me)

        usbOptionButtonBar.localize()
        ' The update check button is blocked here, and its click handler checks the licence again.
        If oLORMEFENApp.oLicence.FullVersion = False Then
            chkAutomUpdateCheck.Enabled = False
            btnCheckUpdates.Enabled = False
        End If

    End Sub

    Private Sub frm_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.SetFormStandards()
        Me.LoadLanguages()
        Me.LoadSettings()

    End Sub

    Private Sub LoadLanguages()
        ' Any failing line, such as a missing name in strLangNames, is skipped and the loop
        ' continues.
        On Error Resume Next
        cmbLanguages.Items.Clear()
        If AvailableLanguages IsNot Nothing Then
            For i As Integer = 0 To AvailableLanguages.Length - 1

                cmbLanguages.Items.Add(strLangNames(1, i))

                ' Setting SelectedItem also raises SelectedIndexChanged, which shows the flag too.
                If AvailableLanguages(i) = strActiveProgramLanguage Then
                    cmbLanguages.SelectedItem = strLangNames(1, i)
                    Call GetPicture(AvailableLanguages(i))
                End If

            Next
        End If
    End Sub

    Friend Overrides Sub LoadSettings()
        ' A setting that fails to apply is skipped, and the remaining settings are still restored.
        On Error Resume Next

        Me.Location = mySet.sdpOptFormLocation
        usbOptionButtonBar.PerfomClick(mySet.strLastSelectedOptionButton)
        cmbLanguages.SelectedIndex = mySet.intSelLanguageIndex
        chkUseMainFormColor.Checked = mySet.blnUseLORMEFENColorAsStencilColor
        chkAutoLayerProperties.Checked = mySet.blnAutoCopyLayerProperties
        chkDelRelaying.Checked = mySet.blnDeletionRelaying
        chkAutoNum.Checked = mySet.blnAutoConsecutNumber
        chkAutoAdjustShapes.Checked = mySet.blnAutoAlignGrid
        chkAutomUpdateCheck.Checked = mySet.blnCheckForUpdatesAtStartup


    End Sub

    Friend Overrides Sub SaveSettings()

        ' The index is stored rather than the code, so it only maps to the right language while
        ' AvailableLanguages keeps its order.
        mySet.intSelLanguageIndex = cmbLanguages.SelectedIndex

        mySet.blnUseLORMEFENColorAsStencilColor = chkUseMainFormColor.Checked
        ' The stencil color choice takes effect on the active project at once, not only on the
        ' next start.
        If chkUseMainFormColor.Checked Then
            oLORMEFENApp.SetStencilColors(oLORMEFENApp.oActiveProject, True)
        Else
            oLORMEFENApp.ResetStencilColors(True)
        End If

        mySet.strLastSelectedOptionButton = usbOptionButtonBar.SelectedButton
        mySet.blnAutoCopyLayerProperties = chkAutoLayerProperties.Checked
        mySet.blnDeletionRelaying = chkDelRelaying.Checked
        mySet.sdpOptFormLocation = Me.Location
        mySet.blnAutoConsecutNumber = chkAutoNum.Checked
        mySet.blnAutoAlignGrid = chkAutoAdjustShapes.Checked
        mySet.blnCheckForUpdatesAtStartup = chkAutomUpdateCheck.Checked

        myXml.SaveSettings(mySet)

    End Sub

    ''' <summary>
    ''' Looks up the flag by language code: first as an ImageList key, then as code.png, code.jpg
    ''' and code.jpeg in includes\flags beside the executable, and finally falls back to the
    ''' noFlag.png list entry.
    ''' </summary>
    Private Sub GetPicture(ByVal strCountry As String)


        If ImageList1.Images(strCountry) IsNot Nothing Then

            Me.SetCountryImage(ImageList1.Images(strCountry))

        Else

            Try

                Dim strFilePath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\includes\flags\" & strCountry & ".png"
                If Not System.IO.File.Exists(strFilePath) Then
                    strFilePath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\includes\flags\" & strCountry & ".jpg"
                End If
                If Not System.IO.File.Exists(strFilePath) Then
                    strFilePath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\includes\flags\" & strCountry & ".jpeg"
                End If

                If Not System.IO.File.Exists(strFilePath) Then
                    ' to avoid null reference error
                    Me.SetCountryImage(ImageList1.Images("noFlag.png"))
                    Exit Sub
                End If

                ' Image.FromFile keeps the file locked until the image is disposed, which happens
                ' in SetCountryImage when the next flag replaces it. A load failure is caught
                ' silently, leaving the previous flag in place.
                Dim pctImage As Image = Image.FromFile(strFilePath)
                If pctImage IsNot Nothing Then
                    Me.SetCountryImage(pctImage)
                End If

            Catch ex As Exception

            End Try

        End If


    End Sub

    Private Sub SetCountryImage(ByVal pctNew As Image)
        Dim pctOld As Image = Me.pctCountry.Image
        Me.pctCountry.Image = pctNew
        ' The identity check keeps the picture box from disposing the image it has just been
        ' given.
        If pctOld IsNot Nothing AndAlso pctOld IsNot pctNew Then
            pctOld.Dispose()
        End If
    End Sub

    Private Sub FormLevelKeyHandle(ByVal o As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub cmbLanguages_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbLanguages.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub cmbLanguages_SelectedIndexChanged_1(sender As Object, ByVal e As System.EventArgs) Handles cmbLanguages.SelectedIndexChanged
        ' Maps the combo index back to the language code, relying on the parallel order built in
        ' LoadLanguages.
        Call GetPicture(AvailableLanguages(cmbLanguages.SelectedIndex))
    End Sub
    
    Private Sub btnLoadStandardSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadStandardSettings.Click
        ' Reloading both lists afterwards makes the controls show the reset values. Nothing is
        ' persisted until SaveSettings runs.
        ResetSettingsProperties()
        LoadLanguages()
        LoadSettings()
    End Sub

    Private Sub usbOptionButtonBar_event_Button_Click(sender As Object, e As EventArgs) Handles usbOptionButtonBar.event_Button_Click

        ' Each known button name selects its panel, and any other name passes an empty panel name.
        Dim sButtonName As String = CType(sender, Button).Name
        Select Case sButtonName
            Case "btnGeneral"
                Me.ShowPanel(pnlGeneralSettings.Name)
            Case "btnView"
                Me.ShowPanel(pnlView.Name)
            Case "btnLanguage"
                Me.ShowPanel(pnlLanguage.Name)
            Case "btnOnlineUpdate"
                ShowPanel(pnlOnlineUpdate.Name)
            Case Else
                Me.ShowPanel("")
        End Select

    End Sub

    Private Sub btnCheckUpdates_Click(sender As Object, e As EventArgs) Handles btnCheckUpdates.Click
        If oLORMEFENApp.oLicence.FullVersion = True Then
            oLORMEFENApp.CheckForUpdates(True)
        Else
            ' Without a full licence, a localized text is shown instead of checking for updates.
            MessageBox.Show(GetText(30), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    
End Class
