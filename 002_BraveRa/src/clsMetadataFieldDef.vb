Friend Class clsMetadataFieldDef
    Friend strName As String
    Friend Sub New(xnoDefNode As Xml.XmlNode)
        strName = xnoDefNode.Name
    End Sub
End Class
