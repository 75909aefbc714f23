Imports System.IO.Compression
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>C1–C4, J1–J3: Word and Excel reports, the translation import from Excel and the web export.</summary>
Public Class ReportJobTests

    ''' <summary>The text of the named part of an Office file (.xlsx/.docx are zip packages).</summary>
    Private Shared Function PartText(strFile As String, strPart As String) As String
        Using oZip As ZipArchive = ZipFile.OpenRead(strFile)
            Using sr As New StreamReader(oZip.GetEntry(strPart).Open())
                Return sr.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>Clicks the menu item, lets the dialog opened by it create its file and returns the file.</summary>
    Private Shared Function CreateReport(Of T As Form)(mni As ToolStripMenuItem, strProgID As String, fill As Action(Of T)) As String
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(strProgID).Close()
        Dim strFile As String = Nothing
        WhenShown(Of T)(fill)
        Dim strOut As String = CaptureOutput(Sub()
                                                 mni.PerformClick()
                                                 Pump(1500)
                                             End Sub)
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(strOut, "saved to (.+)")
        Assert.True(m.Success, strOut)
        Return m.Groups(1).Value.Trim()
    End Function

    <Fact>
    Public Sub ExcelReportHoldsTheShapeData()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "Pump", "Valve"))
        Try
            Dim strFile As String = CreateReport(Of frm_ExcelReport)(Panel(oApp).mniExcelExport, "Excel.Application",
                Sub(dlg)
                    dlg.rbtAllPages.Checked = True
                    dlg.btnCreate.PerformClick()
                End Sub)
            Dim strStrings As String = PartText(strFile, "xl/sharedStrings.xml")
            Dim strSheet As String = PartText(strFile, "xl/worksheets/sheet1.xml")
            Assert.Contains("Nummer / Number", strStrings)
            ' Ordered by Index: Pump (10) in row 2, its description in C3, Valve (20) in row 4.
            Assert.Matches("r=""A2""[^>]*><x:v>10<.*r=""C3"".*r=""A4""[^>]*><x:v>20<", strSheet)
            Assert.True(strStrings.IndexOf("Pump") < strStrings.IndexOf("Valve"), strStrings)
            Assert.Contains("Pump text", strStrings)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>Adds a page per name to the drawing, each with one FCT shape of that name.</summary>
    Private Shared Sub AddFctPages(strFile As String, ParamArray strNames() As String)
        Dim oDoc As Visio.Document = New Visio.Application().Documents.Open(strFile)
        For Each strName As String In strNames
            Dim oShape As Visio.Shape = oDoc.Pages.Add().DrawRectangle(1, 1, 2, 2)
            SetUserCell(oShape, "OBRODORShapeType", "FCT")
            oShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
            oShape.Cells("Prop.data1").Formula = String.Format("""<Shape><Index>10</Index><Name><l1>{0}</l1></Name></Shape>""", strName)
        Next
        oDoc.Save()
        oDoc.Close()
    End Sub

    <Fact>
    Public Sub WordReportHoldsTheShapeData()
        Dim strDrawing As String = NewFctDrawing(NewFolder(), "Pump", "Valve")
        AddFctPages(strDrawing, "Tank", "Mixer")
        Dim oApp As clsApplication = StartWorking(strDrawing)
        Try
            Dim strFile As String = CreateReport(Of frm_WordReport)(Panel(oApp).mniWordReport, "Word.Application",
                Sub(dlg)
                    dlg.rbtAllPages.Checked = True
                    dlg.btnCreate.PerformClick()
                End Sub)
            Dim strText As String = String.Join("|", Text.RegularExpressions.Regex.Matches(PartText(strFile, "word/document.xml"), "<w:t[^>]*>([^<]*)</w:t>").
                                                   Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value))
            ' Page by page in their order.
            Assert.Equal("Funktionen / Functions|10|Pump|Pump text|20|Valve|Valve text|10|Tank|10|Mixer", strText)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub TranslationImportStoresTheValuesInTheShapes()
        ' Pump's description row and Valve's name (a shape without rows) are stored on different paths.
        Dim oApp As clsApplication = StartWorking(NewDrawingWithData(NewFolder(), "FCT",
            "<Index>10</Index><Name><l1>Pump</l1></Name><Descriptions><A1 Sort=""1""><Description><l1>Pump text</l1></Description></A1></Descriptions>",
            "<Index>20</Index><Name><l1>Valve</l1></Name>"))
        Try
            Dim strFile As String = CreateReport(Of frm_ExcelReport)(Panel(oApp).mniExcelExport, "Excel.Application",
                Sub(dlg)
                    dlg.rbtAllPages.Checked = True
                    dlg.btnCreate.PerformClick()
                End Sub)
            ' The translator writes the English names into the workbook.
            Using oZip As ZipArchive = ZipFile.Open(strFile, ZipArchiveMode.Update)
                Dim oEntry As ZipArchiveEntry = oZip.GetEntry("xl/sharedStrings.xml")
                Dim strXml As String
                Using sr As New StreamReader(oEntry.Open())
                    strXml = sr.ReadToEnd().Replace(">Pump text<", ">Pump text EN<").Replace(">Valve<", ">Valve EN<")
                End Using
                oEntry.Delete()
                Using sw As New StreamWriter(oZip.CreateEntry("xl/sharedStrings.xml").Open())
                    sw.Write(strXml)
                End Using
            End Using

            ' The menu item is shown only after the developer key; the dialog is opened as its handler does.
            Dim dlgImport As New frm_ExcelImport(oApp.oActiveProject)
            dlgImport.Show()
            dlgImport.fbcExcelImportFile.txtFullPath.Text = strFile
            dlgImport.cmbImportAsLanguage.SelectedItem = oApp.oActiveProject.oUserDefinedProjSettings.colLanguages.First(Function(l) l.strLangID = "l2")
            dlgImport.rbtAllPages.Checked = True
            CaptureOutput(Sub() dlgImport.btnImport.PerformClick())

            Dim strStored As String = String.Join("", oApp.VisioApp.ActiveDocument.Pages(1).Shapes.Cast(Of Microsoft.Office.Interop.Visio.Shape).Select(Function(s) StoredXml(s)))
            Assert.Contains("<Description><l1>Pump text</l1><l2>Pump text EN</l2></Description>", strStored)
            Assert.Contains("<l1>Valve</l1><l2>Valve EN</l2>", strStored)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub WebExportWritesThePagesAndTheFramework()
        Dim strFolder As String = NewFolder()
        ' The framework with a tab per document is built for a project of more than one drawing.
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(strFolder, "Pump", "Valve", "Pipe 1/2"""), LifecycleJobTests.NewPart(strFolder, "Part.vsdx", "FCT"))
        Try
            Dim strWeb As String = Path.Combine(strFolder, "web")
            Directory.CreateDirectory(strWeb)
            ' As the menu handler does, with the file the save dialog would return.
            Dim oExport As New clsWebExport(oApp.oActiveProject)
            oExport.ExportPathAndFile = Path.Combine(strWeb, "plan.html")
            oExport.StartExport()
            For Each strName As String In {"plan.html", "plan_1.png", "plan_frameset.js", "plan-1.html", "index.html", "topframe.html", "lormefen.png"}
                Assert.True(File.Exists(Path.Combine(strWeb, strName)), strName)
            Next
            ' The page's shapes with their exported fields, and a tab per document in the top frame.
            Dim strData As String = File.ReadAllText(Path.Combine(strWeb, "plan_data.xml"))
            Assert.Contains("<Prop Name=""Name"" Label=""0"" Value=""Pump""", strData)
            Assert.Contains("Value=""Valve""", strData)
            Assert.Contains("Value=""Pipe 1/2&quot;""", strData)
            Dim strTop As String = File.ReadAllText(Path.Combine(strWeb, "topframe.html"))
            Assert.Contains("LoadFrame(1, './plan.html');", strTop)
            Assert.Contains("LoadFrame(2, './plan-1.html');", strTop)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ReportPageRangeTakesSinglePagesAndSpans()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            For i As Integer = 2 To 4
                oApp.VisioApp.ActiveDocument.Pages.Add()
            Next
            Pump(100)
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim pages As Func(Of String, String) = Function(strRange) String.Join(",", New clsReport(Nothing, "", strRange, oApp.oActiveProject).PageSet(oDoc).Select(Function(p) p.vpaVisPage.Index).OrderBy(Function(i) i))
            Assert.Equal("1,3,4", pages("1;3-4"))
            Assert.Equal("1,2,3,4", pages("all"))
            Assert.Equal(oDoc.oActivePage.vpaVisPage.Index.ToString, pages("current"))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
