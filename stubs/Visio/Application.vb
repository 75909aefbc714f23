' Stand-in for the host (Visio): the application object with its documents, windows, command bars,
' settings and events.
Namespace Microsoft.Office.Interop.Visio

    Public Delegate Sub EApplication_DocumentEventHandler(doc As Document)
    Public Delegate Sub EApplication_MarkerEventEventHandler(app As Application, SequenceNum As Integer, ContextString As String)
    Public Delegate Sub EApplication_BeforeQuitEventHandler(app As Application)
    Public Delegate Sub EApplication_WindowEventHandler(Window As Window)

    Public Class Application
        Private intNextDocumentID As Integer = 0
        Private intNextDrawingNumber As Integer = 0
        Private intNextWindowID As Integer = 0
        Private intMarkerSequence As Integer = 0
        Friend oActiveWindow As Window

        Public Event DocumentOpened As EApplication_DocumentEventHandler
        Public Event DocumentCreated As EApplication_DocumentEventHandler
        Public Event BeforeDocumentClose As EApplication_DocumentEventHandler
        Public Event MarkerEvent As EApplication_MarkerEventEventHandler
        Public Event BeforeQuit As EApplication_BeforeQuitEventHandler
        Public Event WindowActivated As EApplication_WindowEventHandler

        Public Sub New()
            Documents = New Documents(Me)
            Windows = New Windows(Me, Nothing)
        End Sub

        Public ReadOnly Property Documents As Documents
        Public ReadOnly Property Windows As Windows
        Public ReadOnly Property CommandBars As Object = New Microsoft.Office.Core.CommandBars()
        Public ReadOnly Property Settings As New ApplicationSettings()
        Public ReadOnly Property SaveAsWebObject As Object = New SaveAsWeb.VisSaveAsWeb()
        Public Property Visible As Boolean = True
        Public Property EventsEnabled As Short = -1

        Public ReadOnly Property Version As String
            Get
                Return "15.0"
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return oActiveWindow
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return If(oActiveWindow Is Nothing, Nothing, oActiveWindow.Document)
            End Get
        End Property

        Public ReadOnly Property ActivePage As Page
            Get
                Return If(oActiveWindow Is Nothing, Nothing, oActiveWindow.oPage)
            End Get
        End Property

        ''' <summary>Raises MarkerEvent with the context string once the current event has finished.</summary>
        Public Function QueueMarkerEvent(ContextString As String) As Integer
            intMarkerSequence += 1
            Dim intSeq As Integer = intMarkerSequence
            Dim frm As System.Windows.Forms.Form = If(oActiveWindow Is Nothing, Nothing, oActiveWindow.Form)
            If frm IsNot Nothing AndAlso frm.IsHandleCreated Then
                frm.BeginInvoke(New Action(Sub() HandlerAnswer.Raise(MarkerEventEvent, Me, intSeq, ContextString)))
            Else
                HandlerAnswer.Raise(MarkerEventEvent, Me, intSeq, ContextString)
            End If
            Return intSeq
        End Function

        ''' <summary>Closes every document without asking and ends the host's message loop.</summary>
        Public Sub Quit()
            HandlerAnswer.Raise(BeforeQuitEvent, Me)
            For Each oDoc As Document In Documents
                oDoc.Close()
            Next
            System.Windows.Forms.Application.ExitThread()
        End Sub

        Friend Function NextDocumentID() As Integer
            intNextDocumentID += 1
            Return intNextDocumentID
        End Function

        Friend Function NextDrawingNumber() As Integer
            intNextDrawingNumber += 1
            Return intNextDrawingNumber
        End Function

        Friend Function NextWindowID() As Integer
            intNextWindowID += 1
            Return intNextWindowID
        End Function

        Friend Sub OpenWindow(oDoc As Document)
            Dim oWin As New Window(Me, Nothing, oDoc, VisWinTypes.visDrawing, VisWindowStates.visWSVisible Or VisWindowStates.visWSNormal)
            oWin.oPage = If(oDoc.Pages.Count > 0, oDoc.Pages(1), Nothing)
            Windows.colWindows.Add(oWin)
            oActiveWindow = oWin
            oWin.ShowForm()
        End Sub

        Friend Sub CloseWindowsOf(oDoc As Document)
            For Each oWin As Window In Windows
                If oWin.Document Is oDoc Then oWin.CloseWindow()
            Next
        End Sub

        Friend Sub OnWindowClosed(oWin As Window)
            Windows.colWindows.Remove(oWin)
            If oActiveWindow Is oWin Then oActiveWindow = If(Windows.colWindows.Count > 0, Windows.colWindows(0), Nothing)
        End Sub

        Friend Sub OnWindowActivated(oWin As Window)
            oActiveWindow = oWin
            HandlerAnswer.Raise(WindowActivatedEvent, oWin)
        End Sub

        Friend Sub OnDocumentCreated(oDoc As Document)
            HandlerAnswer.Raise(DocumentCreatedEvent, oDoc)
        End Sub

        Friend Sub OnDocumentOpened(oDoc As Document)
            HandlerAnswer.Raise(DocumentOpenedEvent, oDoc)
        End Sub

        Friend Sub OnBeforeDocumentClose(oDoc As Document)
            HandlerAnswer.Raise(BeforeDocumentCloseEvent, oDoc)
        End Sub

        Friend Sub OnDocumentRenamed(oDoc As Document)
            For Each oWin As Window In Windows
                If oWin.Document Is oDoc Then oWin.RefreshForm()
            Next
        End Sub

        Friend Sub OnPagesChanged(oDoc As Document)
            For Each oWin As Window In Windows
                If oWin.Document Is oDoc Then
                    If oWin.oPage IsNot Nothing AndAlso Not oDoc.Pages.colPages.Contains(oWin.oPage) Then
                        oWin.Page = If(oDoc.Pages.Count > 0, oDoc.Pages(1), Nothing)
                    End If
                    oWin.RefreshForm()
                End If
            Next
        End Sub

        Friend Sub OnShapesChanged(oPage As Page)
            For Each oWin As Window In Windows
                If oWin.oPage Is oPage Then oWin.OnShapesChanged()
            Next
        End Sub
    End Class

    Public Class ApplicationSettings
        Public Property CenterSelectionOnZoom As Boolean
        Public Property StencilBackgroundColor As UInteger = 12576663UI
        Public Property StencilBackgroundColorGradient As UInteger = 11321973UI
    End Class

    ''' <summary>A keystroke message handed to an add-in window.</summary>
    Public Class MSGWrap
        Public Property hwnd As Integer
        Public Property message As Integer
        Public Property wParam As Integer
        Public Property lParam As Integer
        Public Property time As Integer
        Public Property ptx As Integer
        Public Property pty As Integer
    End Class

    Public Interface IVWindows
        Inherits IEnumerable
        ReadOnly Property Count As Short
        Default ReadOnly Property Item(Index As Short) As Window
        Function Add(Optional bstrCaption As Object = Nothing, Optional nFlags As Object = Nothing, Optional nType As Object = Nothing,
                     Optional nLeft As Object = Nothing, Optional nTop As Object = Nothing, Optional nWidth As Object = Nothing,
                     Optional nHeight As Object = Nothing, Optional bstrMergeID As Object = Nothing, Optional bstrMergeClass As Object = Nothing,
                     Optional nMergePosition As Object = Nothing) As Window
    End Interface

    ''' <summary>The application's windows, or the anchored windows of one drawing window.</summary>
    Public Class Windows
        Implements IVWindows
        Friend ReadOnly oApplication As Application
        Friend ReadOnly oParent As Window
        Friend ReadOnly colWindows As New List(Of Window)

        Friend Sub New(Application As Application, Parent As Window)
            oApplication = Application
            oParent = Parent
        End Sub

        Public ReadOnly Property Count As Short Implements IVWindows.Count
            Get
                Return CShort(colWindows.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Short) As Window Implements IVWindows.Item
            Get
                Return colWindows(Index - 1)
            End Get
        End Property

        ''' <summary>Opens an anchored add-in window (a plain form) beside the drawing window.</summary>
        Public Function Add(Optional bstrCaption As Object = Nothing, Optional nFlags As Object = Nothing, Optional nType As Object = Nothing,
                            Optional nLeft As Object = Nothing, Optional nTop As Object = Nothing, Optional nWidth As Object = Nothing,
                            Optional nHeight As Object = Nothing, Optional bstrMergeID As Object = Nothing, Optional bstrMergeClass As Object = Nothing,
                            Optional nMergePosition As Object = Nothing) As Window Implements IVWindows.Add
            Dim oDoc As Document = If(oParent Is Nothing, Nothing, oParent.Document)
            Dim oWin As New Window(oApplication, oParent, oDoc, VisWinTypes.visAnchorBarAddon, If(IsGiven(nFlags), CInt(nFlags), 0))
            If IsGiven(bstrCaption) Then oWin.Caption = CStr(bstrCaption)
            oWin.SetBounds(If(IsGiven(nLeft), CInt(nLeft), 0), If(IsGiven(nTop), CInt(nTop), 0),
                           If(IsGiven(nWidth), CInt(nWidth), 250), If(IsGiven(nHeight), CInt(nHeight), 400))
            colWindows.Add(oWin)
            oWin.ShowForm()
            Return oWin
        End Function

        Private Shared Function IsGiven(o As Object) As Boolean
            Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colWindows.ToList.GetEnumerator()
        End Function
    End Class

End Namespace
