Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>H: the field editors the panel shows for a selected shape.</summary>
Public Class FieldEditorJobTests

    Private Shared Sub SelectShape(oShape As clsShape)
        oShape.oDoc.oVisioWin.Select(oShape.shaVisShape, Visio.VisSelectArgs.visSelect)
    End Sub

    Private Shared Function StoredXml(oShape As clsShape) As String
        Return If(oShape.shaVisShape.CellExists("Prop.data1", 0) <> 0, oShape.shaVisShape.Cells("Prop.data1").Formula, "")
    End Function

    <Fact>
    Public Sub TextFieldEditIsStoredOnDeselectAndNamesTheShape()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN", "FCT"))
        Try
            Dim oMun As clsShape = Shapes(oApp)(0)
            SelectShape(oMun)
            Dim oShortName As clsShapeFieldTextBox = CType(oMun.colShapeFields.GetShapeField("ShortName"), clsShapeFieldTextBox)
            Dim oName As clsShapeFieldTextBox = CType(oMun.colShapeFields.GetShapeField("Name"), clsShapeFieldTextBox)
            Assert.Same(oMun.oDoc.oAddonMainForm.tscMainContainer.ContentPanel, oShortName.FieldControl.Parent)

            ' Typed into the field, then the next field is clicked.
            oShortName.FieldControl.TextBox1.Focus()
            oShortName.FieldControl.Text = "Pumps"
            oName.FieldControl.TextBox1.Focus()
            oName.FieldControl.Text = "Pump group"
            oShortName.FieldControl.TextBox1.Focus()
            Assert.Equal("Pump group", oMun.shaVisShape.Text)
            Assert.Equal("", StoredXml(oMun))

            oMun.oDoc.oVisioWin.DeselectAll()
            Assert.Null(oShortName.FieldControl)
            Assert.Contains("<ShortName>Pumps</ShortName>", StoredXml(oMun))
            Assert.Contains("Pump group", StoredXml(oMun))
            Assert.Equal("MUN.Pumps", oMun.shaVisShape.Name)

            ' A new project writes its first content language: the FCT is named after its multilingual name.
            Dim oFct As clsShape = Shapes(oApp)(1)
            SelectShape(oFct)
            Dim oFctName As clsShapeFieldTextBox = CType(oFct.colShapeFields.GetShapeField("Name"), clsShapeFieldTextBox)
            oFctName.FieldControl.TextBox1.Focus()
            oFctName.FieldControl.Text = "Pumpe"
            CType(oFct.colShapeFields.GetShapeField("Index"), clsShapeFieldTextBox).FieldControl.TextBox1.Focus()
            oFct.oDoc.oVisioWin.DeselectAll()
            Assert.Contains("<Name><l1>Pumpe</l1></Name>", StoredXml(oFct))
            Assert.Equal("Pumpe", oFct.shaVisShape.Name)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateButtonWritesTheFunctionsOfThePageIntoTheAutoTextField()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN", "FUN", "FUN", "FUN"))
        Try
            Dim lst As List(Of clsShape) = Shapes(oApp)
            lst(1).colShapeFields.GetShapeField("Index").Value = "20"
            lst(1).colShapeFields.GetShapeField("Name").Value = "Fill"
            lst(2).colShapeFields.GetShapeField("Index").Value = "10"
            lst(2).colShapeFields.GetShapeField("Name").Value = "Drain"
            ' The same function twice: both are listed.
            lst(3).colShapeFields.GetShapeField("Index").Value = "10"
            lst(3).colShapeFields.GetShapeField("Name").Value = "Drain"
            SelectShape(lst(0))
            Dim oContents As clsShapeFieldAutoTextbox = CType(lst(0).colShapeFields.GetShapeField("Contents"), clsShapeFieldAutoTextbox)
            CType(oContents.FieldControl.Controls.Find("btnUpdate", True)(0), Button).PerformClick()

            Dim strExpected As String = "Funktionen:" & vbLf & "10" & vbTab & "Drain" & vbLf & "10" & vbTab & "Drain" & vbLf & "20" & vbTab & "Fill" & vbLf
            Assert.Equal(strExpected, oContents.FieldControl.Text.Replace(vbCr, ""))
            lst(0).oDoc.oVisioWin.DeselectAll()
            Assert.Contains(strExpected, StoredXml(lst(0)).Replace(vbCr, ""))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ComboChoiceIsStoredOnDeselectAndShownAgain()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim oFct As clsShape = Shapes(oApp)(0)
            Dim oWin As Visio.Window = oFct.oDoc.oVisioWin
            Dim oStatus As clsShapeFieldCombobox = CType(oFct.colShapeFields.GetShapeField("Status"), clsShapeFieldCombobox)

            ' Showing the list is no choice.
            SelectShape(oFct)
            oWin.DeselectAll()
            Assert.DoesNotContain("Status>", StoredXml(oFct))

            SelectShape(oFct)
            ' The list holds the rows of the program language only.
            Assert.Equal({"offen", "in Arbeit", "fertig"}, oStatus.FieldControl.ComboBox.Items.Cast(Of Object)().Select(Function(o) oStatus.FieldControl.ComboBox.GetItemText(o)))
            oStatus.FieldControl.ComboBox.SelectedIndex = oStatus.FieldControl.ComboBox.FindStringExact("in Arbeit")
            oWin.DeselectAll()
            Assert.Contains("<Status>in Arbeit</Status>", StoredXml(oFct))

            SelectShape(oFct)
            Assert.Equal("in Arbeit", oStatus.FieldControl.ComboBox.Text)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub EnterInTheGridAddsARowWhoseTextIsStored()
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT")
        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim oFct As clsShape = Shapes(oApp)(0)
            SelectShape(oFct)
            Dim oGrid As DataGridView = CType(oFct.colShapeFields.GetShapeField("Descriptions"), clsShapeFieldEditableGrid).FieldControl.DataGrid1
            Assert.Equal(0, oGrid.RowCount)
            Raise(oGrid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(1, oGrid.RowCount)
            oGrid.Rows(0).Cells("Description").Value = "Pumps water"
            ' Enter on the last row adds the next row, sorted after it.
            Raise(oGrid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(2, oGrid.RowCount)
            oFct.oDoc.oVisioWin.DeselectAll()
            Assert.Contains("Pumps water", StoredXml(oFct))
            Assert.Contains("Sort=""""2""""", StoredXml(oFct))
            oFct.oDoc.oVisioDoc.Save()
        Finally
            CloseAll(oApp)
        End Try

        ' Opened again, the grid shows the stored row.
        oApp = StartWorking(strFile)
        Try
            Dim oFct As clsShape = Shapes(oApp)(0)
            SelectShape(oFct)
            Dim oGrid As DataGridView = CType(oFct.colShapeFields.GetShapeField("Descriptions"), clsShapeFieldEditableGrid).FieldControl.DataGrid1
            Assert.Equal(2, oGrid.RowCount)
            Assert.Equal("Pumps water", oGrid.Rows(0).Cells("Description").Value)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub TickedRowOfTheRelatedListIsStoredWithTheShape()
        ' The PST shape lies on the FCT shape and refers to it, whose descriptions it picks from (language l1 is the project's first).
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT", "PST")
        Dim oHost As New Visio.Application
        Dim oVisDoc As Visio.Document = oHost.Documents.Open(strFile)
        Dim oPage As Visio.Page = oVisDoc.Pages(1)
        For Each kv In {({1, "<Shape><Descriptions><A1 Sort=""1""><Description><l1>Pumps water</l1></Description></A1><A2 Sort=""2""><Description><l1>Stops</l1></Description></A2></Descriptions></Shape>"}),
                        ({2, String.Format("<Shape><Descriptions Relation=""{0}|{1}"" /></Shape>", oPage.ID, oPage.Shapes(1).ID)})}
            Dim oShape As Visio.Shape = oPage.Shapes(CInt(kv(0)))
            oShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
            oShape.Cells("Prop.data1").Formula = """" & CStr(kv(1)).Replace("""", """""") & """"
        Next
        oPage.Shapes(2).Cells("PinX").Formula = oPage.Shapes(1).Cells("PinX").Formula
        oVisDoc.Save()
        oVisDoc.Close()

        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim oPst As clsShape = Shapes(oApp)(1)
            SelectShape(oPst)
            Dim oControl As clsUserMainSelEditGrid = CType(oPst.colShapeFields.GetShapeField("Descriptions"), clsShapeFieldSelEditableGrid).FieldControl
            Dim oGrid As DataGridView = oControl.DataGrid1
            Assert.Equal(2, oGrid.RowCount)
            Assert.Equal("Stops", oGrid.Rows(1).Cells("Description").Value)
            Raise(oGrid, "OnCellClick", New DataGridViewCellEventArgs(oControl.intSelectionColumnIndex, 1))
            oPst.oDoc.oVisioWin.DeselectAll()
            Assert.Contains("<A2 Sel=""""True"""">", StoredXml(oPst))
            Assert.DoesNotContain("<A1", StoredXml(oPst))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheCaptionOfARelatedFieldSelectsTheRelatedShape()
        ' The FUN shape lies in the MUN shape: its field MUN refers to it.
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN", "FUN")
        Dim oHost As New Visio.Application
        Dim oVisDoc As Visio.Document = oHost.Documents.Open(strFile)
        Dim oFunShape As Visio.Shape = oVisDoc.Pages(1).Shapes(2)
        oFunShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
        oFunShape.Cells("Prop.data1").Formula = String.Format("""<Shape><MUN Relation=""""{0}|{1}"""" /></Shape>""", oVisDoc.Pages(1).ID, oVisDoc.Pages(1).Shapes(1).ID)
        oVisDoc.Save()
        oVisDoc.Close()

        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim lst As List(Of clsShape) = Shapes(oApp)
            SelectShape(lst(1))
            Dim oMunField As clsShapeFieldTextBox = CType(lst(1).colShapeFields.GetShapeField("MUN"), clsShapeFieldTextBox)
            Raise(oMunField.FieldControl.Controls.Find("lblCaption", True)(0), "OnDoubleClick", EventArgs.Empty)
            Dim oSelection As Visio.Selection = lst(0).oDoc.oVisioWin.Selection
            Assert.Equal(1, oSelection.Count)
            Assert.Same(lst(0).shaVisShape, oSelection(1))
            Assert.Same(lst(0), lst(0).oDoc.oActiveShape)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub FocusedFieldShowsInTheTranslationWindow()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN"))
        Try
            Dim oMun As clsShape = Shapes(oApp)(0)
            oMun.colShapeFields.GetShapeField("Name").Value = "Pump group"
            SelectShape(oMun)
            oMun.oDoc.oAddonMainForm.mniTranslform.PerformClick()
            Pump()
            Dim frm As frm_Translation = Application.OpenForms.OfType(Of frm_Translation)().Single()
            CType(oMun.colShapeFields.GetShapeField("Name"), clsShapeFieldTextBox).FieldControl.TextBox1.Focus()
            Assert.Equal("Pump group", frm.utxtTranslationText.Text)
            CType(oMun.colShapeFields.GetShapeField("ShortName"), clsShapeFieldTextBox).FieldControl.TextBox1.Focus()
            Assert.Equal("", frm.utxtTranslationText.Text)
            Assert.Equal(GetText(14), frm.txtInfoMessage.Text)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
