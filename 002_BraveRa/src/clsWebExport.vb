Option Compare Text

''' <summary>
''' Exports the project's Visio documents as web pages and patches the generated frameset scripts.
''' When a framework is needed, it also writes an index page with one tab per document.
''' </summary>
Public Class clsWebExport

    '### Klassenvariablen   ########################################################################
    Friend oProject As clsProject


    '### Eigenschaftsvariablen   ####################################################################
    Private _strExportPath As String = ""

    '### Konstruktor/Destruktor   ###################################################################
    Friend Sub New(Project As clsProject)
        oProject = Project

    End Sub

    '### Eigenschaften   ############################################################################
    ''' <summary>
    ''' Returns or sets the full filepath of one of the generated webpages of VisioDocuments.
    ''' </summary>
    Friend Property ExportPathAndFile() As String
        Get

            ' An empty path means no target has been chosen yet, so the first read opens the save
            ' dialog. If the dialog is cancelled, the path stays empty and the next read asks
            ' again.
            If _strExportPath = "" Then
                _strExportPath = DirToExport()
            End If
            Return _strExportPath
        End Get
        Set(ByVal Value As String)
            _strExportPath = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the path of the generated webpages of VisioDocuments.
    ''' </summary>
    Friend ReadOnly Property ExportPath() As String
        Get
            ' Directory of the chosen file with a trailing backslash, e.g. "C:\Out\map.html" gives
            ' "C:\Out\". It is empty if the path cannot be split.
            Return CheckPathStructure(ExportPathAndFile)
        End Get
    End Property
    ''' <summary>
    ''' Returns the filename of the generated webpages of VisioDocuments.
    ''' </summary>
    Friend ReadOnly Property ExportFilename() As String
        Get
            ' e.g. "C:\Out\map.html" gives "map". The companion files that are looked up later,
            ' such as "map_frameset.js", are named from this.
            Return System.IO.Path.GetFileNameWithoutExtension(Me.ExportPathAndFile)

        End Get
    End Property
    ''' <summary>
    ''' Returns True when the project is exported in multifile mode with more than one document.
    ''' Otherwise, or on an exception, it yields False, and then the export opens the chosen page
    ''' directly instead of index.html.
    ''' </summary>
    Private ReadOnly Property blnFrameWorkNeeded() As Boolean
        Get
            Try
                If oProject.blnMultifile And oProject.colDocuments.Count > 1 Then
                    Return True
                End If

                Return False

            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property
    '### Methoden   ################################################################################
    ''' <summary>
    ''' Initiates export of webcontent.
    ''' </summary>
    Friend Sub StartExport()
        'startet die WebExport

        Dim strListWithOtherFilenames As New List(Of String)

        ' Reading the property may show the save dialog. An empty result means the user cancelled,
        ' and nothing is exported.
        If Me.ExportPathAndFile <> "" Then

            oProject.CreateExportFields()

            ' Master and child exports fill one shared list. Each entry is later split on '|' as
            ' "file|label|id".
            oProject.ExportMasterDoc(Me.ExportFilename, Me.ExportPath, strListWithOtherFilenames)
            oProject.ExportChildDocs(Me.ExportFilename, Me.ExportPath, strListWithOtherFilenames)
            'call the procedure to update the payload of the third framepage
            'with the correct document names
            UpdateFramesetFiles(strListWithOtherFilenames)

            Dim VisioWebSettings As Microsoft.Office.Interop.Visio.SaveAsWeb.VisWebPageSettings
            VisioWebSettings = CType(CType(oProject.oLORMEFENApp.VisioApp.SaveAsWebObject, Microsoft.Office.Interop.Visio.SaveAsWeb.VisSaveAsWeb).WebPageSettings, Microsoft.Office.Interop.Visio.SaveAsWeb.VisWebPageSettings)

            If Me.blnFrameWorkNeeded Then

                Me.CreateFramework(strListWithOtherFilenames)
                ' index.html is written into the export folder by CreateFramework just before it
                ' is opened here.
                Me.StartStandardProg(Me.ExportPath & "index.html")

            Else
                StartStandardProg(Me.ExportPathAndFile)

            End If

        End If

    End Sub
    ''' <summary>
    ''' Starts generated webpage.
    ''' </summary>
    ''' <param name="strPathAndFile"></param>
    Private Sub StartStandardProg(ByVal strPathAndFile As String)
        'Startet die im System verknüpfte exe mit 
        'Übergabe des anschließenden ByVal Parameters

        Try
            ' Opens the file with the program the system associates with it. Any failure is
            ' swallowed, so no message is shown.
            System.Diagnostics.Process.Start(strPathAndFile)
            Exit Sub

        Catch ex As Exception
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Updates payload attributes of generated webpages that hold the infos about the other generated pages.
    ''' </summary>
    ''' <param name="strListOfDocs"></param>
    Private Sub UpdateFramesetFiles(ByVal strListOfDocs As List(Of String))
        'updates third frame page with all pages from the multidoc export
        Dim strLines As New List(Of String)

        Dim srRead As System.IO.StreamReader
        Dim intLinecounter As Integer = 0
        Dim strLine As String
        Dim strFileList As String()
        Dim intLine1 As Integer = 0
        Dim intLine2 As Integer = 0
        Dim strActualFilePath As String

        'update the fileEntries of the frameset_js of each project
        For Each strFullDoc As String In strListOfDocs
            strFileList = strFullDoc.Split("|"c)
            strActualFilePath = Me.ExportPath & strFileList(0) & "_frameset.js"
            ' Documents whose frameset script was not generated are skipped without error.
            If System.IO.File.Exists(strActualFilePath) = True Then
                strLines.Clear()
                srRead = New System.IO.StreamReader(strActualFilePath)
                While Not srRead.EndOfStream
                    intLinecounter += 1
                    strLine = srRead.ReadLine()

                    ' BeginsWith ignores leading tabs and spaces, so the indentation of the
                    ' generated script does not matter.
                    If BeginsWith(strLine, "function EscapeString (str)") Then
                        intLine1 = intLinecounter + 3
                    End If

                    If intLinecounter = intLine1 Then
                        ' Inserted lines land ahead of the current line, because the current line
                        ' is only added at the end of the loop body.
                        strLines.Add("")
                        strLines.Add("// OBRODOR-SoftwareAtlas(R) Visio Add-On")
                        strLines.Add("// Beginn der Aenderung")
                        strLines.Add("")
                        ' Makes the script function treat a missing argument as an empty string.
                        strLines.Add("  if ( typeof str == 'undefined' ){")
                        strLines.Add("      str = String('');")
                        strLines.Add("    }")
                        strLines.Add("")
                        strLines.Add("// Ende der Aenderung")
                        strLines.Add("")
                    End If


                    ' Same offset rule as above: the block goes before the third line after this
                    ' signature.
                    If BeginsWith(strLine, "function HTMLEscape (str)") Then
                        intLine2 = intLinecounter + 3

                    End If

                    If intLinecounter = intLine2 Then
                        strLines.Add("")
                        strLines.Add("// OBRODOR-SoftwareAtlas(R) Visio Add-On")
                        strLines.Add("// Beginn der Aenderung")
                        strLines.Add("")
                        strLines.Add("  if ( typeof str == 'undefined' ){")
                        strLines.Add("      str = String('');")
                        strLines.Add("  }")
                        ' Turns <br> markers into newlines before escaping. The patch at the
                        ' return turns newlines back into <br>.
                        strLines.Add(vbTab & "    str = str.replace(/<br>/g, ""\n"");")
                        strLines.Add("")
                        strLines.Add("// Ende der Aenderung")
                        strLines.Add("")
                    End If

                    ' Only the first "return strResult;" after the HTMLEscape signature is
                    ' patched. Resetting intLine2 to 0 stops later returns from being touched.
                    If intLine2 > 0 Then
                        If BeginsWith(strLine, "return strResult;") Then
                            strLines.Add("")
                            strLines.Add("// OBRODOR-SoftwareAtlas(R) Visio Add-On")
                            strLines.Add("// Beginn der Aenderung")
                            strLines.Add("")
                            strLines.Add("      strResult = strResult.replace(/\n/g, ""<br>"");")
                            strLines.Add("")
                            strLines.Add("// Ende der Aenderung")
                            strLines.Add("")
                            intLine2 = 0
                        End If

                    End If


                    strLines.Add(strLine)

                End While
                srRead.Close()
                srRead.Dispose()

                ' The file has been read completely and closed before it is overwritten; False
                ' means overwrite, not append.
                Dim swWrite As New System.IO.StreamWriter(strActualFilePath, False)
                For Each strLine In strLines
                    swWrite.WriteLine(strLine)
                Next
                swWrite.Flush()
                swWrite.Close()
                swWrite.Dispose()

            End If
        Next
    End Sub
    ''' <summary>
    ''' Updates payload attributes of generated webpages that hold the infos about the other generated pages.
    ''' </summary>
    Private Sub UpdateFrameset()
        'aktualisiert die Frameseite mit allen Seiten aus der Multidocexport 

        Dim strLines As New List(Of String)

        Dim srRead As System.IO.StreamReader

        Dim strLine As String
        Dim intLinecounter As Integer = 0
        Dim intLineStart As Integer = 0
        ' The LoadXMLData helper is placed at the top of the rewritten script, ahead of all
        ' original lines.
        strLines.Add(" ")
        strLines.Add("function LoadXMLData(PageIndex)")
        strLines.Add("{")
        strLines.Add(" ")
        strLines.Add("  var Filename = " & vbTab & "g_FileList[PageIndex].PriImage;")
        strLines.Add("  var Splitter = Filename.split('_');")
        ' Only the text before the first underscore is kept, e.g. "map_x.png" loads
        ' "map_data.xml".
        strLines.Add("  var NewFilename = Splitter[0] + '_data.xml';")
        strLines.Add("  xmlData = XMLData(NewFilename);")
        strLines.Add(" ")
        strLines.Add("}")
        strLines.Add(" ")
        strLines.Add(" ")
        Dim intLine3 As Integer
        Dim strActualFilePath As String = ExportPath _
                                        & ExportFilename _
                                        & "_frameset.js"
        If System.IO.File.Exists(strActualFilePath) = True Then
            srRead = New System.IO.StreamReader(strActualFilePath)

            While Not srRead.EndOfStream
                intLinecounter += 1
                strLine = srRead.ReadLine()

                If BeginsWith(strLine, "function GoToPage(index)") Then
                    ' The call is inserted before the second line after the GoToPage signature, so
                    ' each page change also loads that page's XML data.
                    intLineStart = intLinecounter + 2
                End If

                If intLinecounter = intLineStart Then
                    strLines.Add("LoadXMLData(index);")
                End If

                If BeginsWith(strLine, "function HTMLEscape (str)") Then
                    intLine3 = intLinecounter + 5

                End If

                ' Unlike the other patches, the current line is written first, so this block
                ' follows the fifth line after the HTMLEscape signature.
                strLines.Add(strLine)

                If intLinecounter = intLine3 Then
                    strLines.Add("")
                    strLines.Add("// OBRODOR-SoftwareAtlas(R) Visio Add-On")
                    strLines.Add("// Beginn der Aenderung")
                    strLines.Add("")

                    ' Copies a "<br>" through unescaped and skips its remaining three characters.
                    strLines.Add("          if (str.charAt(i) == '<' &&")
                    strLines.Add("              str.charAt(i + 1) == 'b' &&")
                    strLines.Add("              str.charAt(i + 2) == 'r' &&")
                    strLines.Add("              str.charAt(i + 3) == '>')")
                    strLines.Add("          {")
                    strLines.Add("              strResult += ""<br>"";")
                    strLines.Add("              i = i + 3 ;")
                    strLines.Add("          }")
                    strLines.Add("          else if (str.charAt(i) == '&' &&")
                    strLines.Add("              str.charAt(i + 1) == 'n' &&")
                    strLines.Add("              str.charAt(i + 2) == 'b' &&")
                    strLines.Add("              str.charAt(i + 3) == 's' &&")
                    strLines.Add("              str.charAt(i + 4) == 'p' &&")
                    strLines.Add("              str.charAt(i + 5) == ';')")
                    strLines.Add("          {")
                    strLines.Add("          strResult += ""&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"";")
                    strLines.Add("          i = i + 35 ;")
                    strLines.Add("          }")
                    ' The else branch opened here is closed by the block inserted 30 lines further
                    ' down. Both offsets depend on the exact layout of the generated script.
                    strLines.Add("          else")
                    strLines.Add("      {")
                    strLines.Add("")
                    strLines.Add("  // Ende der Aenderung")
                    strLines.Add("")
                End If

                ' The intLine3 > 0 test keeps this from firing before HTMLEscape has been found.
                If intLine3 > 0 And intLinecounter = (intLine3 + 30) Then
                    strLines.Add("")
                    strLines.Add("  // OBRODOR-SoftwareAtlas(R) Visio Add-On")
                    strLines.Add("// Beginn der Aenderung")
                    strLines.Add("")
                    strLines.Add("      }")
                    strLines.Add("")
                    strLines.Add("  // Ende der Aenderung")
                    strLines.Add("")
                End If

            End While
            srRead.Close()
            srRead.Dispose()

            Dim swWrite As New System.IO.StreamWriter(strActualFilePath, False)
            For Each strLine In strLines
                swWrite.WriteLine(strLine)
            Next
            swWrite.Flush()
            swWrite.Close()
            swWrite.Dispose()

        End If

    End Sub
    ''' <summary>
    ''' Creates framework page.
    ''' </summary>
    ''' <param name="strListOfDocs">List of VisioDocuments</param>
    Private Sub CreateFramework(ByVal strListOfDocs As List(Of String))
        'creates a index.html of the project that refers to the first
        'page of the project
        Dim strLines As List(Of String)
        Try

            'copy the original index file to the export path
            Dim strFile As String
            ' Templates are read from a "webexport" folder next to the add-in assembly.
            strFile = System.IO.Path.GetDirectoryName( _
                         System.Reflection.Assembly.GetExecutingAssembly.Location) & _
                         "\webexport\"

            ' index.html and lormefen.png in the export folder are overwritten on every export.
            My.Computer.FileSystem.CopyFile(strFile & "index.html", Me.ExportPath & "index.html", True)
            My.Computer.FileSystem.CopyFile(strFile & "lormefen.png", Me.ExportPath & "lormefen.png", True)

            'read the template of the topframe file and insert 
            'the projectfilename and the document list
            strLines = New List(Of String)

            ' Without the topframe template, index.html is still copied but topframe.html is not
            ' written.
            If System.IO.File.Exists(strFile & "topframe.html") Then

                Dim strDataFromTemplate As String
                Using sr As New System.IO.StreamReader(strFile & "topframe.html")
                    strDataFromTemplate = sr.ReadToEnd()
                End Using
                ' {LORMEFEN_#1} becomes the onload call for the first page, and {LORMEFEN_#2} becomes the
                ' tab list.
                strDataFromTemplate = strDataFromTemplate.Replace("{LORMEFEN_#1}", Me.FirstFrameEntry(Me.ExportFilename))
                strDataFromTemplate = strDataFromTemplate.Replace("{LORMEFEN_#2}", Me.AllFrameEntries(strListOfDocs))

                Using sw As New System.IO.StreamWriter(Me.ExportPath & "topframe.html", False)
                    sw.Write(strDataFromTemplate)
                End Using
            End If

        Catch ex As Exception
            ' Any error ends this step with a message box, and StartExport still opens index.html
            ' afterwards.
            MessageBox.Show("Error while creating framework!" & Environment.NewLine & ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Updates payload attributes of generated webpages that hold the infos about the other generated pages.
    ''' </summary>
    Private Sub UpdateFileEntries()

        Dim intVisDocs As Integer = oProject.colDocuments.Count 'anz seiten

        Dim strFilename As String
        Dim strFileContents As New List(Of String) 'enthaelt alle Fileentries in der Seite
        Dim intRowNumbers As New List(Of Integer)

        ' Row numbers come only from the main page. The other pages contribute entries but no
        ' positions.
        GetFileEntry(Me.ExportPathAndFile, strFileContents, intRowNumbers)

        oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Export1: " & Me.ExportPathAndFile, "")

        ' Further pages are expected as "<name>-1.html", "<name>-2.html" and so on, up to the
        ' document count minus one.
        For intNo As Integer = 1 To intVisDocs - 1
            strFilename = Me.ExportPath & Me.ExportFilename & "-" & intNo.ToString & ".html"
            If System.IO.File.Exists(strFilename) = True Then
                oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Export2: " & strFilename, "")
                Call GetFileEntry(strFilename, strFileContents)
            End If
        Next

        'jetzt kann die Datei ersetzt werden
        If System.IO.File.Exists(Me.ExportPathAndFile) = True Then
            Dim strLines As New List(Of String)

            Dim srRead As System.IO.StreamReader
            Dim intLinecounter As Integer = 0
            Dim strLine As String
            srRead = New System.IO.StreamReader(Me.ExportPathAndFile)


            Dim blnFoundFileEntries As Boolean = False
            While Not srRead.EndOfStream
                intLinecounter += 1
                strLine = srRead.ReadLine()
                ' The whole entry block is written once, at the first matching row. Later matching
                ' rows are dropped, because their content is already in the block.
                If intRowNumbers.Contains(intLinecounter) = True Then
                    If blnFoundFileEntries = False Then

                        Dim intFileCount As Integer = strFileContents.Count
                        Dim intCounter As Integer = 0
                        blnFoundFileEntries = True
                        For Each strFileEntry As String In strFileContents
                            intCounter += 1
                            ' Placeholder entries containing "B-l-a-n-k" are left out.
                            If strFileEntry.Contains("B-l-a-n-k") = False Then
                                ' Commas separate the entries, and the last entry of the list gets
                                ' none.
                                If intCounter < intFileCount Then
                                    strLines.Add(strFileEntry & ",")
                                Else
                                    strLines.Add(strFileEntry)
                                End If
                            End If
                        Next

                    End If
                Else
                    strLines.Add(strLine)
                End If
            End While
            srRead.Close()
            srRead.Dispose()

            'schreiben
            Dim swWrite As New System.IO.StreamWriter(Me.ExportPathAndFile, False)
            For Each strLine In strLines
                swWrite.WriteLine(strLine)
            Next
            swWrite.Flush()
            swWrite.Close()
            swWrite.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Updates payload attributes of generated webpages that hold the infos about the other generated pages.
    ''' </summary>
    ''' <param name="strFilename">Filename</param>
    ''' <param name="Zeilen">List of FileEntrys</param>
    ''' <param name="RowNumbers">ListIndex of FileEntrys</param>
    Private Sub GetFileEntry(ByVal strFilename As String, ByRef Zeilen As List(Of String), Optional ByRef RowNumbers As List(Of Integer) = Nothing)
        ' Errors do not propagate to the caller. Lines collected before an error stay in the
        ' lists.
        Dim srRead As System.IO.StreamReader = Nothing
        Try
            Dim intRowNumber As Integer = 0

            srRead = New System.IO.StreamReader(strFilename)
            While Not srRead.EndOfStream
                intRowNumber += 1
                Dim strLine As String = srRead.ReadLine()
                If BeginsWith(strLine, "new FileEntry") = True Then
                    ' RowNumbers is optional. Callers that pass Nothing get only the entry lines.
                    If RowNumbers IsNot Nothing Then
                        RowNumbers.Add(intRowNumber)
                    End If
                    ' Trailing commas are stripped so that UpdateFileEntries can place them itself.
                    RightTrimKomma(strLine)
                    Zeilen.Add(strLine)
                End If
            End While
        Catch ex As Exception
        Finally
            If srRead IsNot Nothing Then srRead.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Checks if string begins with certain substring.
    ''' </summary>
    ''' <param name="strString">String to be checked.</param>
    ''' <param name="strSearchPattern">Substring search pattern.</param>
    Private Function BeginsWith(ByVal strString As String, ByVal strSearchPattern As String) As Boolean
        On Error Resume Next
        Dim strSearchString As String
        Dim intLength As Integer = strSearchPattern.Length
        ' Leading tabs and spaces are ignored, e.g. "  function X" matches "function X". Under
        ' Option Compare Text the comparison also ignores case.
        strSearchString = strString.TrimStart(Convert.ToChar(9), Convert.ToChar(" "))
        If strSearchString.Length >= intLength Then
            If strSearchString.Substring(0, intLength) = strSearchPattern Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Removes comma from string.
    ''' </summary>
    ''' <param name="strString">String to be trimmed.</param>
    Private Sub RightTrimKomma(ByRef strString As String)
        'entfernt das letzte zeichen, wenn es ein Komma ist
        If strString.Length > 0 Then
            ' Removes at most one comma, e.g. "a,," becomes "a,".
            If strString.EndsWith(",") Then
                strString = strString.Substring(0, strString.Length - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows standard save file dialog to determine the full filepath of the first of the generated webpages.
    ''' </summary>
    ''' <returns>Returns filepath.</returns>
    Friend Function DirToExport() As String
        Try

            ' Returns "" when the dialog is cancelled or fails.
            Return FileDialog.SaveDialog

        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Checks if string ends with path separator string.
    ''' </summary>
    ''' <param name="strFullExportFilename">Existing path</param>
    ''' <returns>Path with backslash as last character.</returns>
    Private Function CheckPathStructure(ByVal strFullExportFilename As String) As String
        Try
            Dim strFullPath As String = System.IO.Path.GetDirectoryName(strFullExportFilename)

            ' A root such as "C:\" already ends with a backslash and is returned unchanged.
            ' "C:\Out" becomes "C:\Out\".
            If strFullPath.Substring(strFullPath.Length - 1, 1) = "\" Then
                Return strFullPath
            Else
                strFullPath += "\"
                Return strFullPath
            End If


        Catch ex As Exception
            ' Empty or invalid input gives "".
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Creates the first entry of a HTML frame element.
    ''' </summary>
    ''' <param name="strFirstDoc">Filename of 1st generated webpage.</param>
    ''' <returns>HTML attribute code</returns>
    Private Function FirstFrameEntry(ByVal strFirstDoc As String) As String
        ' e.g. "map" gives onload="LoadFrame(1,'./map.html')".
        Return "onload=""LoadFrame(1,'./" & strFirstDoc & ".html')"""
    End Function
    ''' <summary>
    ''' Creates all middle entries of a HTML frame element.
    ''' </summary>
    ''' <param name="strDocList">List of generated webDocuments.</param>
    ''' <returns>HTML attribute code list</returns>
    Private Function AllFrameEntries(ByVal strDocList As List(Of String)) As String
        'String aufbauen, der alle Dokumentenname enthalt

        'split the array by |, the first item is the file, the second 
        'is the label and the third is the internal unique ID of a VisDocumentPage
        Dim Focus As String = ""
        Dim intPageNo As Integer = 0
        Dim strArray() As String
        For Each strFullDoc As String In strDocList
            ' Tabs are numbered from 1 in list order. The number serves as the LoadFrame index and
            ' as the id suffix, e.g. "tabLink2".
            intPageNo += 1
            strArray = strFullDoc.Split("|"c)

            Focus += "<li><a "
            'prepare the information    
            Focus += "title=" & Chr(34) & " "
            Focus += strArray(1)
            Focus += " "" "
            Focus += "href=""javascript:LoadFrame("

            Focus += intPageNo.ToString & ", './" & strArray(0) & ".html');"" class=""tabLink"" " &
            "id=""tabLink" & intPageNo.ToString & """>" & intPageNo.ToString & " "

            Try
                ' Labels of 15 or more characters are cut to 15 plus "...". Shorter labels make
                ' Substring throw and are shown whole.
                Focus += strArray(1).Substring(0, 15) & "..."
            Catch
                Focus += strArray(1)
            End Try
            Focus += "</a></li>" & Environment.NewLine

        Next

        Return Focus

    End Function

End Class
