''' <summary>
''' XML helpers that return Nothing, "", False or 0 on failure instead of throwing.
''' </summary>
Friend Module modXMLTools


    'Gibt ein bestimmtes Kind zurück
    Friend Function GetChildNodeByName(ByVal xnoNode As System.Xml.XmlNode, ByVal strNodeName As String) As System.Xml.XmlNode
        Try

            Dim ChildNode As System.Xml.XmlNode
            ' strNodeName is an XPath expression relative to xnoNode, so a plain name matches only
            ' direct children.
            ChildNode = xnoNode.SelectSingleNode(strNodeName)
            If Not ChildNode Is Nothing Then
                Return ChildNode
            Else
                Return Nothing
            End If


        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    'Gibt einen String-Attribut zurück
    Friend Function GetStringAttributByName(ByVal xnoNode As System.Xml.XmlNode, ByVal strAttributName As String) As String
        Try
            ' A missing attribute or a Nothing node gives "".
            Return CStr(xnoNode.Attributes.GetNamedItem(strAttributName).Value)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    'Gibt einen Boolean-Attribut zurück
    Friend Function GetBoolAttributByName(ByVal xnoNode As System.Xml.XmlNode, ByVal strAttributName As String) As Boolean
        Try
            ' CBool accepts "True"/"False" in any case and numbers, where non-zero is True.
            ' Anything else gives False.
            Return CBool(xnoNode.Attributes.GetNamedItem(strAttributName).Value)
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Gibt einen Int-Attribut zurück
    Friend Function GetIntAttributByName(ByVal xnoNode As System.Xml.XmlNode, ByVal strAttributName As String) As Integer
        Try
            ' A missing or non-numeric attribute returns 0, the same as a stored "0".
            Return CInt(xnoNode.Attributes.GetNamedItem(strAttributName).Value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    'Gibt einen Dbl-Attribut zurück
    Friend Function GetDblAttributByName(ByVal xnoNode As System.Xml.XmlNode, ByVal strAttributName As String) As Double
        Try
            ' CDbl parses with the current culture. A missing or unparsable value returns 0.
            Return CDbl(xnoNode.Attributes.GetNamedItem(strAttributName).Value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    'fügt ein Attribut hinzu oder gibt es zurück
    Friend Function AddGetNamedAttrib(ByRef xnoNode As System.Xml.XmlNode, ByVal strAttributName As String) As System.Xml.XmlAttribute
        'sucht einen Attribut
        Try
            ' An existing attribute is returned as it is. Otherwise an empty one is appended, so
            ' repeated calls create no duplicates.
            Dim Attrib As System.Xml.XmlAttribute = xnoNode.Attributes.GetNamedItem(strAttributName)
            If Not Attrib Is Nothing Then
                'Ist schon vorhanden
                Return Attrib
            Else
                'Nicht vorhanden - also neu einschieben mit leerem Wert
                Attrib = xnoNode.OwnerDocument.CreateAttribute(strAttributName)
                xnoNode.Attributes.Append(Attrib)
                Return Attrib

            End If

        Catch ex As Exception
            ' Failures show a message box and return Nothing.
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

    'fügt ein Kind hinzu oder gibt es zurück
    Friend Function AddGetNamedChildNode(ByRef xnoParentNode As System.Xml.XmlNode, ByVal strNodeName As String) As System.Xml.XmlNode
        'sucht einen Attribut

        Try
            Dim ChildNode As System.Xml.XmlNode
            ' Matches like GetChildNodeByName. A new node gets the name as given and no namespace.
            ChildNode = xnoParentNode.SelectSingleNode(strNodeName)

            If Not ChildNode Is Nothing Then
                'Ist schon vorhanden
                Return ChildNode
            Else
                'Nicht vorhanden - also neu einschieben mit leerem Wert
                ChildNode = xnoParentNode.OwnerDocument.CreateNode(System.Xml.XmlNodeType.Element, strNodeName, "")
                ChildNode.InnerText = ""
                xnoParentNode.AppendChild(ChildNode)
                Return ChildNode
            End If
        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    'überprüft, ob es sich um einen Textfeldvariable handelt
    Friend Function IsOnlyTextNode(ByVal Node As System.Xml.XmlNode) As Boolean
        Dim ChildNode As System.Xml.XmlNode
        'nur, wenn es NUR Text-Kind ist:
        For Each ChildNode In Node.ChildNodes
            ' A node without children counts as text-only and returns True.
            If ChildNode.NodeType <> System.Xml.XmlNodeType.Text Then Return False
        Next

        Return True
    End Function

    'Löscht die Kommentare aus einem XMLDok
    Friend Sub Remove_XML_Comments(ByRef XmlDocument As System.Xml.XmlDocument)
        Try

            ' Selects comments anywhere in the document. An error stops the removal silently, and
            ' comments already removed stay removed.
            Dim xmlNodes As System.Xml.XmlNodeList = XmlDocument.SelectNodes("//comment()")
            Dim commentNodes As New System.Collections.Generic.List(Of System.Xml.XmlNode)
            For Each node As System.Xml.XmlNode In xmlNodes
                commentNodes.Add(node)
            Next
            For Each node As System.Xml.XmlNode In commentNodes
                node.ParentNode.RemoveChild(node)
            Next
        Catch ex As Exception
        End Try
    End Sub

End Module
