' Keeps the user's application preferences in myAppSettings, a class of backing fields with
' default initializers and plain get/set properties. XmlSerialization saves and loads that class
' as an XML file at strUserDefinedSettingsPath through XmlSerializer. ReadSettings returns an
' instance only when the file exists and its root element matches myAppSettings; otherwise it
' returns Nothing, so callers need their own fallback. XmlSerializer builds the object with its
' parameterless constructor and then sets only the properties found in the file, so the field
' initializers act as defaults for any element the file lacks. Option Compare Text makes the
' string comparison in strUpdatePath case-insensitive.
Option Compare Text

Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports System.Windows

Namespace Settings
Public Class myAppSettings

    ''' <summary>
    ''' Defaults to 0. The setter takes any Integer without a range check, so code that uses this as
    ''' an index must check it against its own list.
    ''' </summary>
    Dim _intSelLanguageIndex As Integer = 0
    Public Property intSelLanguageIndex As Integer
        Get
            Return _intSelLanguageIndex
        End Get
        Set
            _intSelLanguageIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Colors are kept as packed unsigned 32-bit values. The attribute below is needed because
    ''' UInt32 is not a CLS-compliant type for a public member.
    ''' </summary>
    Dim _intStencilBackgroundColor As UInt32 = 12576663
    <CLSCompliant(False)>
    Public Property StencilBackgroundColor As UInt32
        Get
            Return _intStencilBackgroundColor
        End Get
        Set(value As UInt32)
            _intStencilBackgroundColor = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same packed UInt32 form and CLS attribute as StencilBackgroundColor, with its own
    ''' default.
    ''' </summary>
    Dim _intStencilBackgroundColorGradient As UInt32 = 11321973
    <CLSCompliant(False)>
    Public Property StencilBackgroundColorGradient As UInt32
        Get
            Return _intStencilBackgroundColorGradient
        End Get
        Set(value As UInt32)
            _intStencilBackgroundColorGradient = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True. Like every Boolean here, XmlSerializer writes it as an element with the
    ''' text true or false.
    ''' </summary>
    Dim _blnUseLORMEFENColorAsStencilColor As Boolean = True
    Public Property blnUseLORMEFENColorAsStencilColor As Boolean
        Get
            Return _blnUseLORMEFENColorAsStencilColor
        End Get
        Set(value As Boolean)
            _blnUseLORMEFENColorAsStencilColor = value
        End Set
    End Property

    Dim _blnShowNavigationBar As Boolean = True
    Public Property blnShowNavigationBar As Boolean
        Get
            Return _blnShowNavigationBar
        End Get
        Set(value As Boolean)
            _blnShowNavigationBar = value
        End Set
    End Property

    Dim _blnShowProjectExplorer As Boolean = True
    Public Property blnShowProjectExplorer As Boolean
        Get
            Return _blnShowProjectExplorer
        End Get
        Set(value As Boolean)
            _blnShowProjectExplorer = value
        End Set
    End Property

    Dim _blnShowViewBar As Boolean = False
    Public Property blnShowViewBar As Boolean
        Get
            Return _blnShowViewBar
        End Get
        Set(value As Boolean)
            _blnShowViewBar = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps a button name as plain text, with a fixed default. Renaming that button in the UI
    ''' would make a stored value stop matching.
    ''' </summary>
    Dim _strLastSelectedOptionButton As String = "btnGeneral"
    Public Property strLastSelectedOptionButton As String
        Get
            Return _strLastSelectedOptionButton
        End Get
        Set(value As String)
            _strLastSelectedOptionButton = value
        End Set
    End Property

    Dim _strLastSelectedPageOptionButton As String = "btnPageProps"
    Public Property strLastSelectedPageOptionButton As String
        Get
            Return _strLastSelectedPageOptionButton
        End Get
        Set(value As String)
            _strLastSelectedPageOptionButton = value
        End Set
    End Property

    Dim _strLastSelectedProjectOptionButton As String = "btnProjGeneral"
    Public Property strLastSelectedProjectOptionButton As String
        Get
            Return _strLastSelectedProjectOptionButton
        End Get
        Set(value As String)
            _strLastSelectedProjectOptionButton = value
        End Set
    End Property

    ''' <summary>
    ''' If true, the Properties of the Layers are copied to the layers of the drawing
    ''' </summary>
    ''' <remarks></remarks>
    Dim _blnAutoCopyLayerProperties As Boolean = True
    Public Property blnAutoCopyLayerProperties As Boolean
        Get
            Return _blnAutoCopyLayerProperties
        End Get
        Set(value As Boolean)
            _blnAutoCopyLayerProperties = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False, unlike most of the switches around it.
    ''' </summary>
    Dim _blnDeletionRelaying As Boolean = False
    Public Property blnDeletionRelaying As Boolean
        Get
            Return _blnDeletionRelaying
        End Get
        Set(value As Boolean)
            _blnDeletionRelaying = value
        End Set
    End Property

    ''' <summary>
    ''' Form positions default to (300, 200). XmlSerializer stores a Point as its X and Y values, so
    ''' a saved position reads back unchanged.
    ''' </summary>
    Dim _sdpOptFormLocation As New Point(300, 200)
    Public Property sdpOptFormLocation As Point
        Get
            Return _sdpOptFormLocation
        End Get
        Set(value As Point)
            _sdpOptFormLocation = value
        End Set
    End Property

    Dim _blnAutoConsecutNumber As Boolean = True
    Public Property blnAutoConsecutNumber As Boolean
        Get
            Return _blnAutoConsecutNumber
        End Get
        Set(value As Boolean)
            _blnAutoConsecutNumber = value
        End Set
    End Property

    Dim _sdpfrm_RenumberLocation As New Point(300, 200)
    Public Property sdpfrm_RenumberLocation As Point
        Get
            Return _sdpfrm_RenumberLocation
        End Get
        Set(value As Point)
            _sdpfrm_RenumberLocation = value
        End Set
    End Property

    Dim _sdpfrm_ShapeBuilderLocation As New Point(300, 200)
    Public Property sdpfrm_ShapeBuilderLocation As Point
        Get
            Return _sdpfrm_ShapeBuilderLocation
        End Get
        Set(value As Point)
            _sdpfrm_ShapeBuilderLocation = value
        End Set
    End Property

    Dim _sdpfrm_WordReportLocation As New Point(300, 200)
    Public Property sdpfrm_WordReportLocation As Point
        Get
            Return _sdpfrm_WordReportLocation
        End Get
        Set(value As Point)
            _sdpfrm_WordReportLocation = value
        End Set
    End Property

    Dim _sdpfrm_ExcelReportLocation As New Point(300, 200)
    Public Property sdpfrm_ExcelReportLocation As Point
        Get
            Return _sdpfrm_ExcelReportLocation
        End Get
        Set(value As Point)
            _sdpfrm_ExcelReportLocation = value
        End Set
    End Property
    Dim _blnShowTranslationWindow As Boolean = False
    Public Property blnShowTranslationWindow As Boolean
        Get
            Return _blnShowTranslationWindow
        End Get
        Set(value As Boolean)
            _blnShowTranslationWindow = value
        End Set
    End Property
    Dim _blnShowShapeBuilderWindow As Boolean = False
    Public Property blnShowShapeBuilderWindow As Boolean
        Get
            Return _blnShowShapeBuilderWindow
        End Get
        Set(value As Boolean)
            _blnShowShapeBuilderWindow = value
        End Set
    End Property

    Dim _blnAutoAlignGrid As Boolean = True
    Public Property blnAutoAlignGrid As Boolean
        Get
            Return _blnAutoAlignGrid
        End Get
        Set(value As Boolean)
            _blnAutoAlignGrid = value
        End Set
    End Property

    Dim _blnGridRulerTrueForAllPages As Boolean = True
    Public Property blnGridRulerTrueForAllPages As Boolean
        Get
            Return _blnGridRulerTrueForAllPages
        End Get
        Set(value As Boolean)
            _blnGridRulerTrueForAllPages = value
        End Set
    End Property

    Dim _sdpfrm_AlignGridFormLocation As New Point(300, 200)
    Public Property sdpfrm_AlignGridFormLocation As Point
        Get
            Return _sdpfrm_AlignGridFormLocation
        End Get
        Set(value As Point)
            _sdpfrm_AlignGridFormLocation = value
        End Set
    End Property

    Dim _blnCheckForUpdatesAtStartup As Boolean = True
    Public Property blnCheckForUpdatesAtStartup As Boolean
        Get
            Return _blnCheckForUpdatesAtStartup
        End Get
        Set(value As Boolean)
            _blnCheckForUpdatesAtStartup = value
        End Set
    End Property

    ''' <summary>
    ''' The path keeps a literal [architecture] token that this class never replaces; filling it in
    ''' is left to the code that uses the path.
    ''' </summary>
    Dim _strUpdatePath As String = "http://www.vendor.example/lormefen/swaupdate/[architecture]/currentversion.xml"
    Public Property strUpdatePath As String
        Get
            ' When the stored value equals one fixed alternative path (compared case-insensitively
            ' because of Option Compare Text), the getter overwrites the field with the default
            ' path and returns it. That replacement is also what XmlSerializer writes on the next
            ' SaveSettings.
            If _strUpdatePath = "http://www.vendor.example/fileadmin/lormefen/swaupdate/[architecture]/currentversion.xml" Then
                _strUpdatePath = "http://www.vendor.example/lormefen/swaupdate/[architecture]/currentversion.xml"
            End If
            Return _strUpdatePath
        End Get
        Set(value As String)
            _strUpdatePath = value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it is 0 both for a new object and after reading a file that lacks
    ''' this element.
    ''' </summary>
    Dim _msgAutoOpenProjMaster As Integer
    Public Property msgAutoOpenProjMaster As Integer
        Get
            Return _msgAutoOpenProjMaster
        End Get
        Set(value As Integer)
            _msgAutoOpenProjMaster = value
        End Set
    End Property
End Class

''' <summary>
''' Holds no state. Every member works on strUserDefinedSettingsPath as it stands at the time of the
''' call, so a change to that value takes effect on the next call.
''' </summary>
Public Class XmlSerialization
    'Reads an XML file into an object
    Public Function ReadSettings() As myAppSettings
        ' Only a placeholder. Every path below returns either the deserialized object or Nothing,
        ' never this instance.
        Dim mySet As New myAppSettings
        If IsFileExisting() Then
            'Deserialize text file to a new object.
            Dim x As New XmlSerializer(GetType(myAppSettings))
            Dim objStreamReader As New StreamReader(strUserDefinedSettingsPath)
            Dim xr As New XmlTextReader(objStreamReader)
            ' Clearing the resolver keeps the reader from fetching external DTDs or entities that
            ' the file refers to.
            xr.XmlResolver = Nothing
            Try
                ' CanDeserialize only checks that the reader is at a root element matching
                ' myAppSettings. A foreign XML file therefore yields Nothing instead of an
                ' exception. Malformed content can still throw from Deserialize; that exception
                ' reaches the caller after the Finally block runs.
                If x.CanDeserialize(xr) Then
                    ' Deserialize returns Object, so this assignment relies on implicit narrowing
                    ' to myAppSettings.
                    mySet = x.Deserialize(xr)
                    Return mySet
                Else
                    Return Nothing
                End If
            Finally
                ' Runs on every exit from the Try, including both Returns, and closes the reader
                ' before the stream it wraps.
                xr.Close()
                objStreamReader.Close()
            End Try
        End If
        Return Nothing
    End Function

    'Writes an object into an XML file
    Public Sub SaveSettings(mySet As myAppSettings)
        ' Constructing the StreamWriter creates the file, or truncates an existing one, before
        ' anything is serialized. It writes with UTF-8 encoding.
        Dim objStreamWriter As New StreamWriter(strUserDefinedSettingsPath)
        Dim x As New XmlSerializer(GetType(myAppSettings))

        x.Serialize(objStreamWriter, mySet)
        objStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Checks existence only at the moment of the call; ReadSettings uses it as its gate.
    ''' </summary>
    Public Function IsFileExisting() As Boolean
        Dim mySetFi As New FileInfo(strUserDefinedSettingsPath)
        Return mySetFi.Exists
    End Function
    ''' <summary>
    ''' Returns a new FileInfo whether or not the file exists, so callers must check Exists
    ''' themselves.
    ''' </summary>
    Public Function SettingsFileInfo() As FileInfo
        Return New FileInfo(strUserDefinedSettingsPath)
    End Function
    ''' <summary>
    ''' Does nothing when no file is present, so it can be called repeatedly.
    ''' </summary>
    Public Sub FileDelete()
        If File.Exists(strUserDefinedSettingsPath) Then
            File.Delete(strUserDefinedSettingsPath)
        End If
    End Sub
End Class
End Namespace
