Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>A and B: the add-in's lifecycle and what it does on the host's events.</summary>
Public Class LifecycleJobTests

    <Fact>
    Public Sub Explore()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT", "PST", ""))
        Try
            oApp.oProgress.Deactivate()
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Console.WriteLine("panel " & (oDoc.oAddonMainForm IsNot Nothing))
            Dim oWin As Visio.Window = oApp.VisioApp.ActiveWindow
            Dim oVisShape As Visio.Shape = oApp.VisioApp.ActivePage.Shapes(1)
            oWin.Select(oVisShape, 2)
            Pump()
            Console.WriteLine("active " & (oDoc.oActiveShape IsNot Nothing))
            For Each c As Control In oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls
                Console.WriteLine(c.GetType.Name & " " & c.Text)
            Next
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
