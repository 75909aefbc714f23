Imports Visio = Microsoft.Office.Interop.Visio

' The add-in's forms and timers share one host and one user settings file: no test runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: makes drawings with the host stand-in and starts the add-in on them the way the host
''' example does (clsLORMEFENStarter.Start with the drawing window).
''' </summary>
Friend Module AddInHost

    ''' <summary>Saves a new drawing of the given document type (REP, STD...) in strFolder; its first page
    ''' holds one rectangle per shape type given (an empty type leaves the rectangle untyped).</summary>
    Friend Function NewDrawing(strFolder As String, strName As String, strDocType As String, ParamArray strShapeTypes() As String) As String
        Dim oApp As New Visio.Application
        Dim oDoc As Visio.Document = oApp.Documents.Add("")
        SetUserCell(oDoc.DocumentSheet, "OBRODORDocType", strDocType)
        Dim x As Double = 1
        For Each strType As String In strShapeTypes
            Dim oShape As Visio.Shape = oDoc.Pages(1).DrawRectangle(x, 1, x + 1, 2)
            If strType <> "" Then SetUserCell(oShape, "OBRODORShapeType", strType)
            x += 2
        Next
        Dim strFile As String = Path.Combine(strFolder, strName)
        oDoc.SaveAs(strFile)
        oDoc.Close()
        Return strFile
    End Function

    Friend Sub SetUserCell(oSheet As Visio.Shape, strRow As String, strValue As String)
        If oSheet.CellExists("User." & strRow, 0) = 0 Then oSheet.AddNamedRow(Visio.VisSectionIndices.visSectionUser, strRow, 0)
        oSheet.Cells("User." & strRow).Formula = """" & strValue & """"
    End Sub

    Friend Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "braveratest", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>Opens the drawings in a new host and starts the add-in with the active drawing window.</summary>
    Friend Function StartAddIn(ParamArray strDrawings() As String) As clsApplication
        Dim oApp As New Visio.Application
        For Each strFile As String In strDrawings
            oApp.Documents.Open(strFile)
        Next
        Dim oStarter As New clsLORMEFENStarter
        oStarter.Start(oApp.ActiveWindow)
        Pump()
        Return oStarter.LORMEFENApplication
    End Function

    ''' <summary>Starts the add-in and goes on past the splash as "Continue trial" does, so host events count.</summary>
    Friend Function StartWorking(ParamArray strDrawings() As String) As clsApplication
        Dim oApp As clsApplication = StartAddIn(strDrawings)
        oApp.oProgress.Deactivate()
        Return oApp
    End Function

    ''' <summary>The typed shapes of the active page, in the order of their IDs.</summary>
    Friend Function Shapes(oApp As clsApplication) As List(Of clsShape)
        Return oApp.oActiveProject.oActiveDocument.oActivePage.colShapes.Values.Cast(Of clsShape)().OrderBy(Function(s) s.ID).ToList()
    End Function

    ''' <summary>Lets the message loop run, so that timers and queued events come through.</summary>
    Friend Sub Pump(Optional intMilliseconds As Integer = 300)
        Dim datEnd As Date = Now.AddMilliseconds(intMilliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < datEnd
    End Sub

    ''' <summary>Raises a control's protected event method (OnKeyDown, OnDoubleClick...) as the user's key or mouse would.</summary>
    Friend Sub Raise(ctl As Control, strOn As String, e As EventArgs)
        ctl.GetType().GetMethod(strOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    Private ReadOnly colWatchers As New List(Of Timer)

    ''' <summary>Runs the action on the first open form that fits as soon as something has shown it, also modally.</summary>
    Friend Sub WhenShown(fits As Func(Of Form, Boolean), action As Action(Of Form))
        Dim tim As New Timer With {.Interval = 50}
        AddHandler tim.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) fits(f) AndAlso f.Visible)
                                 If frm Is Nothing Then Exit Sub
                                 colWatchers.Remove(tim)
                                 tim.Dispose()
                                 action(frm)
                             End Sub
        colWatchers.Add(tim)
        tim.Start()
    End Sub

    Friend Sub WhenShown(Of T As Form)(action As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) action(CType(f, T)))
    End Sub

    ''' <summary>Closes the next message box (MsgBox, MessageBox.Show) and returns its text.</summary>
    Friend Function CloseNextMessage() As Func(Of String)
        Dim strText As String = Nothing
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(box)
                      strText = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                      box.Close()
                  End Sub)
        Return Function() strText
    End Function

    ''' <summary>Answers the next question box (frm_MessageBox) with the given button and returns its message name.</summary>
    Friend Function AnswerNextQuestion(oResult As DialogResult) As Func(Of String)
        Dim strAsked As String = Nothing
        WhenShown(Of frm_MessageBox)(Sub(frm)
                                         strAsked = frm.Name
                                         frm.DialogResult = oResult
                                     End Sub)
        Return Function() strAsked
    End Function

    ''' <summary>Closes the host's documents, every form left open and every watcher still waiting, so the next
    ''' test starts clean.</summary>
    Friend Sub CloseAll(oApp As clsApplication)
        For Each tim As Timer In colWatchers.ToList()
            tim.Dispose()
        Next
        colWatchers.Clear()
        If oApp IsNot Nothing Then
            oApp.StopRunning()
            For Each oDoc As Visio.Document In oApp.VisioApp.Documents.Cast(Of Visio.Document).ToList()
                oDoc.Close()
            Next
        End If
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Dispose()
        Next
        Pump(50)
    End Sub

End Module
