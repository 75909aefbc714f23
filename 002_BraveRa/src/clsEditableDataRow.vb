Friend Class clsEditableDataRow : Inherits clsDataRow
    Friend oRowCollection As clsEditableDataRows
    Friend Overrides Sub AdaptXMLStructure()
        Me.oDataFields.AdaptXMLStructure()
    End Sub
End Class
