Friend Class clsSelEditableDataRows : Inherits clsDataRows
    Friend oShapeField As clsShapeFieldSelEditableGrid
    Friend Sub New(ByRef ShapeField As clsShapeFieldSelEditableGrid)
        MyBase.New(ShapeField)
        oShapeField = ShapeField
        InitRows(ShapeField.xnoFieldLangNode)
    End Sub
    Friend Overrides Sub InitRows(nxmlFieldNode As Xml.XmlNode)
        For Each xnoAction As Xml.XmlNode In nxmlFieldNode.ChildNodes
            Dim strUID As String = xnoAction.Name
            Dim oRow As New clsSelEditableDataRow(strUID, Me)
            Me.Add(oRow.strUniqueId, oRow)
        Next
    End Sub

    Friend Overloads Function Row(strUniqueId As String) As clsSelEditableDataRow
        If Me.ContainsKey(strUniqueId) Then
            Return DirectCast(Me.Item(strUniqueId), clsSelEditableDataRow)
        Else
            Return AddRow(strUniqueId)
        End If
    End Function
    Friend Overloads Function AddRow(strUniqueID As String) As clsSelEditableDataRow
        If Me.Contains(strUniqueID) Then Return Row(strUniqueID)
        Dim oRow As New clsSelEditableDataRow(strUniqueID, Me)
        Me.Add(oRow.strUniqueId, oRow)
        Return oRow
    End Function
End Class
