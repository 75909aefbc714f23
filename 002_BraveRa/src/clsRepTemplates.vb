' Hashtable base for template collections, supplying the folder scan that returns the files
' matching a pattern.
Imports System.IO

Friend Class clsRepTemplates
    Inherits Hashtable
    Friend KeyIndexTable() As String
    Friend Overridable ReadOnly Property strFileSearchPat As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' strFolderPath is ByRef, so the trimming below also changes the caller's variable. Root paths
    ''' such as C:\ keep their backslash because of the length check.
    ''' </summary>
    Friend Function GetFilesInFolder(ByRef strFolderPath As String, Optional strSearchPattern As String = "") As FileInfo()
        ' Errors are suppressed, so a missing or unreadable folder returns Nothing instead of
        ' throwing.
        On Error Resume Next
        ' Remove trailing \ if existing to avoid exceptions when fetching the files below:
        If strFolderPath.EndsWith("\") And strFolderPath.Length > 3 Then strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)

        Dim oFolder As New System.IO.DirectoryInfo(strFolderPath)
        Dim oFiles As IO.FileInfo() = oFolder.GetFiles(strSearchPattern)
        Return oFiles

    End Function

End Class
