''' <summary>
''' Label that LocalizeForm leaves alone (it translates only its listed control types). Until Text
''' is set it shows the design text held in Tag.
''' </summary>
Public Class clsUserNotTranslLabel
    Private blnTextSet As Boolean = False

    Public Overrides Property Text() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal Value As String)
            blnTextSet = True
            lblText.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' An AutoSize instance takes the size of the text it shows, the design text before Load.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
        Return TextRenderer.MeasureText(ShownText(), Me.Font) + Me.Padding.Size
    End Function

    Private Function ShownText() As String
        If Not blnTextSet AndAlso Me.Tag IsNot Nothing Then Return Me.Tag.ToString
        Return lblText.Text
    End Function

    Private Sub clsUserNotTranslLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblText.Text = ShownText()
    End Sub

    ''' <summary>
    ''' A click gives this control the focus, so its KeyDown event gets the keys typed next.
    ''' </summary>
    Private Sub lblText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblText.Click
        Me.Select()
    End Sub
End Class
