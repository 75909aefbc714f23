Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports LORMEFENSetup

''' <summary>
''' The launcher's jobs, each through frmMain started as the program starts it (My.MyApplication) and clicked on its
''' own UI thread. The launcher reads LORMEFENSetup.ini and starts its files from the folder of its exe, here the
''' test output folder.
''' </summary>
Public Class frmMainTests
    Private Shared ReadOnly dir As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Private Shared ReadOnly ini As String = Path.Combine(dir, "LORMEFENSetup.ini")
    Private Shared ReadOnly started As String = Path.Combine(dir, "started.txt")

    Public Sub New()
        File.WriteAllText(ini, "[Parameter]" & vbCrLf & "ProgName=Atlas Setup-CD" & vbCrLf & "Remark=Zeile 1%crZeile 2" & vbCrLf)
        File.Delete(started)
        For Each b In {"32-Bit", "64-Bit"}
            If Directory.Exists(Path.Combine(dir, b)) Then Directory.Delete(Path.Combine(dir, b), True)
        Next
    End Sub

    <Fact>
    Public Sub StartScreen_ShowsTitleAndRemarkFromIni()
        Dim title = "", remark = "", linkColor As Color
        Run(Sub(f)
                title = f.Text : remark = f.lblText.Text : linkColor = f.llblExit.LinkColor
                f.Close()
            End Sub)
        Assert.Equal("Atlas Setup-CD", title)
        Assert.Equal("Zeile 1" & vbCrLf & "Zeile 2", remark)
        Assert.Equal(Color.FromArgb(0, 61, 122).ToArgb(), linkColor.ToArgb())
    End Sub

    <Fact>
    Public Sub StartScreen_WithoutIni_KeepsDesignerTexts()
        File.Delete(ini)
        Dim title = "", remark = ""
        Run(Sub(f)
                title = f.Text : remark = f.lblText.Text
                f.Close()
            End Sub)
        Assert.Equal("OBRODOR SoftwareAtlas 4.0 - Setup", title)
        Assert.Equal(New ComponentResourceManager(GetType(frmMain)).GetString("lblText.Text"), remark)
    End Sub

    <Theory>
    <InlineData("32-Bit")>
    <InlineData("64-Bit")>
    Public Sub SetupButton_StartsItsSetupAndCloses(bits As String)
        LaySetup("32-Bit") : LaySetup("64-Bit")
        Dim message = ""
        Dim f = Run(Sub(form) message = ClickAndCloseMessage(Sub() Raise(If(bits = "32-Bit", form.picBtn32Bit, form.picBtn64Bit), "OnClick", EventArgs.Empty)))
        Assert.Null(message)
        Assert.False(f.Visible)
        For i = 1 To 100
            If File.Exists(started) Then Exit For
            Thread.Sleep(100)
        Next
        Assert.EndsWith(bits & "/setup.exe", File.ReadAllText(started).Trim())
    End Sub

    <Fact>
    Public Sub SetupButton_MissingSetup_ShowsErrorAndStaysOpen()
        Dim message = "", stillOpen = False
        Run(Sub(f)
                message = ClickAndCloseMessage(Sub() Raise(f.picBtn64Bit, "OnClick", EventArgs.Empty))
                stillOpen = f.Visible
                f.Close()
            End Sub)
        Assert.True(stillOpen)
        Assert.StartsWith("Die Datei wurde nicht gefunden.", message)
        Assert.EndsWith("ErrFile: " & dir & "\64-Bit\setup.exe", message)
    End Sub

    ''' <summary>
    ''' The help and browse links hand a PDF or a folder to the desktop opener and keep the form open. Mono 6.8 looks the
    ''' opener up but doesn't run it, so there the launcher's message names the path it handed over.
    ''' </summary>
    <Theory>
    <InlineData("llblHelp", "\OBRODOR SoftwareAtlas 4.0 Hinweise zur Installation.pdf")>
    <InlineData("llblCDdurchsuchen", "")>
    Public Sub Link_OpensItsPathAndStaysOpen(link As String, relPath As String)
        Dim opener = Path.Combine(dir, "opener")
        Directory.CreateDirectory(opener)
        WriteScript(Path.Combine(opener, "xdg-open"), "echo ""$1"" > '" & started & "'")
        Environment.SetEnvironmentVariable("PATH", opener & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim message = "", stillOpen = False
        Run(Sub(f)
                Dim l = If(link = "llblHelp", f.llblHelp, f.llblCDdurchsuchen)
                message = ClickAndCloseMessage(Sub() Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(l.Links(0))))
                stillOpen = f.Visible
                f.Close()
            End Sub)
        Assert.True(stillOpen)
        Thread.Sleep(500)
        Dim handedOver = If(File.Exists(started), File.ReadAllText(started).Trim(), Mid(message, InStr(message, "ErrFile: ") + 9))
        Assert.Equal(dir & relPath, handedOver)
    End Sub

    <Fact>
    Public Sub ExitLink_Quits()
        Dim f = Run(Sub(form) Raise(form.llblExit, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(form.llblExit.Links(0))))
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub Buttons_SwapImagesOnHover()
        Dim seen As New List(Of Color)
        Run(Sub(f)
                For Each btn In {f.picBtn32Bit, f.picBtn64Bit}
                    Raise(btn, "OnMouseEnter", EventArgs.Empty)
                    seen.Add(CType(btn.Image, Bitmap).GetPixel(0, 0))
                    Raise(btn, "OnMouseLeave", EventArgs.Empty)
                    seen.Add(CType(btn.Image, Bitmap).GetPixel(0, 0))
                Next
                f.Close()
            End Sub)
        Dim res = Global.LORMEFENSetup.My.Resources.Resources.ResourceManager
        Assert.Equal({"BtnKlBlue2", "BtnKlBlue", "BtnKlOra2", "BtnKlOra"}.Select(Function(n) CType(res.GetObject(n), Bitmap).GetPixel(0, 0).ToArgb()),
                     seen.Select(Function(c) c.ToArgb()))
    End Sub

    ''' <summary>Starts the program's application object on a UI thread of its own, calls act once frmMain shows
    ''' and returns frmMain when the application has ended.</summary>
    Private Shared Function Run(act As Action(Of frmMain)) As frmMain
        Dim f As frmMain = Nothing
        Dim t As New Thread(Sub()
                                Dim onIdle As EventHandler = Nothing
                                onIdle = Sub()
                                             RemoveHandler Application.Idle, onIdle
                                             f = CType(Application.OpenForms(0), frmMain)
                                             act(f)
                                         End Sub
                                AddHandler Application.Idle, onIdle
                                Dim app As New Global.LORMEFENSetup.My.MyApplication
                                app.Run(New String() {})
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "the launcher did not end")
        Return f
    End Function

    ''' <summary>Does click; a message box it shows is closed, and its text returned (Nothing when none showed).</summary>
    Private Shared Function ClickAndCloseMessage(click As Action) As String
        Dim text As String = Nothing
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms
                                       If Not TypeOf box Is frmMain Then
                                           text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                           timer.Stop()
                                           box.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        click()
        timer.Stop()
        Return text
    End Function

    Private Shared Sub Raise(c As Control, onEvent As String, e As EventArgs)
        c.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Lays a setup that notes the path it was started as.</summary>
    Private Shared Sub LaySetup(bits As String)
        Directory.CreateDirectory(Path.Combine(dir, bits))
        WriteScript(Path.Combine(dir, bits, "setup.exe"), "echo ""$0"" > '" & started & "'")
    End Sub

    Private Shared Sub WriteScript(file As String, line As String)
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & line & vbLf)
        Process.Start(New ProcessStartInfo("chmod", "+x """ & file & """") With {.UseShellExecute = False}).WaitForExit()
    End Sub
End Class
