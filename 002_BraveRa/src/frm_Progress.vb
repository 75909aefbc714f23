''' <summary>
''' Single-bar progress dialog; the one-bar counterpart of frm_DualProgress.
''' </summary>
Public Class frm_Progress
    Inherits frm_ProgressMaster

    Private intProgressMaxValue As Integer = 0

    ''' <summary>
    ''' Changes only the message; the bar stays where it is.
    ''' </summary>
    Friend Overrides Sub SetProgress(ByVal msg As String)
        Me.Visible = True
        lblProgress.Text = msg
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A maximum of 0 leaves the bar's Maximum unchanged, but 0 is still stored as the remembered
    ''' maximum, as in frm_DualProgress.
    ''' </summary>
    Friend Overrides Sub SetProgress(Optional ByVal intMaxValue As Integer = 0, _
                                     Optional ByVal intValue As Integer = 0, _
                                     Optional ByVal msg As String = "")

        ' A value outside 0 to Maximum makes ProgressBar.Value throw. The error is skipped, so the
        ' bar keeps its old position while the label text still updates.
        On Error Resume Next
        Me.Visible = True
        intProgressMaxValue = intMaxValue

        With ProgressBar1
            If intMaxValue <> 0 Then .Maximum = intMaxValue
            .Value = intValue
        End With

        lblProgress.Text = msg
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Advances the bar by intValue, which defaults to 1. A step past the maximum leaves the bar
    ''' where it was.
    ''' </summary>
    Friend Overrides Sub DoProgress(Optional ByVal intValue As Integer = 1, Optional ByVal msg As String = "")
        SetProgress(intProgressMaxValue, ProgressBar1.Value + intValue, msg)
    End Sub

    ''' <summary>
    ''' Also clears the window title, not just the bar.
    ''' </summary>
    Friend Overrides Sub Reset()
        Me.Text = ""
        intProgressMaxValue = 0
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = 0
        lblProgress.Text = ""
        Me.Refresh()
    End Sub
End Class
