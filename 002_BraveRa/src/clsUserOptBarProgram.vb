''' <summary>
''' User control whose Load handler here performs no action.
''' </summary>
Public Class clsUserOptBarProgram

    Private Sub clsUserOptBarProgram_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
