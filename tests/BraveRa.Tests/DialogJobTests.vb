Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>E/F, J4–J11: the Functions, Options and Help menus of the panel and the dialogs they open.</summary>
Public Class DialogJobTests

    <Fact>
    Public Sub RenumberNumbersTheTypeOnTheActivePageInItsOrderAndStoresIt()
        Dim oApp As clsApplication = StartAddIn(NewDrawingWithData(NewFolder(), "FUN", "<Index>30</Index>", "<Index>10</Index>", "<Index>20</Index>"))
        Try
            WhenShown(Of frm_Renumber)(Sub(dlg)
                                           dlg.cmbShapetypes.SelectedItem = GetShapeCaption("FUN")
                                           dlg.txtInitialValue.Text = "5"
                                           dlg.txtIncrement.Text = "20"
                                           dlg.btOK.PerformClick()
                                       End Sub)
            Panel(oApp).mniRenumber.PerformClick()
            Dim oShapes As Visio.Shapes = oApp.VisioApp.ActiveDocument.Pages(1).Shapes
            Assert.Contains("<Index>45</Index>", StoredXml(oShapes(1)))
            Assert.Contains("<Index>5</Index>", StoredXml(oShapes(2)))
            Assert.Contains("<Index>25</Index>", StoredXml(oShapes(3)))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class

''' <summary>Helpers of the dialog and report tests: drawings with stored shape data, driving modal dialogs.</summary>
Friend Module DialogHost

    ''' <summary>Runs the action on the open form of type T as soon as something (a menu) has shown it, also modally.</summary>
    Friend Sub WhenShown(Of T As Form)(action As Action(Of T))
        Dim tim As New Timer With {.Interval = 50}
        AddHandler tim.Tick, Sub()
                                 Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 If frm Is Nothing OrElse Not frm.Visible Then Exit Sub
                                 tim.Dispose()
                                 action(frm)
                             End Sub
        tim.Start()
    End Sub

    Friend Function Panel(oApp As clsApplication) As frm_LORMEFENMain
        Return oApp.oActiveProject.oActiveDocument.oAddonMainForm
    End Function

    ''' <summary>The shape's data as stored in its cells (Prop.data1).</summary>
    Friend Function StoredXml(oShape As Visio.Shape) As String
        Return oShape.Cells("Prop.data1").Formula
    End Function

    ''' <summary>A master drawing with one shape of the type per XML given; each shape's data holds that XML.</summary>
    Friend Function NewDrawingWithData(strFolder As String, strType As String, ParamArray strFieldsXml() As String) As String
        Dim strFile As String = NewDrawing(strFolder, "Master.vsdx", "REP", strFieldsXml.Select(Function(s) strType).ToArray())
        Dim oHost As New Visio.Application
        Dim oDoc As Visio.Document = oHost.Documents.Open(strFile)
        For i As Integer = 0 To strFieldsXml.Length - 1
            Dim oShape As Visio.Shape = oDoc.Pages(1).Shapes(i + 1)
            oShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
            oShape.Cells("Prop.data1").Formula = """<?xml version=""""1.0""""?><Shape>" & strFieldsXml(i).Replace("""", """""") & "</Shape>"""
        Next
        oDoc.Save()
        oDoc.Close()
        Return strFile
    End Function

    ''' <summary>FCT shapes with Index 10, 20... and the names given in language l2.</summary>
    Friend Function NewFctDrawing(strFolder As String, ParamArray strNames() As String) As String
        Return NewDrawingWithData(strFolder, "FCT", strNames.Select(Function(s, i) String.Format("<Index>{0}</Index><Name><l2>{1}</l2></Name>" &
            "<Descriptions><A1 Sort=""1""><Description><l2>{1} text</l2></Description></A1></Descriptions>", (i + 1) * 10, s)).ToArray())
    End Function

    ''' <summary>Starts the add-in with the project's first content language (l2) active, as ticked in the project settings.</summary>
    Friend Function StartWithLanguage(strFile As String) As clsApplication
        Dim oApp As clsApplication = StartAddIn(strFile)
        oApp.oActiveProject.strActiveLang = "l2"
        Return oApp
    End Function

    Friend Function CaptureOutput(action As Action) As String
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

End Module
