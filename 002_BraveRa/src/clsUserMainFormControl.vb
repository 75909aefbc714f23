''' <summary>
''' A captioned control that pairs a caption label with a line label, holds links to a master shape
''' and a related shape, and selects the master shape when the caption is double-clicked. The
''' constructor sets the first layout from intMinHeight. Setting CaptionPos hides the line for a top
''' caption and shows it otherwise, then calls ResizeMe. ResizeMe does nothing here, so derived
''' classes override it to lay the control out. BorderColor is stored and is shown only as the line
''' label's back colour.
''' </summary>
Friend Class clsUserMainFormControl
    Private strCaptionPos As enmPosition
    Friend intControlPosLeft As Integer = 90
    Friend intMinHeight As Integer = 19 ' Minimum Controlhight if empty Text
    Private oRelatedMasterShape As clsShape
    Private oRelatedShape As clsShape
    Private colBorderColor As Drawing.Color = Drawing.Color.Black
    Friend blnInitInProgress As Boolean = True ' To indicate when something happens if it is in init

    Public Sub New()
        InitializeComponent()
        ' With intMinHeight at 19, the line goes at top 18, the last row of a control of minimum
        ' height.
        lblLine.Top = intMinHeight - 1
        ' This puts the caption's bottom edge on intMinHeight, so a caption 13 pixels high starts
        ' at top 6.
        lblCaption.Top = intMinHeight - lblCaption.Height
    End Sub

    Friend Property Caption As String
        Get
            Caption = lblCaption.Text
        End Get
        Set(value As String)
            lblCaption.Text = value
        End Set
    End Property

    Friend Shadows Property Height As Integer
        Get
            Height = MyBase.Height
        End Get
        Set(value As Integer)
            MyBase.Height = value
        End Set
    End Property

    Friend Property BorderColor As Drawing.Color
        Get
            BorderColor = colBorderColor
        End Get
        Set(value As Drawing.Color)
            colBorderColor = value
            ' The colour shows only through the line, so it is not visible while a top caption
            ' hides the line.
            lblLine.BackColor = colBorderColor
        End Set
    End Property

    Friend Shadows Property Width As Integer
        Get
            Width = MyBase.Width
        End Get
        Set(value As Integer)
            MyBase.Width = value
        End Set
    End Property

    Friend Property CaptionPos As enmPosition
        Get
            CaptionPos = strCaptionPos
        End Get
        Set(value As enmPosition)
            strCaptionPos = value
            With lblLine
                If value = enmPosition.top Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With
            ' ResizeMe runs after the line's visibility is set, so an override can lay the control
            ' out for the new visibility.
            ResizeMe()
        End Set
    End Property

    Friend Property IsRelated As Boolean ' Shows if this is related to an other shape (Prp, par)
        Get
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Friend Property ConnectedMasterShape As clsShape
        Get
            If oRelatedMasterShape IsNot Nothing Then
                ConnectedMasterShape = oRelatedMasterShape
            Else
                ConnectedMasterShape = Nothing
            End If
        End Get
        Set(value As clsShape)
            oRelatedMasterShape = value
        End Set
    End Property

    Friend Property ConnectedShape As clsShape
        Get
            If oRelatedShape IsNot Nothing Then
                ConnectedShape = oRelatedShape
            Else
                ConnectedShape = Nothing
            End If
        End Get
        Set(value As clsShape)
            oRelatedShape = value
        End Set
    End Property

    Friend Overridable Sub ResizeMe()
        ' Resize and reposition this control
        ' is overriden by classes which inherit this
    End Sub

    ''' <summary>
    ''' Selection goes through the master shape's oDoc.oProject, and nothing happens when no master
    ''' shape is connected.
    ''' </summary>
    Private Sub lblCaption_DoubleClick(sender As Object, e As EventArgs) Handles lblCaption.DoubleClick
        ' Select the related Shape
        If ConnectedMasterShape IsNot Nothing Then ConnectedMasterShape.oDoc.oProject.SelectShape(ConnectedMasterShape)
    End Sub
End Class
