Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>A and B: the add-in's lifecycle and what it does on the host's events.</summary>
Public Class LifecycleJobTests

    ''' <summary>A STD drawing of the project of Master.vsdx in the same folder (User.ProjDoc).</summary>
    Friend Shared Function NewPart(strFolder As String, strName As String, ParamArray strShapeTypes() As String) As String
        Dim strFile As String = NewDrawing(strFolder, strName, "STD", strShapeTypes)
        Dim oHost As New Visio.Application
        Dim oDoc As Visio.Document = oHost.Documents.Open(strFile)
        SetUserCell(oDoc.DocumentSheet, "ProjDoc", "Master.vsdx")
        oDoc.Save()
        oDoc.Close()
        Return strFile
    End Function

    Private Shared Function AllControls(ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function ShapeOfType(oDoc As clsDocument, strType As String) As clsShape
        Return oDoc.oActivePage.colShapes.Values.Cast(Of clsShape)().First(Function(s) s.oShapetype.strName = strType)
    End Function

    <Fact>
    Public Sub StdDrawingJoinsTheProjectOfItsMasterWhicheverOpensFirst()
        Dim strFolder As String = NewFolder()
        Dim strMaster As String = NewDrawing(strFolder, "Master.vsdx", "REP", "FCT")
        Dim strPart As String = NewPart(strFolder, "Part.vsdx", "FUN")

        Dim oApp As clsApplication = StartWorking(strMaster)
        Try
            oApp.VisioApp.Documents.Open(strPart)
            Pump()
            Assert.Equal(1, oApp.colProjects.Count)
            Assert.Equal(2, oApp.oActiveProject.colDocuments.Count)
        Finally
            CloseAll(oApp)
        End Try

        ' Opened alone, the part brings its master along (asked only with a full licence).
        oApp = StartWorking(strPart)
        Try
            Assert.Equal(1, oApp.colProjects.Count)
            Dim oProject As clsProject = CType(oApp.colProjects.Values.Cast(Of Object)().Single(), clsProject)
            Assert.Equal({"Master.vsdx", "Part.vsdx"}, oProject.colDocuments.Values.Cast(Of clsDocument)().Select(Function(d) d.strVisioDocName).OrderBy(Function(s) s).ToArray())
            Assert.Equal(2, oProject.colDocuments.Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub TrialProjectTakesNoDocumentWhenTheFolderHoldsMoreThanTwoDrawings()
        Dim strFolder As String = NewFolder()
        NewDrawing(strFolder, "Master.vsdx", "REP", "FCT")
        Dim strPart As String = NewPart(strFolder, "Part.vsdx", "FUN")
        NewPart(strFolder, "Other.vsdx")
        Dim strMessage As Func(Of String) = CloseNextMessage()
        Dim oApp As clsApplication = StartWorking(strPart)
        Try
            Dim oProject As clsProject = CType(oApp.colProjects.Values.Cast(Of Object)().Single(), clsProject)
            Assert.Equal({"Master.vsdx"}, oProject.colDocuments.Values.Cast(Of clsDocument)().Select(Function(d) d.strVisioDocName).ToArray())
            Assert.Equal(modLocalization.GetText(32), strMessage())
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub PagesAddedTurnedToAndDeletedFollowTheWindow()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oFirst As clsPage = oDoc.oActivePage
            Dim oVisPage As Visio.Page = oDoc.oVisioDoc.Pages.Add()
            Dim oNew As clsPage = oDoc.colPages.GetPage(oVisPage)
            Assert.NotNull(oNew)
            Assert.Equal("STD", oVisPage.PageSheet.Cells("User.OBRODORPageType").ResultStr(0))

            oDoc.oVisioWin.Page = oVisPage
            Assert.Same(oNew, oDoc.oActivePage)
            oDoc.oVisioWin.Page = oFirst.vpaVisPage
            Assert.Same(oFirst, oDoc.oActivePage)

            oVisPage.Delete(1)
            Assert.Null(oDoc.colPages.GetPage(oVisPage))
            Assert.Equal(1, oDoc.colPages.Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ActivatingAWindowMakesItsDrawingAndProjectActive()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartWorking(NewDrawing(strFolder, "First.vsdx", "REP", "FCT"))
        Try
            Dim oFirst As clsProject = oApp.oActiveProject
            oApp.VisioApp.Documents.Open(NewDrawing(NewFolder(), "Second.vsdx", "REP", "MUN"))
            Pump()
            Dim oSecond As clsProject = oApp.colProjects.Values.Cast(Of clsProject)().Single(Function(p) p IsNot oFirst)
            oSecond.oMasterDoc.oVisioWin.Activate()
            Assert.Same(oSecond, oApp.oActiveProject)
            Assert.Same(oSecond.oMasterDoc, oSecond.oActiveDocument)
            oFirst.oMasterDoc.oVisioWin.Activate()
            Assert.Same(oFirst, oApp.oActiveProject)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub MovedShapeSnapsToTheGridAndTakesTheShapeItLiesInAsRelation()
        ' The MUN shape is 4 in (101.6 mm) wide from the page's left edge.
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN", "FUN")
        Dim oHost As New Visio.Application
        Dim oVisDoc As Visio.Document = oHost.Documents.Open(strFile)
        oVisDoc.Pages(1).Shapes(1).Cells("Width").Formula = "4 in"
        oVisDoc.Pages(1).Shapes(1).Cells("PinX").Formula = "2 in"
        oVisDoc.Save()
        oVisDoc.Close()

        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oMun As clsShape = ShapeOfType(oDoc, "MUN")
            Dim oFun As clsShape = ShapeOfType(oDoc, "FUN")
            oDoc.oVisioWin.Select(oFun.shaVisShape, Visio.VisSelectArgs.visSelect)
            ' Dragged onto the MUN shape, 3 mm right of the second FUN grid column (50 mm wide, 5 mm span, pin 12.7 mm in).
            oFun.shaVisShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters) = 55 + 12.7 + 3
            Pump(1000)
            Assert.Equal(55 + 12.7, oFun.shaVisShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters), 6)
            Dim strRelation As String = oDoc.oActivePage.intPageId & "|" & oMun.ID
            Assert.Equal(strRelation, oFun.colShapeFields.GetShapeField("MUN").RelationString)
            Assert.Contains(strRelation, oFun.shaVisShape.Cells("Prop.data1").Formula)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub DeletingAShapeWithChildShapesAsksFirst()
        ' A master shape on the master page and a shape on a standard page that refers to it.
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT")
        Dim oHost As New Visio.Application
        Dim oVisDoc As Visio.Document = oHost.Documents.Open(strFile)
        Dim oMasterPage As Visio.Page = oVisDoc.Pages(1)
        SetUserCell(oMasterPage.PageSheet, "OBRODORPageType", "REP")
        Dim oChild As Visio.Shape = oVisDoc.Pages.Add().DrawRectangle(1, 1, 2, 2)
        SetUserCell(oChild, "OBRODORShapeType", "FCT")
        oChild.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
        oChild.Cells("Prop.data1").Formula = String.Format("""<Shape Relation=""""{0}|{1}""""/>""", oMasterPage.ID, oMasterPage.Shapes(1).ID)
        oVisDoc.Save()
        oVisDoc.Close()

        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oVisMaster As Visio.Shape = oDoc.oActivePage.vpaVisPage.Shapes(1)
            Assert.Equal(1, oDoc.oActivePage.colShapes.GetShape(oVisMaster).colChildShapes.Count)

            oDoc.oVisioWin.Select(oVisMaster, Visio.VisSelectArgs.visSelect)
            Dim strAsked As Func(Of String) = AnswerNextQuestion(DialogResult.No)
            oDoc.oVisioWin.Selection.Delete()
            Assert.Equal("frmDeleteShapesWithChilds", strAsked())
            Assert.Equal(1, oDoc.oActivePage.vpaVisPage.Shapes.Count)

            strAsked = AnswerNextQuestion(DialogResult.Yes)
            oDoc.oVisioWin.Selection.Delete()
            Assert.Equal("frmDeleteShapesWithChilds", strAsked())
            Assert.Equal(0, oDoc.oActivePage.vpaVisPage.Shapes.Count)
            Assert.Equal(0, oDoc.oActivePage.colShapes.Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub StoppedAddInLeavesLaterDrawingsAlone()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartWorking(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            oApp.StopRunning()
            Assert.Null(oDoc.colPages)
            oApp.VisioApp.Documents.Open(NewDrawing(NewFolder(), "Later.vsdx", "REP", "MUN"))
            Pump()
            Assert.Equal(1, oApp.colProjects.Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub SavingTheMasterUnderANewNameRenamesItInItsDrawings()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartWorking(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT"), NewPart(strFolder, "Part.vsdx", "FUN"))
        Try
            Dim oProject As clsProject = oApp.oActiveProject
            oProject.oMasterDoc.oVisioDoc.SaveAs(Path.Combine(strFolder, "Renamed.vsdx"))
            Dim oPart As clsDocument = oProject.colDocuments.GetDocumentByName("Part.vsdx")
            Assert.Equal("Renamed.vsdx", oPart.oVisioDoc.DocumentSheet.Cells("User.ProjDoc").ResultStr(0))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheMasterOfAProjectAsksThenClosesAllItsDrawings()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartWorking(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT"), NewPart(strFolder, "Part.vsdx", "FUN"))
        Try
            ' As a person closes the master's drawing window.
            Dim frmMaster As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f.GetType().Name = "DrawingForm" AndAlso f.Text.Contains("Master"))
            Dim strAsked As Func(Of String) = AnswerNextQuestion(DialogResult.No)
            frmMaster.Close()
            Pump(500)
            Assert.Equal("frmCloseWholeProject", strAsked())
            Assert.Equal(2, oApp.VisioApp.Documents.Count)

            strAsked = AnswerNextQuestion(DialogResult.Yes)
            frmMaster.Close()
            Pump(500)
            Assert.Equal("frmCloseWholeProject", strAsked())
            Assert.Equal(0, oApp.VisioApp.Documents.Count)
            Assert.Equal(0, oApp.colProjects.Count)
            Assert.Null(oApp.oActiveProject)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>B1: a data flow of version 2.0 is brought to 2.1 when selected; its arrow actions keep their toggles.</summary>
    <Fact>
    Public Sub OldDataFlowIsUpgradedWhenSelected()
        Dim strFile As String = NewDrawing(NewFolder(), "Master.vsdx", "REP", "DFL")
        Dim oDoc As Visio.Document = New Visio.Application().Documents.Open(strFile)
        Dim oShape As Visio.Shape = oDoc.Pages(1).Shapes(1)
        SetUserCell(oShape, "Version", "2.0")
        For Each strRow As String In {"1", "2", "begin", "end", "both"}
            oShape.AddNamedRow(Visio.VisSectionIndices.visSectionAction, strRow, 0)
        Next
        oDoc.Save()
        oDoc.Close()
        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim oDfl As clsShape = Shapes(oApp)(0)
            oDfl.oDoc.oVisioWin.Select(oDfl.shaVisShape, Visio.VisSelectArgs.visSelect)
            oShape = oDfl.shaVisShape
            Assert.StartsWith("IF(BeginArrow>0;IF(EndArrow>0;SETF(", oShape.Cells("Actions.1.Action").Formula)
            Assert.Equal("IF(BeginArrow>0;IF(EndArrow>0;""left"";""right"");""left"")", oShape.Cells("Actions.1.Menu").Formula)
            Assert.Equal({0S, "2.1"}, {oShape.CellExists("Actions.begin", 0), oDfl.strVersion})
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub TextTypedIntoATypedShapeGivesWayToItsTextField()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oMun As clsShape = ShapeOfType(oDoc, "MUN")
            oMun.colShapeFields.GetShapeField("Name").Value = "Pump group"
            oDoc.oVisioWin.Select(oMun.shaVisShape, Visio.VisSelectArgs.visSelect)

            ' The host's "Text..." asks for the text; the person types and confirms.
            Dim tim As New Timer With {.Interval = 50}
            AddHandler tim.Tick, Sub()
                                     Dim frm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                     If frm Is Nothing Then Exit Sub
                                     tim.Dispose()
                                     frm.Controls.OfType(Of TextBox)().First().Text = "typed"
                                     CType(frm.AcceptButton, Button).PerformClick()
                                 End Sub
            tim.Start()
            Dim frmDrawing As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f.GetType().Name = "DrawingForm")
            AllControls(frmDrawing).OfType(Of Button)().First(Function(b) b.Text = "Text...").PerformClick()
            Assert.Equal("Pump group", oMun.shaVisShape.Text)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub LayerSettingIsCopiedToTheLayerOfTheSameNameOnEveryPage()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim oVisDoc As Visio.Document = oApp.oActiveProject.oActiveDocument.oVisioDoc
            Dim oFirst As Visio.Layer = oVisDoc.Pages(1).Layers.Add("Pipes")
            Dim oSecond As Visio.Layer = oVisDoc.Pages.Add().Layers.Add("Pipes")
            oFirst.CellsC(Visio.VisCellIndices.visLayerLock).Formula = "1"
            Assert.Equal("1", oSecond.CellsC(Visio.VisCellIndices.visLayerLock).Formula)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub KeyTypedInThePanelReachesItsField()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "MUN"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oMun As clsShape = ShapeOfType(oDoc, "MUN")
            oDoc.oVisioWin.Select(oMun.shaVisShape, Visio.VisSelectArgs.visSelect)
            Dim txt As TextBox = CType(oMun.colShapeFields.GetShapeField("ShortName"), clsShapeFieldTextBox).FieldControl.TextBox1
            txt.Text = "Pumps"
            txt.Select(0, 0)
            ' Delete pressed in the field, as the message loop hands it to the focused text box.
            Dim msg As Message = Message.Create(txt.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero)
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txt, {msg})
            Assert.Equal("umps", txt.Text)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub MinimizedPanelAndDockedWindowAreRestored()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            oDoc.oAddonMainForm.tsbShapeBuilder.PerformClick()
            Dim winDocked As Visio.Window = oDoc.oAddonMainForm.ovfrm_ShapeBuilder.ovWin
            ' The state the host gives a minimized add-in window; the mouse button is up.
            oDoc.winAddonWindow.WindowState = 134217744
            winDocked.WindowState = 134217744
            Pump()
            Assert.Equal(Visio.VisWindowStates.visWSNormal, CType(oDoc.winAddonWindow.WindowState, Visio.VisWindowStates))
            Assert.True(oDoc.winAddonWindow.Visible)
            Assert.Equal(134217760, winDocked.WindowState)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
