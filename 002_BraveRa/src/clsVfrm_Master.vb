' Embeds a Windows Forms form in a child window of a Visio main window and passes on that window's
' close event. The constructor stores the main window and document, then calls Initialize.
' Initialize creates the child window, lets subclasses create and embed their form, and starts a
' timer. On each tick, if the window is in one particular state and the left mouse button is up,
' the state is set to another value. Close stops the timer before closing the child window.
Option Compare Text
Imports Visio = Microsoft.Office.Interop.Visio

Public Class clsVfrm_Master
    Friend oVisWinMain As Visio.Window
    Friend WithEvents oDoc As clsDocument
    Friend oForm As frm_Vfrm_Master
    Friend WithEvents ovWin As Visio.Window

    <CLSCompliant(False)>
    Public Event BeforeWindowClosed(ByVal Window As Visio.Window)

    Friend WithEvents timCheckWindowStatus As New System.Windows.Forms.Timer
    Friend intWidth As Integer = 250
    Friend intHeight As Integer = 150


    '----------
    'Constructor
    Friend Sub New(ByRef vwinMainWindow As Visio.Window, ByRef Doc As clsDocument)

        oVisWinMain = vwinMainWindow
        oDoc = Doc
        Call Initialize()
    End Sub

    Friend Sub Close()
        timCheckWindowStatus.Stop()
        timCheckWindowStatus.Dispose()
        oForm = Nothing
        ' The timer is already stopped at this point, so no tick reads ovWin after it closes.
        ovWin.Close()
    End Sub

    Friend Overridable Sub Initialize()
        ovWin = CreateWindow()
        CreateNewFormInWindow()
        With timCheckWindowStatus
            ' Polls every 100 ms until Close is called.
            .Interval = 100
            .Enabled = True
        End With
    End Sub

    Friend Overridable Sub CreateNewFormInWindow()
    End Sub

    Friend Overridable Function CreateWindow() As Visio.Window
        CreateWindow = Me.oVisWinMain.Windows.Add(, 134217760, , , ,
                                                  intWidth,
                                                  intHeight)
    End Function
    Private Sub timCheckWindowStatus_Tick(sender As Object, e As EventArgs) Handles timCheckWindowStatus.Tick
        On Error Resume Next
        If Me.ovWin.WindowState.ToString = "134217744" Then

            ' A nonzero result means the button is down, so the state change waits for a later
            ' tick.
            If modKeyboardAndMouseHandling.GetAsyncKeyState(System.Windows.Forms.Keys.LButton) = 0 Then
                Me.ovWin.WindowState = 134217760
            End If
        End If
    End Sub

    Friend Overridable Sub Localize()
        Call oForm.Localize()
    End Sub

    Friend Sub LoadForm(ByRef frm As System.Windows.Forms.Form, ByRef hWndParent As Integer)
        On Error Resume Next
        ' Errors are ignored, so a failed reparent goes unreported.
        Win32API.SetParent(frm.Handle.ToInt32, hWndParent)
    End Sub

    Friend Sub ShowForm(ByRef frm As System.Windows.Forms.Form)
        On Error GoTo L0
        Win32API.ShowWindow(frm.Handle.ToInt32, 5)

L0:
    End Sub

    Friend Sub HideForm(ByRef frm As System.Windows.Forms.Form)
        On Error GoTo L0
        Win32API.ShowWindow(frm.Handle.ToInt32, 0)

L0:
    End Sub


    Private Sub ovWin_BeforeWindowClosed(ByVal Window As Visio.Window) Handles ovWin.BeforeWindowClosed
        ' Passes on the Visio event so owners need not handle ovWin themselves.
        RaiseEvent BeforeWindowClosed(Window)
    End Sub
End Class
