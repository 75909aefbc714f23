Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>
''' This oForm shadows the base field. Base members that read oForm see their own field, so members
''' here that use the form are overridden.
''' </summary>
Public Class clsVfrm_ProjectExplorer
    Inherits clsVfrm_Master
    'has an instance of a form that will 
    'manage the creation, opening and closing of a form in a Visio Window
    Friend oForm As frm_ProjectExplorer
    '----------
    'Constructor
    Friend Sub New(ByRef vwinMainWindow As Visio.Window, ByRef Doc As clsDocument)
        ' The base constructor calls Initialize, and this class overrides it, so the override runs
        ' before this constructor body.
        MyBase.New(vwinMainWindow, Doc)
    End Sub

    Friend Overrides Sub Initialize()
        ' Must be set before MyBase.Initialize, because CreateWindow reads intHeight when it sizes
        ' the window.
        intHeight = 200
        Call MyBase.Initialize()
        ' Needs oForm and ovWin, which MyBase.Initialize creates, so it must run after that call.
        Call Me.Localize()
        oForm.Refresh_GridRows()
    End Sub

    Friend Overrides Sub Localize()
        Call oForm.Localize()
        Me.ovWin.Caption = oForm.Text
    End Sub

    Friend Overrides Function CreateWindow() As Visio.Window
        ' The main add-in form's height is passed as the top position, so this window starts below
        ' that form.
        CreateWindow = Me.oVisWinMain.Windows.Add(, 134217729, , ,
                                                  Me.oDoc.oAddonMainForm.Height,
                                                  intWidth,
                                                  intHeight)
    End Function

    Friend Overrides Sub CreateNewFormInWindow()
        If Not ovWin Is Nothing Then
            'Instanciate the form
            oForm = New frm_ProjectExplorer(oDoc)
            'load the form in the created window
            Me.LoadForm(oForm, ovWin.WindowHandle32)
            Me.ShowForm(oForm)

            Dim left As Integer
            Dim top As Integer
            Dim right As Integer
            Dim bottom As Integer
            ' Only right and bottom are used, as the form's width and height. Left and top are
            ' ignored.
            Me.ovWin.GetWindowRect(left, top, right, bottom)
            oForm.Width = right
            oForm.Height = bottom
        Else
            MessageBox.Show("Unable to create Form in Window")
        End If
    End Sub

    '-------------------------------------------------------------
    '
    'Public methods
    Friend Sub Refresh()
        'update the datasource/rows in the datagridview 
        oForm.Refresh_GridRows()
    End Sub

End Class
