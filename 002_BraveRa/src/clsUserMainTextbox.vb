''' <summary>
''' Text field with caption for a shape field: a framed TextBox beside or below the caption.
''' </summary>
Partial Friend Class clsUserMainTextbox
    Inherits clsUserMainFormControl

    Friend intPaddingLeft As Integer = 3 ' gap between frame and text

    Public Event event_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event event_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event event_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event event_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Overrides Property Text() As String
        Get
            Return Me.TextBox1.Text
        End Get
        Set(ByVal Value As String)
            Me.TextBox1.Text = Value
        End Set
    End Property

    Friend Property multiline() As Boolean
        Get
            Return Me.TextBox1.Multiline
        End Get
        Set(ByVal Value As Boolean)
            Me.TextBox1.Multiline = Value
            ResizeMe()
        End Set
    End Property

    ''' <summary>
    ''' With the caption on top the frame starts at the caption line, otherwise at
    ''' intControlPosLeft; the text sits intPaddingLeft inside the frame.
    ''' </summary>
    Friend Overrides Sub ResizeMe()
        If Me.CaptionPos = enmPosition.top Then
            With Me.lblBorder
                .Left = 0
                .Top = Me.lblLine.Top
                .Height = Me.Height - .Top
                .Width = Me.Width
            End With
        Else
            With Me.lblBorder
                .Left = Me.intControlPosLeft
                .Top = 0
                .Height = Me.Height
                .Width = Me.Width - .Left
            End With
        End If

        With Me.TextBox1
            .Left = Me.lblBorder.Left + Me.intPaddingLeft
            .Width = Me.lblBorder.Width - Me.intPaddingLeft - 1
            .Top = Me.lblBorder.Top + 2
            .Height = Me.lblBorder.Height - 3
        End With
    End Sub

    Private Sub clsUserMainTextbox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeMe()
    End Sub

    Private Sub lblBorder_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblBorder.Paint
        Dim p As New Pen(BorderColor, 1)
        ' The one-pixel pen draws on the right and bottom edges, so one is taken off each size.
        e.Graphics.DrawRectangle(p, New Rectangle(0, 0, lblBorder.Width - 1, lblBorder.Height - 1))
        p.Dispose()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        RaiseEvent event_GotFocus(Me, e)
    End Sub

    ''' <summary>
    ''' Text written while the field is still being filled (blnInitInProgress) is no edit.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If Not blnInitInProgress Then RaiseEvent event_TextChanged(Me, e)
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        RaiseEvent event_LostFocus(Me, e)
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        RaiseEvent event_KeyDown(Me, e)
    End Sub
End Class
