' Paints an etched separator: a gray line at y 7 and a white line just below at y 8, each as wide
' as the control, drawn again on every Paint.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Public Class clsUserSeparatorLine
	Inherits System.Windows.Forms.UserControl
	
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
	
	Private Sub clsUserLine_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawBottomLines()
	End Sub
	
	Private Sub DrawBottomLines()
		Dim grfCurrent As System.Drawing.Graphics
		Dim penColor As System.Drawing.Pen
        With Me
            penColor = New System.Drawing.Pen(System.Drawing.Color.Gray, 1)
            ' The Graphics comes from CreateGraphics rather than the paint arguments, so it and
            ' each pen are disposed here.
            grfCurrent = .CreateGraphics
            grfCurrent.DrawLine(penColor, 0, 7, Me.Width, 7)
            penColor.Dispose()
            penColor = New System.Drawing.Pen(System.Drawing.Color.White, 1)
            grfCurrent.DrawLine(penColor, 0, 8, Me.Width, 8)
            penColor.Dispose()
            grfCurrent.Dispose()
        End With
	End Sub
End Class
