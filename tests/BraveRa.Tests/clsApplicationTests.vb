Imports System.Reflection
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>A3/A4 through the host's document events once the add-in runs, and K3: the licence on a fresh registry.</summary>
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

            Dim strMessage As String = Nothing
            Dim tim As New Timer With {.Interval = 100}
            AddHandler tim.Tick, Sub()
                                     Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                     If box Is Nothing Then Exit Sub
                                     tim.Stop()
                                     strMessage = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                     box.Close()
                                 End Sub
            tim.Start()
            Assert.False(oLicence.AuthorizeComp("Tester", "0123-4567-89AB-CDEF"))
            tim.Dispose()
            Assert.Equal(modLocalization.GetText(25), strMessage)
            Assert.False(New clsLicence(oApp).FullVersion)
            Assert.Equal("", oLicence.strRegCode)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
