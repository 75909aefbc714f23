' Dialog for choosing a report format template, a Word .dot file and a page range, which are then
' handed to clsWordReport. On load, the format templates fill cmbFormatTemplate in KeyIndexTable
' order, so a combo index maps straight back to a key. Selecting a format shows its description
' and rebuilds cmbWordTemplate from the reports folder beside the executable and from the project
' document folder. strWordTemplates holds the full file paths in the same index order as the
' cmbWordTemplate items.
Option Compare Text
Imports Microsoft.Office.Interop
Imports IO = System.IO
Public Class frm_WordReport
    Private oLORMEFENApp As clsApplication
    Private oProject As clsProject
    Private colWordTemplates As clsWdRepTemplates
    ''' <summary>
    ''' Full .dot paths matching cmbWordTemplate items by index; entry 0 is the placeholder with an
    ''' empty path.
    ''' </summary>
    Friend strWordTemplates(0) As String
    Private strPageRange As String = ""

    Friend Sub New(ByRef Project As clsProject)
        InitializeComponent()
        oLORMEFENApp = Project.oLORMEFENApp
        oProject = Project
        colWordTemplates = New clsWdRepTemplates(oProject)
        LocalizeForm(Me)
    End Sub

    Private Sub frm_WordReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' If a lookup fails, that line is skipped and the loop continues.
        On Error Resume Next
        Dim i As Integer
        Dim oTemplate As clsWdRepTemplate

        If colWordTemplates.Count > 0 Then
            For i = 0 To colWordTemplates.KeyIndexTable.Length - 1
                oTemplate = colWordTemplates.GetTemplate(colWordTemplates.KeyIndexTable(i))
                cmbFormatTemplate.Items.Add(oTemplate.strTemplateName)
            Next
            ' Setting the index raises SelectedIndexChanged, which fills the Word template list
            ' for the first format.
            cmbFormatTemplate.SelectedIndex = 0
        End If
    End Sub
    Friend Overrides Sub LoadSettings()
        Me.Location = mySet.sdpfrm_WordReportLocation
    End Sub
    ''' <summary>
    ''' Unlike EscSaveSettings, this saves without first copying the current Location into mySet.
    ''' </summary>
    Friend Overrides Sub SaveSettings()
        myXml.SaveSettings(mySet)
    End Sub
    Friend Overrides Sub EscSaveSettings()
        mySet.sdpfrm_WordReportLocation = Me.Location
        myXml.SaveSettings(mySet)
    End Sub
    Private Sub FillWordTemplateList(ByVal oSelectedTemplate As clsWdRepTemplate)
        Dim strTemplateFolder As String
        Dim strSearchPath As String
        Dim strTemplateSearchPath As String

        ' The list restarts with a placeholder entry whose path is empty, so keeping it selected
        ' passes "" to the report.
        cmbWordTemplate.Items.Clear()
        cmbWordTemplate.Items.Add(GetText(11))
        strWordTemplates(0) = ""
        cmbWordTemplate.SelectedIndex = 0

        strSearchPath = "*.dot"
        ' Searches the reports subfolder of the folder holding the running assembly.
        strTemplateFolder = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\reports"

        'Templates im Programmordner durchsuchen
        Call ParseWordTemplateFolder(oSelectedTemplate, strTemplateFolder, strSearchPath)

        'Templates im ProjektOrdner durchsuchen
        strTemplateSearchPath = oProject.strProjDocPath
        ' The project folder is scanned second, so a file found in both folders is listed twice,
        ' and a matching preselection from here wins.
        Call ParseWordTemplateFolder(oSelectedTemplate, strTemplateSearchPath, strSearchPath)

    End Sub
    Private Sub ParseWordTemplateFolder(ByVal oSelectedTemplate As clsWdRepTemplate, strSearchPath As String, strFileSearchPath As String)
        Dim oTemplateFolderContent As IO.DirectoryInfo
        Dim oFiles() As IO.FileInfo
        Dim oFile As IO.FileInfo
        Dim iIndex As Integer

        ' Drops a trailing backslash, except for a drive root such as "C:\" (length 3).
        If strSearchPath.EndsWith("\") And strSearchPath.Length > 3 Then
            strSearchPath = strSearchPath.Substring(0, strSearchPath.Length - 1)
        End If

        oTemplateFolderContent = New IO.DirectoryInfo(strSearchPath)
        ' A missing folder adds nothing.
        If Not oTemplateFolderContent.Exists Then Exit Sub
        oFiles = oTemplateFolderContent.GetFiles(strFileSearchPath)

        For Each oFile In oFiles
            If oSelectedTemplate.ContainsOfficeTemplate(oFile.Name) Then
                iIndex = cmbWordTemplate.Items.Add(oFile.Name)
                ' Add returns the new item index, and the array is grown to cover it. For example,
                ' the first file gets index 1 and the array grows to 0..2.
                ReDim Preserve strWordTemplates(iIndex + 1)
                strWordTemplates(iIndex) = oFile.FullName
                ' Because Option Compare Text is set, this name match ignores case.
                If oSelectedTemplate.strSelOfficeTemplName = oFile.Name Then
                    cmbWordTemplate.SelectedIndex = iIndex
                End If
            End If
        Next
    End Sub

    Private Sub cmbFormatTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFormatTemplate.SelectedIndexChanged
        On Error Resume Next
        Dim strTemplName As String
        Dim oTemplate As clsWdRepTemplate

        ' This depends on the combo order matching KeyIndexTable, as set up on load.
        strTemplName = colWordTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex)
        oTemplate = colWordTemplates.GetTemplate(strTemplName)

        If oTemplate IsNot Nothing Then
            txtDescription.Text = oTemplate.strDescription
            FillWordTemplateList(oTemplate)
        End If

    End Sub

    Private Sub txtPageSelection_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPageRange.KeyPress
        ' Accepts digits (48-57), backspace (8), '-' (45) and ';' (59) for ranges like "1-3;5".
        ' Every other key is swallowed.
        Select Case Convert.ToInt32(e.KeyChar)
            Case 48 To 57, 8, 45, 59
                'OK, but select button if checked = false
                rbtSelectedPages.Checked = True
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        'Abbrechen ...
        Me.Close()
    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim strTemplName As String
        Dim oTemplate As clsWdRepTemplate
        Dim oRepGenerator As clsWordReport
        Dim strWdTemplate As String
        Dim strPageRange As String = ""

        ' Only empty custom text is rejected; the range text is passed through unchecked.
        If rbtAllPages.Checked = True Then
            strPageRange = "all"
        ElseIf rbtCurrentPage.Checked = True Then
            strPageRange = "current"
        ElseIf rbtSelectedPages.Checked = True Then
            strPageRange = txtPageRange.Text
            If strPageRange.Length = 0 Then
                MessageBox.Show("Ungültiger Druckbereich.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        'Template holen
        If cmbFormatTemplate.SelectedIndex >= 0 Then
            strTemplName = colWordTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex)
            oTemplate = colWordTemplates.GetTemplate(strTemplName)
        End If

        ' oTemplate is still Nothing when no format is selected.
        If oTemplate Is Nothing Then
            MessageBox.Show("Kein Berichtstemplate ausgewählt.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'Templatedateipfad
        Try
            ' With no item selected the index is -1, so the array access throws and is reported as
            ' no Word template chosen.
            strWdTemplate = strWordTemplates(cmbWordTemplate.SelectedIndex)
        Catch ex As Exception
            MessageBox.Show("Keine Wordvorlage ausgewählt.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' Creating the object is enough to produce the report; it isn't used afterwards here.
        oRepGenerator = New clsWordReport(oTemplate.xmlFormatDoc, strWdTemplate, strPageRange, oProject)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape closes the dialog, the same as Cancel.
    ''' </summary>
    Private Sub FormLevelKeyHandle(o As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' abbrechen
            Me.Close()
        End If
    End Sub
End Class
