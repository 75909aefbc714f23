Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports CalreRo

' Runs the update checker against the update server stand-in (stubs/updateserver), copied to a temporary folder
' with its URLs moved to a free port and served there by python3's http.server.
Public Class clsCalreRoTests
    Implements IDisposable

    Private ReadOnly intPort As Integer = FreePort()
    Private ReadOnly strServed As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly strTarget As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly prcServer As Process
    Private ReadOnly oldContext As SynchronizationContext = SynchronizationContext.Current

    Public Sub New()
        Dim strStubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/updateserver"))
        For Each strFile In Directory.GetFiles(strStubs, "*", SearchOption.AllDirectories)
            Dim strCopy = strServed & strFile.Substring(strStubs.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strCopy))
            File.WriteAllText(strCopy, File.ReadAllText(strFile).Replace("127.0.0.1:8765", "127.0.0.1:" & intPort))
        Next
        Directory.CreateDirectory(strTarget)
        prcServer = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & intPort & " --directory """ & strServed & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        prcServer.BeginOutputReadLine()
        prcServer.BeginErrorReadLine()
        For i = 1 To 100
            Try
                Using oClient As New TcpClient("127.0.0.1", intPort)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ' The WebClient's events come back through the message loop, as in the program.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SynchronizationContext.SetSynchronizationContext(oldContext)
        prcServer.Kill()
        Directory.Delete(strServed, True)
        Directory.Delete(strTarget, True)
    End Sub

    Private Shared Function FreePort() As Integer
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        FreePort = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
    End Function

    ' The checker as frmMainForm creates it from the command line "<url> x86 key <installed> False".
    Private Function NewCalreRo(strInstalled As String, intServerPort As Integer) As clsCalreRo
        Dim frm As New frmMainForm With {.enmFileType = clsCalreRo.enmFileType.x86, .strKey = "key",
            .verActiveVersion = New Version(strInstalled), .blnHalbAuto = False}
        Return New clsCalreRo(frm, "http://127.0.0.1:" & intServerPort & "/[architecture]/currentversion.xml")
    End Function

    ' Answers the Save As dialog with a file in strTarget; first presses "Herunterladen" when the update dialog is open.
    ' After 30 s it closes what is open, so that a broken job fails instead of waiting for a hand.
    Private Function AnswerDialogs(blnPressDownload As Boolean) As Windows.Forms.Timer
        Dim tim As New Windows.Forms.Timer With {.Interval = 100}
        Dim dtEnd = Now.AddSeconds(30)
        AddHandler tim.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    Dim ctls = AllControls(frm)
                    If Now > dtEnd Then frm.Close() : Continue For
                    Dim cmbFileName = ctls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = "Setup.msi")
                    If cmbFileName IsNot Nothing Then
                        cmbFileName.Text = Path.Combine(strTarget, "Setup.msi")
                        tim.Stop()
                        ctls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                    ElseIf blnPressDownload AndAlso TypeOf frm Is frmUpdateDialog Then
                        blnPressDownload = False
                        ' Pressed from the message loop: this timer does not tick again while its handler runs.
                        frm.BeginInvoke(New MethodInvoker(AddressOf ctls.OfType(Of Button).First(Function(b) b.Text = "Herunterladen").PerformClick))
                    End If
                Next
            End Sub
        tim.Start()
        Return tim
    End Function

    Private Shared Function AllControls(ctl As Control) As List(Of Control)
        Dim lst As New List(Of Control)
        For Each child As Control In ctl.Controls
            lst.Add(child)
            lst.AddRange(AllControls(child))
        Next
        Return lst
    End Function

    <Theory>
    <InlineData("4.0.0.0", True, clsCalreRo.SearchResult.Yes)>
    <InlineData("4.1.0.0", True, clsCalreRo.SearchResult.No)>
    <InlineData("4.0.0.0", False, clsCalreRo.SearchResult.Err)>
    Public Sub SearchUpdate_ComparesTheServerVersionWithTheInstalledOne(strInstalled As String, blnServerUp As Boolean, expected As clsCalreRo.SearchResult)
        Dim oCalreRo = NewCalreRo(strInstalled, If(blnServerUp, intPort, FreePort()))
        Assert.Equal(expected, oCalreRo.SearchUpdate())
        Assert.Equal(expected = clsCalreRo.SearchResult.Yes, oCalreRo.UpdatesAvailable())
    End Sub

    <Fact>
    Public Sub SearchUpdate_ParsesTheFilesOfTheArchitecturesVersionFile()
        Dim oCalreRo = NewCalreRo("4.0.0.0", intPort)
        oCalreRo.SearchUpdate()
        Dim colURLs = oCalreRo._BuildURLs.Cast(Of clsURL).ToList()
        Assert.Equal(New Version(4, 1, 0, 0), oCalreRo.CurrentVersion)
        Assert.Equal({"http://127.0.0.1:" & intPort & "/x86/Setup.msi", "http://127.0.0.1:" & intPort & "/x86/Changes.txt"}, colURLs.Select(Function(u) u.strURL))
        Assert.Equal({True, False}, colURLs.Select(Function(u) u.blnShowSaveAs))
        Assert.Equal({True, False}, colURLs.Select(Function(u) u.blnInstProc))
        Assert.Equal({"Setup.msi", ".msi"}, {colURLs(0).BuildFileName, colURLs(0).BuildFileExtention})
    End Sub

    ' Without "showsaveas" on the first file, the folder is still asked for once.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub RunUpdate_DownloadsTheFilesIntoTheChosenFolder(blnShowSaveAs As Boolean)
        If Not blnShowSaveAs Then
            Dim strVersionFile = Path.Combine(strServed, "x86", "currentversion.xml")
            File.WriteAllText(strVersionFile, File.ReadAllText(strVersionFile).Replace(" showsaveas=""True""", ""))
        End If
        Dim oCalreRo = NewCalreRo("4.0.0.0", intPort)
        Assert.True(oCalreRo.UpdatesAvailable())
        Using AnswerDialogs(True)
            oCalreRo.RunUpdate()
        End Using
        Assert.Equal(File.ReadAllText(Path.Combine(strServed, "x86", "Setup.msi")), File.ReadAllText(Path.Combine(strTarget, "Setup.msi")))
        Assert.True(File.Exists(Path.Combine(strTarget, "Changes.txt")))
        Assert.True(oCalreRo.ParentForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub CancelDownload_EndsTheDownloadWithoutSuccess()
        Dim oCalreRo = NewCalreRo("4.0.0.0", intPort)
        Dim blnSuccess As Boolean? = Nothing
        AddHandler oCalreRo.LORMEFENDownloadComplete, Sub(sender, success) blnSuccess = success
        oCalreRo.SearchUpdate()
        Using AnswerDialogs(False)
            oCalreRo.StartDownload()
        End Using
        oCalreRo.CancelDownload()
        Dim dtEnd = Now.AddSeconds(20)
        Do While blnSuccess Is Nothing AndAlso Now < dtEnd
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.False(blnSuccess)
    End Sub
End Class
