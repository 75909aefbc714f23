' Represents one project built from several Visio documents, one of which is the master (type REP
' or UND), and passes project-wide actions such as language changes, layer settings, exports and
' closing on to its document collection. Application-level services like the progress display, the
' licence and the project ID counter are reached through oLORMEFENApp, which the constructor
' stores first. Events report when a document is activated, added or removed. Closing is deferred:
' Close only starts a 200 ms timer, and the timer's tick asks for confirmation before closing the
' child documents and then the master. The nested clsSelShapes keeps a bounded history of selected
' shapes for back and forward navigation.
Option Compare Text

Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Public Class clsProject
    Friend oLORMEFENApp As clsApplication
    Friend oAppSettings As clsProjectAppSettings
    Private _oUserDefinedProjSettings As clsProjectProperties
    ''' <summary>
    ''' Field initializers run before New, so this is created before oLORMEFENApp is assigned.
    ''' </summary>
    Friend colDocuments As New clsDocuments(oLORMEFENApp, Me)
    ''' <summary>
    ''' Backing field for oActiveDocument. Assigning through the property instead also clears the
    ''' old document's selection and raises event_DocumentActivated.
    ''' </summary>
    Friend _oActiveDocument As clsDocument
    Friend colSelShapes As clsSelShapes
    Private _xdoSettings As System.Xml.XmlDocument
    ''' <summary>
    ''' Declared WithEvents so that timProjectCloser_Tick can handle its Tick. It drives the
    ''' deferred close that Close starts.
    ''' </summary>
    Private WithEvents timDelayOfClosing As Timer
    Friend colConnectedDocuments As clsConnectedDocuments

    Friend Event event_DocumentActivated(ByRef Doc As clsDocument)
    Friend Event event_DocumentAdded(ByRef Doc As clsDocument)
    Friend Event event_DocumentRemoved()


    ''' <summary>
    ''' oLORMEFENApp must be set before GetNextID is called on its project collection. The helper
    ''' objects are given Me so they can reach back to this project.
    ''' </summary>
    Friend Sub New(ByRef LORMEFENApp As clsApplication)
        Me.timDelayOfClosing = New Timer
        oLORMEFENApp = LORMEFENApp
        Me.intInternalID = oLORMEFENApp.colProjects.GetNextID
        oAppSettings = New clsProjectAppSettings(Me)
        colSelShapes = New clsSelShapes(Me)
        ' The timer starts disabled. Only Close enables it, so the close prompt appears about 200
        ' ms after the request.
        With Me.timDelayOfClosing
            .Interval = 200
            .Enabled = False
        End With
        colConnectedDocuments = New clsConnectedDocuments(Me)
    End Sub

    Friend Property oActiveDocument As clsDocument
        Get
            If Me._oActiveDocument IsNot Nothing Then
                oActiveDocument = Me._oActiveDocument
            Else
                oActiveDocument = Nothing
            End If
        End Get
        Set(value As clsDocument)
            ' With On Error Resume Next, the new document is still stored and the event still
            ' raised even if deselecting the old document fails.
            On Error Resume Next
            If Me._oActiveDocument IsNot Nothing Then Me._oActiveDocument.DeselectAll()
            Me._oActiveDocument = value
            RaiseEvent event_DocumentActivated(Me._oActiveDocument)
        End Set
    End Property

    Friend ReadOnly Property oMasterDoc As clsDocument
        Get
            ' The master is cached after the first successful search. When none is found nothing
            ' is cached, so the next read searches again and shows the message again.
            If Me._oMasterDoc IsNot Nothing Then
                oMasterDoc = Me._oMasterDoc
            Else
                ' Hashtable enumeration order is not defined, so if several documents have type
                ' REP or UND, any one of them may become the master.
                For Each oDoc As clsDocument In colDocuments.Values
                    Select Case oDoc.oenmDocType
                        Case enmDocType.REP, enmDocType.UND
                            Me._oMasterDoc = oDoc
                            oMasterDoc = Me._oMasterDoc
                            Exit Property
                    End Select
                Next
                MessageBox.Show("No Master Document found in Collection.")
                oMasterDoc = Nothing
            End If
        End Get
    End Property

    Friend ReadOnly Property oUserDefinedProjSettings As clsProjectProperties
        Get
            If Me._oUserDefinedProjSettings IsNot Nothing Then
                oUserDefinedProjSettings = Me._oUserDefinedProjSettings
            Else
                ' Created on the first read and reused on every later read.
                Me._oUserDefinedProjSettings = New clsProjectProperties(Me)
                Return Me._oUserDefinedProjSettings
            End If
        End Get
    End Property

    Friend ReadOnly Property strID As String
        Get
            ' Returns the internal integer ID as text, so 3 becomes "3".
            strID = Me.intInternalID
        End Get
    End Property
    Friend Property intInternalID As Integer

    Friend Property strActiveLang As String
        Get
            strActiveLang = oUserDefinedProjSettings.colLanguages.strActiveLang
        End Get
        Set(value As String)
            ' Option Compare Text makes this comparison case-insensitive, so changing only the
            ' letter case of the current language does nothing. Otherwise the new language is
            ' stored first and then every document is switched, while a single progress bar is
            ' shown.
            If value <> oUserDefinedProjSettings.colLanguages.strActiveLang Then
                oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
                oLORMEFENApp.oProgress.SetHeader(modLocalization.GetText(16))
                Me.oUserDefinedProjSettings.colLanguages.strActiveLang = value
                Me.colDocuments.ChangeActiveLanguage()
                oLORMEFENApp.oProgress.Deactivate()
            End If
        End Set
    End Property

    Friend ReadOnly Property blnMultifile As Boolean
        Get
            ' Multifile when the master has type REP, or when the project holds more than one
            ' document. For example, an UND master alone gives False, and an UND master plus one
            ' child gives True.
            If Me.oMasterDoc.oenmDocType = enmDocType.REP Or Me.colDocuments.Count() > 1 Then
                blnMultifile = True
                Exit Property
            End If
            blnMultifile = False
        End Get
    End Property

    Private _oMasterDoc As clsDocument
    Friend ReadOnly Property strProjDocPath As String
        Get
            Try
                strProjDocPath = oMasterDoc.oVisioDoc.Path
            Catch ex As Exception
                MessageBox.Show("Fehler beim Ermitteln des Speicherorts der Projektdateien.")
                strProjDocPath = Nothing
            End Try
        End Get
    End Property
    Friend Property blnProjectExplorerVisible As Boolean
        Get
            ' Read from the application-wide settings, so all projects share this value.
            blnProjectExplorerVisible = modAppSettings.mySet.blnShowProjectExplorer
        End Get
        Set(value As Boolean)
            ' Connected documents are refreshed only when the explorer is being shown. Every
            ' document's form then receives the new state, and the setting is saved to XML at
            ' once.
            If value = True Then
                Me.colConnectedDocuments.Refresh()
            End If
            For Each oDoc As clsDocument In Me.colDocuments.Values
                oDoc.oAddonMainForm.blnShowProjectExplorerForm = value
            Next
            modAppSettings.mySet.blnShowProjectExplorer = value
            modAppSettings.myXml.SaveSettings(modAppSettings.mySet)
        End Set
    End Property

    Friend Sub ToggleProjectExplorer()
        If blnProjectExplorerVisible = True Then
            blnProjectExplorerVisible = False
        Else
            blnProjectExplorerVisible = True
        End If
    End Sub
    Friend Sub AdaptXMLStructure()
        oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
        colDocuments.AdaptXMLStructure()
        oLORMEFENApp.oProgress.Deactivate()


    End Sub
    Friend Sub AddDocument(ByRef doc As Visio.Document)
        ' Without a full licence, adding is refused once more than two documents are connected.
        ' With 3 connected documents, the warning is shown and neither a document nor an event is
        ' added.
        If oLORMEFENApp.oLicence.FullVersion = False Then
            If colConnectedDocuments.Count > 2 Then
                MessageBox.Show(modLocalization.GetText(32), "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If
        Dim oDoc As clsDocument = colDocuments.AddDocument(doc)
        RaiseEvent event_DocumentAdded(oDoc)
    End Sub
    Friend Sub RemoveDocument(ByRef doc As Visio.Document)
        colDocuments.RemoveDoc(doc)
        RaiseEvent event_DocumentRemoved()
    End Sub

    Friend Sub SelectShape(Optional ByRef oShape As clsShape = Nothing)
        On Error Resume Next
        If oShape IsNot Nothing Then
            Me.colDocuments.SelectShape(oShape)


        End If
    End Sub

    Friend Sub delete_Language(strLangID As String)
        Me.oActiveDocument.DeselectAll()
        ' The active language cannot be deleted; a request for it does nothing. After
        ' confirmation, the language's content is removed from the documents before the language
        ' is taken out of the project's language list.
        If Me.oUserDefinedProjSettings.colLanguages.strActiveLang <> strLangID Then
            If clsCustomMessageBox.Show(enmMessageType.DeleteLanguage, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                Me.colDocuments.Delete_Language(strLangID)
                Me.oUserDefinedProjSettings.colLanguages.RemoveLang(strLangID)
            End If
        End If
    End Sub

    Friend Sub ChangeLayerSettings(cell As Visio.Cell)
        If mySet.blnAutoCopyLayerProperties = True Then
            Me.colDocuments.ChangeLayerSettings(cell)
        End If
    End Sub

    Friend Sub ChangeMasterRefName(strMasterDocName As String)
        ' Every document other than the master receives the master's current Visio document name.
        For Each oDoc As clsDocument In Me.colDocuments.Values
            If oDoc IsNot Me.oMasterDoc Then
                oDoc.ChangeMasterRefName(oDoc.oProject.oMasterDoc.strVisioDocName)
            End If
        Next
    End Sub

    Friend Sub Close()
        ' Closing only arms the timer. The prompt and the actual closing run later in
        ' timProjectCloser_Tick.
        timDelayOfClosing.Enabled = True
    End Sub


    '--------------------------------------------------------------------
    '   subs for closing objects
    '--------------------------------------------------------------------

    Private Sub CloseAllDocuments()
        On Error Resume Next

        ' Child documents are closed first, so the master is closed last. On Error Resume Next
        ' keeps a failure on one document from stopping the rest.
        CloseChildDocuments()
        Me.oMasterDoc.Close()
    End Sub

    Private Sub CloseChildDocuments()
        On Error Resume Next
        Dim intKeys() As Integer, intCounter As Integer
        ' The keys are copied into an array so the loop does not enumerate the live Hashtable
        ' while documents close. The copy requires every key to be an Integer.
        ReDim intKeys(Me.colDocuments.Count - 1)
        Me.colDocuments.Keys.CopyTo(intKeys, 0)
        Dim oDoc As clsDocument
        For intCounter = 0 To intKeys.Length - 1
            oDoc = CType(Me.colDocuments(intKeys(intCounter)), clsDocument)
            ' Only the master document is left open here.
            If oDoc IsNot Me.oMasterDoc Then
                oDoc.Close()
            End If
        Next
    End Sub

    Friend Sub StopRunning()
        Me.colDocuments.StopRunning()
    End Sub

    'timer controled closing of project:
    Private Sub timProjectCloser_Tick(sender As Object, e As EventArgs) Handles timDelayOfClosing.Tick
        ' The timer is disabled first so that each Close produces only one prompt, even while the
        ' confirmation box is open.
        timDelayOfClosing.Enabled = False
        If clsCustomMessageBox.Show(enmMessageType.CloseWholeProject, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            CloseAllDocuments()
        End If
    End Sub

    Friend Sub ExportChildDocs(strExportFileName As String, strExportDir As String, ByRef strDocumentList As List(Of String))
        Dim intDocNo As Integer = 0
        Dim strDocFileName As String
        For Each oDoc As clsDocument In Me.colDocuments.Values
            If oDoc IsNot Me.oMasterDoc Then
                intDocNo += 1
                ' Child files are numbered in enumeration order: an export name "proj" gives
                ' "proj-1", "proj-2" and so on. Each list entry pairs the file name with the
                ' document name, as in "proj-1|Name".
                strDocFileName = strExportFileName & "-" & intDocNo.ToString
                oDoc.SaveAsWebSite(strExportDir, strDocFileName, True)
                strDocumentList.Add(strDocFileName & "|" & oDoc.strVisioDocName)
            End If
        Next
    End Sub

    Friend Sub ExportMasterDoc(strExportFileName As String, strExportDir As String, ByRef strDocumentList As List(Of String))
        ' The master keeps the export name without a suffix, so it is kept apart from the numbered
        ' child files.
        Me.oMasterDoc.SaveAsWebSite(strExportDir, strExportFileName, True)
        strDocumentList.Add(strExportFileName & "|" & Me.oMasterDoc.strVisioDocName)
    End Sub

    Friend Sub CreateExportFields()
        oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.DualBar)
        ' The main bar's total is the document count. Each document advances it by one and labels
        ' it with the document's name.
        oLORMEFENApp.oProgress.SetProgress(enmBarNo.MainBar, Me.colDocuments.Count, 0, "")
        For Each oDoc As clsDocument In Me.colDocuments.Values
            oLORMEFENApp.oProgress.DoProgress(enmBarNo.MainBar, 1, oDoc.strVisioDocName)
            oDoc.CreateExportFields()
        Next
        oLORMEFENApp.oProgress.Deactivate()
    End Sub

    ''' <summary>
    ''' Keeps the last 11 selected shapes for back and forward navigation. intSelShapeIDs holds
    ''' their keys with the oldest first and 0 marking an empty slot, and the Hashtable maps each
    ''' key to its shape.
    ''' </summary>
    Friend Class clsSelShapes
        Inherits Hashtable

        ''' <summary>
        ''' Declared with an upper bound of 10, so it has 11 slots (0 to 10).
        ''' </summary>
        Friend intSelShapeIDs(10) As Integer
        ''' <summary>
        ''' Keys start at 1 and only increase, so 0 is never a real key.
        ''' </summary>
        Private intShapeKey As Integer = 0
        Private intLastSelectedIndex As Integer
        ''' <summary>
        ''' While True, AddShape records nothing. SelNextShape and SelPreviousShape set it around
        ''' their own selection call so that navigating does not add history entries.
        ''' </summary>
        Friend blnBreakRecording As Boolean = False
        Private oLastAddedShape As clsShape

        Friend Sub AddShape(ByRef oShape As clsShape)
            If blnBreakRecording = False Then
                ' Selecting the same shape twice in a row is recorded only once.
                If oShape IsNot oLastAddedShape Then
                    oLastAddedShape = oShape
                    intShapeKey += 1
                    intSelShapeIDs(intNextIndex()) = intShapeKey
                    Me.Add(intShapeKey, oShape)
                    ' After each new entry, the cursor points at the newest slot.
                    intLastSelectedIndex = Me.intEntries - 1
                Else
                    Debug.Print(vbTab & vbTab & oShape.shaVisShape.Name)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the first empty slot. When all 11 slots are full, the oldest shape is removed
        ''' from the Hashtable, the keys shift one slot toward the start, and slot 10 is returned
        ''' for the caller to overwrite.
        ''' </summary>
        Private Function intNextIndex() As Integer
            Dim intIndex As Integer
            For intIndex = 0 To intSelShapeIDs.Length - 1
                If intSelShapeIDs(intIndex) = 0 Then
                    Return intIndex
                End If
            Next
            Me.DeleteShapeEntree(intSelShapeIDs(0))
            For intIndex = 0 To intSelShapeIDs.Length - 2
                intSelShapeIDs(intIndex) = intSelShapeIDs(intIndex + 1)
            Next
            Return intSelShapeIDs.Length - 1
        End Function

        Private Sub DeleteShapeEntree(intKey As Object)
            If Me.ContainsKey(intKey) Then
                Me.Remove(intKey)
            End If
        End Sub

        Friend Sub SelNextShape()
            If Me.HasEntries Then
                Dim intID As Integer = GetNextID()
                If Me.ContainsKey(intID) Then
                    blnBreakRecording = True
                    oProject.SelectShape(CType(Me.Item(intID), clsShape))
                    blnBreakRecording = False
                End If
            End If
        End Sub

        Friend Sub SelPreviousShape()
            If Me.HasEntries Then
                Dim intID As Integer = GetPreviousID()
                If Me.ContainsKey(intID) Then
                    blnBreakRecording = True
                    oProject.SelectShape(CType(Me.Item(intID), clsShape))
                    blnBreakRecording = False
                End If
            End If
        End Sub

        Private Function GetNextID() As Integer
            ' Moves the cursor forward unless it already sits on the newest entry. For example,
            ' with 4 entries and the cursor at 3, the key in slot 3 is returned again.
            If intLastSelectedIndex <> Me.intEntries - 1 Then
                intLastSelectedIndex += 1
            End If
            Return intSelShapeIDs(intLastSelectedIndex)
        End Function

        Private Function GetPreviousID() As Integer
            ' At the newest entry, the cursor steps back only if the active shape is still the
            ' last recorded one; otherwise the first Back reselects the newest entry. With at most
            ' one entry, the cursor resets to 0.
            If Me.intEntries > 1 Then
                If intLastSelectedIndex > 0 Then
                    If intLastSelectedIndex = Me.intEntries - 1 Then
                        If oProject.oActiveDocument.oActiveShape Is oLastAddedShape Then
                            intLastSelectedIndex -= 1
                        End If
                    Else
                        intLastSelectedIndex -= 1
                    End If
                End If
            Else
                intLastSelectedIndex = 0
            End If
            Return intSelShapeIDs(intLastSelectedIndex)
        End Function

        ''' <summary>
        ''' Counts the slots that hold a key. Slots fill from the start, so this count is also the
        ''' index just after the newest entry.
        ''' </summary>
        Friend Function intEntries() As Integer
            Dim intCount As Integer = 0, intIndex As Integer
            For intIndex = 0 To intSelShapeIDs.Length - 1
                If intSelShapeIDs(intIndex) > 0 Then intCount += 1
            Next
            Return intCount
        End Function

        Friend ReadOnly Property HasEntries As Boolean
            Get
                If Me.intEntries > 0 Then Return True Else Return False
            End Get
        End Property

        Friend oProject As clsProject
        Public Sub New(ByRef Project As clsProject)
            oProject = Project
        End Sub
    End Class
End Class
