Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>C, E/F, J: the panel's File, Functions, Options and Help menus and the dialogs they open.</summary>
Public Class DialogJobTests

    ''' <summary>Runs the action on the first open form of type T as soon as a menu has opened it (modally).</summary>
    Private Shared Sub WhenShown(Of T As Form)(action As Action(Of T))
        Dim tim As New Timer With {.Interval = 50}
        AddHandler tim.Tick, Sub()
                                 Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                                 tim.Stop()
                                 tim.Dispose()
                                 action(frm)
                             End Sub
        tim.Start()
    End Sub

    Private Shared Function Panel(oApp As clsApplication) As frm_LORMEFENMain
        Return oApp.oActiveProject.oActiveDocument.oAddonMainForm
    End Function

    ''' <summary>The shape's data as stored in its cells (Prop.data1).</summary>
    Private Shared Function StoredXml(oShape As Visio.Shape) As String
        Return oShape.Cells("Prop.data1").Formula
    End Function

    ''' <summary>A drawing whose FCT shapes carry stored data: Index, Name (l1) and one description row each.</summary>
    Private Shared Function NewFctDrawing(strFolder As String, ParamArray strNames() As String) As String
        Dim strFile As String = NewDrawing(strFolder, "Master.vsdx", "REP", strNames.Select(Function(s) "FCT").ToArray())
        Dim oHost As New Visio.Application
        Dim oDoc As Visio.Document = oHost.Documents.Open(strFile)
        For i As Integer = 0 To strNames.Length - 1
            Dim oShape As Visio.Shape = oDoc.Pages(1).Shapes(i + 1)
            Dim strXml As String = String.Format("<?xml version=""1.0""?><Shape><Index>{0}</Index><Name><l2>{1}</l2></Name>" &
                "<Descriptions><A1 Sort=""1""><Description><l2>{1} text</l2></Description></A1></Descriptions></Shape>", (i + 1) * 10, strNames(i))
            oShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
            oShape.Cells("Prop.data1").Formula = """" & strXml.Replace("""", """""") & """"
        Next
        oDoc.Save()
        oDoc.Close()
        Return strFile
    End Function

    ''' <summary>Starts the add-in on the drawing with the project's first content language (l2) active.</summary>
    Private Shared Function StartWithLanguage(strFile As String) As clsApplication
        Dim oApp As clsApplication = StartAddIn(strFile)
        oApp.oActiveProject.strActiveLang = "l2"
        Return oApp
    End Function

    Private Shared Function CaptureOutput(action As Action) As String
        Dim oOld As TextWriter = Console.Out
        Dim sw As New StringWriter
        Console.SetOut(sw)
        Try
            action()
        Finally
            Console.SetOut(oOld)
        End Try
        Return sw.ToString
    End Function

    <Fact>
    Public Sub ExcelReport()
        Dim oApp As clsApplication = StartWithLanguage(NewFctDrawing(NewFolder(), "Pump", "Valve"))
        Try
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Excel.Application").Close()
            WhenShown(Of frm_ExcelReport)(Sub(dlg)
                                              Console.WriteLine("templates: " & dlg.cmbFormatTemplate.Items.Count)
                                              dlg.rbtAllPages.Checked = True
                                              dlg.btnCreate.PerformClick()
                                          End Sub)
            Dim strOut As String = CaptureOutput(Sub()
                                                     Panel(oApp).mniExcelExport.PerformClick()
                                                     Pump(3000)
                                                 End Sub)
            Console.WriteLine(strOut)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub WordReport()
        Dim oApp As clsApplication = StartWithLanguage(NewFctDrawing(NewFolder(), "Pump", "Valve"))
        Try
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("Word.Application").Close()
            WhenShown(Of frm_WordReport)(Sub(dlg)
                                             Console.WriteLine("templates: " & dlg.cmbFormatTemplate.Items.Count)
                                             dlg.rbtAllPages.Checked = True
                                             dlg.btnCreate.PerformClick()
                                         End Sub)
            Dim strOut As String = CaptureOutput(Sub()
                                                     Panel(oApp).mniWordReport.PerformClick()
                                                     Pump(3000)
                                                 End Sub)
            Console.WriteLine(strOut)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub WebExport()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartWithLanguage(NewFctDrawing(strFolder, "Pump", "Valve"))
        Try
            Dim oExport As New clsWebExport(oApp.oActiveProject)
            Directory.CreateDirectory(Path.Combine(strFolder, "web"))
            oExport.ExportPathAndFile = Path.Combine(strFolder, "web", "plan.html")
            oExport.StartExport()
            For Each f In Directory.GetFiles(Path.Combine(strFolder, "web"), "*", SearchOption.AllDirectories)
                Console.WriteLine(f & " " & New FileInfo(f).Length)
            Next
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub Dbg()
        Dim oApp As clsApplication = StartWithLanguage(NewFctDrawing(NewFolder(), "Pump", "Valve"))
        Try
            Console.WriteLine("active=" & oApp.oActiveProject.strActiveLang)
            For Each s As clsShape In oApp.oActiveProject.oActiveDocument.oActivePage.colShapes.Values
                Console.WriteLine(s.xmlDoc.OuterXml)
                Dim f = s.colShapeFields.GetShapeField("Name")
                Console.WriteLine(f.GetType.Name & " " & f.ValueOfLang("l1") & " master=" & (f.MasterField Is f))
                Console.WriteLine(s.shaVisShape.Text)
            Next
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub RenumberNumbersTheTypeOnTheActivePageAndStoresIt()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN", "FUN", "FUN"))
        Try
            WhenShown(Of frm_Renumber)(Sub(dlg)
                                           dlg.cmbShapetypes.SelectedItem = GetShapeCaption("FUN")
                                           dlg.txtInitialValue.Text = "5"
                                           dlg.txtIncrement.Text = "20"
                                           dlg.btOK.PerformClick()
                                       End Sub)
            Panel(oApp).mniRenumber.PerformClick()
            Dim oPage As Visio.Page = oApp.VisioApp.ActiveDocument.Pages(1)
            Dim lst As New List(Of String)
            For Each oShape As Visio.Shape In oPage.Shapes
                lst.Add(StoredXml(oShape))
            Next
            Console.WriteLine(String.Join(vbLf, lst))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
