Public Class frmMainForm
    Inherits Form

    ' Filled from the command line: CalreRo.exe <url> <architecture> <key> <installedVersion> <manual>
    ' (url may hold "[architecture]"; architecture = Any|x64|x86; manual = True|False = semi-automatic check).
    Friend enmFileType As clsCalreRo.enmFileType
    Friend blnHalbAuto As Boolean = True
    Friend strKey As String = ""
    Friend verActiveVersion As Version = My.Application.Info.Version

    Private Sub frmMainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim args = My.Application.CommandLineArgs
        Dim strURL As String = My.Settings.UpdateURL
        If args.Count = 5 Then
            strURL = args(0)
            enmFileType = [Enum].Parse(GetType(clsCalreRo.enmFileType), args(1))
            strKey = args(2)
            verActiveVersion = New Version(args(3))
            blnHalbAuto = CBool(args(4))
        End If

        Dim oCalreRo As New clsCalreRo(Me, strURL)
        If oCalreRo.UpdatesAvailable() Then oCalreRo.RunUpdate()
        Close()
    End Sub
End Class
