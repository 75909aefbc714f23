Friend Class clsMetadataFieldDefs : Inherits Hashtable

    Friend Sub New(xnoDefinitionsNode As Xml.XmlNode)
        For Each xnoMDDef As Xml.XmlNode In xnoDefinitionsNode.ChildNodes
            Dim ofd As New clsMetadataFieldDef(xnoMDDef)
            Me.Add(ofd.strName, ofd)
        Next
    End Sub
    Friend Function GetFieldDef(strDef As String) As clsMetadataFieldDef
        If Me.Contains(strDef) Then
            Return DirectCast(Me(strDef), clsMetadataFieldDef)
        Else
            Return Nothing
        End If
    End Function
End Class
