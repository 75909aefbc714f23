' Lines up the Button controls placed on this bar as one block, flush left or flush right, keeping
' their designed spacing. On load each child Button is wrapped with its design-time Left and added
' to a collection that tracks the block's leftmost and rightmost edges. AllocateButtons then
' repositions the buttons from those numbers. It runs again when ButtonAlignment is set, or on
' DoResize unless the alignment is left.
Option Compare Text

Public Class clsUserButtonBar
    ''' <summary>
    ''' Holds "left", "right" or the initial single space; the space matches no Case in
    ''' AllocateButtons, so buttons stay where designed until an alignment is set.
    ''' </summary>
    Private strBtnAlgin As String = " "
    Friend colButtons As New clsButtons

#Region "Konstruktoren"
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
#End Region


#Region "Properties"
    Public Overridable Property ButtonAlignment() As String
        Get
            Return strBtnAlgin
        End Get
        Set(ByVal Value As String)
            ' Option Compare Text makes these labels match any casing; any other value is ignored
            ' and keeps the current alignment.
            Select Case Value
                Case "Left", "left", "Right", "right"
                    strBtnAlgin = Value.ToLower
                    AllocateButtons()
                Case Else
            End Select
        End Set
    End Property
#End Region

#Region "Routinen"
    Private Sub AllocateButtons()
        Dim b As clsButtons.clsButton
        For Each b In colButtons
            Select Case strBtnAlgin
                Case "left"
                    b.btnOneButton.Left = b.intStdleft - colButtons.intMinLeft
                Case "right"
                    ' Example: buttons designed at Left 20 and 80, each 50 wide, give intMinLeft
                    ' 20 and InnerWidth 110; with Width 300 they move to 190 and 250, so the last
                    ' ends at 300, while left alignment puts them at 0 and 60.
                    b.btnOneButton.Left = Width - colButtons.InnerWidth + b.intStdleft - colButtons.intMinLeft
            End Select
        Next
    End Sub

    Public Overridable Sub DoResize()
        ' Needs a parent; stretches the bar to the parent's right edge so right-aligned buttons
        ' are recalculated against the new Width.
        Me.Width = Parent.Width - Left
        If strBtnAlgin = "left" Then
            Return
        End If
        Call AllocateButtons()
    End Sub

    Friend Sub clsUserButtonBar_Load(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles Me.Load
        'loads buttons within this control
        Dim co As System.Windows.Forms.Control
        For Each co In Me.Controls
            If TypeOf co Is System.Windows.Forms.Button Then
                Dim c As New clsButtons.clsButton(CType(co, System.Windows.Forms.Button))
                colButtons.Add(c)
            End If
        Next
        Call AllocateButtons()
    End Sub

#End Region

#Region "Klassen"
    Friend Class clsButtons
        Inherits System.Collections.CollectionBase
        Friend intMinLeft As Integer
        Friend intMaxRight As Integer

#Region "Konstruktor"
        Public Sub New()
            ' Start value above any likely Left so the first Add replaces it; intMaxRight starts
            ' at 0.
            intMinLeft = 99999
        End Sub
#End Region

#Region "Routinen"
        Public Sub Add(ByRef c As clsButton)
            If c.btnOneButton.Left < intMinLeft Then
                intMinLeft = c.btnOneButton.Left
            End If
            If c.btnOneButton.Left + c.btnOneButton.Width > intMaxRight Then
                intMaxRight = c.btnOneButton.Left + c.btnOneButton.Width
            End If
            List.Add(c)
        End Sub
#End Region

#Region "Properties"
        Friend ReadOnly Property InnerWidth() As Integer
            Get
                Return intMaxRight - intMinLeft
            End Get
        End Property
#End Region


#Region "Klasse"
        Friend Class clsButton
            Friend intStdleft As Integer
            Friend btnOneButton As Windows.Forms.Button
#Region "Konstruktor"

            Public Sub New(ByRef c As Windows.Forms.Button)
                btnOneButton = c
                intStdleft = c.Left
            End Sub
#End Region
        End Class
#End Region
    End Class
#End Region
End Class
