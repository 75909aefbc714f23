Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>What the application object does on the host's events (A3/A4 after start, B16 marker), K3: the licence on a
''' fresh registry, and J8c: the update checker's start.</summary>
Public Class clsApplicationTests

    <Fact>
    Public Sub DrawingOpenedAfterStartBecomesProjectAndClosingItRemovesIt()
        Dim strFolder As String = NewFolder()
        Dim strLater As String = NewDrawing(strFolder, "Later.vsdx", "REP", "MUN", "", "FUN")
        Dim oApp As clsApplication = StartAddIn(NewDrawing(strFolder, "Master.vsdx", "REP"))
        Try
            Dim oVisDoc As Visio.Document = oApp.VisioApp.Documents.Open(strLater)
            Pump()
            Assert.Equal(2, oApp.colProjects.Count)
            Dim oDoc As clsDocument = oApp.colProjects.Values.Cast(Of clsProject)().Select(Function(p) p.colDocuments.GetDocument(oVisDoc.ID)).Single(Function(d) d IsNot Nothing)
            Dim lstShapes As List(Of String) = oDoc.colPages.Values.Cast(Of clsPage)().
                SelectMany(Function(p) p.colShapes.Values.Cast(Of clsShape)()).Select(Function(s) s.oShapetype.strName).ToList()
            lstShapes.Sort()
            Assert.Equal({"FUN", "MUN"}, lstShapes)

            oVisDoc.Close()
            Assert.Equal(1, oApp.colProjects.Count)
            Assert.True(oApp.oActiveProject Is Nothing OrElse oApp.colProjects.ContainsValue(oApp.oActiveProject))
            Assert.False(oApp.colOpenedDocuments.ContainsKey(oVisDoc.ID))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub TrialRunsFromTodayAndWrongActivationCodeIsRefused()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            Dim oLicence As clsLicence = oApp.oLicence
            Assert.True(oLicence.TrialVersion)
            Assert.Equal(30, oLicence.mintTrialDaysRemaining)
            Assert.Equal(Date.Now.Day & "." & Date.Now.Month & "." & Date.Now.Year, oLicence.TrialBegin)

            Dim strMessage As Func(Of String) = CloseNextMessage()
            Assert.False(oLicence.AuthorizeComp("Tester", "0123-4567-89AB-CDEF"))
            Assert.Equal(modLocalization.GetText(25), strMessage())
            Assert.False(New clsLicence(oApp).FullVersion)
            Assert.Equal("", oLicence.strRegCode)
        Finally
            CloseAll(oApp)
        End Try
    End Sub


    <Fact>
    Public Sub ShapeDoubleClickMarkerTogglesTheShapeBuilder()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN"))
        Try
            Dim frmPanel As frm_LORMEFENMain = oApp.oActiveProject.oActiveDocument.oAddonMainForm
            Dim lstShown As New List(Of Boolean)
            For i As Integer = 1 To 2
                oApp.VisioApp.QueueMarkerEvent("ToggleTools")
                Pump()
                lstShown.Add(frmPanel.blnShowShapeBuilderForm)
            Next
            Assert.Equal({True, False}, lstShown)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>The update checker is started beside the add-in with its fixed command line:
    ''' url architecture key installedVersion manual.</summary>
    <Fact>
    Public Sub ManualUpdateCheckStartsTheCheckerWithItsCommandLine()
        Dim strChecker As String = Path.Combine(Path.GetDirectoryName(GetType(clsApplication).Assembly.Location), "CalreRo.exe")
        Dim strArgs As String = Path.Combine(NewFolder(), "args.txt")
        File.WriteAllText(strChecker, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > '" & strArgs & "'" & vbLf)
        Process.Start(New ProcessStartInfo("chmod", "+x """ & strChecker & """") With {.UseShellExecute = False}).WaitForExit()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            oApp.CheckForUpdates(True)
            For i As Integer = 1 To 100
                If File.Exists(strArgs) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Threading.Thread.Sleep(200)
            Assert.Equal({mySet.strUpdatePath, If(Environment.Is64BitProcess, "x64", "x86"), "", My.Application.Info.Version.ToString(), "True"},
                         File.ReadAllLines(strArgs))
        Finally
            CloseAll(oApp)
            File.Delete(strChecker)
        End Try
    End Sub

End Class
