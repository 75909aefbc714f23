''' <summary>
''' Base of the small user controls that draw their own frame in BorderColor.
''' </summary>
Public Class clsUserControl
    Private colBorderColor As Drawing.Color = Drawing.Color.Black

    Friend Property BorderColor As Drawing.Color
        Get
            BorderColor = colBorderColor
        End Get
        Set(value As Drawing.Color)
            colBorderColor = value
            ' The frames are painted by the derived controls' Paint handlers.
            Me.Invalidate(True)
        End Set
    End Property
End Class
