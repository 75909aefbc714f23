' Holds clsProject objects in a Hashtable keyed by a project id string and shares one
' clsApplication with every project it creates. Adding a project applies stencil colors through
' that application object, and removing one resets them. AddDocument is the main entry point: it
' may create a project from a document's unique ID, attaches the document, and then raises
' event_ProjectAdded. Option Compare Text makes the "=" comparisons in the path and name lookup
' case-insensitive.
Option Compare Text
Friend Class clsProjects
    Inherits Hashtable
    Private oLORMEFENApp As clsApplication ' Application
    Public Sub New(ByRef LORMEFENApp As clsApplication)
        oLORMEFENApp = LORMEFENApp
    End Sub
    Friend Sub AddNew(ByVal ProjectId As String)
        Dim oProject As New clsProject(oLORMEFENApp)
        Me.Add(ProjectId, oProject)
        oLORMEFENApp.SetStencilColors(GetProject(ProjectId))
    End Sub
    ''' <summary>
    ''' Takes the largest intInternalID and adds one, so an empty collection gives 1 and IDs 2 and 5
    ''' give 6.
    ''' </summary>
    Friend Function GetNextID() As Integer
        Dim intId As Integer = 0
        Dim oProkect As clsProject
        For Each oProkect In Values
            If oProkect.intInternalID > intId Then
                intId = oProkect.intInternalID
            End If
        Next
        intId += 1
        Return intId
    End Function

    Friend Sub RemoveProject(ByVal ProjectId As String)
        If Me.Contains(ProjectId) Then
            Me.Remove(ProjectId)
            ' Stencil colors are reset only when a project was actually removed.
            oLORMEFENApp.ResetStencilColors()
        End If
    End Sub
    Friend Function GetProject(ByVal ProjectId As String) As clsProject
        If ContainsKey(ProjectId) Then
            Return CType(Item(ProjectId), clsProject)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Gets a Project based on Documentpath and MasterDocName
    ''' </summary>
    ''' <param name="strDocPath"></param>
    ''' <param name="strMasterDocName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetProject(ByVal strDocPath As String, ByVal strMasterDocName As String) As clsProject
        Dim oProject As clsProject

        For Each oProject In Values
            ' Both conditions are always evaluated because this uses And. The first match found in
            ' the Hashtable's unordered Values is returned.
            If oProject.oMasterDoc.strPath = strDocPath And
                oProject.oMasterDoc.strVisioDocName = strMasterDocName Then
                Return oProject
            End If
        Next
        ' nicht gefunden
        Return Nothing

    End Function
    ''' <summary>
    ''' Event raised when the Project was added.
    ''' </summary>
    ''' <param name="Project">New Project</param>
    ''' <remarks></remarks>
    Friend Event event_ProjectAdded(ByRef Project As clsProject)
    Friend Sub AddDocument(ByRef doc As clsOpenedDocument)
        ' If AddNew throws because the ID already exists, execution continues and the existing
        ' project receives the document.
        On Error Resume Next
        Dim oProject As clsProject


        ' Only UND and REP documents create a project. Other types are attached only if a project
        ' with the same unique ID already exists, and are otherwise ignored.
        If doc.oVisDocProps.Type = modAppSettings.enmDocType.UND Or doc.oVisDocProps.Type = modAppSettings.enmDocType.REP Then
            AddNew(doc.oVisDocProps.strDocUniqueID)
            oProject = GetProject(doc.oVisDocProps.strDocUniqueID)
        End If
        ' Projekt suchen
        oProject = GetProject(doc.oVisDocProps.strDocUniqueID)
        If oProject Is Nothing Then Exit Sub
        ' Seite dem Projekt zuweisen
        oProject.AddDocument(doc.oVisDoc)


        ' This is raised on every successful attach, even when the project already existed.
        RaiseEvent event_ProjectAdded(oProject)

    End Sub
    Friend Sub RemoveDocument(ByRef doc As Microsoft.Office.Interop.Visio.Document)
        Dim Project As clsProject

        ' Only documents flagged as LORMEFEN documents are passed to every project's
        ' RemoveDocument.
        If modShapeTools.GetDocProperties(doc).blnIsLORMEFENDoc Then
            For Each Project In Values
                Project.RemoveDocument(doc)
            Next
        End If
        ' alle Projekte durchlaufen
    End Sub
    Friend Sub StopRunning()
        Dim oProject As clsProject
        For Each oProject In Values
            oProject.StopRunning()
        Next
    End Sub

End Class
