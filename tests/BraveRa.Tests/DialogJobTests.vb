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

            ' An emptied start value renumbers nothing and leaves the dialog open.
            Dim exClick As Exception = Nothing
            WhenShown(Of frm_Renumber)(Sub(dlg)
                                           dlg.cmbShapetypes.SelectedItem = GetShapeCaption("FUN")
                                           dlg.txtInitialValue.Text = ""
                                           Try
                                               dlg.btOK.PerformClick()
                                           Catch ex As Exception
                                               exClick = ex
                                           End Try
                                           dlg.Close()
                                       End Sub)
            Panel(oApp).mniRenumber.PerformClick()
            Assert.Null(exClick)
            Assert.Contains("<Index>45</Index>", StoredXml(oShapes(1)))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub AlignToGridSnapsEachTypeToItsOwnGrid()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN", "MUN"))
        Try
            WhenShown(Of frm_GridAlignment)(Sub(dlg) dlg.btAdjustGrid.PerformClick())
            Panel(oApp).mniAlignGrid.PerformClick()
            ' Both rectangles are 1 in wide, pin 1.5 in high; FUN cells are 50+5 x 25+5 mm, MUN cells 60+5 x 30+5 mm.
            Dim oShapes As Visio.Shapes = oApp.VisioApp.ActiveDocument.Pages(1).Shapes
            Assert.Equal({12.7, 42.7}, Pin(oShapes(1)))
            Assert.Equal({77.7, 47.7}, Pin(oShapes(2)))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    Private Shared Function Pin(oShape As Visio.Shape) As Double()
        Return {Math.Round(oShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters), 3), Math.Round(oShape.Cells("PinY").Result(Visio.VisUnitCodes.visMillimeters), 3)}
    End Function

    <Fact>
    Public Sub PageOptionsMakeAMasterPageWithItsOwnGridOrigin()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN"))
        Try
            Dim blnPanelShown As Boolean
            WhenShown(Of frm_ProgramPageOptions)(Sub(dlg)
                                                     blnPanelShown = dlg.pnlGeneralSettings.Visible AndAlso dlg.usbPageOptionButtonBar.SelectedButton = "btnPageProps"
                                                     dlg.rbtMasterPage.Checked = True
                                                     dlg.chkGridTrueForAllPages.Checked = False
                                                     dlg.txtGridX.Text = "10"
                                                     dlg.txtGridY.Text = "20"
                                                     dlg.btOK.PerformClick()
                                                 End Sub)
            Panel(oApp).mniPageProperties.PerformClick()
            Assert.True(blnPanelShown)
            Dim oPage As Visio.Page = oApp.VisioApp.ActiveDocument.Pages(1)
            Assert.Equal("""REP""", oPage.PageSheet.Cells("User.OBRODORPageType").Formula)
            Assert.Contains("<XYOrigin X=""""10"""" Y=""""20"""">", oPage.PageSheet.Cells("Prop.PageData").Formula)
            Assert.Contains("LORMEFENRepBorder", oPage.Shapes.Cast(Of Visio.Shape).Select(Function(s) s.Name))

            ' A master page holding shapes can't be made a standard page again.
            Dim blnStandardEnabled As Boolean = True
            WhenShown(Of frm_ProgramPageOptions)(Sub(dlg)
                                                     blnStandardEnabled = dlg.rbtStandardPage.Enabled
                                                     dlg.btCancel.PerformClick()
                                                 End Sub)
            Panel(oApp).mniPageProperties.PerformClick()
            Assert.False(blnStandardEnabled)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ProjectSettingsStoreGridOriginNewLanguageAndSwitchTheShapeTexts()
        Dim strFile As String = NewDrawingWithData(NewFolder(), "FCT", "<Name><l1>Pumpe</l1><l2>Pump</l2></Name>")
        Dim oApp As clsApplication = StartWorking(strFile)
        Try
            Dim intRows As Integer
            WhenShown(Of frm_ProjectSettings)(Sub(dlg)
                                                  dlg.chkGridTrueForAllPages.Checked = True
                                                  dlg.txtGridX.Text = "10"
                                                  dlg.txtGridY.Text = "20"
                                                  dlg.usbProjSettings.PerfomClick("btnProjLanguage")
                                                  dlg.oUserLangBox1.btnNewRow.PerformClick()
                                                  intRows = dlg.oUserLangBox1.dgvLanguage.Rows.Count
                                                  ' Ticking English in the grid.
                                                  dlg.oUserLangBox1.strActiveLangID = "l2"
                                                  dlg.btOK.PerformClick()
                                              End Sub)
            Panel(oApp).mniProjectProperties.PerformClick()
            Assert.Equal(3, intRows)
            Dim strProject As String = oApp.VisioApp.ActiveDocument.DocumentSheet.Cells("Prop.ProjData").Formula
            Assert.Contains("<language active=""""l2"""">", strProject)
            Assert.Contains("l3", oApp.oActiveProject.oUserDefinedProjSettings.colLanguages.Select(Function(l) l.strLangID))
            Assert.Contains("<XYOrigin X=""""10"""" Y=""""20"""">", strProject)
            Assert.Equal("Pump", oApp.VisioApp.ActiveDocument.Pages(1).Shapes(1).Text)
            oApp.VisioApp.ActiveDocument.Save()
        Finally
            CloseAll(oApp)
        End Try

        ' Opened again, the project has the same content languages (the new one was given no name).
        oApp = StartWorking(strFile)
        Try
            Assert.Equal({"l1 Deutsch", "l2 Englisch"}, oApp.oActiveProject.oUserDefinedProjSettings.colLanguages.Select(Function(l) l.strLangID & " " & l.strLangName))
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub DeletingALanguageAsksAndRemovesItsTextsButKeepsTheActiveOne()
        Dim oApp As clsApplication = StartWorking(NewDrawingWithData(NewFolder(), "FCT", "<Name><l1>Pumpe</l1><l2>Pump</l2></Name>"))
        Try
            Dim intRows As Integer
            WhenShown(Of frm_ProjectSettings)(Sub(dlg)
                                                  dlg.usbProjSettings.PerfomClick("btnProjLanguage")
                                                  Dim dgv As DataGridView = dlg.oUserLangBox1.dgvLanguage
                                                  ' The active language (l1) is not deleted, and nothing is asked.
                                                  dgv.CurrentCell = dgv.Rows(0).Cells(1)
                                                  dlg.oUserLangBox1.btnDelRow.PerformClick()
                                                  ' English, in the last row, goes.
                                                  WhenShown(Of frm_MessageBox)(Sub(msg) msg.DialogResult = DialogResult.Yes)
                                                  dgv.CurrentCell = dgv.Rows(1).Cells(1)
                                                  dlg.oUserLangBox1.btnDelRow.PerformClick()
                                                  intRows = dgv.Rows.Count
                                                  dlg.btOK.PerformClick()
                                              End Sub)
            Panel(oApp).mniProjectProperties.PerformClick()
            Assert.Equal(1, intRows)
            Assert.DoesNotContain("l2", oApp.oActiveProject.oUserDefinedProjSettings.colLanguages.Select(Function(l) l.strLangID))
            Dim strShape As String = StoredXml(oApp.VisioApp.ActiveDocument.Pages(1).Shapes(1))
            Assert.Contains("<l1>Pumpe</l1>", strShape)
            Assert.DoesNotContain("<l2>", strShape)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub ProgramOptionsAreSavedAndResetToTheDefaults()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN"))
        Dim strFile As String = Path.Combine(Application.UserAppDataPath, "LORMEFENAppUdSettings.xml")
        Try
            Dim blnDefault As Boolean = New Settings.myAppSettings().blnAutoConsecutNumber
            WhenShown(Of frm_ProgramOptions)(Sub(dlg)
                                                 dlg.usbOptionButtonBar.PerfomClick("btnView")
                                                 dlg.chkAutoNum.Checked = Not blnDefault
                                                 dlg.cmbLanguages.SelectedIndex = Array.IndexOf(AvailableLanguages, "en")
                                                 dlg.btOK.PerformClick()
                                             End Sub)
            Panel(oApp).mniProgramSettings.PerformClick()
            Assert.Contains(String.Format("<blnAutoConsecutNumber>{0}</blnAutoConsecutNumber>", (Not blnDefault).ToString.ToLower), File.ReadAllText(strFile))
            Assert.Equal("btnView", mySet.strLastSelectedOptionButton)
            Assert.Equal("File", Panel(oApp).mniFile.Text)

            Dim blnAfterReset As Boolean = Not blnDefault
            WhenShown(Of frm_ProgramOptions)(Sub(dlg)
                                                 dlg.usbOptionButtonBar.PerfomClick("btnGeneral")
                                                 dlg.btnLoadStandardSettings.PerformClick()
                                                 blnAfterReset = dlg.chkAutoNum.Checked
                                                 dlg.btCancel.PerformClick()
                                             End Sub)
            Panel(oApp).mniProgramSettings.PerformClick()
            Assert.Equal(blnDefault, blnAfterReset)
            Assert.Equal(blnDefault, mySet.blnAutoConsecutNumber)
            Assert.Equal("Datei", Panel(oApp).mniFile.Text)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub CheckForUpdatesIsLockedInTheTrialAndStartsTheUpdaterWithItsCommandLine()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN"))
        Dim strFolder As String = Path.GetDirectoryName(GetType(clsApplication).Assembly.Location)
        Dim strUpdater As String = Path.Combine(strFolder, "CalreRo.exe")
        Dim strArgsFile As String = Path.Combine(NewFolder(), "args.txt")
        Dim strOldPath As String = mySet.strUpdatePath
        Try
            Dim blnEnabled As Boolean = True
            WhenShown(Of frm_ProgramOptions)(Sub(dlg)
                                                 blnEnabled = dlg.btnCheckUpdates.Enabled OrElse dlg.chkAutomUpdateCheck.Enabled
                                                 dlg.btCancel.PerformClick()
                                             End Sub)
            Panel(oApp).mniProgramSettings.PerformClick()
            Assert.False(blnEnabled)

            ' Past the licence check (as the button does with a full licence): the updater beside the add-in
            ' gets url, architecture, key, version and the manual flag. Here it only writes them down.
            File.WriteAllText(strUpdater, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & strArgsFile & "'" & vbLf)
            Process.Start("chmod", "+x " & strUpdater).WaitForExit()
            mySet.strUpdatePath = "http://127.0.0.1:1/[architecture]/currentversion.xml"
            oApp.CheckForUpdates(True)
            Dim datEnd As Date = Now.AddSeconds(5)
            Do While Not File.Exists(strArgsFile) AndAlso Now < datEnd
                Pump(100)
            Loop
            Assert.Equal(String.Format("http://127.0.0.1:1/[architecture]/currentversion.xml {0}  {1} True", If(Environment.Is64BitProcess, "x64", "x86"),
                                       GetType(clsApplication).Assembly.GetName().Version), File.ReadAllText(strArgsFile).Trim())
        Finally
            mySet.strUpdatePath = strOldPath
            File.Delete(strUpdater)
            CloseAll(oApp)
        End Try
    End Sub

    <Fact>
    Public Sub EscapeClosesADialogAndF1ShowsTheFieldHelp()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FUN"))
        Try
            Dim strTitle As String = Nothing
            Dim blnClosed, blnBalloon As Boolean
            WhenShown(Of frm_Renumber)(Sub(dlg)
                                           AddHandler dlg.FormClosed, Sub() blnClosed = True
                                           dlg.Location = New Drawing.Point(123, 45)
                                           ' F1 as Mono brings it: help first, then the key itself, which leaves the balloon.
                                           Raise(dlg.txtIncrement, "OnHelpRequested", New HelpEventArgs(Drawing.Point.Empty))
                                           Raise(dlg.txtIncrement, "OnKeyDown", New KeyEventArgs(Keys.F1))
                                           strTitle = dlg.TT1.Title
                                           blnBalloon = dlg.TT1.GetType().GetField("oToolTip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg.TT1) IsNot Nothing
                                           Raise(dlg.txtIncrement, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                                       End Sub)
            Panel(oApp).mniRenumber.PerformClick()
            Assert.Equal(GetFieldHelp("txtIncrement")(0), strTitle)
            Assert.NotEqual("", strTitle)
            Assert.True(blnBalloon)
            Assert.True(blnClosed)
            Assert.Equal(New Drawing.Point(123, 45), mySet.sdpfrm_RenumberLocation)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

End Class

''' <summary>Helpers of the dialog and report tests: drawings with stored shape data, driving modal dialogs.</summary>
Friend Module DialogHost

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

    ''' <summary>FCT shapes with Index 10, 20... and the names given in language l1.</summary>
    Friend Function NewFctDrawing(strFolder As String, ParamArray strNames() As String) As String
        Return NewDrawingWithData(strFolder, "FCT", strNames.Select(Function(s, i) String.Format("<Index>{0}</Index><Name><l1>{1}</l1></Name>" &
            "<Descriptions><A1 Sort=""1""><Description><l1>{1} text</l1></Description></A1></Descriptions>", (i + 1) * 10, s)).ToArray())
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
