''' <summary>
''' Shared value types: per-document and per-shape LORMEFEN flags and identifiers, debug and message
''' category codes, position and toolbar selectors, and a dialog result paired with a
''' don't-show-again flag.
''' </summary>
Friend Structure VisDocProps
    Dim blnIsLORMEFENDoc As Boolean
    Dim strDocUniqueID As String
    Dim strProjDoc As String
    Dim strDocPath As String

    Dim Type As modAppSettings.enmDocType
End Structure

Friend Structure VisShapeProps
    Dim blnIsLORMEFENShape As Boolean
    Dim strShapeType As String
End Structure

Public Enum enmDebugMessageType
    Information = 0
    Warning = 1
    Events = 2
    Errors = 3
    TimeStamp = 4
End Enum

''' <summary>
''' Values start at 1, so a default-initialized variable (0) matches no named member; enmBarNo does
''' the same.
''' </summary>
Friend Enum enmMessageType
    AutoOpenMasterDocument = 1
    CloseWholeProject = 2
    OpenConnectedDocument = 3
    DeleteShapesWithChilds = 4
    DeleteLanguage = 5
End Enum

Public Enum enmPosition
    left = 0
    top = 1
End Enum

Public Enum enmBarNo
    MainBar = 1
    SecondBar = 2
End Enum

''' <summary>
''' The type is Public but its fields are Friend, so code outside the assembly cannot read them.
''' </summary>
Public Structure msgDialogResult

    Friend oResult As DialogResult
    Friend blnDontShowAgain As Boolean
End Structure
