' Collects the distinct source names of all rec elements in a report template's output node. The
' constructor starts a depth-first walk. Under the node's items child, each rec adds its source
' attribute and is then searched the same way, so nested items lists at any depth are covered.
' Option Compare Text makes the rec name test case-insensitive.
Option Compare Text


Imports System.Linq

Friend Class clsProgressShapeTypes
    Inherits CollectionBase

    Sub New(ByVal xnoProjectOutputNode As Xml.XmlNode)
        GetTYpesInReportTemplateNode(xnoProjectOutputNode)
    End Sub

    Private Sub AddOutputType(ByVal strOutputShapeType As String)
        ' List.Contains compares with ordinal Equals, so sources differing only in case are both
        ' kept.
        If Not List.Contains(strOutputShapeType) Then List.Add(strOutputShapeType)
    End Sub

    Friend Sub GetTYpesInReportTemplateNode(ProjectOutputNode As Xml.XmlNode)
        Dim xnoItems As Xml.XmlNode = GetChildNodeByName(ProjectOutputNode, "items")
        If xnoItems IsNot Nothing Then
            For Each xnoItem As Xml.XmlNode In xnoItems
                If xnoItem.Name = "rec" Then
                    AddOutputType(GetStringAttributByName(xnoItem, "source"))
                    GetTYpesInReportTemplateNode(xnoItem)
                End If
            Next xnoItem
        End If
    End Sub

    Private Function GetItemNode(ByVal xnoNode As Xml.XmlNode) As Xml.XmlNode
        Try
            Dim xnoItems As Xml.XmlNode = xnoNode.SelectSingleNode("items")
            If xnoItems IsNot Nothing Then
                Return xnoItems
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
