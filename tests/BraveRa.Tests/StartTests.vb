''' <summary>A1–A3: the add-in starts on the host stand-in and turns a typed drawing into a project.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartMakesProjectOfTypedDrawingAndSecondStartStopsEarly()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT", "PST", ""))
        Try
            Assert.Equal(1, oApp.colProjects.Count)
            Dim oProject As clsProject = oApp.oActiveProject
            Assert.NotNull(oProject)
            Assert.Equal(1, oProject.colDocuments.Count)
            ' Two typed shapes are wrapped, the untyped one is not.
            Dim oPage As clsPage = oProject.oActiveDocument.oActivePage
            Assert.Equal(2, oPage.colShapes.Count)

            Dim oSecond As New clsLORMEFENStarter
            oSecond.Start(oApp.VisioApp.ActiveWindow)
            Assert.Null(oSecond.LORMEFENApplication)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
