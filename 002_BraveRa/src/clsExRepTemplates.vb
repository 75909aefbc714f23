' Builds a keyed collection of report templates from files matching *.emt. It scans a reports
' folder beside the running assembly first, then the project's document folder. The constructor
' stores the project before scanning because the second scan reads its document path. Each file
' found becomes a clsExRepTemplate in the inherited hashtable. KeyIndexTable records the keys in
' insertion order, which the hashtable itself does not keep.
Imports System.Reflection
Imports System.IO

Friend Class clsExRepTemplates
    Inherits clsRepTemplates
    Private oProject As clsProject
    ''' <summary>
    ''' Running counter shared by both scans. It is appended to each key and used as the next
    ''' KeyIndexTable slot, so it equals the number of files processed so far.
    ''' </summary>
    Private intKey As Integer = 0
    Friend Sub New(ByVal Project As clsProject)
        oProject = Project
        CollectStandardTemplates()
        CollectProjectTemplates()
    End Sub

    Private Sub CollectStandardTemplates()
        ' Errors in this scan are suppressed rather than raised to the constructor.
        On Error Resume Next
        Dim oFiles() As IO.FileInfo
        Dim strPath As String
        strPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\reports"
        oFiles = GetFilesInFolder(strPath, strFileSearchPat)
        CollectTemplates(oFiles)
    End Sub

    Private Sub CollectProjectTemplates()
        On Error Resume Next
        Dim oFiles() As IO.FileInfo
        Dim strPath As String
        strPath = oProject.strProjDocPath
        oFiles = GetFilesInFolder(strPath, strFileSearchPat)
        CollectTemplates(oFiles)
    End Sub

    Private Sub CollectTemplates(ByRef oFiles() As FileInfo)

        On Error Resume Next
        Dim oFile As FileInfo
        For Each oFile In oFiles
            Dim oExTemplate As New clsExRepTemplate(oFile.FullName)
            ' Appending the counter keeps keys unique even when both folders hold a file of the
            ' same name, which Hashtable.Add would otherwise reject; e.g. the first standard file
            ' a.emt gets the key a.emt0.
            Dim KeyValue As String = oFile.Name & intKey.ToString
            Add(KeyValue, oExTemplate)
            ReDim Preserve KeyIndexTable(intKey)
            KeyIndexTable(intKey) = KeyValue
            intKey += 1
        Next

    End Sub
    ''' <summary>
    ''' Shadows the base property, so the GetFilesInFolder calls in this class search for *.emt
    ''' files.
    ''' </summary>
    Friend Shadows ReadOnly Property strFileSearchPat As String
        Get
            Try
                Return "*.emt"
            Catch ex As Exception
                MessageBox.Show("Fehler beim ermitteln der Templates")
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Expects the full key, the file name plus its counter suffix; an unknown key gives Nothing
    ''' rather than an exception.
    ''' </summary>
    Friend Function GetTemplate(ByVal Filename As String) As clsExRepTemplate
        If ContainsKey(Filename) Then
            Return Me.Item(Filename)
        Else
            Return Nothing
        End If

    End Function

End Class
