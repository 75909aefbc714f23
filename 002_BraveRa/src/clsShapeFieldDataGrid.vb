''' <summary>
''' Grid field whose content is left unchanged when the active language switches.
''' </summary>
Friend Class clsShapeFieldDataGrid
	Inherits clsShapeField

    Friend Overrides Sub ChangeActiveLanguage()
    End Sub
End Class
