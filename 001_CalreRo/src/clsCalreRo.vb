Imports System.Net
Imports System.Xml

Public Class clsCalreRo

    ''' <summary>
    ''' Kept as the concrete main form type; ParentForm exposes it as a plain Form for dialog
    ''' ownership and closing.
    ''' </summary>
    Private _frmMainForm As frmMainForm
    Private _InstalledVersion As Version
    Private _CurrentVersion As Version
    Private _VersionFileURL As String
    Private _VersionXMLFileContent As String
    ''' <summary>
    ''' Reused by each call to ParseVersionXmlFileContent, which reloads it from
    ''' VersionXMLFileContent.
    ''' </summary>
    Dim xmlVersionDoc As New Xml.XmlDocument

    ''' <summary>
    ''' Declared WithEvents, so the Handles clauses below attach to each new WebClient assigned
    ''' here; the field holds only the most recently started download.
    ''' </summary>
    Private WithEvents _WebClient As WebClient
    ''' <summary>
    ''' Becomes True once StartDownload has reached the last entry of _BuildURLs, so success is
    ''' reported only after every file has been started.
    ''' </summary>
    Private _blnAllFilesProceeded As Boolean = False
    ''' <summary>
    ''' Incremented per started download and decremented per completion; together with
    ''' _blnAllFilesProceeded it decides when the whole run has finished.
    ''' </summary>
    Private _iPendingDownloads As Integer = 0
    ''' <summary>
    ''' Holds clsURL objects, one per child of the version file's files element, in document order.
    ''' </summary>
    Friend _BuildURLs As New Collection
    Private frmUpdateDialog As New frmUpdateDialog

    Public Event LORMEFENDownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs)
    Public Event LORMEFENDownloadComplete(sender As Object, success As Boolean)
    Public Event BeforeDownloadFile(strFilename As String)


    Property ParentForm As Form
        Get
            Return _frmMainForm
        End Get
        Set(value As Form)
            _frmMainForm = value
        End Set
    End Property

    Friend Property InstalledVersion As Version
        Get
            Return _InstalledVersion
        End Get
        Set(value As Version)
            _InstalledVersion = value
        End Set
    End Property

    Friend Property strVersionFileURL As String
        Get
            Return VersionFileURL
        End Get
        Set(value As String)
            VersionFileURL = value
        End Set
    End Property

    Friend Property VersionXMLFileContent As String
        Get
            Return _VersionXMLFileContent
        End Get
        Set(value As String)
            _VersionXMLFileContent = value
        End Set
    End Property

    Enum SearchResult
        No = 0
        Yes = 1
        ''' <summary>
        ''' Any exception during a search, whether network or parsing, is mapped to this value by
        ''' SearchUpdate.
        ''' </summary>
        Err = 3
    End Enum

    Public Property CurrentVersion As Version
        Get
            Return _CurrentVersion
        End Get
        Set(value As Version)
            _CurrentVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Reports False when no download has been started yet, because no WebClient exists then.
    ''' </summary>
    Public ReadOnly Property IsBusy As Boolean
        Get
            If _WebClient IsNot Nothing Then
                Return _WebClient.IsBusy
            Else
                Return False
            End If
        End Get
    End Property

    Public Property VersionFileURL As String
        Get
            Return _VersionFileURL
        End Get
        Set(value As String)
            _VersionFileURL = value
        End Set
    End Property

    Public Enum enmFileType
        Any = 0
        x64 = 1
        x86 = 2
    End Enum

    Sub New(parent As frmMainForm, url As String)
        ' This constructor will be called directly in the main part of the program.
        ' The parameters: the parentform, the url of the KC from which I want to search for updates
        _frmMainForm = parent
        ' The [architecture] placeholder in the URL is resolved once here, so later reads of
        ' strVersionFileURL return the resolved address.
        strVersionFileURL = ReplaceArchitecture(url)

    End Sub

    Private Function ReplaceArchitecture(strURL As String) As String
        Try
            ' If the replacement throws, the error is shown and the URL is returned unchanged.
            strURL = strURL.Replace("[architecture]", _frmMainForm.enmFileType.ToString())
            Return strURL
        Catch ex As Exception
            MessageBox.Show("Error while parsing URL" & Environment.NewLine & ex.Message)
            Return strURL
        End Try
    End Function

    ''' <summary>
    ''' Message boxes appear only when the main form's blnHalbAuto is set; otherwise the "no update"
    ''' and "server unreachable" cases both return False silently.
    ''' </summary>
    Public Function UpdatesAvailable() As Boolean
        ' This helper will be called directly in the main part of the program.
        ' It's a simpe yes/no for available updates - no information about build or whatever.
        Dim rslt As SearchResult = SearchUpdate()
        If rslt = SearchResult.Yes Then
            Return True
        Else
            If rslt = SearchResult.No Then
                If _frmMainForm.blnHalbAuto Then MessageBox.Show("Es ist keine neue Version verfügbar.")
            Else
                If _frmMainForm.blnHalbAuto Then MessageBox.Show("Der Update-Server konnte nicht erreicht werden. Bitte versuchen Sie es später noch einmal.")
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gives the query string appended to both the version file URL and every build URL; if reading
    ''' the key throws, nothing is appended.
    ''' </summary>
    Private Function strUrlExtention() As String
        Try
            Return "?key=" & _frmMainForm.strKey
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function SearchUpdate() As SearchResult
        ' First, we donload and examine the xml file for availabe updates
        Try
            VersionXMLFileContent = ReadInternetFile(strVersionFileURL & strUrlExtention)
            ParseVersionXmlFileContent()
            If CurrentVersion > _frmMainForm.verActiveVersion Then
                Return SearchResult.Yes
            Else
                Return SearchResult.No
            End If
        Catch ex As Exception
            Return SearchResult.Err
        End Try

    End Function


    Private Sub ParseVersionXmlFileContent()
        ' We parse the content of the XML file for availabe updates. This content was returned by ReadInternetFile()
        Try
            xmlVersionDoc.LoadXml(VersionXMLFileContent)
            Dim NodeVersion As XmlNode = xmlVersionDoc.DocumentElement.SelectSingleNode("version")
            CurrentVersion = New Version(NodeVersion.InnerXml)

            For Each xnoNode As XmlNode In xmlVersionDoc.DocumentElement.SelectSingleNode("files").ChildNodes
                Dim objurl As New clsURL(xnoNode)
                _BuildURLs.Add(objurl)
            Next

        Catch ex As Exception
            MessageBox.Show("Error Parsing " & Environment.NewLine & ex.Message)
            ' Rethrown after the message so that SearchUpdate still returns Err.
            Throw
        End Try
    End Sub


    Public Sub RunUpdate()
        ' This method displays an update specific GUI.
        frmUpdateDialog.ProgramName = My.Application.Info.Title
        frmUpdateDialog.ProgramVersionText = My.Application.Info.Title & " " & CurrentVersion.ToString
        frmUpdateDialog.InfoLinkURL = My.Settings.Homepage
        ' The dialog gets this instance so it can drive downloads and subscribe to the events
        ' raised here.
        frmUpdateDialog.oCalreRo = Me
        frmUpdateDialog.Text = My.Application.Info.Title & " Update"

        Try
            Dim dr = frmUpdateDialog.ShowDialog(ParentForm)
            ' A Yes result from the dialog closes the main form, ending the program so the update
            ' can proceed.
            If dr = Windows.Forms.DialogResult.Yes Then
                ParentForm.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Performs a blocking GET and returns the whole body as a string. Exceptions from GetResponse
    ''' are not caught here; they propagate to SearchUpdate.
    ''' </summary>
    Private Function ReadInternetFile(url As String) As String
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
        request.Method = "GET"
        request.Credentials = New System.Net.NetworkCredential("<username>", "<password>")
        Dim response As System.Net.WebResponse = request.GetResponse()
        ' The nested Finally blocks close the reader first and the response second, even when
        ' reading fails.
        Try
            Dim reader As New System.IO.StreamReader(response.GetResponseStream())
            Try
                Dim urltext As String = reader.ReadToEnd()
                Return urltext
            Finally
                reader.Close()
            End Try
        Finally
            response.Close()
        End Try
    End Function

    ''' <summary>
    ''' Affects only the WebClient most recently created by DownloadBuildAsync, and needs at least
    ''' one download to have been started.
    ''' </summary>
    Public Sub CancelDownload()
        _WebClient.CancelAsync()
    End Sub

    Public Function DownloadBuildAsync(ziel As String, strUri As String) As Boolean
        Try
            If _WebClient IsNot Nothing Then
                AddHandler _WebClient.DownloadFileCompleted, AddressOf _WebClient_DownloadFileCompleted
                AddHandler _WebClient.DownloadProgressChanged, AddressOf _WebClient_DownloadProgressChanged
            End If
            ' A fresh client per file lets several downloads run at once; each completion
            ' decrements the shared pending counter.
            _WebClient = New WebClient
            _WebClient.Credentials = New System.Net.NetworkCredential("<username>", "<password>")
            Dim oUri As New System.Uri(strUri)
            _WebClient.DownloadFileAsync(oUri, ziel)
            _iPendingDownloads += 1
        Catch ex As System.UriFormatException
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Private Sub _WebClient_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles _WebClient.DownloadFileCompleted
        ' Example with two files: pending goes 1, 2 as they start, then 1, 0 as they finish.
        ' Success is raised on the completion that reaches 0, since the flag was set when the
        ' second file began.
        _iPendingDownloads -= 1
        If e.Error Is Nothing Then
            If _blnAllFilesProceeded AndAlso _iPendingDownloads <= 0 Then RaiseEvent LORMEFENDownloadComplete(Me, True)
        Else
            ' A failed file ends the run: the files still downloading report no success after it.
            _blnAllFilesProceeded = False
            RaiseEvent LORMEFENDownloadComplete(Me, False)
        End If
    End Sub

    Private Sub _WebClient_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles _WebClient.DownloadProgressChanged
        RaiseEvent LORMEFENDownloadProgressChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Must run after a successful SearchUpdate, which fills _BuildURLs.
    ''' </summary>
    Friend Sub StartDownload()

        ' This is the first step in the update process.
        ' We run trough all download-files and start downloading:

        Dim dialogSaveAs As New SaveFileDialog
        ' Starts as DialogResult.None, so the save dialog is always shown for the first file.
        ' Later files show it only when their entry has showsaveas set; otherwise they reuse the
        ' previous choice.
        Dim dresult As DialogResult
        Dim iCounterForFiles As Integer = 0

        For Each foundURL As clsURL In _BuildURLs ' We expect, that all available updates are listed in the xml file (as "files" - child elements)
            iCounterForFiles += 1
            ' Set before the last file's download starts, so an early completion of that file can
            ' already report success.
            If iCounterForFiles = _BuildURLs.Count Then _blnAllFilesProceeded = True
            RaiseEvent BeforeDownloadFile(foundURL.BuildFileName)

            If foundURL.blnShowSaveAs OrElse dresult = DialogResult.None Then
                dialogSaveAs.DefaultExt = foundURL.BuildFileExtention
                dialogSaveAs.FileName = foundURL.BuildFileName
                dialogSaveAs.Filter = "Anwendung (*" & foundURL.BuildFileExtention & ")|*" & foundURL.BuildFileExtention
                dresult = dialogSaveAs.ShowDialog
            End If


            ' If the user cancels the dialog, this file is skipped, and so is every following file
            ' that does not ask for its own dialog.
            If dresult = DialogResult.OK Then
                ' Only the folder of the chosen path is used, and the name always comes from the
                ' URL. For example, choosing C:\Tmp\x.exe for .../setup.msi gives
                ' C:\Tmp\setup.msi.
                Dim sZiel = IO.Path.GetDirectoryName(dialogSaveAs.FileName) & "\" & foundURL.BuildFileName
                foundURL.strFullTargetName = sZiel
                DownloadBuildAsync(sZiel, foundURL.strURL & strUrlExtention)
            End If
        Next
    End Sub
End Class
