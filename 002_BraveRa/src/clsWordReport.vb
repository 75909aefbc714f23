''' <summary>
''' Finds Word report templates and runs one Word report from start to finish. clsWdRepTemplates
''' scans the standard reports folder and then the project's document folder when constructed. It
''' gives each template a unique key and lists the keys in KeyIndexTable in load order.
''' clsWordReport runs the report inside its constructor: selection, report items, a new document
''' from the chosen template, output, field update, then display. Each stage checks
''' blnStopRecording, which StopReporting sets.
''' </summary>
Friend Class clsWdRepTemplates
    Inherits clsRepTemplates

    ''' <summary>
    ''' Running counter shared by both folder scans; it makes each key distinct and is also the next
    ''' free slot in KeyIndexTable.
    ''' </summary>
    Private intKey As Integer = 0
    Private oProject As clsProject

    Friend Sub New(ByVal Project As clsProject)

        oProject = Project
        CollectStandardTemplates()
        CollectProjectTemplates()

    End Sub

    Private Sub CollectStandardTemplates()

        On Error Resume Next

        ' Looks in the reports subfolder beside the running assembly; On Error Resume Next means a
        ' missing folder here does not stop the project scan that follows.
        Dim strSearchFolder As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\reports"
        Dim oFiles() As System.IO.FileInfo = GetFilesInFolder(strSearchFolder, strFileSearchPat)

        CollectTemplates(oFiles)

    End Sub

    Private Sub CollectProjectTemplates()

        On Error Resume Next

        Dim strSearchFolder As String = oProject.strProjDocPath
        Dim oFiles() As System.IO.FileInfo = GetFilesInFolder(strSearchFolder, strFileSearchPat)

        CollectTemplates(oFiles)

    End Sub

    Private Sub CollectTemplates(ByRef oFiles() As System.IO.FileInfo)

        On Error Resume Next

        Dim oFile As System.IO.FileInfo
        Dim strKey As String
        Dim oTemplate As clsWdRepTemplate

        For Each oFile In oFiles

            ' Cleared first, so that a file that fails to load leaves Nothing and is skipped.
            oTemplate = Nothing
            oTemplate = New clsWdRepTemplate(oFile.FullName)
            If Not oTemplate Is Nothing Then
                ' Example: a.wmt found in both folders becomes a.wmt0 and then a.wmt1, so the same
                ' file name gets two separate entries.
                strKey = oFile.Name & intKey.ToString
                Me.Add(strKey, oTemplate)
                ReDim Preserve KeyIndexTable(intKey)
                KeyIndexTable(intKey) = strKey
                intKey += 1
            End If

        Next

    End Sub

    Friend ReadOnly Property strFileSearchPat() As String
        Get
            Try
                Return "*.wmt"
            Catch ex As System.Exception
                System.Windows.Forms.MessageBox.Show("Fehler beim ermitteln der Templates")
                Return ""
            End Try
        End Get
    End Property

    Friend Function GetTemplate(ByVal Filename As String) As clsWdRepTemplate

        ' The lookup needs the full key with its counter, such as a.wmt0; a bare file name matches
        ' no key and Nothing is returned.
        If Me.ContainsKey(Filename) Then
            Return CType(Me(Filename), clsWdRepTemplate)
        Else
            Return Nothing
        End If

    End Function

End Class

Friend Class clsWdRepTemplate
    Inherits clsRepTemplate

    Sub New(ByVal FullName As String)
        MyBase.New(FullName)
    End Sub

End Class

Friend Class clsWordReport
    Inherits clsReport

    Private strWordDot As String

    Friend Sub New(ByVal xmlTemplate As System.Xml.XmlDocument, ByVal strWordDot As String, ByVal strPageRange As String, ByRef Project As clsProject)

        MyBase.new(xmlTemplate, strWordDot, strPageRange, Project)
        Me.strWordDot = strWordDot

        ' If the stop flag is already set once the base constructor has run, the object is built
        ' but no report is produced.
        If Not blnStopRecording Then
            StartReporting()
        End If

    End Sub

    Friend _oOutputApplication As clsOutputApplication.clsWordDoc
    Friend  _
    Overrides Property oOutputApplication() As clsOutputApplication
        Get
            Return _oOutputApplication
        End Get
        Set(ByVal value As clsOutputApplication)
            ' CType throws InvalidCastException for an output application that is not a
            ' clsWordDoc; Nothing passes through unchanged.
            _oOutputApplication = CType(value, clsOutputApplication.clsWordDoc)
        End Set
    End Property

    Private Sub StartReporting()

        oProcProject.oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.DualBar)

        oSelectionDefinition = New clsSelectionItems(Me)

        If Not blnStopRecording Then
            oReportItems = New clsReportTypeItems(Me)
            oReportItems.CreateItems()
        End If

        If blnStopRecording Then
            oProcProject.oLORMEFENApp.oProgress.Deactivate()
            Exit Sub
        End If

        oOutputApplication = New clsOutputApplication.clsWordDoc(Me.strWordDot)


        If Not blnStopRecording Then
            Dim oOutput As New clsOutputItems(Me)
            oOutput.StartPrinting()
        End If

        oOutputApplication.UpdateAutoFields()

        oProcProject.oLORMEFENApp.oProgress.Deactivate()

        oOutputApplication.Visible = True

    End Sub

    Friend Overrides Sub StopReporting()

        Try

            ' Set first so that any stage still checking the flag stops, even if quitting the
            ' document below fails.
            blnStopRecording = True

            If Not oOutputApplication Is Nothing Then
                oOutputApplication.Quit()
            End If

            oProcProject.oLORMEFENApp.oProgress.Deactivate()

        Catch ex As System.Exception
        End Try

    End Sub

End Class
