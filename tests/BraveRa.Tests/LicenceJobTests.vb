Imports Microsoft.Win32
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>K: the intro/licence form on a fresh registry (the test run's own HOME); L: the developer tools, created
''' in the test as the developer key on the intro form does.</summary>
Public Class LicenceJobTests

    Private Shared Function Intro(oApp As clsApplication) As frm_LORMEFENIntro
        Return oApp.oProgress.ofrmLORMEFENIntro
    End Function

    ''' <summary>The licence values under HKCU, opened as clsLicence opens them.</summary>
    Private Shared Function LicenceKey() As RegistryKey
        Return Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("OBRODOR\\LORMEFEN")
    End Function

    Private Shared Sub TypeKeys(ctl As Control, ParamArray keys() As Keys)
        For Each k As Keys In keys
            Raise(ctl, "OnKeyDown", New KeyEventArgs(k))
        Next
    End Sub

    ''' <summary>Presses a button of the form as a person would: its tab page is brought to the front first.</summary>
    Private Shared Sub Press(btn As Button)
        Dim ctl As Control = btn
        Do While ctl IsNot Nothing
            If TypeOf ctl Is TabPage Then CType(ctl.Parent, TabControl).SelectedTab = CType(ctl, TabPage)
            ctl = ctl.Parent
        Loop
        Pump(50)
        btn.PerformClick()
    End Sub

    ''' <summary>A master drawing: page 1 is a master page with FCT shapes A and D, page 2 holds B (linked to A,
    ''' 2.54 mm off, with a foreign Prop row and the old type row) and C (linked to no master).</summary>
    Private Shared Function AddonDrawing(strFolder As String) As String
        Dim oHost As New Visio.Application
        Dim oDoc As Visio.Document = oHost.Documents.Add("")
        SetUserCell(oDoc.DocumentSheet, "OBRODORDocType", "REP")
        SetUserCell(oDoc.Pages(1).PageSheet, "OBRODORPageType", "REP")
        Dim oPage As Visio.Page = oDoc.Pages.Add()
        For Each oShape As Visio.Shape In {oDoc.Pages(1).DrawRectangle(1, 1, 2, 2), oPage.DrawRectangle(1.1, 1.1, 2.1, 2.1), oPage.DrawRectangle(4, 4, 5, 5), oDoc.Pages(1).DrawRectangle(4, 4, 5, 5)}
            SetUserCell(oShape, "OBRODORShapeType", "FCT")
        Next
        Dim oB As Visio.Shape = oPage.Shapes(1)
        SetUserCell(oB, "OBRODORShapeTyp", "FCT")
        oB.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "Nr", 0)
        oB.AddNamedRow(Visio.VisSectionIndices.visSectionProp, "data1", 0)
        oB.Cells("Prop.data1").Formula = String.Format("""<Shape Relation=""""{0}|{1}""""><Name><l1>Pumpe</l1></Name></Shape>""", oDoc.Pages(1).ID, oDoc.Pages(1).Shapes(1).ID)
        Dim strFile As String = Path.Combine(strFolder, "Master.vsdx")
        oDoc.SaveAs(strFile)
        oDoc.Close()
        Return strFile
    End Function

    ''' <summary>K1 and K2: the splash shows the trial; "continue trial" is offered after the minimum time and
    ''' lets the add-in work; About shows the form again and its close label hides it.</summary>
    <Fact>
    Public Sub SplashShowsTheTrialAndContinueLetsTheAddInWork()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim frm As frm_LORMEFENIntro = Intro(oApp)
            Assert.True(frm.Visible And frm.grpTrialPeriode.Visible)
            Assert.Equal("30 von 30 Tagen verbleiben", frm.lblRemainingTime.Text)
            Assert.Equal("Version " & My.Application.Info.Version.ToString, frm.ulblVersion.Text)
            Assert.False(frm.btnResumeTrial.Enabled)
            Assert.False(oApp.blnEnableWorkingAfterStartup)
            Pump(3300)
            Assert.True(frm.btnResumeTrial.Enabled)
            frm.btnResumeTrial.PerformClick()
            Assert.False(frm.Visible)
            Assert.True(oApp.blnEnableWorkingAfterStartup)
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            oDoc.oVisioWin.Select(oDoc.oActivePage.vpaVisPage.Shapes(1), Visio.VisSelectArgs.visSelect)
            Assert.NotNull(oDoc.oActiveShape)

            Panel(oApp).mniAbout.PerformClick()
            Assert.True(frm.Visible)
            Raise(frm.lblClose, "OnClick", EventArgs.Empty)
            Assert.False(frm.Visible)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>K3: Register opens the activation part; a wrong code is refused and the form stays for another
    ''' try; cancelling goes on with the trial.</summary>
    <Fact>
    Public Sub ActivationRefusesAWrongCodeAndCancelGoesOnWithTheTrial()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            Panel(oApp).mniRegister.PerformClick()
            Dim frm As frm_LORMEFENIntro = Intro(oApp)
            Assert.True(frm.grpProduktActivation.Visible And frm.btnRegisterCancel.Visible)
            frm.txtLicenceOwnder.Text = "Tester"
            frm.txtLicenceKey.Text = "0123-4567-89AB-CDEF"
            Dim strMessage As Func(Of String) = CloseNextMessage()
            frm.btnActivate.PerformClick()
            Assert.Equal(GetText(25), strMessage())
            Assert.True(frm.Visible)
            Assert.True(oApp.oLicence.TrialVersion)
            Assert.Null(LicenceKey().GetValue("USERID"))

            frm.btnRegisterCancel.PerformClick()
            Assert.False(frm.Visible)
            Assert.Equal(1, oApp.colProjects.Count)
            oApp.VisioApp.Documents.Open(NewDrawing(NewFolder(), "Later.vsdx", "REP"))
            Assert.Equal(2, oApp.colProjects.Count)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>K5: with the trial over (its end mark set as the licence check sets it) no panel opens, and the
    ''' form's only way on is Quit, which stops the add-in.</summary>
    <Fact>
    Public Sub QuitAfterTheTrialEndStopsTheAddIn()
        LicenceKey().SetValue("Enable", "1")
        Dim oApp As clsApplication = Nothing
        Try
            oApp = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
            Assert.Null(oApp.oActiveProject.oActiveDocument.oAddonMainForm)
            Dim frm As frm_LORMEFENIntro = Intro(oApp)
            Assert.Equal(GetText(26), frm.lblRemainingTime.Text)
            Pump(3300)
            Assert.True(frm.btnCancel.Visible)
            Assert.False(frm.btnResumeTrial.Visible)
            frm.btnCancel.PerformClick()
            Assert.False(frm.Visible)
            oApp.VisioApp.Documents.Open(NewDrawing(NewFolder(), "Later.vsdx", "REP"))
            Assert.Equal(1, oApp.colProjects.Count)
        Finally
            LicenceKey().DeleteValue("Enable")
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>K6 stays gated: the developer keys typed on the copyright label open nothing without the
    ''' licence holder the code asks for.</summary>
    <Fact>
    Public Sub DeveloperKeysOpenNothingWithoutTheLicenceHolder()
        Dim oApp As clsApplication = StartAddIn(NewDrawing(NewFolder(), "Master.vsdx", "REP"))
        Try
            Dim frm As frm_LORMEFENIntro = Intro(oApp)
            ' -SWAADMIN- (189 83 87 65 65 68 77 73 78 189) after -SWA- (189 83 87 65 189) and -GPS-.
            TypeKeys(frm.ulblCopyright, Keys.OemMinus, Keys.S, Keys.W, Keys.A, Keys.OemMinus)
            frm.SetStandards()
            TypeKeys(frm.ulblCopyright, Keys.OemMinus, Keys.S, Keys.W, Keys.A, Keys.A, Keys.D, Keys.M, Keys.I, Keys.N, Keys.OemMinus)
            frm.SetStandards()
            TypeKeys(frm.ulblCopyright, Keys.OemMinus, Keys.G, Keys.P, Keys.S, Keys.OemMinus)
            Assert.Null(oApp.frmDebug)
            Assert.Null(oApp.frm_OBRODORAddons)
            Assert.False(Panel(oApp).mniOBRODOR.Visible)
            Assert.False(blnDevelopementOn)
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>L1 and L2: the debug window logs the ticked message types and shows the state every second;
    ''' deleting the licence values starts the trial anew, and the settings file can be deleted.</summary>
    <Fact>
    Public Sub DebugWindowLogsShowsTheStateAndResetsTheLicence()
        Dim oApp As clsApplication = StartWorking(NewDrawing(NewFolder(), "Master.vsdx", "REP", "FCT"))
        Try
            Dim frm As New frm_Debugging(oApp)
            oApp.frmDebug = frm
            frm.Show()
            oApp.Show_Debugging_Message(enmDebugMessageType.Errors, "broken")
            oApp.Show_Debugging_Message(enmDebugMessageType.Information, "told")
            Assert.Equal("1" & vbTab & CInt(enmDebugMessageType.Errors) & vbTab & "broken ()" & Environment.NewLine, frm.txtMessages.Text)
            Pump(1200)
            Assert.Contains("Anzahl Projekte: 1", frm.txtDebugInfo1.Text)
            Assert.Contains("Anzahl Shapes auf der Seite: 1", frm.txtDebugInfo1.Text)
            frm.btnClearMessages.PerformClick()
            Assert.Equal("", frm.txtMessages.Text)

            Dim strMessage As Func(Of String) = CloseNextMessage()
            frm.btnDebugMessage.PerformClick()
            Assert.Equal("l1", strMessage())

            LicenceKey().SetValue("Enable", "1")
            frm.btnDelReg.PerformClick()
            Assert.False(oApp.oLicence.blnTrialDone)
            Assert.Equal(30, oApp.oLicence.mintTrialDaysRemaining)

            frm.Button1.PerformClick()
            Assert.False(myXml.IsFileExisting())
        Finally
            CloseAll(oApp)
        End Try
    End Sub

    ''' <summary>L3–L13: "all" arranges (master border to the back), cleans the ShapeSheets and locks the theme;
    ''' the list shows the shape without master and picks it; aligning pulls a near shape onto its master;
    ''' marking selects the master shapes nothing refers to; the grid import fills the master's descriptions.</summary>
    <Fact>
    Public Sub AddOnToolsCleanArrangeAlignMarkAndImport()
        Dim oApp As clsApplication = StartWorking(AddonDrawing(NewFolder()))
        Try
            Dim oDoc As clsDocument = oApp.oActiveProject.oActiveDocument
            Dim oWin As Visio.Window = oDoc.oVisioWin
            Dim oMasterPage As Visio.Page = oDoc.oVisioDoc.Pages(1)
            Dim oPage As Visio.Page = oDoc.oVisioDoc.Pages(2)
            Dim oA As Visio.Shape = oMasterPage.Shapes(1), oD As Visio.Shape = oMasterPage.Shapes(2)
            Dim oB As Visio.Shape = oPage.Shapes(1), oC As Visio.Shape = oPage.Shapes(2)
            oWin.Page = oPage
            Dim frm As New frm_OBRODORAddons(oApp)
            oApp.frm_OBRODORAddons = frm
            frm.Show()
            Pump()

            Press(frm.btnAll)
            Assert.Equal("LORMEFENRepBorder", oMasterPage.Shapes(1).Name)
            Assert.Equal({0S, 0S, -1S}, {oB.CellExists("Prop.Nr", 0), oB.CellExists("User.OBRODORShapeTyp", 0), oB.CellExists("Prop.data1", 0)})
            Assert.Equal("TRUE", oC.Cells("LockThemeEffects").Formula.ToUpper())

            Press(frm.btnActualize)
            Assert.Equal({oC.ID}, frm.ListBox1.Items.Cast(Of clsShape)().Select(Function(s) s.ID))
            oWin.DeselectAll()
            frm.ListBox1.SelectedIndex = 0
            Assert.Same(oC, oWin.Selection(1))

            frm.txtToleranz.Text = "10"
            Press(frm.btnAlginShapes)
            Assert.Equal(oA.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters), oB.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters))

            frm.ListBox2.SelectedIndex = frm.ListBox2.Items.Cast(Of clsShapeType)().ToList().FindIndex(Function(t) t.strName = "FCT")
            Press(frm.btnMark)
            Assert.Equal({oD}, oWin.Selection.Cast(Of Visio.Shape)())

            oWin.DeselectAll()
            oWin.Select(oA, Visio.VisSelectArgs.visSelect)
            Pump(700)
            Assert.True(frm.btnImport.Enabled)
            frm.txtGridImportContent.Text = "erste" & Environment.NewLine & "zweite"
            Press(frm.btnImport)
            Dim xml As New Xml.XmlDocument
            xml.LoadXml(StoredXml(oA).Trim(""""c).Replace("""""", """"))
            Assert.Equal({"erste", "zweite"}, xml.SelectNodes("Shape/Descriptions/*/Description/l1").Cast(Of Xml.XmlNode)().Select(Function(x) x.InnerText))
        Finally
            Pump()
            CloseAll(oApp)
        End Try
    End Sub

End Class
