''' <summary>
''' Box for the project metadata on the project settings' data page. Nothing fills it yet.
''' </summary>
Public Class clsUserDataBox

End Class
