Friend Class clsEditableDataRow : Inherits clsDataRow
    Friend oRowCollection As clsEditableDataRows
    Friend Sub New(ByVal UniqueID As String, ByRef RowCollection As clsEditableDataRows)
        MyBase.New(UniqueID, RowCollection)
        oRowCollection = RowCollection
    End Sub
    Friend Overrides Sub AdaptXMLStructure()
        Me.oDataFields.AdaptXMLStructure()
    End Sub
End Class
