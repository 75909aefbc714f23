' Puts TextBox1 inside a label that paints a one-pixel frame in BorderColor, and exposes the inner
' text as Text. Setting locked makes the KeyPress handler swallow typed characters. ResizeControls
' fits both controls to the control's size when it loads.
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Partial Class clsUserText
	Inherits clsUserControl

	Private _blnLocked As Boolean = False
	
	Private Sub clsUserText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.ResizeControls()
	End Sub
	
	Private Sub lblBorder_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblBorder.Paint
		Dim graphControl As System.Drawing.Graphics : graphControl = e.Graphics
		Dim myPen As System.Drawing.Pen : myPen = New System.Drawing.Pen(Me.BorderColor, 1)
		
		With Me.lblBorder
			' A one-pixel pen covers the end coordinates, so a 100-pixel-wide label gets edges at
			' x 0 and 99.
			graphControl.DrawRectangle(myPen, New System.Drawing.Rectangle(0, 0, .Width - 1, .Height - 1))
		End With
		
		myPen.Dispose()
	End Sub
	
	Public Overrides Property Text() As String
		Get
			Return Me.TextBox1.Text
		End Get
		Set(ByVal Value As String)
			Me.TextBox1.Text = Value
		End Set
	End Property
	
	Friend Property locked() As Boolean
		Get
            locked = _blnLocked
		End Get
		Set(ByVal Value As Boolean)
			_blnLocked = Value
		End Set
	End Property

    Friend Property multiline() As Boolean
        Get
            Return Me.TextBox1.Multiline
        End Get
        Set(ByVal Value As Boolean)
            With Me
                .TextBox1.Multiline = Value
                If Not Value Then
                    ' For a single line, the frame shrinks to the textbox height plus one pixel
                    ' above and below.
                    .lblBorder.Height = .TextBox1.Height + 2
                End If
            End With
        End Set
    End Property

	Private Sub ResizeControls()
		With Me.TextBox1
			.Left = 1
			.Top = 1
			' Leaves a one-pixel strip on each side for the frame.
			.Width = Me.Width - 2
			.Height = Me.Height - 2
			.BackColor = Me.BackColor
		End With
		With Me.lblBorder
			.Left = 0
			.Top = 0
	
			.Width = Me.Width
			.Height = Me.Height
		End With
	End Sub
	
	Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
		If Me.locked Then
			e.Handled = True
		End If
	End Sub
End Class
