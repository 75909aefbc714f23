' Holds one clsConnectedDocument per *.vsd* file in the project's document folder, keyed by file
' name, and rebuilds the whole table on each Refresh. The project's events drive it: every added
' document triggers a refresh, and a removal triggers one only while the project still has
' documents.
Option Compare Text

Public Class clsConnectedDocuments
    Inherits Hashtable 'Key=FileName; Document


    Private WithEvents oProject As clsProject

    Public Sub New(ByVal Project As clsProject)
        oProject = Project
    End Sub

    Friend Sub Refresh()
        CollectVisioDocs()

    End Sub

    Private Sub CollectVisioDocs()
        Dim oFiles As IO.FileInfo()
        ' The pattern matches .vsd and longer extensions such as .vsdx on every platform.
        oFiles = GetFilesInFolder(oProject.strProjDocPath, "*.vsd*")
        AddCollectedDocuments(oFiles)

    End Sub

    Private Function GetFilesInFolder(ByRef strFolderPath As String, Optional ByVal strSearchPattern As String = "") As IO.FileInfo()
        ' Drops one trailing backslash unless the path is a drive root: "D:\Docs\" becomes
        ' "D:\Docs", while "C:\" (length 3) is kept.
        If strFolderPath.EndsWith("\") And strFolderPath.Length > 3 Then
            strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
        End If
        Dim oD As New IO.DirectoryInfo(strFolderPath)
        Return (oD.GetFiles(strSearchPattern))
    End Function

    Private Sub AddCollectedDocuments(ByRef oFiles As IO.FileInfo())
        ' Clearing first makes each refresh a full rebuild, so files no longer in the folder drop
        ' out.
        Me.Clear()
        For Each oFile As IO.FileInfo In oFiles
            Dim oDoc As New clsConnectedDocument(oFile, oProject)
            Dim strKey As String = oFile.Name
            Me.Add(strKey, oDoc)
        Next
    End Sub

    Friend Function GetDocumentByName(ByVal strName As String) As clsConnectedDocument

        ' Scans the values rather than looking up the key, so the name match follows Option
        ' Compare Text and ignores case; returns Nothing when no file matches.
        For Each oDoc As clsConnectedDocument In Me.Values
            If oDoc.oFile.Name = strName Then
                Return oDoc
            End If
        Next

        Return Nothing

    End Function

    Private Sub oProject_event_DocumentAdded(ByRef Doc As clsDocument) Handles oProject.event_DocumentAdded
        Refresh()
    End Sub

    Private Sub oProject_event_DocumentRemoved() Handles oProject.event_DocumentRemoved
        If oProject.colDocuments.Count > 0 Then
            Refresh()
        End If
    End Sub
End Class
