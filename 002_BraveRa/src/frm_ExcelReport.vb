Option Compare Text

Imports System.IO
Imports System.Reflection

Public Class frm_ExcelReport
    Private oLORMEFENApp As clsApplication ' LORMEFEN object
    Private oProject As clsProject ' current LORMEFEN project
    Private colExcelTemplates As clsExRepTemplates ' Collection of excel templates
    Friend strExcelTemplates(0) As String 'array of office template full names
    Private strPageRange As String = "" ' Worksheet numbers to print (e.g. 1;2;5-7)

    Friend Sub New(ByRef Project As clsProject)
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem Aufruf InitializeComponent() hinzufügen
        oLORMEFENApp = Project.oLORMEFENApp
        oProject = Project

        LocalizeForm(Me)

        ' init format templates
        colExcelTemplates = New clsExRepTemplates(oProject)
    End Sub

    Private Sub frm_ExcelReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' fill list of templates
        On Error Resume Next
        If colExcelTemplates.Count > 0 Then
            Dim oExTemplate As clsExRepTemplate
            Dim i As Integer
            ' Combobox items are added in KeyIndexTable order, so SelectedIndex can later be used
            ' as an index into KeyIndexTable.
            For i = 0 To colExcelTemplates.KeyIndexTable.Length - 1
                oExTemplate = colExcelTemplates.GetTemplate(colExcelTemplates.KeyIndexTable(i))
                cmbFormatTemplate.Items.Add(oExTemplate.strTemplateName)
            Next
            ' Setting the index raises SelectedIndexChanged, which fills the description and the
            ' Excel template list.
            cmbFormatTemplate.SelectedIndex = 0
        End If
    End Sub

    Friend Overrides Sub LoadSettings()
        ' Restore last positions
        Location = mySet.sdpfrm_ExcelReportLocation
    End Sub

    Friend Overrides Sub SaveSettings()
        myXml.SaveSettings(mySet)
    End Sub

    ''' <summary>
    ''' The location is stored before saving, so LoadSettings can restore it next time.
    ''' </summary>
    Friend Overrides Sub EscSaveSettings()
        ' Save last positions
        mySet.sdpfrm_ExcelReportLocation = Location

        myXml.SaveSettings(mySet)
    End Sub

    Private Sub FillExcelTemplateList(ByVal oSelectedTemplate As clsExRepTemplate)
        ' fills combobox with all excel templates in report subfolder of LORMEFEN osw32 start folder and current document folder (user files)
        Dim strSearchPath As String ' the path to search for templates
        Dim strFileSearchPath As String ' the template file extension search pattern

        ' clear box and save array
        cmbExcelTemplate.Items.Clear()
        cmbExcelTemplate.Items.Add(GetText(11)) ' Ohne Formatierung

        ' Index 0 matches the first combobox entry, so an empty name means no Excel formatting.
        strExcelTemplates(0) = "" ' option none

        cmbExcelTemplate.SelectedIndex = 0
        ' GetFiles with a three-letter extension pattern also matches longer extensions, so files
        ' ending in .xltx are listed too.
        strFileSearchPath = "*.xlt" ' search pattern

        ' directory 1: LORMEFEN startup folder report subfolder
        strSearchPath = Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) & "\reports"
        ' The reports folder is read first, so its entries come before the document folder ones.
        ParseExcelTemplateFolder(oSelectedTemplate, strSearchPath, strFileSearchPath)
        ' directory 2: current document folder, user files
        strSearchPath = oProject.strProjDocPath
        ParseExcelTemplateFolder(oSelectedTemplate, strSearchPath, strFileSearchPath)
    End Sub

    Private Sub ParseExcelTemplateFolder(ByVal oSelectedTemplate As clsExRepTemplate, ByVal strSearchPath As String, ByVal strFileSearchPath As String)
        ' read file names from strSearchPath into combobox and strExcelTemplates
        Dim oFile As System.IO.FileInfo
        Dim i As Integer
        If String.IsNullOrEmpty(strSearchPath) OrElse Not Directory.Exists(strSearchPath) Then Return
        ' Root paths such as "C:\" keep their backslash; only longer paths lose a trailing one.
        If strSearchPath.EndsWith("\") And strSearchPath.Length > 3 Then strSearchPath = strSearchPath.Substring(0, strSearchPath.Length - 1)
        For Each oFile In New System.IO.DirectoryInfo(strSearchPath).GetFiles(strFileSearchPath)
            If oSelectedTemplate.ContainsOfficeTemplate(oFile.Name) Then
                ' template file was registered in XML
                ' add to list
                i = cmbExcelTemplate.Items.Add(oFile.Name)
                ' Item i of cmbExcelTemplate and entry i of strExcelTemplates always refer to the
                ' same template; the array is kept one slot longer than the list.
                ReDim Preserve strExcelTemplates(i + 1)
                strExcelTemplates(i) = oFile.FullName
                ' preselect item
                If oSelectedTemplate.strSelOfficeTemplName = oFile.Name Then
                    ' If the same file name is in both folders, SelectedItem picks the first entry
                    ' with that name, the one from the reports folder.
                    cmbExcelTemplate.SelectedItem = oFile.Name
                End If
            End If
        Next
    End Sub

    Private Sub cmbFormatTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormatTemplate.SelectedIndexChanged
        Dim strKey As String
        Dim oSelectedTemplate As clsExRepTemplate ' the selected template
        ' A failing lookup falls through; only a template that is not Nothing updates the
        ' description and the list.
        On Error Resume Next
        ' get the selected template
        strKey = colExcelTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex)
        oSelectedTemplate = colExcelTemplates.GetTemplate(strKey)
        If Not oSelectedTemplate Is Nothing Then
            ' display description
            txtDescription.Text = oSelectedTemplate.strDescription
            ' fill list of templates
            FillExcelTemplateList(oSelectedTemplate)
        End If
    End Sub

    Private Sub txtPageSelection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageRange.KeyPress
        ' restricts textbox input to semicolon separated numbers and hyphen
        Dim intAsciiCode As Integer = Convert.ToInt32(e.KeyChar)
        ' Codes 48 to 57 are the digits 0 to 9.
        If (intAsciiCode < 48 OrElse intAsciiCode > 57) Then ' the pressed key was not a numeric character
            Select Case intAsciiCode
                Case 8 ' backspace
                Case 45 ' minus sign
                Case 59 ' semicolon
                Case Else ' do not allow any other characters (overun normal keyhadnling)
                    e.Handled = True
                    Return
            End Select
        End If
        ' a not-overruled key was pressed, set selection to option button
        rbtSelectedPages.Checked = True
    End Sub

    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub
    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim strPageRange As String = ""
        Dim oSelectedTemplate As clsExRepTemplate ' the selected template
        Dim strSelExcelTemplate As String = "" ' full name of selected Excel formatting template

        ' check selection of page range
        If rbtAllPages.Checked Then
            ' all pages
            strPageRange = "all"
        ElseIf rbtCurrentPage.Checked Then
            ' current page
            strPageRange = "current"
        ElseIf rbtSelectedPages.Checked Then
            ' selected pages
            strPageRange = txtPageRange.Text
            ' Only an empty list is rejected here; the text itself is passed on as typed.
            If strPageRange.Length = 0 Then
                MessageBox.Show("Ungültiger Druckbereich.", "Error", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        End If

        ' get the selected template
        If cmbFormatTemplate.SelectedIndex >= 0 Then oSelectedTemplate = colExcelTemplates.GetTemplate(colExcelTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex))
        If oSelectedTemplate Is Nothing Then
            MessageBox.Show("Kein Berichtstemplate ausgewählt.", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' get selected Excel formatting template
        Try
            ' If the index has no entry, strSelExcelTemplate stays empty and the report is made
            ' without formatting.
            strSelExcelTemplate = strExcelTemplates(cmbExcelTemplate.SelectedIndex)
        Catch ex As Exception ' ignore errors
        End Try

        ' The page range is "all", "current" or the typed list, e.g. "1;3;5-6".
        Dim oExcelReport As New clsExcelReport(oSelectedTemplate.xmlFormatDoc, _
            strSelExcelTemplate, strPageRange, oLORMEFENApp.oActiveProject)

        ' close dialog
        Me.Close()
    End Sub

    Private Sub FormLevelKeyHandle(ByVal o As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' close dialog
            Me.Close()
        End If
    End Sub
End Class
