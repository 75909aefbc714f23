' Wraps one open Visio drawing and attaches it to a project according to its document properties,
' which oVisDocProps reads on first access and caches. ApplyToProjects takes one of three routes:
' REP and UND documents are registered by unique ID, documents with no project document reference
' join the active project, and all others are matched by folder and project document to an open
' project or cause that project to be opened.
Option Compare Text

Imports Microsoft.Office.Interop

Friend Class clsOpenedDocument
    Private oLORMEFENApp As clsApplication
    Private oColOpenedDocuments As clsOpenedDocuments
    Friend oVisDoc As Visio.Document
    Private _oVisDocProps As VisDocProps

    Friend ReadOnly Property oVisDocProps As VisDocProps
        Get
            Try
                ' An empty strDocUniqueID marks the cache as unfilled, so properties that carry no
                ' ID are read again on each access.
                If _oVisDocProps.strDocUniqueID = "" Then
                    _oVisDocProps = GetDocProperties(oVisDoc)
                    Return _oVisDocProps
                Else
                    Return _oVisDocProps
                End If

            Catch ex As Exception
                MessageBox.Show("Error while collecting document properties")
                Return _oVisDocProps
            End Try
        End Get

    End Property


    Public Sub New(ByRef colOpenedDocs As clsOpenedDocuments, ByRef oDoc As Visio.Document)
        oColOpenedDocuments = colOpenedDocs
        oLORMEFENApp = oColOpenedDocuments.oLORMEFENApp
        oVisDoc = oDoc
    End Sub

    Friend Sub ApplyToProjects()

        Dim oProject As clsProject

        ' Registers the document with the project collection only when no project has its unique
        ' ID yet; either way nothing further runs.
        If oVisDocProps.Type = enmDocType.REP Or oVisDocProps.Type = enmDocType.UND Then
            oProject = oLORMEFENApp.colProjects.GetProject(oVisDocProps.strDocUniqueID)
            If oProject Is Nothing Then
                oLORMEFENApp.colProjects.AddDocument(Me)
            End If
            Exit Sub

        ElseIf oVisDocProps.strProjDoc = "" Then
            ' Errors raised while adding are swallowed; without an active project the user only
            ' sees a warning text.
            Try
                If (Not oLORMEFENApp.oActiveProject Is Nothing) Then
                    oLORMEFENApp.oActiveProject.AddDocument(oVisDoc)
                Else
                    MessageBox.Show(GetText(20), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        oProject = oLORMEFENApp.colProjects.GetProject(oVisDocProps.strDocPath, oVisDocProps.strProjDoc)

        If oProject Is Nothing Then
            'Document not in one of the already open projects

            Dim dlgResult As DialogResult
            ' Without the full licence the question is skipped and the project is opened as if the
            ' user had answered Yes.
            If Not oLORMEFENApp.oLicence.FullVersion Then
                dlgResult = DialogResult.Yes
            Else
                dlgResult = clsCustomMessageBox.Show(enmMessageType.AutoOpenMasterDocument, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            End If


            If ((dlgResult <> DialogResult.Yes)) Then
                Exit Sub
            Else
                'Load associated project
                oLORMEFENApp.OpenExistingDocument(oVisDocProps.strDocPath, oVisDocProps.strProjDoc)

            End If
        Else
            oProject.AddDocument(oVisDoc)
        End If
    End Sub
End Class
