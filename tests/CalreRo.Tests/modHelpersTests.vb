' N6: a running program is found by its file and can be ended.
Public Class modHelpersTests

    <Fact>
    Public Sub RunningProgramIsFoundByItsFullPathAndKilled()
        ' A copy of sleep under its own path, so no other program of the machine fits.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        File.Copy("/bin/sleep", strFile)
        Process.Start("chmod", "+x " & strFile).WaitForExit()
        Dim prc As Process = Process.Start(strFile, "30")
        Try
            Threading.Thread.Sleep(300)
            Assert.True(modHelpers.IsAppRunning(strFile, True))
            Assert.False(modHelpers.IsAppRunning(strFile & "x", True))
            modHelpers.AppRunning(strFile, True, modHelpers.eActionState.DoKill)
            Assert.True(prc.WaitForExit(5000))
            Assert.False(modHelpers.IsAppRunning(strFile, True))
        Finally
            If Not prc.HasExited Then prc.Kill()
            File.Delete(strFile)
        End Try
    End Sub

End Class
