' Represents one data row of a shape field, held as an XML element named by the row's unique ID
' under the field's language node. The xmlRowNode property looks up this element on first use and
' caches it. It takes an existing child element when there is one and creates the child otherwise.
' The other members that touch XML go through xmlRowNode. The row's sort position is stored as a
' Sort attribute on that element.
Imports System
Imports System.Xml
Imports System.ComponentModel
Friend Class clsDataRow

	Friend strUniqueId As String
	Friend xnoRowNode As XmlNode
	Friend oDataRows As clsDataRows
	''' <summary>
	''' The field collection receives this row when it is built, and DataFields only delegates to
	''' it.
	''' </summary>
	Friend oDataFields As New clsDataRowFields(Me)

	''' <summary>
	''' The XML node is not fetched here; xmlRowNode finds or creates it on first use.
	''' </summary>
	Public Sub New(ByVal UniqueID As String, ByRef RowCollection As clsDataRows)
		strUniqueId = UniqueID
		oDataRows = RowCollection
	End Sub

    Default Friend ReadOnly Property DataFields(strFieldname As String) As clsDataRowField
        Get
            DataFields = oDataFields.Field(strFieldname)
        End Get
    End Property

    Friend Property intSortOrder As Integer
        Get
            Dim intReturn As Integer
            Try
                Dim n As XmlNode
                n = xmlRowNode
                ' A missing Sort attribute makes the cast yield Nothing and .Value throw, and a
                ' non-numeric value fails the conversion; both cases land in the catch and read as
                ' 1.
                intReturn = CType(xmlRowNode.Attributes.GetNamedItem("Sort"), XmlAttribute).Value
            Catch ex As Exception
                intReturn = 1
            End Try
            Return intReturn
        End Get
        Set(value As Integer)
            Dim xa As XmlAttribute
            xa = xmlRowNode.OwnerDocument.CreateAttribute("Sort")

            xa.Value = value.ToString
            ' Append replaces an existing Sort attribute of the same name rather than adding a
            ' second one.
            xmlRowNode.Attributes.Append(xa)
        End Set
    End Property

	Friend ReadOnly Property xmlRowNode() As XmlNode
		Get
			Try
				If Not (xnoRowNode Is Nothing) Then
					xmlRowNode = xnoRowNode
					Exit Try
				End If
				oDataRows.oShapeField.oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "xnoRowNode 2", "")
				' The unique ID serves as the XPath expression, so only a direct child element
				' with that exact name matches.
				Dim NxmlNode As XmlNode = oDataRows.oShapeField.xnoFieldLangNode.SelectSingleNode(strUniqueId)
				oDataRows.oShapeField.oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "xnoRowNode 3", "")

				If Not (NxmlNode Is Nothing) Then
					oDataRows.oShapeField.oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "xnoRowNode not is nothing", "")
					xnoRowNode = NxmlNode
					xmlRowNode = NxmlNode
					Exit Try
				End If
				oDataRows.oShapeField.oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "xnoRowNode is nothing", "")
				Dim NNewXMLNode As XmlNode = oDataRows.oShapeField.xnoFieldLangNode.OwnerDocument.CreateNode(XmlNodeType.Element, strUniqueId, Nothing)
				NNewXMLNode.InnerText = " "
				oDataRows.oShapeField.xnoFieldLangNode.AppendChild(NNewXMLNode)
				xnoRowNode = NNewXMLNode
				xmlRowNode = NNewXMLNode

			Catch ex As Exception
				MessageBox.Show(GetText(6) & System.Environment.NewLine & ex.Message)
				' On failure the user sees the error and callers get Nothing, which makes the Sort
				' getter fall back to 1 and the setter throw.
				xmlRowNode = Nothing
			End Try
		End Get
	End Property

    ''' <summary>
    ''' Does nothing for a plain row; derived classes may override it.
    ''' </summary>
    Friend Overridable Sub AdaptXMLStructure()

	End Sub
End Class
