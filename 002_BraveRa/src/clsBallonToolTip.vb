''' <summary>
''' Balloon help shown under a control, found by its window handle. Built on the WinForms ToolTip,
''' so it also works where no Win32 tooltip window exists.
''' </summary>
Public Class clsBallonToolTip
    ''' <summary>
    ''' 0, the default, is the plain rectangular tip.
    ''' </summary>
    Public Enum ttStyleEnum
        TTBalloon = 1
    End Enum

    ''' <summary>
    ''' Values match System.Windows.Forms.ToolTipIcon; 0, the default, shows no icon.
    ''' </summary>
    Public Enum ttIconType
        TTIconInfo = 1
    End Enum

    Private oToolTip As ToolTip
    Private oControl As Control

    Friend Property Style As ttStyleEnum
    Friend Property Icon As ttIconType
    Friend Property Title As String = ""
    Friend Property TipText As String = ""
    ''' <summary>
    ''' True shows the tip only through Show; False also shows it when the mouse rests on the control.
    ''' </summary>
    Friend Property PopupOnDemand As Boolean = False

    ''' <summary>
    ''' Replaces any tip created before. A handle that belongs to no control of this program makes
    ''' no tip.
    ''' </summary>
    Friend Sub CreateToolTip(ByVal hWnd As Integer)
        Destroy()
        oControl = Control.FromHandle(New IntPtr(hWnd))
        If oControl Is Nothing Then Exit Sub
        oToolTip = New ToolTip
        With oToolTip
            .IsBalloon = (Style = ttStyleEnum.TTBalloon)
            .ToolTipTitle = Title
            .ToolTipIcon = CType(Icon, ToolTipIcon)
            If Not PopupOnDemand Then .SetToolTip(oControl, TipText)
        End With
    End Sub

    ''' <summary>
    ''' x and y are relative to the control's top left corner.
    ''' </summary>
    Friend Sub Show(ByVal x As Integer, ByVal y As Integer, ByVal hWnd As Integer)
        If oToolTip Is Nothing Then CreateToolTip(hWnd)
        If oToolTip Is Nothing Then Exit Sub
        oToolTip.Show(TipText, oControl, x, y)
    End Sub

    Friend Sub Destroy()
        If oToolTip Is Nothing Then Exit Sub
        Try
            If Not oControl.IsDisposed Then oToolTip.Hide(oControl)
            oToolTip.Dispose()
        Catch ex As Exception
        End Try
        oToolTip = Nothing
        oControl = Nothing
    End Sub
End Class
