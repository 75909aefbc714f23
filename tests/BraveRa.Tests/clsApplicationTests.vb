Imports System.Reflection
Imports System.Threading
Imports BraveRa
Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>
''' The add-in's jobs, each started as the host starts it: clsLORMEFENStarter.Start with the drawing window of the
''' host stand-in, on a UI thread of its own. Each test assembly runs with a fresh HOME, so the registry starts empty.
''' </summary>
Public Class clsApplicationTests
    Private Shared ReadOnly typed As String = Path.Combine(Path.GetDirectoryName(GetType(clsApplicationTests).Assembly.Location), "Data", "Typed.vsdx")

    <Fact>
    Public Sub Start_WrapsTheTypedDrawing_OpensThePanel_AndASecondStartStopsEarly()
        Dim first As clsApplication = Nothing, second As Object = "unset"
        Dim projects = 0, panel As Form = Nothing, intro = False
        Run(Sub()
                Dim app As New Visio.Application
                app.Documents.Open(typed)
                Dim starter As New clsLORMEFENStarter
                starter.Start(app.ActiveWindow)
                first = starter.LORMEFENApplication
                projects = first.colProjects.Count
                panel = first.oActiveProject.oActiveDocument.oAddonMainForm
                intro = first.oProgress.ofrmLORMEFENIntro.Visible
                Dim again As New clsLORMEFENStarter
                again.Start(app.ActiveWindow)
                second = again.LORMEFENApplication
            End Sub)
        Assert.NotNull(first)
        Assert.Equal(1, projects)
        Assert.NotNull(panel)
        Assert.True(intro)
        Assert.Null(second)
    End Sub

    <Fact>
    Public Sub DrawingOpenedLater_BecomesAProjectWithPagesAndTypedShapes_AndClosingItRemovesIt()
        Dim pages = 0, shapes As New List(Of String), projectsAfterClose = -1, active As Object = "unset"
        Dim messages = Run(Sub()
                               Dim app As New Visio.Application
                               app.Documents.Add("")
                               Dim starter As New clsLORMEFENStarter
                               starter.Start(app.ActiveWindow)
                               Dim oApp = starter.LORMEFENApplication
                               Dim doc = app.Documents.Open(typed)
                               Dim project = oApp.oActiveProject
                               Dim oDoc = DirectCast(project.colDocuments(doc.ID), clsDocument)
                               pages = oDoc.colPages.Count
                               For Each oPage As clsPage In oDoc.colPages.Values
                                   For Each oShape As clsShape In oPage.colShapes.Values
                                       shapes.Add(oShape.oShapetype.strShapeTypeName & ":" & oShape.shaVisShape.Text)
                                   Next
                               Next
                               doc.Close()
                               projectsAfterClose = oApp.colProjects.Count
                               active = oApp.oActiveProject
                           End Sub)
        Assert.Empty(messages)
        Assert.Equal(2, pages)
        shapes.Sort()
        Assert.Equal({"FUN:Orders", "MUN:Sales"}, shapes)
        Assert.Equal(0, projectsAfterClose)
        Assert.Null(active)
    End Sub

    <Fact>
    Public Sub Licence_TrialStartsToday_AndAWrongActivationCodeIsRefused()
        Dim trial = False, remaining = 0, begin = "", accepted = True, fullAfter = True
        Dim messages = Run(Sub()
                               Dim app As New Visio.Application
                               app.Documents.Add("")
                               Dim starter As New clsLORMEFENStarter
                               starter.Start(app.ActiveWindow)
                               Dim oLicence = starter.LORMEFENApplication.oLicence
                               trial = oLicence.TrialVersion
                               remaining = oLicence.mintTrialDaysRemaining
                               begin = oLicence.TrialBegin
                               accepted = oLicence.AuthorizeComp("Tester", "0123-4567-89AB-CDEF")
                               fullAfter = New clsLicence(starter.LORMEFENApplication).FullVersion
                           End Sub)
        Assert.True(trial)
        Assert.Equal(30, remaining)
        Assert.Equal(Date.Now.Day & "." & Date.Now.Month & "." & Date.Now.Year, begin)
        Assert.False(accepted)
        Assert.False(fullAfter)
        Assert.Single(messages)
    End Sub

    ''' <summary>Runs act on a UI thread of its own; message boxes it shows are closed, and their texts returned.</summary>
    Private Shared Function Run(act As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
                                AddHandler timer.Tick, Sub()
                                                           For Each box As Form In Application.OpenForms
                                                               If box.GetType().Name = "MessageBoxForm" Then
                                                                   texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                                                   box.Close()
                                                                   Exit For
                                                               End If
                                                           Next
                                                       End Sub
                                timer.Start()
                                Try
                                    act()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                timer.Stop()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(120000), "the add-in did not return")
        If failure IsNot Nothing Then Throw New Exception("failed on the UI thread", failure)
        Return texts
    End Function
End Class
