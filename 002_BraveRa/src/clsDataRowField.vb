Friend Class clsDataRowField
    Private _oRow As clsDataRow
    Private _strFieldname As String
    Friend Sub New(ByRef oRow As clsDataRow, strFieldname As String)
        _oRow = oRow
        _strFieldname = strFieldname
    End Sub

    Friend ReadOnly Property FieldColumn As clsShapeTypeFieldColumn
        Get
            Try
                If TypeOf Me.Row.oDataRows.oShapeField.oShapeTypeField Is clsShapeTypeGridField Then
                    Dim ogf As clsShapeTypeGridField = Me.Row.oDataRows.oShapeField.oShapeTypeField
                    Return ogf.colColumns.GetColumn(_strFieldname)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Friend ReadOnly Property Row() As clsDataRow
        Get
            Return _oRow
        End Get
    End Property

    Friend Property Value As String
        Get
            Return xnoFieldLangNode.InnerText
        End Get
        Set(value As String)
            xnoFieldLangNode.InnerText = value
        End Set
    End Property
    Friend Overridable Overloads Property ValueOfLang(strLangId As String) As String
        Get
            Try
                Return GetFieldLangNodeOfLang(strLangId).InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(xmlFieldLangNode As String)
            GetFieldLangNodeOfLang(strLangId).InnerText = xmlFieldLangNode
        End Set
    End Property

    Friend Overloads ReadOnly Property xnoFieldLangNode As Xml.XmlNode
        Get
            Dim strActiveLangId As String = _oRow.oDataRows.oShapeField.oShape.oDoc.oProject.strActiveLang
            Return xnoFieldLangNode(strActiveLangId)
        End Get
    End Property
    Friend Overloads ReadOnly Property xnoFieldLangNode(strLangID As String) As Xml.XmlNode
        Get
            Try
                Return GetFieldLangNode(strLangID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Friend ReadOnly Property xnoFieldNode As Xml.XmlNode
        Get
            Try
                Return GetFieldNode()
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

    End Property
    Private Function GetFieldNode() As Xml.XmlNode 'Returns the field node. e.g. "huhu"-Fieldnode under aktions
        Try
            Dim xnoRowField As Xml.XmlNode = _oRow.xmlRowNode.SelectSingleNode(_strFieldname)
            If Not xnoRowField Is Nothing Then Return xnoRowField
            xnoRowField = _oRow.xmlRowNode.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, _strFieldname, "")
            _oRow.xmlRowNode.AppendChild(xnoRowField)
            Return xnoRowField
        Catch ex As Exception
            MessageBox.Show("Error while creating fieldnode in DataRowField" & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function
    Private Function GetFieldLangNode(strLangID As String) As Xml.XmlNode
        Try
            Dim ogf As clsShapeTypeGridField = Me.Row.oDataRows.oShapeField.oShapeTypeField
            If Me.FieldColumn Is Nothing Then
                MessageBox.Show("No field column definition found")
            End If
            If Me.FieldColumn.blnMultilingual Then
                Dim xnoFieldLangNode As Xml.XmlNode = xnoFieldNode.SelectSingleNode(strLangID)
                If Not xnoFieldLangNode Is Nothing Then Return xnoFieldLangNode 'node exists
                xnoFieldLangNode = xnoFieldNode.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, strLangID, "")
                xnoFieldNode.AppendChild(xnoFieldLangNode)
                Return xnoFieldLangNode 'node created, return
            Else
                Return xnoFieldNode
            End If
        Catch ex As Exception
            MessageBox.Show("Error1 while creating FieldLangNode: " & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function
    Private Function GetFieldLangNodeOfLang(strLangId As String) As Xml.XmlNode
        Try
            Dim ogf As clsShapeTypeGridField = Me.Row.oDataRows.oShapeField.oShapeTypeField
            If Me.FieldColumn.blnMultilingual Then
                Dim xnoFieldLangNode As Xml.XmlNode = xnoFieldNode.SelectSingleNode(strLangId)
                If Not xnoFieldLangNode Is Nothing Then Return xnoFieldLangNode 'node exists
                xnoFieldLangNode = xnoFieldNode.OwnerDocument.CreateNode(Xml.XmlNodeType.Element, strLangId, "")
                xnoFieldNode.AppendChild(xnoFieldLangNode)
                Return xnoFieldLangNode 'node created, return
            Else
                Return xnoFieldNode
            End If
        Catch ex As Exception
            MessageBox.Show("Error while creating FieldLangNode: " & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Sub AdaptXMLStructure()
        If Me.Row.oDataRows.oShapeField.IsMaster Then
            If Me.FieldColumn.blnMultilingual Then
                If modXMLTools.IsOnlyTextNode(xnoFieldNode) Then  'If the xmlFieldNode does not contain childnodes
                    Dim strContent As String = xnoFieldNode.InnerText
                    xnoFieldLangNode.InnerText = ""  'Remove the old content
                    Value = strContent
                End If
            End If
        End If
    End Sub
End Class
