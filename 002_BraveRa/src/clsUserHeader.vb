Public Class clsUserHeader
#Region "Konstruktor"
    ''' <summary>
    ''' The caption's Text and ForeColor go to the inner label.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        lblText.Text = Me.Name
    End Sub
#End Region

#Region "Properties"
    Public Overrides Property Text() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal Value As String)
            lblText.Text = Value
        End Set
    End Property

    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return lblText.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            lblText.ForeColor = Value
        End Set
    End Property
#End Region


End Class
