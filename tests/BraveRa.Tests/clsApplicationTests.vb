Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>What the application object does on the host's events (A3/A4 after start, B16 marker), K3: the licence on a
''' fresh registry.</summary>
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
    Public Sub TrialStartsTodayOnAFreshRegistry()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            Dim oLicence As clsLicence = oApp.oLicence
            Assert.True(oLicence.TrialVersion)
            Assert.Equal(30, oLicence.mintTrialDaysRemaining)
            Assert.Equal(Date.Now.Day & "." & Date.Now.Month & "." & Date.Now.Year, oLicence.TrialBegin)
            Assert.False(New clsLicence(oApp).FullVersion)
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

End Class
