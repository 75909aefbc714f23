''' <summary>
''' Declares the clsUserOptBarProject class without members or behavior of its own.
''' </summary>
Public Class clsUserOptBarProject


End Class
