Option Compare Text

Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.Management

Friend Class clsDocument
    Friend WithEvents oVisioDoc As Visio.Document
    Friend WithEvents oVisioWin As Visio.Window
    Friend oLORMEFENApp As clsApplication
    Friend oProject As clsProject
    Friend colPages As clsPages
    Friend oAddonMainForm As frm_LORMEFENMain
    Friend oActivePage As clsPage
    Friend oActiveShape As clsShape
    Friend winAddonWindow As Visio.Window
    Dim _oenmDocType As enmDocType
    Friend intVisID As Integer 'VisioDoc ID
    Friend WithEvents timCheckWindowStatus As New System.Windows.Forms.Timer()
    Dim selLastSelection As Visio.Selection
    Dim blnNewSelection As Boolean = False
    Dim oAdjustmentTimer As clsAdjustmentTimer

    Sub New(ByRef Project As clsProject, ByRef doc As Visio.Document)
        oLORMEFENApp = Project.oLORMEFENApp
        oProject = Project
        oVisioDoc = doc
        intVisID = oVisioDoc.ID
        oVisioWin = ContainedWindow()

        With timCheckWindowStatus
            .Interval = 50
            .Enabled = True
        End With

        ' Applies visProtectShapes to the whole document as soon as it is wrapped.
        oVisioDoc.Protection(Type.Missing) = Visio.VisProtection.visProtectShapes
    End Sub

    Private ReadOnly Property blnContainsLORMEFENWindow() As Boolean
        Get
            On Error Resume Next
            Dim oWindow As Visio.Window
            For Each oWindow In oVisioWin.Windows
                If oWindow.Caption = strAppTitle Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Private Sub LoadSettings()
        If oProject.blnMultifile = True Then
            oAddonMainForm.blnShowProjectExplorerForm = oProject.blnProjectExplorerVisible
        Else
            oAddonMainForm.blnShowProjectExplorerForm = False
        End If
        ' The development flag overrides both the project setting and the single-file case.
        If blnDevelopementOn Then
            oAddonMainForm.blnShowProjectExplorerForm = True
        End If
    End Sub

    Friend Sub CreatePageCollection()
        If colPages Is Nothing Then
            colPages = New clsPages(Me)
        End If
    End Sub
    Friend Sub CreateMasterShapeReference()
        For Each oPage As clsPage In colPages.Values
            oPage.CreateMasterShapeReference()
        Next
    End Sub
    Friend Sub CreateAddonWindow()
        OpenAddonWindow()
        LoadSettings()

        AddCheckProjectInfos()
    End Sub
    Friend Sub Close()
        oVisioDoc.Close()
    End Sub
    Friend Sub MaximizeWindow()
        oVisioWin.WindowState = Visio.VisWindowStates.visWSMaximized
    End Sub
    Friend ReadOnly Property strID() As String
        Get
            Dim strProjectID As String
            Try
                ' For example, project ID "P1" and document ID 3 give "P1.3". On failure, the
                ' error is shown and "" is returned.
                strProjectID = oProject.strID & "." & oVisioDoc.ID.ToString
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                strProjectID = ""
            End Try
            Return strProjectID
        End Get
    End Property
    Friend ReadOnly Property strVisioDocName() As String
        Get
            Try
                Return oVisioDoc.Name
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Friend ReadOnly Property strPath() As String
        Get
            Try
                Return oVisioDoc.Path
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Friend ReadOnly Property oenmDocType() As enmDocType
        Get
            ' An enum compared with Nothing is compared with its zero member, so if
            ' GetDocProperties returns the zero member, the cache is never filled and the
            ' properties are read again on every call.
            If _oenmDocType = Nothing Then
                _oenmDocType = GetDocProperties(oVisioDoc).Type
                Return _oenmDocType
            Else
                Return _oenmDocType
            End If
        End Get
    End Property
    Friend ReadOnly Property blnContainsMasterpage() As Boolean
        Get
            For Each oPage As clsPage In colPages.Values
                If oPage.IsMaster Then
                    Return True
                End If
            Next
            'None of the pages is a masterpage
            Return False
        End Get
    End Property
    Friend Sub OpenAddonWindow()
        If blnContainsLORMEFENWindow = False Then 'add a LORMEFEN window if there isn't any yet
            ' With a full licence, the panel is blocked only once the licence has expired. Without
            ' one, it is blocked once the trial is done. In both cases oAddonMainForm stays unset.
            If oLORMEFENApp.oLicence.FullVersion Then
                If oLORMEFENApp.oLicence.blnLicenceExpired Then
                    Exit Sub
                End If
            ElseIf oLORMEFENApp.oLicence.blnTrialDone Then
                Exit Sub
            End If

            ' We open the SmartWebApp in a windows size window
            Dim oWin32Host As New frm_LORMEFENMain(Me)
            winAddonWindow = Win32API.ShowFormInWindow(oWin32Host, oVisioWin)
            oAddonMainForm = oWin32Host
            ' Lets the new hosted form process its pending messages before the caller continues.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Returns the first application window that shows this document, matched by document ID. If
    ''' there is none, it shows a message and returns Nothing.
    ''' </summary>
    Friend Function ContainedWindow() As Visio.Window
        For Each win As Visio.Window In oLORMEFENApp.VisioApp.Windows
            If win.Document.ID = oVisioDoc.ID Then
                ContainedWindow = win
                Exit Function
            End If
        Next
        MessageBox.Show("Didn't find the document window.")
        Return Nothing
    End Function
    Sub DeselectAll()
        On Error Resume Next
        oVisioWin.DeselectAll()
    End Sub
    Sub Activate()
        On Error Resume Next
        oVisioWin.Activate()
    End Sub
    Friend Sub SelectShape(Optional ByRef oShape As clsShape = Nothing)
        If oShape Is Nothing Then
            Exit Sub
        End If

        ' Deselecting first means the visSelect call below leaves exactly this shape selected.
        oVisioWin.DeselectAll()

        ' first check if the page of the shape is the active page
        If Not oActivePage Is oShape.shaVisShape.ContainingPage Then
            ' if not, we need to turn to the page where the shape is on.
            oLORMEFENApp.VisioApp.ActiveWindow.Page = oShape.shaVisShape.ContainingPage
        End If

        oLORMEFENApp.VisioApp.ActiveWindow.Select(oShape.shaVisShape, Visio.VisSelectArgs.visSelect)
        CenterSelection()
    End Sub
    Friend Sub CenterSelection()
        On Error Resume Next
        oLORMEFENApp.VisioApp.Settings.CenterSelectionOnZoom() = True
        ' Nudging the zoom up and back down leaves the final zoom unchanged, but with
        ' CenterSelectionOnZoom set the window still scrolls to centre the current selection.
        oLORMEFENApp.VisioApp.ActiveWindow.Zoom = oLORMEFENApp.VisioApp.ActiveWindow.Zoom + 0.1
        oLORMEFENApp.VisioApp.ActiveWindow.Zoom = oLORMEFENApp.VisioApp.ActiveWindow.Zoom - 0.1
    End Sub
    Friend Sub ChangeLayerSettings(ByRef Cell As Visio.Cell)
        colPages.ChangeLayerSettings(Cell)
    End Sub
    Friend Sub ChangeActiveLanguage()
        colPages.ChangeActiveLanguage()
    End Sub
    Friend Sub AdaptXMLStructure()
        oLORMEFENApp.oProgress.Reset()
        oLORMEFENApp.oProgress.SetProgress(GetText(15))

        colPages.AdaptXMLStructure()

        oLORMEFENApp.oProgress.Reset()
    End Sub
    Private Sub AddCheckProjectInfos()
        ' Only STD documents get the ProjDoc reference to the master document.
        If oenmDocType = enmDocType.STD Then
            ' add the project information, for the info on which project this visio doc belongs to, and the maaster 
            If Not oVisioDoc.DocumentSheet.CellExists(strUserSectRowName("ProjDoc"), 0) = 
                    Visio.VisExistsFlags.visExistsAnywhere Then
                ' The name is wrapped in double quotes (character 34) so the cell formula is a
                ' string literal and not an expression.
                oVisioDoc.DocumentSheet.Cells("User.ProjDoc").Formula = Convert.ToChar(34) & oProject.oMasterDoc.strVisioDocName & Convert.ToChar(34)
            Else
                ' The User row has to exist before its cell can be written.
                oVisioDoc.DocumentSheet.AddNamedRow(Visio.VisSectionIndices.visSectionUser, "ProjDoc", 0)
                oVisioDoc.DocumentSheet.Cells("User.ProjDoc").Formula = Convert.ToChar(34) & oProject.oMasterDoc.strVisioDocName & Convert.ToChar(34)
            End If
        End If
    End Sub
    Friend Sub AlignGrid(ByVal Pages As enmPageFilter, Optional ByVal ShapeType As clsShapeType = Nothing)
        colPages.AlignGrid(Pages, ShapeType)
    End Sub
    Private Function oVisioWin_OnKeystrokeMessageForAddon(ByVal MSG As Visio.MSGWrap) As Boolean Handles _
                     oVisioWin.OnKeystrokeMessageForAddon
        ' Returning True reports every keystroke message to Visio as handled by the add-in.
        Return True
    End Function

    ''' <summary>
    ''' No value is assigned, so this returns False and never cancels a window close.
    ''' </summary>
    Private Function oVisioWin_QueryCancelWindowClose(ByVal Window As Visio.Window) As Boolean Handles _
             oVisioWin.QueryCancelWindowClose
    End Function
    Friend Sub Delete_Language(ByVal LangID As String)
        colPages.Delete_Language(LangID)
    End Sub

    Friend Sub oVisioWin_SelectionChanged(ByVal Window As Visio.Window) Handles oVisioWin.SelectionChanged
        ' Selection changes are ignored until the application has finished starting up.
        If oLORMEFENApp.blnEnableWorkingAfterStartup Then
            ' At this point we use the information from the last selection to find the selected 
            ' SmartWebApp shapes in the document. Visio keeps us from putting information into the 
            ' document during these events. So we just find the selected shapes and store them up for now
            blnNewSelection = True

            Dim oLastActiveShape As clsShape = Nothing
            ' if there is only one selected shape we check if this is a object which we are working on
            If Window.Selection.Count = 1 Then
                Try
                    ' there is only one object now selectednext
                    ' we first ned to deactiate the last active shape if there is one
                    If Not oActiveShape Is Nothing Then
                        oLastActiveShape = oActiveShape
                        oActiveShape = Nothing
                    End If
                Catch
                End Try
                ' now we check if the shape is a SmartWebApp shape and activate it. If this shape is already the last active
                ' shape we avoied activation.
                Dim oShape As clsShape = oActivePage.colShapes.GetShape(Window.Selection(1))
                If Not oShape Is Nothing Then
                    ' get the new active shape and activate it
                    If Not oShape Is oLastActiveShape Then
                        oShape.Activate()
                    End If
                    oActiveShape = oShape
                End If

                ' The previous shape is deactivated only after the new one has been activated and
                ' stored as oActiveShape.
                If Not oLastActiveShape Is Nothing AndAlso Not oLastActiveShape Is oActiveShape Then
                    oLastActiveShape.Deactivate()
                End If
            Else
                ' No shape is selected
                If Not oActiveShape Is Nothing Then
                    oActiveShape.Deactivate()
                End If
                oActiveShape = Nothing
            End If
            selLastSelection = Window.Selection
        End If
    End Sub

    Private Sub oVisioWin_WindowActivated(ByVal Window As Microsoft.Office.Interop.Visio.Window) Handles oVisioWin.WindowActivated
        oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "oVisioWin_WindowActivated " & Window.ID, "")
        Try
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "WindowActivated", "")
            oLORMEFENApp.oActiveProject = oProject
            oProject.oActiveDocument = Me

            ' normally, the page activation should be triggered by the activation of the window, but for some reason, that doesn't work properly
            ' so we trigger also the page activation here
            oVisioWin_WindowTurnedToPage(Window)
        Catch ex As Exception
            MessageBox.Show("Error while updating ""ActiveProject""" & Environment.NewLine & ex.Message)
        End Try
    End Sub


    Private Sub oVisioWin_WindowTurnedToPage(ByVal Window As Microsoft.Office.Interop.Visio.Window) Handles oVisioWin.WindowTurnedToPage
        Try
            ' Pages are looked up by the Visio page ID of the application's active page. If the
            ' page is not found, oActivePage keeps its old value, and if that is Nothing, the log
            ' line below throws into the Catch.
            Dim page As clsPage = colPages(oVisioDoc.Application.ActivePage.ID)
            If Not page Is Nothing Then
                oActivePage = page
            End If
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "oVisioWin_WindowTurnedToPage " & _
                    oActivePage.vpaVisPage.Name, "")
        Catch ex As Exception
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler bei oVisioWin_WindowTurnedToPage" & Environment.NewLine & ex.Message, "")
        End Try
    End Sub
    Private Sub oVisioDoc_BeforePageDelete(ByVal Page As Visio.Page) Handles oVisioDoc.BeforePageDelete
        ' The wrapper must be looked up before RemovePage, while it is still in the collection, so
        ' its master-shape reference can be released.
        Dim oPage As clsPage = colPages.GetPage(Page)
        If Not oPage Is Nothing Then
            oPage.DeleteMasterShapeReference()
        End If
        colPages.RemovePage(Page)
    End Sub
    Private Sub oVisioDoc_PageAdded(ByVal Page As Visio.Page) Handles oVisioDoc.PageAdded
        'new palette is added
        colPages.AddPage(Page)
    End Sub

    ''' <summary>
    ''' Deselecting before the save keeps selected shapes from causing an interop error during
    ''' saving.
    ''' </summary>
    Private Sub oVisioDoc_BeforeDocumentSave(ByVal doc As Visio.Document) Handles oVisioDoc.BeforeDocumentSave
        'Before the document gets saved the Visio Shapes are deselected to avoid InteropError during the save process
        DeselectAll()
    End Sub

    Private Sub oVisioDoc_BeforeDocumentSaveAs(ByVal doc As Visio.Document) Handles oVisioDoc.BeforeDocumentSaveAs
        'Before the document gets saved the Visio Shapes are deselected to avoid InteropError during the save process
        DeselectAll()
    End Sub

    Private Sub oVisioDoc_BeforeDocumentClose(ByVal doc As Visio.Document) Handles oVisioDoc.BeforeDocumentClose
        timCheckWindowStatus.Stop()
        timCheckWindowStatus.Dispose()
    End Sub
    Friend Sub ChangeMasterRefName(ByVal strMasterDocName As String)
        If Not oVisioDoc.DocumentSheet.CellExists("User.ProjDoc", 0) = Visio.VisExistsFlags.visExistsAnywhere Then
            oVisioDoc.DocumentSheet.Cells("User.ProjDoc").Formula = Convert.ToChar(34) & strMasterDocName & Convert.ToChar(34)
        Else
            oVisioDoc.DocumentSheet.AddNamedRow(Visio.VisSectionIndices.visSectionUser, "ProjDoc", 0)
            oVisioDoc.DocumentSheet.Cells("User.ProjDoc").Formula = Convert.ToChar(34) & strMasterDocName & Convert.ToChar(34)
        End If
    End Sub

    ''' <summary>
    ''' Runs every 50 ms from construction. winAddonWindow is Nothing until OpenAddonWindow
    ''' succeeds, and On Error Resume Next lets those early ticks pass without an error.
    ''' </summary>
    Private Sub timCheckWindowStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCheckWindowStatus.Tick
        ' this timer is used to avoid a minimize of the screen
        ' this wuld happen if there u choose the window option minialize after you have already chosen minimize as 
        ' the first option. This would have to be distinguished from the first minimize which is done when the doc window is created
        ' normally the time should stop triggering as soon as the first minimize is over. But because of a modal dialog
        ' triggered by solutions, the minimize of the solution window takes longer than normal. 
        On Error Resume Next
        If winAddonWindow.WindowState.ToString = "134217744" Then
            ' if the minimize button is chosen, we want to avoid also the solution Overview
            ' screen really minimizing because then the main screen remains visible
            If GetAsyncKeyState(1) = 0 Then
                ' the left mouse button is not pressed, so we can just set the size
                winAddonWindow.WindowState = Microsoft.Office.Interop.Visio.VisWindowStates.visWSNormal
            End If
        End If
    End Sub
    ''' <summary>
    ''' Save As changes this document's name, so the project rewrites the master name stored in its
    ''' documents.
    ''' </summary>
    Private Sub oVisioDoc_DocumentSavedAs(ByVal doc As Visio.Document) Handles oVisioDoc.DocumentSavedAs
        'change the name of the referencen
        oProject.ChangeMasterRefName(doc.Name)
    End Sub
    ''' <summary>
    ''' Returning True cancels the close. That happens only when the master document closes while
    ''' other documents are open; the project then closes itself. In every other case the function
    ''' returns False and Visio closes the document.
    ''' </summary>
    Private Function oVisioDoc_QueryCancelDocumentClose(ByVal doc As Visio.Document) As Boolean Handles oVisioDoc.QueryCancelDocumentClose
        ' the Visio Main Document is clossed manually
        ' we add the visioID to the windowname so we can identify it and remove the wndow for the project
        If oProject.oMasterDoc Is Me Then
            ' The Master Document gets closed by the user. This is also the exit if the whole program, independant
            ' if the master window is the last one on screen or not
            ' This means, the whole project gets closed.
            If oProject.colDocuments.Count > 1 Then
                oProject.Close()
                Return True
            End If
        End If
    End Function


    ' I can only set the "StoreInFolder"-Parameter to 0; the attribute is read-only
    ''' <summary>
    '''     References: Sub up the DocumentObject for SaveAsWeb and save the file to the given path
    ''' </summary>
    ''' <param name="strPath">Path to place the files in</param>
    ''' <param name="strFilename">Name for the stored files</param>
    ''' <remarks>Quiet Mode means, that when something should be printed, not a MessageBox as NewDocumentation is shown</remarks>
    Friend Sub SaveAsWebSite(ByVal strPath As String, ByVal strFilename As String, Optional ByVal blnQuietMode As Boolean = True)

        Dim oSaveAsWebApplication As Visio.SaveAsWeb.VisSaveAsWeb = oLORMEFENApp.VisioApp.SaveAsWebObject
        Dim oSaveAsWebSettings As Visio.SaveAsWeb.VisWebPageSettings = oSaveAsWebApplication.WebPageSettings


        strFilename &= ".html"
        oSaveAsWebSettings.StoreInFolder = 0
        oSaveAsWebSettings.QuietMode = blnQuietMode
        oSaveAsWebSettings.PriFormat = "VML"
        oSaveAsWebSettings.PanAndZoom = True
        oSaveAsWebSettings.NavBar = True
        oSaveAsWebSettings.Search = True
        oSaveAsWebSettings.PropControl = True
        oSaveAsWebSettings.AltFormat = True
        oSaveAsWebSettings.SecFormat = "jpg"
        ' Keeps the browser closed after export.
        oSaveAsWebSettings.OpenBrowser = 0
        ' The path and file name are joined directly, so strPath must already end with a directory
        ' separator. For example, "C:\out\" and "site" give "C:\out\site.html".
        oSaveAsWebSettings.TargetPath = strPath & strFilename

        ' The exporter has to be attached to the document before CreatePages, which writes the
        ' files using the settings above.
        oSaveAsWebApplication.AttachToVisioDoc(Me.oVisioDoc)
        oSaveAsWebApplication.CreatePages()
    End Sub
    Friend Sub CreateExportFields()
        'Adds a VisioField called LORMEFEN_EX_1 in the visiodocuments DocumentproperyCollection for each Layer

        oLORMEFENApp.oProgress.SetProgress(enmBarNo.SecondBar, colPages.Count, 0, "")
        For Each page As clsPage In colPages.Values
            page.CreateExportFields()
        Next

    End Sub
    Friend Sub AddBlankPage()
        For Each oExistingPage As Visio.Page In oVisioDoc.Pages
            If oExistingPage.Name = "B-l-a-n-k" Then
                Exit Sub
            End If
        Next
        Try
            ' DeleteBlankPage finds this page by the same literal name, so both must match.
            oVisioDoc.Pages.Add.Name = "B-l-a-n-k"
        Catch ex As Exception
            ' empty page already there
        End Try
    End Sub
    Friend Sub DeleteBlankPage()
        Try
            oVisioDoc.Pages.Item("B-l-a-n-k").Delete(1)
        Catch ex As Exception
            ' no page available
        End Try
    End Sub

    Friend Sub TriggerSelectionAdjustment(ByVal Cell As Visio.Cell)

        ' Setting the flag first makes the following call start a fresh adjustment instead of
        ' delaying the previous one.
        blnNewSelection = True
        shaVisShape_CellChanged(Cell)

    End Sub

    Friend Sub shaVisShape_CellChanged(ByVal Cell As Visio.Cell)

        ' The first pin change after a new selection snapshots the selection and starts a
        ' clsAdjustmentTimer. Later pin changes in the same move only call DoDelay on that timer.
        ' Nothing happens unless mySet.blnAutoAlignGrid is set.
        Select Case Cell.Name
            Case "PinX", "PinY"
                If mySet.blnAutoAlignGrid Then
                    If blnNewSelection Then
                        ' new selection
                        blnNewSelection = False
                        Dim oSelection As New clsSelection(Me, oVisioWin.Selection)
                        ' initiate the waiting function
                        oAdjustmentTimer = New clsAdjustmentTimer(oSelection)
                    Else
                        If Not oAdjustmentTimer Is Nothing Then
                            oAdjustmentTimer.DoDelay()
                        End If
                    End If
                End If
        End Select
    End Sub

    Friend Sub StopRunning()
        For Each oPage As clsPage In colPages.Values
            oPage.StopRunning()
        Next
        ' After this, members that use colPages fail until CreatePageCollection builds a new
        ' collection, which it does only when colPages is Nothing.
        colPages = Nothing
    End Sub

End Class
Friend Class clsSelection
    Friend oSelection As Visio.Selection
    Private _oDoc As clsDocument

    Sub New(ByVal oDoc As clsDocument, ByVal Selection As Visio.Selection)
        _oDoc = oDoc
        oSelection = Selection
    End Sub
    ''' <summary>
    ''' A selection without an adjustable shape, or with no active page, is not moved.
    ''' </summary>
    Friend Sub AdjustSelection()
        ' only the first adjustable shape is used to calculate the diff (hopefully it is the first one selected!)
        Dim oShape As clsShape = FirstAdjustableShape()
        If Not oShape Is Nothing Then
            Dim diffY As Double = oShape.GetDiffY()
            Dim diffX As Double = oShape.GetDiffX()
            _oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "oSelection Move: x: " & diffX.ToString & "   y: " & diffY.ToString, "")
            ' Every selected shape moves by the same offset, in millimetres, so the shapes keep
            ' their positions relative to each other while the first adjustable shape snaps to the
            ' grid.
            oSelection.Move(diffX, diffY, Visio.VisUnitCodes.visMillimeters)
        End If

    End Sub
    Private Function FirstAdjustableShape() As clsShape
        ' we use this function to find out the first adjustable shape
        ' the algorithm is suboptimal because we check first if the shape exists and then, if it is an adjustable shape.
        ' But normally there should be only adjustable shapes on an adjustment page, so why loose time with checking the bigger
        ' shapes type for adjustment
        Dim oPage As clsPage = _oDoc.oActivePage
        If Not oPage Is Nothing Then
            ' Visio selections are 1-based, so the loop runs from 1 to Count inclusive.
            For i As Integer = 1 To oSelection.Count
                Dim oShape As clsShape = oPage.colShapes.GetShape(oSelection.Item(i))
                If Not oShape Is Nothing Then
                    'here we have found a SmartWebApp Shape:
                    If oShape.oShapetype.stuAdjustment.Active Then
                        ' here we have found the adjustment page shape
                        Return oShape
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function
End Class
