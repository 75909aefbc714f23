''' <summary>
''' Selection list with caption for a shape field; the field binds ComboBox to its value table.
''' </summary>
Partial Friend Class clsUserMainCombobox
    Inherits clsUserMainFormControl

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The list sits below the caption line when the caption is on top, else at intControlPosLeft.
    ''' </summary>
    Friend Overrides Sub ResizeMe()
        With Me.ComboBox
            If Me.CaptionPos = enmPosition.top Then
                .Left = 0
                .Top = Me.lblLine.Top + Me.lblLine.Height
            Else
                .Left = Me.intControlPosLeft
                .Top = 0
            End If
            .Width = Me.Width - .Left
        End With
    End Sub

    Private Sub clsUserMainCombobox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeMe()
    End Sub
End Class
