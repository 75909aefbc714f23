' Links open drawings to projects from both directions: AddDocument registers a new drawing and at
' once lets it attach itself to a project, while the ProjectAdded handler hands already tracked
' drawings to a project opened later. RemoveDoc only drops the entry.
Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' Only drawings whose properties mark them as LORMEFEN documents are kept. Each is keyed by its
''' document ID.
''' </summary>
Friend Class clsOpenedDocuments
    Inherits Hashtable 'Key=doc.ID, oOpenedDocument
    Friend oLORMEFENApp As clsApplication
    Friend WithEvents oColProjects As clsProjects

    Public Sub New(ByRef LORMEFENApp As clsApplication)
        oLORMEFENApp = LORMEFENApp
        oColProjects = oLORMEFENApp.colProjects
    End Sub

    Friend Sub AddDocument(ByRef doc As Visio.Document)

        Dim oDocProps As VisDocProps = GetDocProperties(doc)


        If doc.Type = Visio.VisDocumentTypes.visTypeDrawing Then
            If oDocProps.blnIsLORMEFENDoc Then
                ' A document ID already present is ignored, so ApplyToProjects runs once per
                ' tracked document.
                If Not Me.ContainsKey(doc.ID) Then
                    Dim oOpenedDoc As clsOpenedDocument
                    oOpenedDoc = New clsOpenedDocument(Me, doc)
                    Me.Add(doc.ID, oOpenedDoc)

                    oOpenedDoc.ApplyToProjects()

                End If
            End If
        End If

    End Sub

    Friend Sub RemoveDoc(ByRef doc As Visio.Document)
        If Me.ContainsKey(doc.ID) Then
            Me.Remove(doc.ID)
        End If
    End Sub

    Private Sub oColProjects_event_ProjectAdded(ByRef Project As clsProject) Handles oColProjects.event_ProjectAdded
        oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Neues Projekt - Connect_Docs", "")
        For Each oOpenedDoc As clsOpenedDocument In Me.Values
            ' A drawing belongs to the new project when both its folder and its project document
            ' name match, compared without regard to case.
            If oOpenedDoc.oVisDocProps.strDocPath = Project.strProjDocPath And oOpenedDoc.oVisDocProps.strProjDoc = Project.oMasterDoc.strVisioDocName Then
                Project.AddDocument(oOpenedDoc.oVisDoc)
            End If

        Next

    End Sub
End Class
