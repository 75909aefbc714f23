' Holds a project's settings as an XML document stored in a property row of the Visio document
' sheet, found through strPropSectRowName("ProjData"). xmlProjectDoc loads the document lazily: it
' parses the cell's formula after XmlStringFromVisio, or creates an empty <project> root when the
' cell is missing. clsProjectLangs and GridOrigin edit nodes of this in-memory document and then
' call StoreProjectXML, which creates the hidden row if needed and writes the whole document back
' as a quoted formula. Because the constructor builds clsProjectLangs, which reads the document
' straight away, the Visio master document must be reachable at construction.
Imports System.Xml
Imports Microsoft.Office.Interop.Visio

Public Class clsProjectProperties
    Friend oProject As clsProject

    Private _xmlProjectDoc As Xml.XmlDocument
    Private _strActiveLangTag As String
    Private _xnoGeneralSettingsNode As Xml.XmlNode   'The Node "settings" of the project XML
    Private _xnoProjectLanguagesNode As Xml.XmlNode
    Friend colLanguages As clsProjectLangs
    Private _colMetadata As clsMetadataFields

    ''' <summary>
    ''' oProject is assigned before colLanguages is built, because clsProjectLangs reads
    ''' xmlProjectDoc through oProject during its own construction.
    ''' </summary>
    Public Sub New(ByRef oProj As clsProject)
        oProject = oProj
        colLanguages = New clsProjectLangs(Me)
    End Sub


    Friend ReadOnly Property xmlProjectDoc As Xml.XmlDocument
        Get
            ' If GetxmlDoc failed and returned Nothing, the cache stays empty and the next access
            ' tries to load again.
            If Not _xmlProjectDoc Is Nothing Then
                Return _xmlProjectDoc
            Else
                _xmlProjectDoc = GetxmlDoc()
                Return _xmlProjectDoc
            End If
        End Get
    End Property

    Friend ReadOnly Property colMetadata As clsMetadataFields
        Get
            If Not _colMetadata Is Nothing Then
                Return _colMetadata
            Else
                _colMetadata = New clsMetadataFields(Me)
                Return _colMetadata
            End If
        End Get
    End Property

    'Gets the project XML stored in the document sheet
    Private Function GetxmlDoc() As Xml.XmlDocument
        Dim strPSXML As String = ""
        Dim xmlDoc As New Xml.XmlDocument
        Try
            If oProject.oMasterDoc.oVisioDoc.DocumentSheet.CellExists(strPropSectRowName("ProjData"), 0) Then
                ' The formula text goes through XmlStringFromVisio before parsing. StoreProjectXML
                ' writes it with the counterpart XmlStringToShape inside quotes, so the two
                ' conversions must stay matched.
                strPSXML = XmlStringFromVisio(oProject.oMasterDoc.oVisioDoc.DocumentSheet(strPropSectRowName("ProjData")).Formula)
                xmlDoc.LoadXml(strPSXML)
            Else
                ' A missing cell gives an empty <project> root, so section lookups start from
                ' nothing and create their nodes on demand.
                xmlDoc.InnerXml = "<?xml version=""1.0""?><project></project>"
            End If
            Return xmlDoc
        Catch ex As Exception
            MessageBox.Show("Fehler beim Ermitteln der XML-Struktur des Projects!" & Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function

    Public Structure XYGridOrigin
        Dim X As Double
        Dim Y As Double
    End Structure

    ''' <summary>
    ''' Marks _XYGridOrigin as loaded from the XML. The setter clears it so that the next read
    ''' parses again.
    ''' </summary>
    Dim _blnXYRed As Boolean = False
    Dim _XYGridOrigin As XYGridOrigin
    Friend Property GridOrigin As XYGridOrigin
        Get
            If _blnXYRed Then
                Return _XYGridOrigin
            End If

            Dim xOrigin As XYGridOrigin
            Dim xnoXOrigin As Xml.XmlNode
            xOrigin = New XYGridOrigin
            ' Finds or creates the XYOrigin child under the "settings" section and reads its X and
            ' Y attributes as Double.
            xnoXOrigin = AddGetNamedChildNode(xnoGeneralSettingsSection, "XYOrigin")

            If Not xnoXOrigin Is Nothing Then
                xOrigin.X = GetDblAttributByName(xnoXOrigin, "X")
                xOrigin.Y = GetDblAttributByName(xnoXOrigin, "Y")
                _XYGridOrigin = xOrigin
                _blnXYRed = True
                Return xOrigin
            Else
                ' Exit Property in a getter returns the default structure, so the origin reads as
                ' (0, 0).
                Exit Property
            End If
        End Get
        Set(value As XYGridOrigin)
            ' Reads through the getter, which may itself create the XYOrigin node. For example,
            ' setting (10, 5) when the stored origin is already (10, 5) writes nothing and skips
            ' StoreProjectXML.
            If GridOrigin.X = value.X And GridOrigin.Y = value.Y Then Exit Property

            Dim xnoXOrigin As Xml.XmlNode
            xnoXOrigin = AddGetNamedChildNode(xnoGeneralSettingsSection, "XYOrigin")
            If Not xnoXOrigin Is Nothing Then
                AddGetNamedAttrib(xnoXOrigin, "X").Value = value.X.ToString
                AddGetNamedAttrib(xnoXOrigin, "Y").Value = value.Y.ToString
            End If
            _blnXYRed = False
            ' Persists the whole project document, not just the origin.
            StoreProjectXML()
        End Set

    End Property

    Friend ReadOnly Property xnoGeneralSettingsSection As Xml.XmlNode
        Get
            If _xnoGeneralSettingsNode IsNot Nothing Then
                Return _xnoGeneralSettingsNode
            End If
            _xnoGeneralSettingsNode = GetGeneralSettingsNode()
            Return _xnoGeneralSettingsNode
        End Get
    End Property

    ''' <summary>
    ''' Follows the same find-or-create pattern as the language section; a newly created "settings"
    ''' node exists only in memory until StoreProjectXML runs.
    ''' </summary>
    Private Function GetGeneralSettingsNode() As Xml.XmlNode
        Dim strPath As String = "settings"
        Dim xno As Xml.XmlNode = Nothing
        Try
            xno = xmlProjectDoc.DocumentElement.SelectSingleNode(strPath)
        Catch ex As Exception

        End Try
        If xno IsNot Nothing Then Return xno
        xno = xmlProjectDoc.CreateNode(XmlNodeType.Element, strPath, "")
        xmlProjectDoc.DocumentElement.AppendChild(xno)
        Return xno
    End Function

    ''''''''''''''''''''''
    '''' Store XML
    ''''''''''''''''''''''
    Friend Sub StoreProjectXML()
        Dim strPSXML As String = ""

        Try
            strPSXML = xmlProjectDoc.OuterXml
            ' On the first store, this adds the "ProjData" row to the custom property section and
            ' sets its .invisible cell so the row is hidden.
            If Not oProject.oMasterDoc.oVisioDoc.DocumentSheet.CellExists(strPropSectRowName("ProjData"), 0) Then
                Dim strCellName As String
                oProject.oMasterDoc.oVisioDoc.DocumentSheet.AddNamedRow(VisSectionIndices.visSectionProp, "ProjData", VisRowIndices.visRowProp)
                strCellName = strPropSectRowName("ProjData") & ".invisible"
                oProject.oMasterDoc.oVisioDoc.DocumentSheet.CellsU(strCellName).Formula = "-1"
            End If
            ' Chr(34) on both sides makes the formula a string literal holding the encoded XML.
            oProject.oMasterDoc.oVisioDoc.DocumentSheet(strPropSectRowName("ProjData")).Formula = Chr(34) & XmlStringToShape(strPSXML) & Chr(34)
        Catch ex As Exception
            ' A failure only produces a debug message. The in-memory document keeps its changes,
            ' but the sheet cell is not updated.
            oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Fehler in ""StoreXML""", "")
        End Try
    End Sub

End Class
