''' <summary>
''' A report template that passes its file path to clsRepTemplate and adds no behaviour of its own.
''' </summary>
Friend Class clsExRepTemplate
    Inherits clsRepTemplate

    Sub New(ByVal FullName As String)
        MyBase.New(FullName)
    End Sub

End Class
