Imports Visio = Microsoft.Office.Interop.Visio

''' <summary>
''' This oForm shadows the base field. Base members that read oForm do not see this form.
''' </summary>
Public Class clsVfrm_ShapeBuilder
    Inherits clsVfrm_Master
    'has an instance of a form that will 
    'manage the creation, opening and closing of a form in a Visio Window
    Friend oForm As frm_ShapeBuilder
    '----------
    'Constructor
    Friend Sub New(ByRef vwinMainWindow As Visio.Window, ByRef Doc As clsDocument)
        ' The base constructor calls the overridden Initialize before this constructor body runs.
        MyBase.New(vwinMainWindow, Doc)
    End Sub

    Friend Overrides Sub Initialize()
        ' Must be set before MyBase.Initialize, which creates the window with this height.
        intHeight = 300
        Call MyBase.Initialize()
        ' Needs the form and window, which MyBase.Initialize creates.
        Call Me.Localize()
    End Sub
    
    Friend Overrides Sub Localize()
        Call oForm.Localize()
        Me.ovWin.Caption = oForm.Text
    End Sub

    Friend Overrides Sub CreateNewFormInWindow()
        If Not ovWin Is Nothing Then
            oForm = New frm_ShapeBuilder(oDoc)
            'load the form in the created window
            Me.LoadForm(oForm, ovWin.WindowHandle32)
            Me.ShowForm(oForm)

            Dim left As Integer
            Dim top As Integer
            Dim right As Integer
            Dim bottom As Integer
            ' Only right and bottom are used, as width and height.
            Me.ovWin.GetWindowRect(left, top, right, bottom)
            oForm.Width = right
            oForm.Height = bottom
        Else
            MessageBox.Show("Unable to create Form in Window")
        End If
    End Sub

End Class
