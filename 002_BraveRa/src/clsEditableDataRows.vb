Friend Class clsEditableDataRows : Inherits clsDataRows
    Friend oShapeField As clsShapeFieldEditableGrid
    Friend Sub New(ByRef ShapeField As clsShapeFieldEditableGrid)
        MyBase.New(ShapeField)
        oShapeField = ShapeField
        InitRows(ShapeField.xnoFieldLangNode)
    End Sub
    Friend Overrides Sub InitRows(nxmlFieldNode As Xml.XmlNode)
        For Each xnoAction As Xml.XmlNode In nxmlFieldNode.ChildNodes
            If xnoAction.NodeType = Xml.XmlNodeType.Element Then
                Dim strUID As String = xnoAction.Name
                Dim oRow As New clsEditableDataRow(strUID, Me)
                Me.Add(oRow.strUniqueId, oRow)
            End If
        Next
    End Sub
    Friend Overloads Function Row(strUniqueId As String) As clsEditableDataRow
        If Me.ContainsKey(strUniqueId) Then
            Return DirectCast(Me.Item(strUniqueId), clsEditableDataRow)
        Else
            Return AddRow(strUniqueId)
        End If
    End Function
    Friend Overloads Function AddRow(strUniqueID As String) As clsEditableDataRow
        Dim oRow As New clsEditableDataRow(strUniqueID, Me)
        Me.Add(oRow.strUniqueId, oRow)
        Return oRow
    End Function
End Class
