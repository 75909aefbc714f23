''' <summary>
''' Base of the add-in panels that clsVfrm_Master embeds in a Visio window. Subclasses set oDoc in
''' their constructor and then call Initialize.
''' </summary>
Public Class frm_Vfrm_Master
    Friend oDoc As clsDocument

    ''' <summary>
    ''' Overrides call this first; it gives the panel the project's form colour.
    ''' </summary>
    Friend Overridable Sub Initialize()
        Me.BackColor = oDoc.oProject.oAppSettings.colFormColor
    End Sub

    Friend Overridable Sub Localize()
        LocalizeForm(Me)
    End Sub
End Class
