' Dialog for one project's settings. The constructor binds the clsProject, and Load fills the
' controls from mySet and the project before it initializes the language box and localizes the
' form. SaveSettings writes the grid origin and active language into the project, stores the
' project XML, then copies the dialog state into mySet and persists it through myXml. Side buttons
' switch the visible panel by the button's name.
Option Compare Text

Imports BraveRa.SWADB
Imports Microsoft.Office.Interop

Public Class frm_ProjectSettings
    Inherits frm_OptionMaster

    Dim oProject As clsProject

    Friend Sub New(ByRef oProj As clsProject)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.oProject = oProj

    End Sub


    Private Sub frm_ProjectSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.SetFormStandards()

        Call Me.LoadSettings()

        ' The language box gets the project's own language collection, the same one the add-row
        ' handler appends to.
        Me.oUserLangBox1.Initialize(Me.oProject.oUserDefinedProjSettings.colLanguages)

        Call LocalizeForm(Me)

        usbProjSettings.localize()

    End Sub

    Friend Overrides Sub LoadSettings()

        Me.Location = mySet.sdpOptFormLocation
        ' Replays the last chosen side button so its panel shows on open; the click handler maps
        ' the button name to a panel.
        Me.usbProjSettings.PerfomClick(mySet.strLastSelectedProjectOptionButton)
        ' When the value changes, CheckedChanged enables or disables the grid text boxes to match.
        Me.chkGridTrueForAllPages.Checked = mySet.blnGridRulerTrueForAllPages
        Me.chkMultifileProject.Checked = Me.oProject.blnMultifile
        Call Me.LoadGridSettings()

    End Sub

    Friend Overrides Sub SaveSettings()

        ' The grid origin and active language go into the project settings before StoreProjectXML,
        ' so the stored XML includes them.
        Call SaveGridSettings()
        oProject.strActiveLang = oUserLangBox1.strActiveLangID
        Me.oProject.oUserDefinedProjSettings.StoreProjectXML()

        mySet.strLastSelectedProjectOptionButton = Me.usbProjSettings.SelectedButton
        mySet.blnGridRulerTrueForAllPages = Me.chkGridTrueForAllPages.Checked
        mySet.sdpOptFormLocation = Me.Location

        ' Dialog-level state such as position and last button is persisted apart from the project
        ' XML.
        myXml.SaveSettings(mySet)

    End Sub

#Region "Database routines"

#End Region

    Public Sub SaveGridSettings()

        Dim oCoord As clsProjectProperties.XYGridOrigin

        oCoord = New clsProjectProperties.XYGridOrigin()

        ' A non-numeric entry makes CDbl throw, and the catch leaves GridOrigin unchanged. Because
        ' oCoord is assigned only after both parse, X "12" with Y "abc" changes nothing.
        Try

            oCoord.X = CDbl(Me.txtGridX.Text)
            oCoord.Y = CDbl(Me.txtGridY.Text)
            Me.oProject.oUserDefinedProjSettings.GridOrigin = oCoord

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadGridSettings()

        Dim oCoord As clsProjectProperties.XYGridOrigin = Me.oProject.oUserDefinedProjSettings.GridOrigin

        ' ToString and CDbl both use the current culture, so these values parse back on save.
        Me.txtGridX.Text = oCoord.X.ToString
        Me.txtGridY.Text = oCoord.Y.ToString

    End Sub

    Private Sub usbProjSettings_event_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles usbProjSettings.event_Button_Click

        ' The sender's Name picks the panel. Two names are literals, and the data button's name is
        ' read from the control.
        Dim strSender As String = CType(sender, Button).Name

        Select Case strSender

            Case "btnProjGeneral"
                Call Me.ShowPanel(Me.pnlGenProjSettings.Name)

            Case "btnProjLanguage"
                Call Me.ShowPanel(Me.pnlProjLanguage.Name)

            Case usbProjSettings.btndata.Name
                Call Me.ShowPanel(Me.pnlProjectMetadata.Name)

            Case Else
                ' Any other button passes an empty panel name.
                Call Me.ShowPanel("")

        End Select

    End Sub

    Private Sub oUserLangBox1_event_BtnAddRow() Handles oUserLangBox1.event_BtnAddRow

        ' Rows are added straight to the project's language collection, while deletion goes
        ' through the project.
        Me.oProject.oUserDefinedProjSettings.colLanguages.AddNewLang()

    End Sub

    Private Sub oUserLangBox1_event_BtnDeleteRow(strLangID As String) Handles oUserLangBox1.event_BtnDeleteRow

        oProject.delete_Language(strLangID)

    End Sub

    Private Sub oUserLangBox1_Load(sender As Object, e As EventArgs) Handles oUserLangBox1.Load

    End Sub

    Private Sub pnlProjLanguage_Paint(sender As Object, e As PaintEventArgs) Handles pnlProjLanguage.Paint

    End Sub

    Private Sub pnlGenProjSettings_Paint(sender As Object, e As PaintEventArgs) Handles pnlGenProjSettings.Paint

    End Sub

    Private Sub txtGridX_TextChanged(sender As Object, e As EventArgs) Handles txtGridX.TextChanged

    End Sub

    Private Sub chkGridTrueForAllPages_CheckedChanged(sender As Object, e As EventArgs) Handles chkGridTrueForAllPages.CheckedChanged

        ' The grid origin boxes can be edited only while the all-pages option is checked.
        Me.txtGridX.Enabled = Me.chkGridTrueForAllPages.Checked
        Me.txtGridY.Enabled = Me.chkGridTrueForAllPages.Checked

    End Sub

End Class
