' A diagnostic window that receives an application object in its constructor and reads its
' project, document, page, shape and licence state. Add_Debugging_Message appends numbered
' messages to a log box, filtered by five checkboxes. A timer animates a small ticker and rebuilds
' the state summary on every tick. Buttons clear the log, remove a registry subkey and then
' recheck the licence, or show the active project's language.
Option Compare Text
Friend Class frm_Debugging

    'membervariables
    Private oLORMEFENApp As clsApplication


    'constructors
    Public Sub New(ByRef clsApp As clsApplication)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent()
        oLORMEFENApp = clsApp

    End Sub

    'methods
    Friend Sub Add_Debugging_Message(ByVal strType As enmDebugMessageType, ByVal strMessage As String, Optional ByVal ex As String = "")

        ' A failing statement is skipped and the next one runs, so a fault while writing to the
        ' text box never reaches the caller.
        On Error Resume Next

        ' Stays False for any message type outside the five cases below, so such messages are
        ' dropped silently.
        Dim blnWriteMessage As Boolean = False

        Select Case strType
            Case enmDebugMessageType.Information
                If chkInfo.Checked = True Then
                    blnWriteMessage = True
                End If
            Case enmDebugMessageType.Warning
                If chkWarnung.Checked = True Then
                    blnWriteMessage = True
                End If
            Case enmDebugMessageType.Events
                If chkEreignis.Checked = True Then
                    blnWriteMessage = True
                End If
            Case enmDebugMessageType.Errors
                If chkFehler.Checked = True Then
                    blnWriteMessage = True
                End If
            Case enmDebugMessageType.TimeStamp
                If chkTimeStamp.Checked = True Then
                    blnWriteMessage = True
                End If
        End Select

        If blnWriteMessage = True Then
            i += 1
            ' Each entry is the running counter, a tab, the enum's numeric value, a tab, then the
            ' message and ex in parentheses. With i at 2, the entry is numbered 3, and an empty ex
            ' still adds " ()".
            txtMessages.Text = txtMessages.Text & i & Convert.ToChar(9) & CInt(strType) & Convert.ToChar(9) & strMessage & " (" & ex & ")" & Environment.NewLine
            ' Moving the caret to the end and scrolling keeps the newest entry visible.
            txtMessages.SelectionStart = txtMessages.Text.Length
            txtMessages.ScrollToCaret()
        End If


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Cycles through eight patterns in a fixed loop. Any other text, including the initial
        ' text, restarts the loop at ">---".
        Select Case Ticker.Text
            Case ">---"
                Ticker.Text = "->--"
            Case "->--"
                Ticker.Text = "-->-"
            Case "-->-"
                Ticker.Text = "--->"
            Case "--->"
                Ticker.Text = "---<"
            Case "---<"
                Ticker.Text = "--<-"
            Case "--<-"
                Ticker.Text = "-<--"
            Case "-<--"
                Ticker.Text = "<---"
            Case "<---"
                Ticker.Text = ">---"
            Case Else
                Ticker.Text = ">---"
        End Select

        ' The state summary is therefore rebuilt at the timer's interval.
        DebugInfo()
        
    End Sub

    Private Sub DebugInfo()

        ' Many lines below walk long chains such as the active project, then its document, then
        ' its page. If any link is Nothing, that line is skipped and the rest of the summary is
        ' still built.
        On Error Resume Next

        ' Plain assignment, not +=, so every call starts the summary from scratch instead of
        ' appending to the previous one.
        txtDebugInfo1.Text = "ALLG. SETTINGS: " & Environment.NewLine
        txtDebugInfo1.Text += strUserDefinedSettingsPath & Environment.NewLine

        txtDebugInfo1.Text += "Anzahl geöffneter LORMEFEN Dokumente: " & oLORMEFENApp.colOpenedDocuments.Count & Environment.NewLine
        txtDebugInfo1.Text += "Anzahl Projekte: " & oLORMEFENApp.colProjects.Count.ToString & Environment.NewLine
        ' Repaints the form after the application-wide counts, before the active-project lines are
        ' appended.
        Me.Refresh()

        txtDebugInfo1.Text += "Aktives Projekt: " & oLORMEFENApp.oActiveProject.oMasterDoc.oVisioDoc.Name & Environment.NewLine
        txtDebugInfo1.Text += "Multifileprojekt ja/nein: " & oLORMEFENApp.oActiveProject.blnMultifile.ToString & Environment.NewLine & Environment.NewLine
        
        txtDebugInfo1.Text += "Anzahl Dokumente: " & oLORMEFENApp.oActiveProject.colDocuments.Count.ToString & Environment.NewLine
        txtDebugInfo1.Text += "Aktives Dokument (aus Collection) : " & oLORMEFENApp.oActiveProject.oActiveDocument.oVisioDoc.Name & "  Typ: " & oLORMEFENApp.oActiveProject.oActiveDocument.oenmDocType.ToString & Environment.NewLine
        txtDebugInfo1.Text += "Seiten im Dokument: " & oLORMEFENApp.oActiveProject.oActiveDocument.colPages.Count & Environment.NewLine
        txtDebugInfo1.Text += "Aktive Seite: " & oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage.vpaVisPage.Name & "  Typ:  " & oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage.oenmPageType.ToString & Environment.NewLine
        txtDebugInfo1.Text += "Anzahl Shapes auf der Seite: " & oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage.colShapes.Count & Environment.NewLine

        txtDebugInfo1.Text += Environment.NewLine & "Anzahl Controls im Formular: " & oLORMEFENApp.oActiveProject.oActiveDocument.oAddonMainForm.colControls.Count

        ' Shape details are added only when a shape is active in the active document.
        If oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape IsNot Nothing Then
            txtDebugInfo1.Text += Environment.NewLine & "Aktives Shape: " & oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape.shaVisShape.Name

            txtDebugInfo1.Text += Environment.NewLine & "referenced childs: " & oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape.colChildShapes.Count
            txtDebugInfo1.Text += Environment.NewLine
            ' Casts the field keyed "Descriptions" to the grid type to count its data rows. If the
            ' key is missing or the cast fails, only this line is skipped.
            txtDebugInfo1.Text += "Rows im Shape: " & CType(oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape.colShapeFields.Item("Descriptions"), clsShapeFieldEditableGrid).DataRows.Count.ToString

        End If

        txtDebugInfo1.Text += Environment.NewLine & "Vollversion:  " & oLORMEFENApp.oLicence.FullVersion.ToString
        txtDebugInfo1.Text += Environment.NewLine & "Trial Begin:  " & oLORMEFENApp.oLicence.TrialBegin.ToString

    End Sub

    ''' <summary>
    ''' Message counter shared by Add_Debugging_Message, which increments it, and the clear button,
    ''' which resets it.
    ''' </summary>
    Dim i As Integer = 0

    Private Sub btnClearMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMessages.Click
        txtMessages.Text = ""
        ' Resetting to 0 makes numbering restart at 1 after the log is cleared.
        i = 0
    End Sub

    Private Sub frm_Debugging_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDelReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelReg.Click

        ' Opens HKEY_CURRENT_USER\Software with write access, which is needed to delete a subkey
        ' beneath it.
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
        key.DeleteSubKey("OBRODOR\\LORMEFEN")
        key.Close()

        ' Rechecks the licence once the key has been removed, so the licence object reflects the
        ' new registry state.
        oLORMEFENApp.oLicence.CheckStatus()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        myXml.FileDelete()
    End Sub

    Private Sub frm_Debugging_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnDebugMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebugMessage.Click
        ' Shows the active language string from the active project's user settings in a message
        ' box.
        MessageBox.Show(Me.oLORMEFENApp.oActiveProject.oUserDefinedProjSettings.colLanguages.strActiveLang)
    End Sub

End Class
