''' <summary>
''' Runs a report in import mode against an existing Excel file. The constructor hands the file to
''' the base report and sets the import flag. StartImporting builds the selection and report items,
''' opens the workbook wrapper on that file and runs the output pass. StopReporting aborts the run.
''' Each stage first checks blnStopRecording, so once it is set, for example by StopReporting, the
''' later stages are skipped and the workbook is not shown. The thread culture is switched to en-US
''' for the whole run and then restored.
''' </summary>
Friend Class clsExcelImport : Inherits clsReport

    Private strExcelImportFile As String
    Friend _oOutputApplication As clsOutputApplication.clsExcelWB

    Friend Sub New(ByVal xmlTemplate As System.Xml.XmlDocument, ByVal ostrExcelImportFile As String, ByVal strPageRange As String, ByRef Project As clsProject)
        MyBase.New(xmlTemplate, ostrExcelImportFile, strPageRange, Project)
        Me.blnProceedAsImport = True
        Me.strExcelImportFile = ostrExcelImportFile
    End Sub

    Friend Sub StartImporting()

        Me.oProcProject.oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.DualBar)

        'Force Standard US Culture
        Me.oSelectionDefinition = New clsSelectionItems(Me)
        Dim ct As System.Threading.Thread = System.Threading.Thread.CurrentThread
        Dim cc As System.Globalization.CultureInfo = ct.CurrentCulture

        Try
            ' With en-US, number and date formatting does not depend on the user's locale; the
            ' Finally block puts back the saved culture even if a stage throws.
            ct.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            If blnStopRecording = False Then
                oReportItems = New clsReportTypeItems(Me)
                Me.oReportItems.CreateItems()
            End If

            If blnStopRecording = False Then
                oOutputApplication = New clsOutputApplication.clsExcelWB(Me, Me.strExcelImportFile)
            End If
            If blnStopRecording = False Then
                Dim oOutputItems As New clsOutputItems(Me)
                oOutputItems.StartPrinting()
            End If
            ' The progress bar is closed on every path that does not throw, but the workbook only
            ' becomes visible if no stop was requested.
            Me.oProcProject.oLORMEFENApp.oProgress.Deactivate()
            If blnStopRecording = False Then Me.oOutputApplication.Visible = True

        Finally
            ct.CurrentCulture = cc
        End Try

    End Sub

    Friend Overrides Sub StopReporting()
        Try
            blnStopRecording = True
            ' Quit is called only when a workbook wrapper exists, and exceptions are swallowed so
            ' that stopping never throws to the caller.
            If Not oOutputApplication Is Nothing Then Me.oOutputApplication.Quit()
            Me.oProcProject.oLORMEFENApp.oProgress.Deactivate()
        Catch ex As Exception

        End Try
    End Sub

End Class
