Option Strict On
Imports Microsoft.Office.Interop

Module Win32API
#Region "Globale Konstanten"
    '
    ' Constants that Define Window Styles
    '
    Friend Const WS_CHILD As Integer = 1073741824
    '
    ' Constants that Define Other Window Longs
    '
    Friend Const GWL_STYLE As Short = -16
    Friend Const GWL_EXSTYLE As Short = -20
    '
    ' Constants that Define Show Styles
    '
    Friend Const SW_SHOW As Short = 5
    Friend Const SW_HIDE As Short = 0

#End Region

#Region "Globale RECT-Structure"
    '
    ' Structure used to store information about rectangles
    '
    Friend Structure RECT
        Dim Left As Long
        Dim Top As Long
        Dim Right As Long
        Dim Bottom As Long
    End Structure
#End Region

#Region "Deklaration Funktionen"
    ''
    '' Function to set the style into a Visio Window - used to hide it
    ''
    Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Long, ByVal nIndex As Long, ByVal dwNewLong As Long) As Integer

    '
    ' Function to set the Parent of the VB form (Specified by hWndChild) to the Parent specified by hWndNewParent
    '
    Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    '
    ' Function to show/Hide a window (the VB form)
    '
    Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
    '
    ' Function used to get the window position/rect from Windows
    '
    Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As Long, ByVal nIndex As Long) As Long
    '
    ' Function used to get a handle of a Windows from a screen coordinate
    '
    Declare Function WindowFromPoint Lib "user32" (ByVal xPoint As Integer, ByVal yPoint As Integer) _
        As IntPtr
    '
    ' Function used to get the rectangle of a Window knowing a handle to it
    '
    Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Long, ByVal lpRect As RECT) As Long
    '
    ' Function used to set the focus wait - you can have only one application that has the focus
    ' and that will receive your mouse and keyboard messages
    '
    Declare Function SetFocusWnd Lib "user32.dll" Alias "SetFocus" (ByVal hwnd As Long) As Long

#End Region

#Region "Hilfsfunktionen"
    ''' <summary>
    ''' Opens a docked child window of the given drawing window and moves the form into it. The last
    ''' three Add arguments are top 0, width 320 and height 800; the flag value is passed through as
    ''' it stands.
    ''' </summary>
    Friend Function ShowFormInWindow(ByRef frm As frm_LORMEFENMain, ByRef VisActWindow As Visio.Window) As Visio.Window
        Dim ShapesWnd As Visio.Window

        ShapesWnd = CType(VisActWindow.Windows, Visio.IVWindows).Add(, 134217728, , , 0, 320, 800)
        ShapesWnd.Caption = strAppTitle
        ' SetParent runs before ShowWindow so the form is shown inside the Visio window rather
        ' than as its own top-level window. Both handles are passed as 32-bit values to match the
        ' Integer parameters.
        SetParent(frm.Handle.ToInt32, ShapesWnd.WindowHandle32)
        ShowWindow(frm.Handle.ToInt32, SW_SHOW)
        Dim lngLeft As Integer, lngTop As Integer, lngRight As Integer, lngBottom As Integer
        ' The third and fourth values become the form's width and height, so the form covers the
        ' whole window.
        ShapesWnd.GetWindowRect(lngLeft, lngTop, lngRight, lngBottom)
        frm.Width = lngRight
        frm.Height = lngBottom
        ' The window is made visible only after the form has been parented and sized.
        ShapesWnd.WindowState = Visio.VisWindowStates.visWSVisible

        Return ShapesWnd

    End Function
    ''' <summary>
    ''' Same steps as ShowFormInWindow, but Add gets no height argument and the form is not sized to
    ''' the window.
    ''' </summary>
    Friend Function ShowFormInWindow_old(ByRef frm As frm_LORMEFENMain, ByRef VisActWindow As Visio.Window) As Visio.Window
        Dim ShapesWnd As Visio.Window

        ShapesWnd = CType(VisActWindow.Windows, Visio.IVWindows).Add(, 134217728, , , 0, 320)
        ShapesWnd.Caption = strAppTitle
        SetParent(frm.Handle.ToInt32, ShapesWnd.WindowHandle32)
        ShowWindow(frm.Handle.ToInt32, SW_SHOW)
        ShapesWnd.WindowState = Visio.VisWindowStates.visWSVisible

        Return ShapesWnd

    End Function

#End Region

End Module
