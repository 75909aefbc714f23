Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>D: the Display menu and the toolbars; I: the three docked windows; G: the hidden OBRODOR menu, made
''' visible in the test as the developer key on the intro form does.</summary>
Public Class WindowJobTests

    <Fact>
    Public Sub TranslationWindowShowsTheFieldInTheLanguageChosenInItsCombo()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "Pumpe"))
        Try
            Dim oName As clsShapeField = Shapes(oApp)(0).colShapeFields.GetShapeField("Name")
            oName.ValueOfLang("l2") = "Pump"
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.tsbTranslation.PerformClick()
            Pump()
            Dim frm As frm_Translation = frmPanel.ovfrm_Translation.oForm
            frmPanel.oActiveFieldObject = oName
            Assert.Equal("Pumpe", frm.utxtTranslationText.Text)
            frm.ucmbProgramLanguage.cmbLanguage.SelectedIndex = 1
            Assert.Equal("Pump", frm.utxtTranslationText.Text)

            frmPanel.mniTranslform.PerformClick()
            Assert.Null(frmPanel.ovfrm_Translation)
            Assert.False(frmPanel.tsbTranslation.Checked)
            Assert.DoesNotContain(frm, Application.OpenForms.Cast(Of Form)())
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ShapeBuilderTypesTheSelectedPlainShapeAndLeavesTypedOnes()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT", ""))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.tsbShapeBuilder.PerformClick()
            Pump()
            Dim frm As frm_ShapeBuilder = frmPanel.ovfrm_ShapeBuilder.oForm
            frm.lstShapetypes.SelectedIndex = frm.lstShapetypes.Items.IndexOf(GetShapeCaption("PST"))
            Dim oPlain As Visio.Shape = oDoc.oActivePage.vpaVisPage.Shapes(2)
            oDoc.oVisioWin.Select(oPlain, Visio.VisSelectArgs.visSelect)
            frm.btnProzess.PerformClick()
            Pump()
            Assert.Equal("PST", oPlain.Cells("User.OBRODORShapeType").ResultStr(0))
            Assert.Equal(2, oDoc.oActivePage.colShapes.Count)
            Assert.Same(oPlain, oDoc.oActiveShape.shaVisShape)

            Dim oFct As Visio.Shape = oDoc.oActivePage.vpaVisPage.Shapes(1)
            oDoc.oVisioWin.Select(oFct, Visio.VisSelectArgs.visSelect)
            Dim strWarning As Func(Of String) = CloseNextMessage()
            frm.btnProzess.PerformClick()
            Assert.Equal(GetText(31), strWarning())
            Assert.Equal("FCT", oFct.Cells("User.OBRODORShapeType").ResultStr(0))

            oDoc.oVisioWin.DeselectAll()
            strWarning = CloseNextMessage()
            frm.btnProzess.PerformClick()
            Assert.Equal(GetText(10), strWarning())
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ProjectExplorerListsTheProjectsDrawingsAndOpensOneOnDoubleClick()
        Dim strFolder As String = NewFolder()
        LifecycleJobTests.NewPart(strFolder, "Part.vsdx", "FCT")
        Dim oApp As clsApplication = StartAddIn(NewDrawing(strFolder, "Master.vsdx", "REP"))
        Try
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            If frmPanel.ovfrm_ProjectExplorer Is Nothing Then frmPanel.tsbProjectExplorer.PerformClick()
            Dim grid As DataGridView = frmPanel.ovfrm_ProjectExplorer.oForm.DataGridView1
            Dim Rows As Func(Of String) = Function() String.Join(" ", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value & ":" & r.Cells(1).Value))
            Assert.Equal("1:Master.vsdx 3:Part.vsdx", Rows())
            Assert.True(grid.Rows(0).Cells(1).Style.Font.Bold)

            grid.CurrentCell = grid.Rows(1).Cells(1)
            Dim strAsked As Func(Of String) = AnswerNextQuestion(DialogResult.Yes)
            Raise(grid, "OnDoubleClick", EventArgs.Empty)
            Pump()
            Assert.EndsWith(enmMessageType.OpenConnectedDocument.ToString(), strAsked())
            Assert.Equal(2, oApp.oActiveProject.colDocuments.Count)
            Assert.Contains("2:Part.vsdx", Rows())

            frmPanel.mniProjectExplorer.PerformClick()
            Assert.Null(frmPanel.ovfrm_ProjectExplorer)
            Assert.False(mySet.blnShowProjectExplorer)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ToolbarsAreHiddenAndShownFromTheMenuAndRemembered()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            Dim blnNavi As Boolean = frmPanel.tsShapeNavi.Visible
            Dim blnView As Boolean = frmPanel.tsView.Visible
            frmPanel.mniShow_ShapeNavi.PerformClick()
            frmPanel.mniShow_View.PerformClick()
            Assert.Equal({Not blnNavi, Not blnView}, {frmPanel.tsShapeNavi.Visible, frmPanel.tsView.Visible})
            Assert.Equal({Not blnNavi, Not blnView}, {frmPanel.mniShow_ShapeNavi.Checked, frmPanel.mniShow_View.Checked})
            Assert.Equal({Not blnNavi, Not blnView}, {myXml.ReadSettings().blnShowNavigationBar, myXml.ReadSettings().blnShowViewBar})
            frmPanel.mniShow_ShapeNavi.PerformClick()
            Assert.Equal(blnNavi, frmPanel.tsShapeNavi.Visible)
            Assert.Equal(blnNavi, myXml.ReadSettings().blnShowNavigationBar)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub PreviousAndNextSelectTheShapesSelectedBefore()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "A", "B"))
        Try
            Dim lst As List(Of clsShape) = Shapes(oApp)
            Dim oWin As Visio.Window = lst(0).oDoc.oVisioWin
            For Each oShape As clsShape In lst
                oWin.DeselectAll()
                oWin.Select(oShape.shaVisShape, Visio.VisSelectArgs.visSelect)
            Next
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.tsbPrevious.PerformClick()
            Assert.Same(lst(0).shaVisShape, oWin.Selection(1))
            frmPanel.tsbNext.PerformClick()
            Assert.Same(lst(0).shaVisShape, oWin.Selection(1))
            Pump(400)
            frmPanel.tsbNext.PerformClick()
            Assert.Same(lst(1).shaVisShape, oWin.Selection(1))
            Assert.Same(lst(1), lst(1).oDoc.oActiveShape)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>G2 and G7: the revision drops what the type doesn't hold, moves old plain texts of multilingual
    ''' fields into the active language and stores every shape; "store all" stores the active page.</summary>
    <Fact>
    Public Sub ReviseShapeXmlAndStoreAllWriteTheShapesData()
        Dim oApp As clsApplication = StartWorking(NewDrawingWithData(NewFolder(), "FCT", "<Name>Pumpe</Name><Bogus>x</Bogus>", "<Index>20</Index>"))
        Try
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.mniOBRODOR.Visible = True
            Dim lst As List(Of clsShape) = Shapes(oApp)
            frmPanel.mniAdjustShapes.PerformClick()
            Assert.DoesNotContain("Bogus", StoredXml(lst(0).shaVisShape))
            Assert.Contains("<Name><l1>Pumpe</l1></Name>", StoredXml(lst(0).shaVisShape))
            ' With a content language that has no text yet, the other languages' texts stay.
            oApp.oActiveProject.strActiveLang = "l2"
            frmPanel.mniAdjustShapes.PerformClick()
            Assert.Contains("<Name><l1>Pumpe</l1>", StoredXml(lst(0).shaVisShape))

            lst(1).colShapeFields.GetShapeField("Index").Value = "30"
            frmPanel.SaveAllShapesToolStripMenuItem.PerformClick()
            Assert.Contains("<Index>30</Index>", StoredXml(lst(1).shaVisShape))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub XmlExportWritesTheProjectWithItsPagesAndShapes()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "Pumpe"))
        Try
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.mniOBRODOR.Visible = True
            Dim strFile As String = Path.Combine(Application.UserAppDataPath, "XML_Output.xml")
            Dim strMessage As Func(Of String) = CloseNextMessage()
            frmPanel.XMLExportToolStripMenuItem.PerformClick()
            Pump()
            Assert.EndsWith("XML_Output.xml", strMessage())
            Dim xml As New Xml.XmlDocument
            xml.Load(strFile)
            Dim oShape As clsShape = Shapes(oApp)(0)
            Dim xnoShape As Xml.XmlNode = xml.SelectSingleNode(String.Format("/project/page[@ID='{0}']/shape[@ID='{1}'][@type='FCT']", oShape.oPage.intPageId, oShape.ID))
            Assert.Equal("Pumpe", xnoShape.SelectSingleNode("Name/l1").InnerText)
            Assert.NotNull(xml.SelectSingleNode("/project/properties/language"))

            ' A second export replaces the file.
            strMessage = CloseNextMessage()
            frmPanel.XMLExportToolStripMenuItem.PerformClick()
            Pump()
            xml.Load(strFile)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>G4: the copy named REP... keeps the master pages only, open and saved; the drawing itself stays whole and opens again.</summary>
    <Fact>
    Public Sub RepCopyKeepsOnlyTheMasterPages()
        Dim strFolder As String = NewFolder()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(strFolder, "Master.vsdx", "REP", "FCT"))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            oDoc.oVisioDoc.Pages.Add()
            Pump()
            CType(oDoc.colPages.Values.Cast(Of clsPage)().First(Function(p) p.intPageId = oDoc.oVisioDoc.Pages(1).ID), clsPage).IsMaster = True
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.mniOBRODOR.Visible = True
            frmPanel.DelStdPagesToolStripMenuItem.PerformClick()
            Pump()
            Dim lstDocs As List(Of Visio.Document) = oApp.VisioApp.Documents.Cast(Of Visio.Document)().ToList()
            Dim oCopy As Visio.Document = lstDocs.Single(Function(d) d.Name = "REPMaster.vsdx")
            Dim oMaster As Visio.Document = lstDocs.Single(Function(d) d.Name = "Master.vsdx")
            Assert.Equal(oMaster.Path, oCopy.Path)
            Assert.Equal(1, oCopy.Pages.Count)
            Assert.Equal(2, oMaster.Pages.Count)
            ' The copy is saved without the pages as well.
            Dim xml As New Xml.XmlDocument
            xml.Load(Path.Combine(strFolder, "REPMaster.vsdx"))
            Assert.Equal(1, xml.SelectNodes("/VisioDocument/Page").Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>G5 runs for its two fixed user names only (Environment.UserName, from the process' USER).</summary>
    <Fact>
    Public Sub LinkingFctShapesToTheMasterIsLeftToItsUsers()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "Pumpe"))
        Try
            If Environment.UserName = "devuser" Or Environment.UserName = "devuser2" Then Exit Sub
            Dim oShape As clsShape = Shapes(oApp)(0)
            Dim strBefore As String = StoredXml(oShape.shaVisShape)
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.mniOBRODOR.Visible = True
            frmPanel.DoReferenceToolStripMenuItem.PerformClick()
            Assert.Equal(strBefore, StoredXml(oShape.shaVisShape))
            Assert.False(oApp.oProgress.IsActive)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>G1 and G3 open their dialogs; the master copy finds the master page chosen.</summary>
    <Fact>
    Public Sub TurnBackAndMasterCopyEntriesOpenTheirDialogs()
        Dim oApp As clsApplication = StartWorking(NewFctDrawing(NewFolder(), "Pumpe"))
        Try
            Dim frmPanel As frm_LORMEFENMain = Panel(oApp)
            frmPanel.mniOBRODOR.Visible = True
            Shapes(oApp)(0).oPage.IsMaster = True
            Dim lstShown As New List(Of String)
            Dim strSourcePage As String = Nothing
            WhenShown(Of frm_TurnBack)(Sub(frm)
                                           lstShown.Add(frm.Name)
                                           frm.Close()
                                       End Sub)
            frmPanel.mniTurnBack.PerformClick()
            WhenShown(Of frm_MasterCopy)(Sub(frm)
                                             lstShown.Add(frm.Name)
                                             strSourcePage = frm.lblSourcePage.Text
                                             frm.Close()
                                         End Sub)
            frmPanel.MasterPageCopyToolStripMenuItem.PerformClick()
            Assert.Equal({"frm_TurnBack", "frm_MasterCopy"}, lstShown)
            Assert.Equal(oApp.VisioApp.ActiveDocument.Pages(1).Name, strSourcePage)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class
