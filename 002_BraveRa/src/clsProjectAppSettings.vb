Option Compare Text
Imports System.Drawing
Imports System.IO
Imports System.Reflection

Friend Class clsProjectAppSettings
    Private oProject As clsProject 'Parentproject
    Private _xdoSettingsDoc As Xml.XmlDocument
    Friend colLORMEFENShapeTypes As clsShapeTypes
    Private intCellSpan As Integer = 5 'Default-Wert
    Private intMargRight As Integer = 0 'Default-Wert
    Private intMargLeft As Integer = 0 'Default-Wert
    Private intMargTop As Integer = 0 'Default-Wert
    Private intMargBottom As Integer = 0 'Default-Wert
    Friend strBorderColor As String
    Friend NxmlStandardProperties As Xml.XmlNode
    Private _oProjectMetadataDefs As clsMetadataFieldDefs
    Private _oPageMetadataDefs As clsMetadataFieldDefs

    Private _strLang() As String
    Friend blnSpecialProjectSettings As Boolean = False 'if LORMEFEN has to read the settings file from the project dir
    Friend colFormColor As Color = Color.FromArgb(193, 210, 238)
    Friend colBorderColor As Color = Color.FromArgb(171, 189, 229)
    Friend colReferencedFieldColor As Color = Color.FromArgb(239, 239, 239)

    Sub New(Project As clsProject)
        oProject = Project
        NxmlStandardProperties = xdoSettings.DocumentElement.SelectSingleNode("general_field_settings")
        Me.Set_Standard_Properties(xdoSettings.DocumentElement.SelectSingleNode("/lormefen_application_settings/general_field_settings/properties"))
        Me.Set_Standard_Properties(xdoSettings.DocumentElement.SelectSingleNode("/lormefen_application_settings/general_app_settings/borderproperties"))

        colLORMEFENShapeTypes = New clsShapeTypes(Me.NxmlShapeTypes, oProject)
    End Sub

    Friend ReadOnly Property xdoSettings As Xml.XmlDocument
        Get
            If _xdoSettingsDoc Is Nothing Then
                _xdoSettingsDoc = GetXMLSettings()
                Return _xdoSettingsDoc
            Else
                Return _xdoSettingsDoc
            End If
        End Get
    End Property
    Friend ReadOnly Property NxmlShapeTypes() As Xml.XmlNodeList
        Get
            Try
                Return xdoSettings.DocumentElement.SelectSingleNode("/lormefen_application_settings/lormefen_shapetypes").ChildNodes
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Public Property intSpan() As Integer
        Get
            Return intCellSpan
        End Get
        Set(ByVal value As Integer)
            If value > -1 Then
                intCellSpan = value
            Else
                intCellSpan = -1
            End If

        End Set
    End Property
    Friend Property intMarginLeft() As Integer
        Get
            Return intMargLeft
        End Get
        Set(ByVal value As Integer)
            Try
                intMargLeft = value
            Catch ex As Exception
                intMargLeft = 0
            End Try
        End Set
    End Property
    Friend Property intMarginRight() As Integer
        Get
            Return intMargRight
        End Get
        Set(ByVal value As Integer)
            Try
                intMargRight = value
            Catch ex As Exception
                intMargRight = 0
            End Try
        End Set
    End Property
    Friend Property intMarginTop() As Integer
        Get
            Return intMargTop
        End Get
        Set(ByVal value As Integer)
            Try
                intMargTop = value
            Catch ex As Exception
                intMargTop = 0
            End Try
        End Set
    End Property
    Friend Property intMarginBottom() As Integer
        Get
            Return intMargBottom
        End Get
        Set(ByVal value As Integer)
            Try
                intMargBottom = value
            Catch ex As Exception
                intMargBottom = 0
            End Try
        End Set
    End Property
    Friend ReadOnly Property oProjectMetadatadefs As clsMetadataFieldDefs
        Get
            If Not _oProjectMetadataDefs Is Nothing Then Return _oProjectMetadataDefs
            If Not xdoSettings Is Nothing Then 'Settingsdatei vorhanden
                Dim xnoMDDefs As Xml.XmlNode = xdoSettings.DocumentElement.SelectSingleNode("/metadatafields/project")
                If Not xnoMDDefs Is Nothing Then
                    _oProjectMetadataDefs = New clsMetadataFieldDefs(xnoMDDefs)
                    Return _oProjectMetadataDefs
                End If
            End If
            'No settings- or configurations xml or no metadatafields
            Return Nothing
        End Get
    End Property
    Friend ReadOnly Property oPageMetadataDefs As clsMetadataFieldDefs
        Get
            If Not _oPageMetadataDefs Is Nothing Then Return _oPageMetadataDefs
            If Not xdoSettings Is Nothing Then 'Settingsdatei vorhanden
                Dim xnoMDDefs As Xml.XmlNode = xdoSettings.DocumentElement.SelectSingleNode("/metadatafields/page")
                If Not xnoMDDefs Is Nothing Then
                    _oPageMetadataDefs = New clsMetadataFieldDefs(xnoMDDefs)
                    Return _oPageMetadataDefs
                End If
            End If
            'No settings- or configurations xml or no metadatafields
            Return Nothing
        End Get
    End Property
    Friend Sub Set_Standard_Properties(NPropNode As Xml.XmlNode)
        For Each xnoProp As Xml.XmlNode In NPropNode.ChildNodes
            Select Case xnoProp.Attributes("name").Value
                Case "span"
                    Me.intSpan = xnoProp.Attributes("value").Value
                Case "margin.left"
                    Me.intMarginLeft = xnoProp.Attributes("value").Value
                Case "margin.right"
                    Me.intMarginRight = xnoProp.Attributes("value").Value
                Case "margin.top"
                    Me.intMarginTop = xnoProp.Attributes("value").Value
                Case "margin.bottom"
                    Me.intMarginBottom = xnoProp.Attributes("value").Value
                Case "Color"
                    Me.strBorderColor = xnoProp.Attributes("value").Value
            End Select
        Next
    End Sub
    Private Function ColorFromSource(sRGBSource As String) As Color
        Dim sColorArray() As String = sRGBSource.Split(";"c)
        If sColorArray.Length <> 3 Then
            MessageBox.Show("Wrong color value in configuration file.")
            Exit Function
        End If
        Dim byteR As Byte = NumbersOutString(sColorArray(0))
        Dim byteG As Byte = NumbersOutString(sColorArray(1))
        Dim byteB As Byte = NumbersOutString(sColorArray(2))
        Return Color.FromArgb(byteR, byteG, byteB)
    End Function
    Private Function GetXMLSettings() As Xml.XmlDocument
        Dim xdoLORMEFENSettings As New Xml.XmlDocument
        Dim strLORMEFENSettingsFileName As String = "LORMEFENApplSettings.xml"
        Try 'Get the settings file_ first from the document-, then from the app-Directory
            Dim strFilename As String = oProject.oLORMEFENApp.VisioApp.ActiveDocument.Path & strLORMEFENSettingsFileName
            If File.Exists(strFilename) Then
                xdoLORMEFENSettings.Load(strFilename)
                oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Settings aus dem Dokumentverzeichnis der Zeichnung", "")
                blnSpecialProjectSettings = True 'Der Flag zeigt an, dass LORMEFEN die Settings aus dem Projektverzeichnis benutzt
            Else
                strFilename = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\" & strLORMEFENSettingsFileName
                If File.Exists(strFilename) Then
                    xdoLORMEFENSettings.Load(strFilename)
                    oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Settings aus dem Installationsverzeichnis der dll", "")
                Else
                    MessageBox.Show("Configuration file " & strFilename & " not found.")
                    Return Nothing
                End If
            End If
            Remove_XML_Comments(xdoLORMEFENSettings)
            Return xdoLORMEFENSettings
        Catch ex As Exception
            MessageBox.Show("Error in configuration file!" & Environment.NewLine & "Please contact your software vendor.")
            oProject.oLORMEFENApp.StopRunning()
            Return Nothing
        End Try
    End Function

    Friend ReadOnly Property XnoLangSettNode As Xml.XmlNode
        Get
            Try
                If Not xdoSettings Is Nothing Then
                    Return xdoSettings.DocumentElement.SelectSingleNode("language_settings")
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Friend ReadOnly Property xnoLanguages As Xml.XmlNode
        Get
            Try
                Return XnoLangSettNode.SelectSingleNode("content_languages")
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Friend Function GetText(Key As String) As String
        Return GetLanguage("text", Key)
    End Function
    Private Function GetLanguage(Section As String, Key As String) As String
        If Not XnoLangSettNode Is Nothing Then
            Dim xnoLangNode As Xml.XmlNode = XnoLangSettNode.SelectSingleNode(Section)
            If Not xnoLangNode Is Nothing Then
                Return GetField(xnoLangNode, Key)
            End If
        End If
        Return Key 'If an error occurred, the Key will be returned 
    End Function
    Private Function GetField(xnoSectionNode As Xml.XmlNode, Key As String) As String 'Result = unique name, eg. Account_Open
        Dim xnode As Xml.XmlNode = xnoSectionNode.SelectSingleNode(Key)
        If Not xnode Is Nothing Then
            Return GetLangString(xnode)
        Else
            Return Key
        End If
    End Function
    Private Function GetLangString(xmlFieldNode As Xml.XmlNode) As String
        Dim strActivelangShortname As String = ""
        strActivelangShortname = oProject.oUserDefinedProjSettings.colLanguages.ActiveLanguage().strLangShortName
        If strActivelangShortname = "" Then
            Try
                strActivelangShortname = XnoLangSettNode.Attributes.GetNamedItem("default").Value.ToString
            Catch ex As Exception
                strActivelangShortname = ""
            End Try
        End If
        Try
            Return xmlFieldNode.SelectSingleNode(strActivelangShortname).InnerText
        Catch ex As Exception
            Return xmlFieldNode.Name
        End Try
    End Function
End Class
