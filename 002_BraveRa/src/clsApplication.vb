Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' The add-in's central object, created once per Visio instance by clsLORMEFENStarter.Start. It
''' holds the licence, the progress forms, the projects and the opened documents, and receives the
''' host's document events.
''' </summary>
Public Class clsApplication
    Friend WithEvents VisioApp As Visio.Application
    Friend oProgress As clsProgress
    Friend oActiveProject As clsProject
    Friend WithEvents colProjects As clsProjects
    Friend colOpenedDocuments As clsOpenedDocuments
    Friend oLicence As clsLicence
    Friend frmDebug As frm_Debugging
    Friend frm_OBRODORAddons As frm_OBRODORAddons
    Friend WithEvents timMouseEvents As System.Windows.Forms.Timer
    Friend intMousePosHandle As Integer
    Friend blnMouseLeftButton As Boolean
    Friend blnInitializeInProgress As Boolean
    Friend blnEnableWorkingAfterStartup As Boolean

    ''' <summary>
    ''' Start runs under On Error Resume Next, so errors are reported here rather than lost.
    ''' </summary>
    Friend Sub New(ByVal VisioApp As Visio.Application)
        Me.VisioApp = VisioApp
        blnInitializeInProgress = True
        blnEnableWorkingAfterStartup = False
        Try
            oLicence = New clsLicence(Me)
            oProgress = New clsProgress(Me)
            oProgress.Activate(clsProgress.enmProgessType.IntroForm)
            colProjects = New clsProjects(Me)
            colOpenedDocuments = New clsOpenedDocuments(Me)
            timMouseEvents = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
            ' The hidden menu entry marks this Visio instance, so a second Start stops early.
            VisioAppTools.AddCustomMenu(VisioApp)
            For Each doc As Visio.Document In VisioApp.Documents
                colOpenedDocuments.AddDocument(doc)
            Next
            ' Typing a new page shows a progress bar over the splash; the splash stays the form that Continue closes.
            If oProgress.ActiveType <> clsProgress.enmProgessType.IntroForm Then oProgress.ofrmSingleProgress.DeactivateForm() : oProgress.Activate(clsProgress.enmProgessType.IntroForm)
            If mySet.blnCheckForUpdatesAtStartup AndAlso oLicence.FullVersion Then CheckForUpdates(False)
        Catch ex As Exception
            Show_Debugging_Message(enmDebugMessageType.Errors, "clsApplication.New", ex.ToString)
            MessageBox.Show(ex.Message, cstrWindowTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        blnInitializeInProgress = False
    End Sub

    Friend Sub Show_Debugging_Message(ByVal Type As enmDebugMessageType, ByVal Message As String, Optional ByVal ex As String = "")
        Try
            If frmDebug IsNot Nothing AndAlso Not frmDebug.IsDisposed Then frmDebug.Add_Debugging_Message(Type, Message, ex)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Also called from inside clsProject.New, so any part may still be Nothing; a second call does
    ''' nothing more.
    ''' </summary>
    Friend Sub StopRunning()
        On Error Resume Next
        If timMouseEvents IsNot Nothing Then timMouseEvents.Enabled = False
        RemoveHandler VisioApp.DocumentOpened, AddressOf VisioApp_DocumentOpened
        RemoveHandler VisioApp.DocumentCreated, AddressOf VisioApp_DocumentOpened
        If colProjects IsNot Nothing Then colProjects.StopRunning()
    End Sub

    ''' <summary>
    ''' Uses the project's form and border colours as the stencil background when the option is set or blnForce
    ''' is True.
    ''' </summary>
    Friend Sub SetStencilColors(ByVal Project As clsProject, Optional ByVal blnForce As Boolean = False)
        On Error Resume Next
        If Project Is Nothing OrElse Not (mySet.blnUseLORMEFENColorAsStencilColor Or blnForce) Then Exit Sub
        VisioApp.Settings.StencilBackgroundColor = ColorTranslator.ToOle(Project.oAppSettings.colFormColor)
        VisioApp.Settings.StencilBackgroundColorGradient = ColorTranslator.ToOle(Project.oAppSettings.colBorderColor)
    End Sub

    ''' <summary>
    ''' Restores the stored stencil colours once no project is left, or at once when blnForce is True.
    ''' </summary>
    Friend Sub ResetStencilColors(Optional ByVal blnForce As Boolean = False)
        On Error Resume Next
        If colProjects.Count > 0 And Not blnForce Then Exit Sub
        VisioApp.Settings.StencilBackgroundColor = mySet.StencilBackgroundColor
        VisioApp.Settings.StencilBackgroundColorGradient = mySet.StencilBackgroundColorGradient
    End Sub

    Friend Sub ShowHelp()
        Try
            Process.Start(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsApplication).Assembly.Location), cstrHelpFileName & ".html"))
        Catch ex As Exception
            Show_Debugging_Message(enmDebugMessageType.Errors, "ShowHelp", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opening the document raises DocumentOpened, which builds the project.
    ''' </summary>
    Friend Sub OpenExistingDocument(ByVal strDocPath As String, ByVal strDocName As String)
        VisioApp.Documents.Open(strDocPath & strDocName)
    End Sub

    ''' <summary>
    ''' Starts the update checker beside this assembly with: url architecture key installedVersion manual.
    ''' </summary>
    Friend Sub CheckForUpdates(ByVal blnManual As Boolean)
        Try
            If IsAppRunning(cstrCalreRo) Then Exit Sub
            Dim strArchitecture As String = If(Environment.Is64BitProcess, "x64", "x86")
            Dim strArgs As String = String.Format("""{0}"" {1} ""{2}"" {3} {4}", mySet.strUpdatePath, strArchitecture,
                                                  oLicence.strFullRegCode, My.Application.Info.Version.ToString, blnManual)
            Process.Start(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsApplication).Assembly.Location), cstrCalreRo), strArgs)
        Catch ex As Exception
            Show_Debugging_Message(enmDebugMessageType.Errors, "CheckForUpdates", ex.ToString)
        End Try
    End Sub

    Private Sub timMouseEvents_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timMouseEvents.Tick
        On Error Resume Next
        intMousePosHandle = Win32API.WindowFromPoint(Cursor.Position.X, Cursor.Position.Y).ToInt32
        blnMouseLeftButton = (GetAsyncKeyState(VK_LBUTTON) = KeyPressed)
    End Sub

    Private Sub VisioApp_DocumentOpened(ByVal doc As Visio.Document) Handles VisioApp.DocumentOpened, VisioApp.DocumentCreated
        Try
            colOpenedDocuments.AddDocument(doc)
        Catch ex As Exception
            Show_Debugging_Message(enmDebugMessageType.Errors, "DocumentOpened", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Projects are keyed by their master document's UniqueID as read when it was opened (reading it
    ''' again makes a new one), so closing the master removes the project.
    ''' </summary>
    Private Sub VisioApp_BeforeDocumentClose(ByVal doc As Visio.Document) Handles VisioApp.BeforeDocumentClose
        Try
            If colOpenedDocuments.ContainsKey(doc.ID) Then
                Dim strKey As String = CType(colOpenedDocuments(doc.ID), clsOpenedDocument).oVisDocProps.strDocUniqueID
                If oActiveProject Is colProjects.GetProject(strKey) Then oActiveProject = Nothing
                colProjects.RemoveProject(strKey)
            End If
            colOpenedDocuments.RemoveDoc(doc)
            ' Last, as it runs the projects' windows (a failing one leaves the rest done).
            colProjects.RemoveDocument(doc)
        Catch ex As Exception
            Show_Debugging_Message(enmDebugMessageType.Errors, "BeforeDocumentClose", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shapes queue the marker "ToggleTools" on double click (modShapeConverter).
    ''' </summary>
    Private Sub VisioApp_MarkerEvent(ByVal app As Visio.Application, ByVal SequenceNum As Integer, ByVal ContextString As String) Handles VisioApp.MarkerEvent
        On Error Resume Next
        If ContextString = "ToggleTools" Then oActiveProject.oActiveDocument.oAddonMainForm.ToggleShapeBuilderForm()
    End Sub

    ''' <summary>
    ''' A drawing whose window was already active when it was wrapped raises no WindowActivated, so
    ''' the first project becomes the active one here.
    ''' </summary>
    Private Sub colProjects_event_ProjectAdded(ByRef Project As clsProject) Handles colProjects.event_ProjectAdded
        If oActiveProject Is Nothing Then oActiveProject = Project
    End Sub

    Private Sub VisioApp_BeforeQuit(ByVal app As Visio.Application) Handles VisioApp.BeforeQuit
        On Error Resume Next
        StopRunning()
        If frmDebug IsNot Nothing Then frmDebug.Close()
        If frm_OBRODORAddons IsNot Nothing Then frm_OBRODORAddons.Close()
        timMouseEvents.Dispose()
    End Sub
End Class
