Imports System.Reflection
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>H: the field editors the panel shows for a selected shape.</summary>
Public Class FieldEditorJobTests

    Private Shared Sub Raise(ctl As Control, strOn As String, e As EventArgs)
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
    End Sub

    <Fact>
    Public Sub Explore()
        Dim oApp As clsApplication = LifecycleJobTests.StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN", "FUN", "FUN"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oWin As Visio.Window = oDoc.oVisioWin
            oApp.oActiveProject.strActiveLang = oApp.oActiveProject.oUserDefinedProjSettings.colLanguages(0).strLangID
            Console.WriteLine("active " & oApp.oActiveProject.strActiveLang)
            Dim shapes = oDoc.oActivePage.colShapes.Values.Cast(Of clsShape)().OrderBy(Function(s) s.ID).ToList()
            Dim oMun As clsShape = shapes(0)
            shapes(1).colShapeFields.GetShapeField("Index").Value = "20"
            shapes(1).colShapeFields.GetShapeField("Name").Value = "Fill"
            shapes(2).colShapeFields.GetShapeField("Index").Value = "10"
            shapes(2).colShapeFields.GetShapeField("Name").Value = "Drain"

            ' auto text
            oWin.Select(oMun.shaVisShape, 2)
            Pump()
            Dim auto As clsShapeFieldAutoTextbox = CType(oMun.colShapeFields.GetShapeField("Contents"), clsShapeFieldAutoTextbox)
            CType(auto.FieldControl.Controls.Find("btnUpdate", True)(0), Button).PerformClick()
            Console.WriteLine("auto [" & auto.Value & "] text " & oMun.shaVisShape.Text)
            oWin.DeselectAll()
            Pump(100)
            Console.WriteLine("stored " & oMun.shaVisShape.Cells("Prop.data1").Formula)

            ' translation window
            oWin.Select(oMun.shaVisShape, 2)
            Pump()
            oDoc.oAddonMainForm.mniTranslform.PerformClick()
            Pump()
            Dim trans As frm_Translation = Application.OpenForms.OfType(Of frm_Translation)().FirstOrDefault()
            Console.WriteLine("trans " & (trans IsNot Nothing))
            Dim nameFld As clsShapeFieldTextBox = CType(oMun.colShapeFields.GetShapeField("Name"), clsShapeFieldTextBox)
            nameFld.FieldControl.Text = "Pumps"
            nameFld.FieldControl.TextBox1.Focus()
            Pump(100)
            Console.WriteLine("trans text [" & trans.utxtTranslationText.Text & "] info " & trans.txtInfoMessage.Visible)
            oWin.DeselectAll()
            Pump(100)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub Explore2()
        Dim oApp As clsApplication = LifecycleJobTests.StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oWin As Visio.Window = oDoc.oVisioWin
            Dim oFct As clsShape = oDoc.oActivePage.colShapes.Values.Cast(Of clsShape)().First()
            oWin.Select(oFct.shaVisShape, 2)
            Pump()
            Dim cmb As clsShapeFieldCombobox = CType(oFct.colShapeFields.GetShapeField("Status"), clsShapeFieldCombobox)
            Console.WriteLine("items " & cmb.FieldControl.ComboBox.Items.Count & " sel " & cmb.FieldControl.ComboBox.SelectedIndex & " text " & cmb.FieldControl.ComboBox.Text)
            cmb.FieldControl.ComboBox.SelectedIndex = 2
            Console.WriteLine("value " & cmb.Value)
            Dim grid As clsShapeFieldEditableGrid = CType(oFct.colShapeFields.GetShapeField("Descriptions"), clsShapeFieldEditableGrid)
            Console.WriteLine("rows " & grid.FieldControl.DataGrid1.RowCount)
            Raise(grid.FieldControl.DataGrid1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Console.WriteLine("rows " & grid.FieldControl.DataGrid1.RowCount & " cols " & grid.FieldControl.DataGrid1.ColumnCount)
            grid.FieldControl.DataGrid1.Rows(0).Cells(2).Value = "first line"
            oWin.DeselectAll()
            Pump(100)
            Console.WriteLine("stored " & oFct.shaVisShape.Cells("Prop.data1").Formula)
            oWin.Select(oFct.shaVisShape, 2)
            Pump()
            Console.WriteLine("again " & cmb.FieldControl.ComboBox.Text & " rows " & grid.FieldControl.DataGrid1.RowCount)
        Finally
            CloseAll(oApp)
        End Try
    End Sub
End Class
