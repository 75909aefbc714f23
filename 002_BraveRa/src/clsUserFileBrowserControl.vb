''' <summary>
''' Combines a path text box with a browse button that opens a file dialog and writes the chosen
''' file name into the text box, readable through strFile. Filter, InitialDirectory and FilterIndex
''' pass straight through to the dialog. The text box's background colour from construction is
''' restored on every browse click and every text change, undoing any colour set meanwhile.
''' </summary>
Public Class clsUserFileBrowserControl
    Private openFileDialog1 As New Windows.Forms.OpenFileDialog
    Private cStdBackColor As Color
#Region "Konstruktor"
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        openFileDialog1.InitialDirectory = "C:\"
        openFileDialog1.Filter = "All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        ' After the dialog closes, the current directory is put back to what it was before it
        ' opened.
        openFileDialog1.RestoreDirectory = True
        ' Taken after InitializeComponent, so it is the designer's colour.
        cStdBackColor = txtFullPath.BackColor
    End Sub
#End Region

#Region "Property-Routinen"
    Friend Property strFile() As String
        Get
            Return txtFullPath.Text
        End Get
        Set(ByVal Value As String)
            txtFullPath.Text = Value
        End Set
    End Property

    Friend Property Filter() As String
        Get
            Return openFileDialog1.Filter
        End Get
        Set(ByVal Value As String)
            Try
                ' OpenFileDialog rejects a string not made of description|pattern pairs; the error
                ' is shown in a message box and the previous filter stays.
                openFileDialog1.Filter = Value
            Catch Except As System.Exception
                MessageBox.Show(Except.ToString)
            End Try
        End Set
    End Property

    Friend Property InitialDirectory() As String
        Get
            Return openFileDialog1.InitialDirectory
        End Get
        Set(ByVal Value As String)
            openFileDialog1.InitialDirectory = Value
        End Set
    End Property

    Friend Property FilterIndex() As Integer

        Get
            Return openFileDialog1.FilterIndex
        End Get
        Set(ByVal Value As Integer)
            ' The dialog counts filters from 1, so 1 selects the first pair.
            openFileDialog1.FilterIndex = Value

        End Set
    End Property
#End Region

    Private Sub clsUserFileBrowserrControl_Load(ByVal sender As Object, _
            ByVal e As EventArgs) _
            Handles Me.Load
        With txtFullPath
            .Left = 0
            .Top = 0
            ' The text box fills the full height and the width left beside the browse button.
            .Width = Me.Width - btnBrowse.Width
            .Height = Me.Height
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnBrowse.Click
        txtFullPath.BackColor = cStdBackColor

        If (openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Try
                strFile = openFileDialog1.FileName
            Catch Except As System.Exception
            End Try
        End If
    End Sub

    Private Sub txtFullPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullPath.TextChanged
        'Rücksetzen Hintergrundfarbe:
        txtFullPath.BackColor = cStdBackColor
    End Sub
End Class
