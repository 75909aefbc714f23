Imports System
Imports System.Windows.Forms


''' <summary>
''' Base for progress dialogs. Callers use this type, and subclasses override the Overridable
''' members, so every progress call does nothing here unless a subclass overrides it.
''' </summary>
Public Class frm_ProgressMaster
    'is being used loosly coupled approach to code this form, actually an interface is used,
    ' but this has not been trusted so a generic class 
    ' will be used, in which any method can be overloaded
    '---------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------
    ' Default Methods to overload
    '   for progress reporting in a progressbar or by showing the processing item
    '---------------------------------------------------------------------------------------

    ' DEFAULT METHODS TO OVERLOAD
    Friend Sub SetHeader(strHeaderText As String)
        ' SetHeader is not Overridable, so every subclass shares this caption update.
        Me.Text = strHeaderText
        ' Refresh repaints at once, so the new header appears even while the caller keeps the UI
        ' thread busy.
        Me.Refresh()
    End Sub

    Friend Overridable Sub SetProgress(msg As String)
        'has to be overloaded
    End Sub
    ''' <summary>
    ''' A call with a single string argument binds to the SetProgress(msg) overload instead, so pass
    ''' msg by name to reach this one.
    ''' </summary>
    Friend Overridable Sub SetProgress(Optional intMaxValue As Integer = 0, Optional intValue As Integer = 0, Optional msg As String = "")
        'has to be overloaded
    End Sub
    Friend Overridable Sub SetProgress(intBar As enmBarNo, Optional intMaxValue As Integer = 0, Optional intValue As Integer = 0, Optional msg As String = "")
        'has to be overloaded
    End Sub

    Friend Overridable Sub Reset()
        'has to be overloaded
    End Sub

    Friend Overridable Sub Reset(intBar As enmBarNo)
        'has to be overloaded
    End Sub

    Friend Overridable Sub DoProgress(intBar As enmBarNo, Optional intValue As Integer = 1, Optional msg As String = "")
        'has to be overloaded
    End Sub
    Friend Overridable Sub DoProgress(Optional intValue As Integer = 1, Optional msg As String = "")
        'has to be overloaded
    End Sub

    ''' <summary>
    ''' Only hides the form. It stays alive, so ActivateForm can show it again.
    ''' </summary>
    Friend Overridable Sub DeactivateForm()
        'has to be overloaded
        Me.Visible = False
    End Sub

    Friend Overridable Sub ActivateForm()
        'has to be overloaded
        Me.Visible = True
    End Sub

    Private Sub frm_ProgressMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
