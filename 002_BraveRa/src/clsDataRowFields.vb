Friend Class clsDataRowFields
    Private oRow As clsDataRow
    Friend Sub New(Row As clsDataRow)
        oRow = Row
    End Sub
    Friend Overloads ReadOnly Property Field(strFieldname As String) As clsDataRowField
        Get
            Return New clsDataRowField(oRow, strFieldname)
        End Get
    End Property
    Friend Sub AdaptXMLStructure()
        Try
            Dim ogr As clsShapeTypeGridField = oRow.oDataRows.oShapeField.oShapeTypeField
            For Each ocoCol As clsShapeTypeFieldColumn In ogr.colColumns.Values
                Me.Field(ocoCol.strColumnName).AdaptXMLStructure()
            Next
        Catch ex As Exception
            oRow.oDataRows.oShapeField.oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Error while adapting DataRowFields", "")
        End Try
    End Sub
End Class
