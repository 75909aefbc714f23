' Form that gathers the inputs for an Excel import (a format template, a workbook path, a page
' range and a target language) and passes them to clsExcelImport. Load lists the template names in
' KeyIndexTable order, so combo index i always maps to KeyIndexTable(i), which the selection
' handler and the import click both rely on. Option Compare Text makes string comparisons in this
' file case-insensitive. The window location is persisted through mySet and myXml.
Option Compare Text

Imports System.ComponentModel
Imports System.IO

Public Class frm_ExcelImport
    Inherits frm_Master
    Private oLORMEFENApp As clsApplication
    Private oProject As clsProject
    Private colExcelTemplates As clsExRepTemplates
    Friend strExcelTemplates(1) As String
    Private strPageRange As String = ""

    ''' <summary>
    ''' The application object is read from the project, so the project must already carry
    ''' oLORMEFENApp before the form is built.
    ''' </summary>
    Friend Sub New(ByRef Project As clsProject)
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'The application (core-dot-net) is passed to the Form
        oLORMEFENApp = Project.oLORMEFENApp
        'The project info passed to the MS-classes
        oProject = Project
        LocalizeForm(Me)
        'ExcelTemplates
        colExcelTemplates = New clsExRepTemplates(oProject)
        ' Two filter entries: spreadsheet extensions first (the default), then all files.
        fbcExcelImportFile.Filter = "excel files (*.xls,*.xlsx,*.xlt)|*.xls; *.xlsx;*.xlt|All files (*.*)|*.*"
    End Sub

    Private Sub frm_ExcelReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        If colExcelTemplates.Count > 0 Then
            Dim oTempl As clsExRepTemplate
            For i = 0 To colExcelTemplates.KeyIndexTable.Length - 1
                oTempl = colExcelTemplates.GetTemplate(colExcelTemplates.KeyIndexTable(i))
                cmbFormatTemplate.Items.Add(oTempl.strTemplateName)
            Next
            ' Moving from no selection to index 0 raises SelectedIndexChanged, so the first
            ' template's description is shown at once.
            cmbFormatTemplate.SelectedIndex = 0
        End If
        LoadLanguages()
    End Sub

    Private Sub LoadLanguages()
        ' The combo is bound to the project's language objects, which lets the import click cast
        ' SelectedItem back to clsProjectLang for its strLangID.
        cmbImportAsLanguage.DataSource = oProject.oUserDefinedProjSettings.colLanguages
        cmbImportAsLanguage.DisplayMember = "strLangName"
    End Sub
    Friend Overrides Sub LoadSettings()
        Me.Location = mySet.sdpfrm_ExcelReportLocation
    End Sub

    ''' <summary>
    ''' Unlike EscSaveSettings, this writes mySet without first copying the current Location into
    ''' it.
    ''' </summary>
    Friend Overrides Sub SaveSettings()
        myXml.SaveSettings(mySet)
    End Sub

    Friend Overrides Sub EscSaveSettings()
        mySet.sdpfrm_ExcelReportLocation = Me.Location
        myXml.SaveSettings(mySet)
    End Sub

    Private Sub cmbFormatTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFormatTemplate.SelectedIndexChanged
        'Choosing of a format
        Dim strKey As String = colExcelTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex)
        Dim oTempl As clsExRepTemplate = colExcelTemplates.GetTemplate(strKey)
        If oTempl IsNot Nothing Then
            txtDescription.Text = oTempl.strDescription
        End If
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        'OK Button click
        Dim strPageRange As String = ""

        ' The chosen range is passed to clsExcelImport as the literal "all" or "current".
        If rbtAllPages.Checked = True Then
            strPageRange = "all"
        ElseIf rbtCurrentPage.Checked = True Then
            strPageRange = "current"
        End If

        '''''''''''''''''''''Data to create the new Report
        'Get the format-template to use
        Dim oTemplate As clsExRepTemplate = Nothing
        ' With no templates the combo has no selection (index -1), so oTemplate stays Nothing and
        ' the message below stops the import.
        If cmbFormatTemplate.SelectedIndex >= 0 Then
            oTemplate = colExcelTemplates.GetTemplate(colExcelTemplates.KeyIndexTable(cmbFormatTemplate.SelectedIndex))
        End If
        If oTemplate Is Nothing Then
            MessageBox.Show("Kein Berichtstemplate ausgewählt.", "Error",
                                 MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '''''''''''''''''''''Data to fill the new Report
        Dim strExcelFile As String = ""
        Try
            ' A missing path, a file that does not exist, or any exception while checking marks
            ' the path box red and returns. The form stays open so the user can correct it.
            strExcelFile = fbcExcelImportFile.strFile
            If strExcelFile = "" Then
                fbcExcelImportFile.txtFullPath.BackColor = Color.Red
                Exit Sub
            End If
            If Not blnIsFileExisting(strExcelFile) Then
                fbcExcelImportFile.txtFullPath.BackColor = Color.Red
                Exit Sub
            End If
        Catch ex As Exception
            fbcExcelImportFile.txtFullPath.BackColor = Color.Red
            Exit Sub
        End Try

        Dim oExcImp As clsExcelImport
        'start the import
        oExcImp = New clsExcelImport(oTemplate.xmlFormatDoc, strExcelFile, strPageRange, oLORMEFENApp.oActiveProject)
        oExcImp.strImportTargetLanguage = CType(cmbImportAsLanguage.SelectedItem, clsProjectLang).strLangID
        ' The importer is built first and may set blnStopRecording during construction; only if it
        ' stays False does the import run. The form closes in both cases.
        If oExcImp.blnStopRecording = False Then oExcImp.StartImporting()
        Me.Close()
    End Sub

    Private Sub FormLevelKeyHandle(o As Object, e As KeyEventArgs)
        ' HandelEvent Keyboard
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' FileInfo.Exists is False for directories as well as for absent files.
    ''' </summary>
    Public Function blnIsFileExisting(strFullPath As String) As Boolean
        'check if the file exists
        Return (New IO.FileInfo(strFullPath)).Exists
    End Function
End Class
