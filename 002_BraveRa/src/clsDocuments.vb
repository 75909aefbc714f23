' Keeps one clsDocument wrapper per open Visio document, keyed by the Visio document ID, for a
' single clsProject. AddDocument creates and registers a wrapper, makes it the project's active
' document and builds its pages, master references and window. The other methods look wrappers up
' by ID or name, or forward a call to every wrapper. Option Compare Text makes the name comparison
' case-insensitive.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System.Diagnostics.Debug
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Visio


Class clsDocuments
  Inherits Hashtable
  Friend oProject As clsProject

  Sub New(ByRef LORMEFENApp As clsApplication, ByRef Project As clsProject)
    oProject = Project
  End Sub

  Friend Function AddDocument(ByRef doc As Visio.Document) As clsDocument

    ' An already registered document returns its stored wrapper without building anything or
    ' changing the active document.
    If Not Me.ContainsKey(doc.ID) Then

      ' The progress bar is only activated when it is not active yet, and it is only
      ' deactivated below when it was activated here, so a bar started by the caller stays open.
      Dim blnOwnProgress As Boolean = Not oProject.oLORMEFENApp.oProgress.IsActive
      If blnOwnProgress Then oProject.oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
      Dim oDoc As New clsDocument(oProject, doc)

      Me.Add(doc.ID, oDoc)
      oProject.oActiveDocument = oDoc

      oDoc.CreatePageCollection()
      oDoc.CreateMasterShapeReference()

      If blnOwnProgress Then oProject.oLORMEFENApp.oProgress.Deactivate()

      ' Window creation and maximizing run only after the progress bar opened here has been
      ' closed.
      oDoc.CreateAddonWindow()
      oDoc.MaximizeWindow()

      Return oDoc

    Else

      Return Me.Item(doc.ID)

    End If

  End Function

  Friend Sub RemoveDoc(ByRef doc As Visio.Document)

    If Me.ContainsKey(doc.ID) Then Me.Remove(doc.ID)


  End Sub

  Friend Function GetDocument(ByVal intDocId As Integer) As clsDocument

    If Me.ContainsKey(intDocId) Then
      Return Me.Item(intDocId)
    Else
      Return Nothing

    End If

  End Function

  Friend Function GetDocumentByName(ByVal strDocName As String) As clsDocument

    ' Returns the first wrapper whose name matches, ignoring case, or Nothing if none does.
    For Each oDoc As clsDocument In Me.Values
      If oDoc.strVisioDocName = strDocName Then Return oDoc
    Next
    Return Nothing

  End Function

  Friend Sub ChangeLayerSettings(ByVal cell As Cell)
    For Each oDoc As clsDocument In Me.Values
      oDoc.ChangeLayerSettings(cell)
    Next
  End Sub

  Friend Sub ChangeActiveLanguage()
    For Each oDoc As clsDocument In Me.Values
      oDoc.ChangeActiveLanguage()
    Next
  End Sub

  Friend Sub AdaptXMLStructure()
    For Each oDoc As clsDocument In Me.Values
      oDoc.AdaptXMLStructure()
    Next
  End Sub

  Friend Sub SelectShape(Optional ByRef oShape As clsShape = Nothing)

    ' If oShape is Nothing, reading oShape.oDoc raises an error that Resume Next skips, so oADoc
    ' stays Nothing and nothing is selected.
    On Error Resume Next
    Dim oADoc As clsDocument = oShape.oDoc
    If Not oADoc Is Nothing Then
      oADoc.Activate()
      oADoc.SelectShape(oShape)

    End If

  End Sub

  Friend Sub StopRunning()
    For Each oDoc As clsDocument In Me.Values
      oDoc.StopRunning()
    Next
  End Sub
  Friend Sub Delete_Language(LangID As String)
    For Each oDoc As clsDocument In Me.Values
      oDoc.Delete_Language(LangID)
    Next
  End Sub

End Class
