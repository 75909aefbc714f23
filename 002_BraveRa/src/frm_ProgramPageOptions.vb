' Lets the user edit one page's options: whether it is a master or a standard page, and its grid
' origin X/Y, or a checkbox flag that disables the per-page grid fields. The constructor takes the
' main form and the page. Load pulls stored settings into the controls and sets the page-type
' radio button. SaveSettings writes the controls back to the page and the settings store. Changing
' a radio button runs Check_Selection, which can show a balloon warning and lock the standard-page
' choice; with Option Compare Text, string tests here such as the button name check ignore case.
Option Compare Text

Public Class frm_ProgramPageOptions
    Inherits frm_OptionMaster

    Private strLangNames(,) As String = AvailableLanguageNames()

    Private oLORMEFENApp As clsApplication
    Private oFrmMain As frm_LORMEFENMain
    Private oPage As clsPage

    Friend Sub New(ByRef oFrmMain As frm_LORMEFENMain, ByRef Page As clsPage)
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem Aufruf InitializeComponent() hinzufügen.
        oLORMEFENApp = oFrmMain.oLORMEFENApp
        Me.oFrmMain = oFrmMain
        oPage = Page
        LocalizeForm(Me)
        usbPageOptionButtonBar.localize()
    End Sub

    Private Sub frm_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        SetFormStandards()
        LoadSettings()
        ' Setting either button raises rbt_CheckedChanged, so Check_Selection runs here against
        ' the page's stored type.
        If oPage.IsMaster = True Then
            rbtMasterPage.Checked = True
        Else
            rbtStandardPage.Checked = True
        End If
        usbPageOptionButtonBar.ulblUserHeader.Text = GetCaption("lblPageoptionheader") & " " & oPage.vpaVisPage.Name
    End Sub

    Friend Overrides Sub LoadSettings()
        Me.Location = mySet.sdpOptFormLocation
        usbPageOptionButtonBar.PerfomClick(mySet.strLastSelectedPageOptionButton)

        chkGridTrueForAllPages.Checked = mySet.blnGridRulerTrueForAllPages
        ' CheckedChanged fires only when the value changes, so the overload is called directly to
        ' sync the grid text boxes even when the stored value equals the current one.
        chkGridTrueForAllPages_CheckedChanged()
        LoadGridSettings()
    End Sub

    Friend Overrides Sub SaveSettings()
        MyBase.SaveSettings()

        SaveGridSettings()

        mySet.strLastSelectedPageOptionButton = usbPageOptionButtonBar.SelectedButton
        mySet.blnGridRulerTrueForAllPages = chkGridTrueForAllPages.Checked
        SavePageTypeSelection()

        ' Written last, after both settings fields above have been updated.
        myXml.SaveSettings(mySet)
    End Sub

    Friend Overrides Sub EscSaveSettings()
        MyBase.EscSaveSettings()
    End Sub

    Private Sub SavePageTypeSelection()
        If rbtMasterPage.Checked = True Then
            oPage.IsMaster = True
        Else
            oPage.IsMaster = False
        End If
    End Sub

    Private Sub Check_Selection()
        ' Warns only when a standard page is about to become a master while the document already
        ' has a master page; the help key gets suffix _2 if the page holds shapes, else _1.
        If oPage.IsMaster = False And rbtMasterPage.Checked = True And oPage.oDoc.blnContainsMasterpage = True Then
            If oPage.blnContainsShapes = True Then
                ShowHelp(rbtMasterPage, rbtMasterPage.Name & "_2")
            Else
                ShowHelp(rbtMasterPage, rbtMasterPage.Name & "_1")
            End If
        End If

        ' A master page holding shapes cannot be switched back to standard, and nothing in this
        ' dialog re-enables the button.
        If oPage.IsMaster = True And oPage.blnContainsShapes = True Then
            rbtStandardPage.Enabled = False
        End If
    End Sub

    Private Sub LoadGridSettings()
        With oPage.oPageProperties.GridOrigin
            txtGridX.Text = .X.ToString
            txtGridY.Text = .Y.ToString
        End With
    End Sub

    Public Sub SaveGridSettings()
        Dim GridOrigin As New clsProjectProperties.XYGridOrigin
        ' Both values are parsed before the origin is assigned, so if either text is not numeric
        ' (X "10", Y "abc") CDbl throws, the catch ends the method, and the page keeps its old
        ' origin.
        Try
            With GridOrigin
                .X = CDbl(txtGridX.Text)
                .Y = CDbl(txtGridY.Text)
            End With
            oPage.oPageProperties.GridOrigin = GridOrigin
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowHelp(ByVal c As Control, ByVal strHelpKeyName As String)
        Dim strHelp(1) As String
        ' Index 0 becomes the balloon title and index 1 its text.
        strHelp = GetFieldHelp(strHelpKeyName)
        With TT1
            .Style = clsBallonToolTip.ttStyleEnum.TTBalloon
            .Icon = clsBallonToolTip.ttIconType.TTIconInfo
            .Title = strHelp(0)
            .TipText = strHelp(1)
            .PopupOnDemand = True
            .CreateToolTip(c.Handle.ToInt32)
            .Show(0, c.Height - 1, c.Handle.ToInt32)
        End With
    End Sub

    Private Sub FormLevelKeyHandle(ByVal o As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub cmbLanguages_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Wenn Benutzer ESC Taste drückt Fenster schließen
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub rbt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtStandardPage.CheckedChanged, rbtMasterPage.CheckedChanged
        Check_Selection()
    End Sub

    Private Sub usbPageOptionButtonBar_event_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles usbPageOptionButtonBar.event_Button_Click
        ' Only the page-properties button shows the general settings panel; any other button
        ' passes an empty panel name.
        If CType(sender, Button).Name = "btnPageProps" Then
            ShowPanel(pnlGeneralSettings.Name)
        Else
            ShowPanel("")
        End If


    End Sub

    Private Sub chkGridTrueForAllPages_CheckedChanged(sender As Object, e As EventArgs) Handles chkGridTrueForAllPages.CheckedChanged
        chkGridTrueForAllPages_CheckedChanged()
    End Sub

    Private Sub chkGridTrueForAllPages_CheckedChanged()
        ' When the setting applies to all pages, the per-page origin fields are disabled.
        txtGridX.Enabled = Not chkGridTrueForAllPages.Checked
        txtGridY.Enabled = Not chkGridTrueForAllPages.Checked

    End Sub

End Class
