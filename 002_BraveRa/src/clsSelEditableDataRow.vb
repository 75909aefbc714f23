Friend Class clsSelEditableDataRow : Inherits clsDataRow
    Friend oRowCollection As clsSelEditableDataRows
    Friend Sub New(ByVal UniqueID As String, ByRef RowCollection As clsSelEditableDataRows)
        MyBase.New(UniqueID, RowCollection)
        oRowCollection = RowCollection
    End Sub
    Friend Property blnIsSelected As Boolean
        Get
            Try
                Dim xnoRowNode As Xml.XmlNode = xmlRowNode
                Return CBool(DirectCast(xnoRowNode.Attributes.GetNamedItem("Sel"), Xml.XmlAttribute).Value)
            Catch ex As Exception
                Return False
            End Try
        End Get
        Set(value As Boolean)
            Try
                Dim xnoRowNode As Xml.XmlNode = xmlRowNode
                Dim xatSel As Xml.XmlAttribute = xnoRowNode.OwnerDocument.CreateAttribute("Sel")
                xatSel.Value = value.ToString
                xnoRowNode.Attributes.Append(xatSel)
            Catch ex As Exception
                MessageBox.Show(modLocalization.GetText(7))
            End Try
        End Set
    End Property

End Class
