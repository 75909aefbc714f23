Imports LORMEFENSetup

''' <summary>modINI's rules, on a real ini file through the kernel32 stand-in.</summary>
Public Class modINITests
    Implements IDisposable
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini")

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub LineBreaks_AreStoredAsPercentCr_AndReadBack()
        modINI.WriteIniString(file, "Parameter", "Remark", "alt")
        modINI.WriteIniString(file, "Parameter", "Remark", "Zeile 1" & vbCrLf & "Zeile 2")
        modINI.WriteIniString(file, "Weitere", "Remark", "x")

        Assert.Equal("[Parameter]|Remark=Zeile 1%crZeile 2|[Weitere]|Remark=x", String.Join("|", IO.File.ReadAllLines(file)))
        Assert.Equal("Zeile 1" & vbCrLf & "Zeile 2", modINI.ReadIniString(file, "parameter", "REMARK", "Vorgabe"))
    End Sub

    <Fact>
    Public Sub MissingFileOrKey_GiveTheDefault_EmptyValueGivesEmpty()
        Assert.Equal("Vorgabe", modINI.ReadIniString(file, "Parameter", "ProgName", "Vorgabe"))
        IO.File.WriteAllText(file, "[Parameter]" & vbCrLf & "Remark=" & vbCrLf)
        Assert.Equal("Vorgabe", modINI.ReadIniString(file, "Parameter", "ProgName", "Vorgabe"))
        Assert.Equal("Vorgabe", modINI.ReadIniString(file, "Andere", "Remark", "Vorgabe"))
        Assert.Equal("", modINI.ReadIniString(file, "Parameter", "Remark", "Vorgabe"))
    End Sub
End Class
