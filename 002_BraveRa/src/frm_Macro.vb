' Shows ready-made macro source text for the host document, chosen through the Macro property.
' Setting Macro stores the value, then fills the header label and TextBox1 with one of three
' variants. These are the older add-in start, the newer starter with a check for an already loaded
' module, or both start procedures together. Each variant hooks the document's created and opened
' events, so the add-in starts whenever a document is made or opened. Option Compare Text makes
' the Select Case ignore case, so "NEW" picks the same text as "new".
Option Compare Text

Public Class frm_Macro

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private strMakro As String

    Friend Property Macro As String
        Get
            Return strMakro
        End Get
        Set(ByVal value As String)
            ' Stored before the Select, so the getter returns the value even when it matches no
            ' variant.
            strMakro = value

            ' Each Case starts with a plain assignment to TextBox1.Text rather than an append, so
            ' text from a previous variant does not survive a switch between variants.
            Select Case value

                ' Unlike the other two variants, this one begins with Option Explicit and keeps a
                ' single public object variable that is reassigned on every start call.
                Case "old"

                    lblHeader.Text = "Makro für LORMEFEN 3.0 (alte Version)"

                    ' This variant creates OBRODORSoftwareAtlas.LORMEFENStart every time a document is
                    ' created or opened, without checking whether the add-in is already loaded.
                    TextBox1.Text = "Option Explicit" & Environment.NewLine & _
                    "Public oLORMEFENStart As Object" & Environment.NewLine & Environment.NewLine & _
                    "Public Sub OpenLORMEFENAddon()" & Environment.NewLine & Environment.NewLine & _
                    "   Set oLORMEFENStart = CreateObject(""OBRODORSoftwareAtlas.LORMEFENStart"")" & Environment.NewLine & _
                    "   oLORMEFENStart.LoadAddon()" & Environment.NewLine & _
                    "End Sub" & Environment.NewLine & Environment.NewLine & _
                    "Private Sub Document_DocumentCreated(ByVal doc As IVDocument)" & Environment.NewLine & _
                    "   OpenLORMEFENAddon()" & Environment.NewLine & _
                    "End Sub" & Environment.NewLine & Environment.NewLine & _
                    "Private Sub Document_DocumentOpened(ByVal doc As IVDocument)" & Environment.NewLine & _
                    "   OpenLORMEFENAddon()" & Environment.NewLine & _
                    "End Sub"


                Case "new"

                    lblHeader.Text = "Makro für LORMEFEN DotNet (neue Version)"

                    ' GetModuleHandle is declared so the macro can detect that the
                    ' OBRODORSoftwareAtlas module is already loaded in the process. In that case it
                    ' returns early instead of starting a second instance.
                    TextBox1.Text = "Private Declare Function GetModuleHandle Lib ""kernel32"" _" & Environment.NewLine & _
                            "Alias ""GetModuleHandleA"" ( _" & Environment.NewLine & _
                            "ByVal lpModuleName As String) As Long" & Environment.NewLine

                    ' Each later part is appended to the text already in the box, so the Declare
                    ' built just above stays first; in a macro module, declarations must precede
                    ' the first procedure.
                    TextBox1.Text = TextBox1.Text & Environment.NewLine & _
                            "Public oLORMEFENApplication As Object" & Environment.NewLine

                    ' The generated procedure creates the starter and passes it the host's
                    ' ActiveWindow; its error handler turns a failure there, such as an
                    ' unregistered COM class, into a critical message box instead of a runtime
                    ' error in the host.
                    TextBox1.Text = TextBox1.Text & Environment.NewLine & _
                            "Public Sub LoadBraveRa" & Environment.NewLine & Environment.NewLine & _
                            "   On Error GoTo errHandler" & Environment.NewLine & Environment.NewLine & _
                            "   If GetModuleHandle(""OBRODORSoftwareAtlas"") <> 0 Then Exit Sub" & Environment.NewLine & Environment.NewLine & _
                            "   Set oLORMEFENApplication = CreateObject(""OBRODORSoftwareAtlas.clsLORMEFENStarter"")" & Environment.NewLine & _
                            "   oLORMEFENApplication.Start ActiveWindow" & Environment.NewLine & Environment.NewLine & _
                            "   Exit Sub" & Environment.NewLine & Environment.NewLine & _
                            "errHandler:" & Environment.NewLine & _
                            "   MsgBox ""SoftwareAtlas.dll may not be registered correctly."", vbCritical" & Environment.NewLine & _
                            "End Sub" & Environment.NewLine & Environment.NewLine & _
                            "Private Sub Document_DocumentCreated(ByVal doc As IVDocument)" & Environment.NewLine & _
                            "   LoadBraveRa" & Environment.NewLine & _
                            "End Sub" & Environment.NewLine & Environment.NewLine & _
                            "Private Sub Document_DocumentOpened(ByVal doc As IVDocument)" & Environment.NewLine & _
                            "   LoadBraveRa" & Environment.NewLine & _
                            "End Sub"

                ' This variant contains both start procedures, but the document events call only
                ' LoadBraveRa. OpenLORMEFENAddon is left there for manual use.
                Case "parallel"

                    lblHeader.Text = "Makro für parallele Installation (LORMEFEN alt und Neu)"

                    ' Both object variables and the Declare come before any procedure, because the
                    ' module's declarations have to precede its first Sub.
                    TextBox1.Text = "Public oLORMEFENStart As Object" & Environment.NewLine & _
                            "Public oLORMEFENApplication As Object" & Environment.NewLine

                    TextBox1.Text = TextBox1.Text & _
                            "Private Declare Function GetModuleHandle Lib ""kernel32"" _" & Environment.NewLine & _
                            "Alias ""GetModuleHandleA"" ( _" & Environment.NewLine & _
                            "ByVal lpModuleName As String) As Long" & Environment.NewLine

                    TextBox1.Text = TextBox1.Text & Environment.NewLine & _
                            "Public Sub OpenLORMEFENAddon()" & Environment.NewLine & _
                            "   Set oLORMEFENStart = CreateObject(""OBRODORSoftwareAtlas.LORMEFENStart"")" & Environment.NewLine & _
                            "   oLORMEFENStart.LoadAddon" & Environment.NewLine & _
                            "End Sub" & Environment.NewLine

                    ' This block is the same text as the new variant's start procedure and event
                    ' handlers, so a change to one has to be copied to the other to keep them
                    ' alike.
                    TextBox1.Text = TextBox1.Text & Environment.NewLine & _
                            "Public Sub LoadBraveRa" & Environment.NewLine & Environment.NewLine & _
                            "   On Error GoTo errHandler" & Environment.NewLine & Environment.NewLine & _
                            "   If GetModuleHandle(""OBRODORSoftwareAtlas"") <> 0 Then Exit Sub" & Environment.NewLine & Environment.NewLine & _
                            "   Set oLORMEFENApplication = CreateObject(""OBRODORSoftwareAtlas.clsLORMEFENStarter"")" & Environment.NewLine & _
                            "   oLORMEFENApplication.Start ActiveWindow" & Environment.NewLine & Environment.NewLine & _
                            "   Exit Sub" & Environment.NewLine & Environment.NewLine & _
                            "errHandler:" & Environment.NewLine & _
                            "   MsgBox ""SoftwareAtlas.dll may not be registered correctly."", vbCritical" & Environment.NewLine & _
                            "End Sub" & Environment.NewLine & Environment.NewLine & _
                            "Private Sub Document_DocumentCreated(ByVal doc As IVDocument)" & Environment.NewLine & _
                            "   LoadBraveRa" & Environment.NewLine & _
                            "End Sub" & Environment.NewLine & Environment.NewLine & _
                            "Private Sub Document_DocumentOpened(ByVal doc As IVDocument)" & Environment.NewLine & _
                            "   LoadBraveRa" & Environment.NewLine & _
                            "End Sub"

                Case Else
                    ' Any other value only shows a message; the header and TextBox1 keep their
                    ' earlier content.
                    MessageBox.Show("Fehler")

            End Select

        End Set

    End Property


    Private Sub frm_Macro_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
