Option Compare Text


''' <summary>
''' One template file. Its XML is loaded on first access.
''' </summary>
Friend Class clsRepTemplate
    ''' <summary>
    ''' Cached document, filled by the xmlFormatDoc getter; it stays Nothing until a load succeeds,
    ''' and other code in the assembly can also assign it directly.
    ''' </summary>
    Friend _xmlFormatDoc As Xml.XmlDocument
    ''' <summary>
    ''' Path of the template file that GetTemplateDoc checks and loads.
    ''' </summary>
    Friend strFullName As String
    Sub New(ByVal FullName As String)
        Me.strFullName = FullName
    End Sub

    ''' <summary>
    ''' A failed load is not cached, so every access retries the load and can show the error box
    ''' again.
    ''' </summary>
    Friend ReadOnly Property xmlFormatDoc As Xml.XmlDocument
        Get
            ' Once a load has succeeded, the cached document is returned without reading the file
            ' again, so later edits to the file on disk are not seen.
            If _xmlFormatDoc IsNot Nothing Then Return _xmlFormatDoc
            ' A missing file gives Nothing with no message, so the next access checks for the file
            ' again.
            _xmlFormatDoc = GetTemplateDoc()
            If _xmlFormatDoc IsNot Nothing Then
                Return _xmlFormatDoc
            Else
                Return Nothing
            End If
        End Get
    End Property
    Friend ReadOnly Property strCreator As String
        Get
            If xmlFormatDoc IsNot Nothing Then
                Dim xnoCopyright As Xml.XmlNode = xmlFormatDoc.DocumentElement.SelectSingleNode("info/copyright")
                If xnoCopyright IsNot Nothing Then
                    Dim xatCreator As Xml.XmlAttribute = xnoCopyright.Attributes.GetNamedItem("value")
                    If xatCreator IsNot Nothing Then
                        Return xatCreator.Value
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Value attribute of parameter/remark, or "" when missing.
    ''' </summary>
    Public ReadOnly Property strDescription As String
        Get
            If xmlFormatDoc IsNot Nothing Then
                Dim xnoRemark As Xml.XmlNode = xmlFormatDoc.DocumentElement.SelectSingleNode("parameter/remark")
                If xnoRemark IsNot Nothing Then
                    Dim xatRemark As Xml.XmlAttribute = xnoRemark.Attributes.GetNamedItem("value")
                    If xatRemark IsNot Nothing Then
                        Return xatRemark.Value
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End If
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' Value attribute of parameter/name, or "" when missing.
    ''' </summary>
    Public ReadOnly Property strTemplateName As String
        Get

            If xmlFormatDoc IsNot Nothing Then
                Dim xnoName As Xml.XmlNode = xmlFormatDoc.DocumentElement.SelectSingleNode("parameter/name")
                If xnoName IsNot Nothing Then
                    Dim xatName As Xml.XmlAttribute = xnoName.Attributes.GetNamedItem("value")
                    If xatName IsNot Nothing Then
                        Return xatName.Value
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Option Compare Text makes this name match case-insensitive.
    ''' </summary>
    Friend Function ContainsOfficeTemplate(ByVal strTemplateName As String) As Boolean
        If xmlFormatDoc IsNot Nothing Then
            Dim xnoTemplates As Xml.XmlNode = xmlFormatDoc.DocumentElement.SelectSingleNode("parameter/templates")
            If xnoTemplates IsNot Nothing Then
                For Each xnoTemplate As Xml.XmlNode In xnoTemplates.ChildNodes
                    ' Child nodes without attributes, such as whitespace or text nodes, read as
                    ' "". So searching for "" matches any such node or any template with no name.
                    If strNameAttribute(xnoTemplate) = strTemplateName Then Return True
                Next
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' The first template whose selected attribute reads as true wins. Otherwise the result is "".
    ''' </summary>
    Public ReadOnly Property strSelOfficeTemplName As String
        Get

            ' Each getter call reads xmlFormatDoc again, which may retry a failed load. For
            ' children name="a" selected="False" and name="b" selected="1", the result is "b".
            If xmlFormatDoc IsNot Nothing Then
                Dim xnoTemplates As Xml.XmlNode = xmlFormatDoc.DocumentElement.SelectSingleNode("parameter/templates")
                If xnoTemplates IsNot Nothing Then
                    For Each xnoTemplate As Xml.XmlNode In xnoTemplates.ChildNodes
                        If blnSelectedAttribute(xnoTemplate) Then Return strNameAttribute(xnoTemplate)
                    Next
                Else
                    Return ""
                End If
            End If
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' Gives Nothing in two ways: silently when the file does not exist, and after an error box
    ''' when Load throws, for example on malformed XML.
    ''' </summary>
    Private Function GetTemplateDoc() As Xml.XmlDocument
        Dim xmlFormatLocation As New Xml.XmlDocument
        Try
            ' Checking existence first keeps a missing file from showing the error box.
            If IO.File.Exists(strFullName) Then
                xmlFormatLocation.Load(strFullName)
                ' Runs on the loaded document before it is returned and cached, so every property
                ' reads the document as it is after this step.
                Remove_XML_Comments(xmlFormatLocation)
                Return xmlFormatLocation
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' The message is only shown for load exceptions. Because the failure is not cached,
            ' each later access that fails again shows it again.
            MessageBox.Show("Fehler beim Ermitteln der Berichtstemplates!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shared by ContainsOfficeTemplate and strSelOfficeTemplName to read a template child's name.
    ''' Nodes with no attributes also end in the catch.
    ''' </summary>
    Friend Function strNameAttribute(ByVal xmlTemplateNode As Xml.XmlNode) As String
        Try
            ' A node without a name attribute throws here and gives "".
            Return CType(xmlTemplateNode.Attributes.GetNamedItem("name"), Xml.XmlAttribute).Value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Used by strSelOfficeTemplName to pick the selected template. Only the first child that reads
    ''' as true is ever used.
    ''' </summary>
    Friend Function blnSelectedAttribute(ByVal xmlTemplateNode As Xml.XmlNode) As Boolean
        Try
            ' CBool accepts "True"/"False" or numeric text. A missing or unparsable attribute
            ' gives False.
            Return CBool(CType(xmlTemplateNode.Attributes.GetNamedItem("selected"), Xml.XmlAttribute).Value)
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
