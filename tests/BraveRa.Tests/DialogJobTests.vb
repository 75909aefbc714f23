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
