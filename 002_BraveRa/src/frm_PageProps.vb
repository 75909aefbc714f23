''' <summary>
''' Dialog that switches a clsPage between master and standard page. Load copies IsMaster into the
''' radio buttons, and Check_Selection refreshes the warning text whenever the selection changes. OK
''' writes the choice back to the page, while Cancel or Escape closes the dialog without touching
''' the page.
''' </summary>
Friend Class frm_PageProps
    '
    ' Dialog to change pageproperties
    '
    Friend oPage As clsPage
    Sub New(ByRef Page As clsPage)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        oPage = Page
        ' set KeyDown-Event for all Controls (for cancelling the event using Escape)
        For Each ctr As Control In Me.Controls
            AddHandler ctr.KeyDown, AddressOf FormLevelKeyHandle
        Next
        ' Controls inside the group boxes are not listed in Me.Controls, so they need their own
        ' Escape handlers.
        For Each ctr As Control In grpType.Controls
            AddHandler ctr.KeyDown, AddressOf FormLevelKeyHandle
        Next
        For Each ctr As Control In grpMessage.Controls
            AddHandler ctr.KeyDown, AddressOf FormLevelKeyHandle
        Next
        AddHandler Me.KeyDown, AddressOf FormLevelKeyHandle

        LocalizeForm(Me)
    End Sub
    Private Sub btnOK(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        If rbtMasterPage.Checked Then
            oPage.IsMaster = True

            ' check if reference to Master in all shapes available
            For Each oneShape As clsShape In oPage.colShapes.Values
                ' After the page becomes master, each of its shapes is asked to update its master
                ' reference.
                oneShape.UpdateMasterReference()
            Next
        Else
            oPage.IsMaster = False
        End If

        Me.Close()
    End Sub

    Private Sub frm_PageProp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblHeader.Text = ""
        txtMessage.Text = ""
        If oPage.IsMaster Then
            rbtMasterPage.Checked = True
        Else
            rbtStandardPage.Checked = True
        End If

        Check_Selection()

    End Sub

    Private Sub rbtMasterPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtMasterPage.CheckedChanged
        Check_Selection()
    End Sub

    Private Sub rbtStandardPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtStandardPage.CheckedChanged
        Check_Selection()
    End Sub
    Private Sub Check_Selection()
        lblHeader.Text = ""
        txtMessage.Text = ""
        ' Warns when a non-master page is switched to master while the document already contains a
        ' masterpage. An extra note is added if the page has shapes.
        If Not oPage.IsMaster And rbtMasterPage.Checked And oPage.oDoc.blnContainsMasterpage Then
            ' Checked is changing between True and False so only False is checked here
            lblHeader.Text = GetCaption("rbtMasterPage")
            txtMessage.Text = GetText(2)
            If oPage.blnContainsShapes Then
                txtMessage.Text = txtMessage.Text & Environment.NewLine & GetText("t3_1") & GetText("t3_2")
            End If
        End If
        ' A master page that holds shapes cannot be made standard, so its standard option is
        ' disabled and stays disabled while the dialog is open.
        If oPage.IsMaster And oPage.blnContainsShapes Then
            lblHeader.Text = GetCaption("rbtMasterPage")
            txtMessage.Text = GetText("t3_1") & Environment.NewLine & GetText(4)
            rbtStandardPage.Enabled = False
        End If
    End Sub
    Private Sub FormLevelKeyHandle(ByVal o As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' close dialog by pressing the key "ESCAPE"
        If e.KeyCode = Keys.Escape Then
            ' Closing here skips btnOK, so oPage keeps its previous IsMaster value.
            Me.Close()
        End If
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub
End Class
