''' <summary>
''' Drives a progress form with two bars, the main bar and a second bar, each with its own label.
''' SetProgress sets a bar's maximum, value and message and remembers the maximum per bar.
''' DoProgress adds to the current value and passes that remembered maximum back to SetProgress.
''' Reset clears one or both bars.
''' </summary>
Public Class frm_DualProgress
    Inherits frm_ProgressMaster

    Private intProgressMaxValue1 As Integer = 0
    Private intProgressMaxValue2 As Integer = 0

    Friend Overrides Sub SetProgress(ByVal intBar As enmBarNo, _
                            Optional ByVal intMaxValue As Integer = Nothing, _
                            Optional ByVal intValue As Integer = Nothing, _
                            Optional ByVal msg As String = "")

        On Error Resume Next
        Me.Visible = True

        Dim ProgressBar As ProgressBar
        Dim lblProgress As Label

        If intBar = enmBarNo.MainBar Then
            ProgressBar = ProgressBar1
            lblProgress = lblProgress1
            ' Stored even when 0 is passed, so a later DoProgress also passes 0 and the bar keeps
            ' its current Maximum.
            intProgressMaxValue1 = intMaxValue
        Else
            ProgressBar = ProgressBar2
            lblProgress = lblProgress2
            intProgressMaxValue2 = intMaxValue
        End If

        Me.Visible = True

        With ProgressBar
            ' For an Integer, Nothing is 0, so a maximum of 0 leaves the bar's Maximum unchanged.
            If intMaxValue <> Nothing Then .Maximum = intMaxValue
            ' A value outside Minimum..Maximum makes ProgressBar throw; On Error Resume Next skips
            ' it, so the bar keeps its value while the label still updates. Example: at Maximum 10
            ' and Value 10, DoProgress computes 11 and the bar stays at 10.
            .Value = intValue
        End With

        lblProgress.Text = msg
        Me.Refresh()

    End Sub

    Friend Overrides Sub DoProgress(ByVal intBar As enmBarNo, _
                            Optional ByVal intValue As Integer = 1, _
                            Optional ByVal msg As String = "")

        Dim intNewValue As Integer

        If intBar = enmBarNo.MainBar Then
            intNewValue = intValue + ProgressBar1.Value
            SetProgress(intBar, intProgressMaxValue1, intNewValue, msg)
        Else
            intNewValue = intValue + ProgressBar2.Value
            SetProgress(intBar, intProgressMaxValue2, intNewValue, msg)
        End If

    End Sub

    Friend Overrides Sub Reset(ByVal intBar As enmBarNo)

        If intBar = enmBarNo.MainBar Then
            intProgressMaxValue1 = 0
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = 0
            lblProgress1.Text = ""
        Else
            intProgressMaxValue2 = 0
            ProgressBar2.Value = 0
            ProgressBar2.Maximum = 0
            lblProgress2.Text = ""
        End If
        Me.Refresh()

    End Sub

    Friend Overrides Sub Reset()
        Me.Text = ""
        Reset(enmBarNo.MainBar)
        Reset(enmBarNo.SecondBar)
    End Sub

    Private Sub frm_DualProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
