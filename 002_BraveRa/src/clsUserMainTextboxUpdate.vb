' Lays out a border label, TextBox1 and btnUpdate whenever the control resizes, and re-raises
' btnUpdate clicks as event_ButtonClick. With a top caption, the border spans the full width from
' lblLine's top. Otherwise it starts at intControlPosLeft and stops one pixel above the button's
' height. The textbox then sits inside the border.
Partial Friend Class clsUserMainTextboxUpdate
    Inherits clsUserMainTextbox

    Public Event event_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Friend Overrides Sub ResizeMe()
        ' The base part is laid out before the button exists.
        If btnUpdate Is Nothing Then Exit Sub
        With Me
            If .CaptionPos = enmPosition.top Then
                With Me.lblBorder
                    .Left = 0
                    .Top = Me.lblLine.Top
                    .Width = Me.Width - .Left
                End With
            Else
                With Me.lblBorder
                    .Left = Me.intControlPosLeft
                    .Height = Me.Height - Me.btnUpdate.Height - 1
                    .Top = 0
                    .Width = Me.Width - .Left
                End With
            End If

            With Me.TextBox1
                .Left = Me.lblBorder.Left + Me.intPaddingLeft
                .Width = Me.lblBorder.Width - Me.intPaddingLeft - 1
                .Top = Me.lblBorder.Top + 2
                .Height = Me.lblBorder.Height - 3
            End With
            ' Right-aligns the button inside the border. For example, border left 50, width 150
            ' and button width 20 give left 179.
            Me.btnUpdate.Left = Me.lblBorder.Left + Me.lblBorder.Width - Me.btnUpdate.Width - 1
        End With
    End Sub

    Private Sub clsUserMainTextboxUpdate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.ResizeMe()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' The sender passed on is the button, not this control.
        RaiseEvent event_ButtonClick(sender, e)
    End Sub
End Class
