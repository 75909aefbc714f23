''' <summary>
''' Control whose Text property reads and writes the inner label, which initially shows the
''' control's Name.
''' </summary>
Public Class clsUserSeparatorLineLabel

    Sub New()


        InitializeComponent()
        lblText.Text = Me.Name

    End Sub

    Public Overrides Property Text As String
        Get
            Return lblText.Text
        End Get
        Set(value As String)
            lblText.Text = value
        End Set
    End Property

End Class
