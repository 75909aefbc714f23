' Holds the program-wide enums, constants and shared state: the title, the paths, the user
' settings object, the development flag, and field, XML, folder and display-color values. The
' settings object is created lazily from the XML settings file through myXml and then cached.
' ResetSettingsProperties deletes the file and clears the cache, so the next read starts from
' defaults. strActiveProgramLanguage links these settings to modLocalization through an index.
Imports Microsoft.VisualBasic
Imports System.Environment
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System
Imports System.IO

Imports System.Drawing.Color
Imports BraveRa.Settings
Imports BraveRa.Settings.myAppSettings

Module modAppSettings

  Public Enum enmDocType As Integer
        UND = 0
        REP = 1
        STD = 2
    End Enum

    Public Enum enmPageType As Integer
        UND = 0
        REP = 1
        STD = 2
    End Enum

    Public Enum enmPageFilter As Integer
        AllPages = 0
        ActivePage = 1
  End Enum

#Region "General"
    ''' <summary>
    ''' Built from the assembly's major and minor version, e.g. version 3.1 ends the title with "
    ''' 3.1".
    ''' </summary>
    Friend strAppTitle As String = "OBRODOR SoftwareAtlas " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
    Friend strUserDefinedSettingsPath As String = Application.UserAppDataPath & "\LORMEFENAppUdSettings.xml"
    ''' <summary>
    ''' When True, modLocalization saves its language file after adding nodes; otherwise those
    ''' additions stay in memory.
    ''' </summary>
    Friend _blnDevelopementOn As Boolean = False
    Friend Property blnDevelopementOn As Boolean
    Get
      Return _blnDevelopementOn
    End Get
    Set(value As Boolean)
      _blnDevelopementOn = value
    End Set
    End Property

  Friend Const cintMaxDocuments As Integer = 2 'Max Number of Child Windows

  Private _mySet As myAppSettings
  Friend ReadOnly Property mySet As myAppSettings
    Get
      Try
        ' The file is read only on the first access; later calls return the cached object.
        If Not _mySet Is Nothing Then Return _mySet
        If myXml.IsFileExisting Then
          _mySet = New myAppSettings
          ' If ReadSettings throws, _mySet already holds the default object from the line above,
          ' so later calls return defaults without reading the file again.
          _mySet = myXml.ReadSettings
          Return _mySet
        Else
          ' Without a file, the defaults are written out so that the next read finds one.
          _mySet = New myAppSettings
          myXml.SaveSettings(_mySet)
          Return _mySet
        End If
      Catch ex As Exception
        MessageBox.Show("Error while opending Settings File!" & Environment.NewLine & ex.Message)
        Return Nothing
      End Try
    End Get
    End Property

  Friend Sub ResetSettingsProperties()
    ' After this, the next mySet access finds no file, creates defaults and saves them.
    myXml.FileDelete()
    _mySet = Nothing
  End Sub
  Friend myXml As New XmlSerialization


    Friend Const cintIntroUptime As Integer = 3000 'Min Uptime before the Intro form is executable

  Friend Const cintIntroMaxUptime As Integer = 60000 'Max Uptime afet which the Intro form is closed

  Friend ReadOnly Property strActiveProgramLanguage As String
    Get
      Try
        ' intSelLanguageIndex is a position in AvailableLanguages; an out-of-range index or a
        ' missing list raises an error, and the default language code is used instead.
        Return modLocalization.AvailableLanguages(mySet.intSelLanguageIndex)
      Catch ex As Exception
        Return cstrDefaultLanguage
      End Try
    End Get
  End Property

  Friend Function strUserSectRowName(strFieldname As String) As String
    ' e.g. "Name" gives "User.Name", and strPropSectRowName gives "Prop.Name".
    Return "User." & strFieldname
  End Function
  Friend Function strPropSectRowName(strFieldname As String) As String
    Return "Prop." & strFieldname
  End Function
#End Region
  'Standardfelnamen

  Friend Const cstrDataFieldName As String = "data" 'Name der Datenfelddefinition
  Friend Const cintMaxDataFieldLength As Integer = 30000 'maximale Anzahl Zeichen im Datenfeld
  Friend Const cstrUniqueId As String = "UniqueID" 'Name der UniqueID Definition
  Friend Const cstrSortOrder As String = "SortOrder" 'Name der SortOrder Definition
  Friend Const cstrRepBorderName As String = "LORMEFENRepBorder"
  Friend Const cstrEmptyShapeRelation As String = "|"
  Friend Const cstrProjDataFieldName As String = "ProjData"
  Friend Const cstrPageDataFieldName As String = "PageData"
  Friend Const cstrDocTypeFieldName As String = "OBRODORDocType"
  Friend Const cstrPageTypeFieldName As String = "OBRODORPageType"

#Region "LORMEFEN Application"

  Friend Const cstrWindowTitle As String = "OBRODOR SoftwareAtlas"
  Friend Const cstrLORMEFENMenuItemName As String = "LORMEFEN"
  Friend Const cstrHelpFileName As String = "LORMEFEN_Help"
  Friend Const cstrBlankPageName As String = "B-l-a-n-k"

  Friend Const cstrCalreRo As String = "CalreRo.exe"

#End Region
#Region "Global Language Settings"

  Friend Const cstrSettingsFile As String = "LORMEFENApplSettings.xml"
  ''' <summary>
  ''' Begins with a backslash because it is appended directly to the executable's directory path,
  ''' which has no trailing separator.
  ''' </summary>
  Friend Const cstrLanguageFile As String = "\includes\locallang_global.xml"
  ''' <summary>
  ''' Language code used whenever the active language can't be found or a translation is marked
  ''' missing.
  ''' </summary>
  Friend Const cstrDefaultLanguage As String = "de"
  'Hauptknoten
  Friend Const cstrTextSection As String = "text"
  Friend Const cstrCaptionSection As String = "captions"
  Friend Const cstrShapeCaptionSection As String = "shapecaptions"
  Friend Const cstrHelpSection As String = "help"

  ''' <summary>
  ''' Placeholder text that modLocalization writes into new language nodes; GetLanguageString treats
  ''' it as an untranslated entry.
  ''' </summary>
  Friend Const cstrMissingNode As String = "#missing#"

#End Region
#Region "Project Settings"

  Friend Const cstrFlagFolder As String = "\includes\flags"
#End Region
#Region "Document Xml Settings"
  Friend Const cstrMasterRelAttributName As String = "Relation"
  Friend Const cstrSpatialRelAttributName As String = "Relation"
  Friend Const cstrShapeXMLNodeName As String = "Shape"

#End Region
#Region "Field Xml Settings"
  Friend Const cstrSortAttribName As String = "Sort"
  Friend Const cstrSelAttribName As String = "Sel"

#End Region
#Region "Formats"
  Friend Const cstrFormatFolder As String = "\reports"

  Friend Const cstrWdFrmtFileExt As String = "wmt"
  Friend Const cstrExFrmtFileExt As String = "emt"

#Region "Template"
  Friend Const cstrWebExpTempFolder As String = "\webexport"
#End Region
#End Region
#Region "Properties"
  Friend blnShowOnlySel As Boolean = False
  Friend clForeColor As Color = Color.DarkGray
  Friend clBackColor As Color = Color.White
  Friend clForeColorSel As Color = Color.Black
  Friend clBackColorSel As Color = Color.WhiteSmoke

#End Region


End Module
