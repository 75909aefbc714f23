Option Compare Text
Friend Module modKeyboardAndMouseHandling
    Public Const KeyPressed As Integer = -32767

    Friend Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As Integer)

    Friend Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Long) As Integer
    Friend Const VK_LBUTTON As Integer = &H1
    Friend Const VK_RBUTTON As Integer = &H2
    Friend Const VK_MBUTTON As Integer = &H4
    Private Const MOUSEEVENTF_MOVE As Integer = &H1
    Private Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Private Const MOUSEEVENTF_LEFTUP As Integer = &H4
    Private Const MOUSEEVENTF_RIGHTDOWN As Integer = &H8
    Private Const MOUSEEVENTF_RIGHTUP As Integer = &H10
    Private Const MOUSEEVENTF_MIDDLEDOWN As Integer = &H20
    Private Const MOUSEEVENTF_MIDDLEUP As Integer = &H40
    Private Const MOUSEEVENTF_ABSOLUTE As Integer = &H8000

    Public Sub Mouseclick(Optional Button As String = "left")
        Select Case Button
            Case "left"
                mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
                mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
            Case "middle"
                mouse_event(MOUSEEVENTF_MIDDLEDOWN, 0, 0, 0, 0)
                mouse_event(MOUSEEVENTF_MIDDLEUP, 0, 0, 0, 0)
            Case "right"
                mouse_event(MOUSEEVENTF_RIGHTDOWN, 0, 0, 0, 0)
                mouse_event(MOUSEEVENTF_RIGHTUP, 0, 0, 0, 0)
        End Select

    End Sub
End Module
