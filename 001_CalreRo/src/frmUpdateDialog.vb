Public Class frmUpdateDialog

    ' Set by clsCalreRo.RunUpdate before ShowDialog.
    Friend ProgramName As String
    Friend ProgramVersionText As String
    Friend InfoLinkURL As String
    Friend WithEvents oCalreRo As clsCalreRo

    Private Sub frmUpdateDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblVersion.Text = "Für " & ProgramName & " ist eine neue Version verfügbar:" & Environment.NewLine & ProgramVersionText
        llblInfo.Text = InfoLinkURL
    End Sub

    Private Sub llblInfo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblInfo.LinkClicked
        Process.Start(InfoLinkURL)
    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        btnDownload.Enabled = False
        oCalreRo.StartDownload()
        ' Nothing is downloading when the Save As dialog was cancelled: the user may try again.
        btnDownload.Enabled = Not oCalreRo.IsBusy
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If oCalreRo.IsBusy Then oCalreRo.CancelDownload()
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub oCalreRo_BeforeDownloadFile(strFilename As String) Handles oCalreRo.BeforeDownloadFile
        lblFile.Text = strFilename
        prgDownload.Value = 0
    End Sub

    Private Sub oCalreRo_LORMEFENDownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs) Handles oCalreRo.LORMEFENDownloadProgressChanged
        prgDownload.Value = e.ProgressPercentage
    End Sub

    Private Sub oCalreRo_LORMEFENDownloadComplete(sender As Object, success As Boolean) Handles oCalreRo.LORMEFENDownloadComplete
        If success Then
            prgDownload.Value = 100
            DialogResult = DialogResult.Yes
        Else
            lblFile.Text = "Der Download ist fehlgeschlagen."
            btnDownload.Enabled = True
        End If
    End Sub
End Class
