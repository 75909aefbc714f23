' Keeps per-page settings as an XML document stored in the hidden custom property cell
' Prop.PageData of a Visio page sheet. xmlPageDoc parses that cell once and caches the document.
' xnoGeneralSettingsSection caches the document's settings element and creates it when it is
' absent. GridOrigin reads and writes the XYOrigin child of that element. Changes reach the page
' only when StorePageXML serialises the whole document back into the cell.
Imports System.Xml
Imports Visio = Microsoft.Office.Interop.Visio


Friend Class clsPageProperties
	Private _xmlPageDoc As XmlDocument
	Private _xnoGeneralSettingsNode As XmlNode
    Private _XYGridOrigin As clsProjectProperties.XYGridOrigin
    Private _blnXYRed As Boolean = False

    Private oPage As clsPage

	Friend Sub New(ByRef Page As clsPage)
		oPage = Page
	End Sub


    Friend ReadOnly Property xmlPageDoc() As XmlDocument
		Get
			If _xmlPageDoc Is Nothing Then
				_xmlPageDoc = GetxmlDoc()
				xmlPageDoc = _xmlPageDoc
			Else
				xmlPageDoc = _xmlPageDoc
			End If
		End Get
	End Property

	Private Function GetxmlDoc() As XmlDocument
		Dim strDocumentSectionAsText As String = ""
		Dim xmlActualDoc As New XmlDocument
		Dim strPropRowName As String = "PageData"

		Try
			If oPage.vpaVisPage.PageSheet.CellExists("Prop." & strPropRowName, 0) Then
				strDocumentSectionAsText = XmlStringFromVisio(oPage.vpaVisPage.PageSheet.Cells("Prop." & strPropRowName).Formula)
				xmlActualDoc.LoadXml(strDocumentSectionAsText)
			Else
				' A page without the cell starts from an empty page root, which is saved only when
				' StorePageXML creates the cell.
				xmlActualDoc.InnerXml = "<?xml version=""1.0""?><page></page>"
			End If
			GetxmlDoc = xmlActualDoc
		Catch ex As System.Exception
			MessageBox.Show("Fehler beim Ermitteln der XML-Struktur des Projects!" & System.Environment.NewLine & ex.Message)
			' Because Nothing is also cached as "not loaded", each later xmlPageDoc access retries
			' the parse.
			GetxmlDoc = Nothing
		End Try
	End Function


    Friend Property GridOrigin() As clsProjectProperties.XYGridOrigin
        Get
            ' _blnXYRed marks the cached origin as read from the page; the project-wide branch
            ' never sets it, so the project value is fetched anew on each read.
            If _blnXYRed Then
                GridOrigin = _XYGridOrigin
            ElseIf mySet.blnGridRulerTrueForAllPages Then
                _XYGridOrigin = oPage.oDoc.oProject.oUserDefinedProjSettings.GridOrigin
                GridOrigin = _XYGridOrigin
            Else
                Dim NxmlNode As XmlNode
                Dim xyPosition As New clsProjectProperties.XYGridOrigin
                ' In the per-page case, X and Y come from the attributes of settings/XYOrigin, and
                ' the result is then cached.
                NxmlNode = AddGetNamedChildNode(xnoGeneralSettingsSection, "XYOrigin")
                ' If the node cannot be obtained, the getter returns the property's default value
                ' and nothing is cached.
                If Not NxmlNode Is Nothing Then
                    xyPosition.X = GetDblAttributByName(NxmlNode, "X")
                    xyPosition.Y = GetDblAttributByName(NxmlNode, "Y")

                    _XYGridOrigin = xyPosition
                    _blnXYRed = True
                    GridOrigin = xyPosition
                End If
            End If
        End Get
        Set(ByVal value As clsProjectProperties.XYGridOrigin)
            ' The comparison uses the getter, so while the all-pages option is on, the new value
            ' is compared with the project origin, and reads keep returning the project origin,
            ' not the page value.
            If Not (GridOrigin.X = value.X) Or Not (GridOrigin.Y = value.Y) Then
                Dim NxmlNode As XmlNode
                With value
                    NxmlNode = AddGetNamedChildNode(xnoGeneralSettingsSection, "XYOrigin")
                    If Not NxmlNode Is Nothing Then
                        AddGetNamedAttrib(NxmlNode, "X").Value = value.X.ToString
                        AddGetNamedAttrib(NxmlNode, "Y").Value = value.Y.ToString
                    End If
                End With
                ' Clearing the flag makes the next read reload the origin from the XML just
                ' written.
                _blnXYRed = False
                StorePageXML()
            End If
        End Set
    End Property

    Friend ReadOnly Property xnoGeneralSettingsSection() As XmlNode
        Get
            If _xnoGeneralSettingsNode Is Nothing Then
                _xnoGeneralSettingsNode = GetGeneralSettingsNode()
                xnoGeneralSettingsSection = _xnoGeneralSettingsNode
            Else
                xnoGeneralSettingsSection = _xnoGeneralSettingsNode
            End If
        End Get
    End Property
    Private Function GetGeneralSettingsNode() As XmlNode
        Dim strTextSection As String = "settings"
        Dim xnoTextSection As XmlNode = Nothing

        Try
            ' Errors, such as a page document that failed to load, are swallowed so that the
            ' creation path below decides the result.
            xnoTextSection = xmlPageDoc.DocumentElement.SelectSingleNode(strTextSection)
        Catch ex As Exception
        End Try

        If Not xnoTextSection Is Nothing Then
            GetGeneralSettingsNode = xnoTextSection
        Else
            Dim xmlDoc As XmlDocument = xmlPageDoc
            If xmlDoc Is Nothing Then Return Nothing
            xnoTextSection = xmlDoc.CreateNode(XmlNodeType.Element, strTextSection, "")
            ' The new element exists only in memory until StorePageXML runs.
            xmlDoc.DocumentElement.AppendChild(xnoTextSection)
            GetGeneralSettingsNode = xnoTextSection
        End If
    End Function

    Friend Sub StorePageXML()
		Dim strXML As String = ""
		Dim strPropRowName As String = "PageData"
		Try
			strXML = xmlPageDoc.OuterXml
			If oPage.vpaVisPage.PageSheet.CellExists("Prop." & strPropRowName, 0) = False Then
				' The row is created once in the property section and hidden by setting its
				' invisible cell to -1, which Visio reads as true.
				oPage.vpaVisPage.PageSheet.AddNamedRow(Visio.VisSectionIndices.visSectionProp, strPropRowName, Visio.VisRowTags.visTagDefault)
				Dim strInvisible As String = "Prop." & strPropRowName & ".invisible"
				oPage.vpaVisPage.PageSheet.CellsU(strInvisible).Formula = "-1"
			End If
			' The XML, converted by XmlStringToShape, is wrapped in double quotes (character 34)
			' so that the cell formula is a string literal.
			oPage.vpaVisPage.PageSheet.Cells("Prop." & strPropRowName).Formula = Convert.ToChar(34) & XmlStringToShape(strXML) & Convert.ToChar(34)
		Catch ex As Exception
			' Failures only produce a debug message; the caller is not told that the page was not
			' written.
			oPage.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Fehler in ""StoreXML""", "")
		End Try
	End Sub


End Class
