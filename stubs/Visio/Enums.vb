' Stand-in for the host (Visio): the constants of its type library that the add-in names, with the
' numbers the host documents for them.
Namespace Microsoft.Office.Interop.Visio

    Public Enum VisSectionIndices As Short
        visSectionObject = 1
        visSectionCharacter = 3
        visSectionParagraph = 4
        visSectionScratch = 6
        visSectionConnectionPts = 7
        visSectionControls = 9
        visSectionAction = 240
        visSectionLayer = 241
        visSectionUser = 242
        visSectionProp = 243
        visSectionHyperlink = 244
    End Enum

    Public Enum VisRowIndices As Short
        visRowFirst = 0
        visRowAction = 0
        visRowLayer = 0
        visRowProp = 0
        visRowUser = 0
    End Enum

    Public Enum VisCellIndices As Short
        visLayerName = 0
        visLayerColor = 2
        visLayerStatus = 3
        visLayerVisible = 4
        visLayerPrint = 5
        visLayerActive = 6
        visLayerLock = 7
        visLayerSnap = 8
        visLayerGlue = 9
    End Enum

    Public Enum VisUnitCodes As Short
        visNumber = 32
        visPoints = 50
        visDrawingUnits = 63
        visPageUnits = 64
        visInches = 65
        visCentimeters = 70
        visMillimeters = 71
        visMeters = 72
        visNoCast = 252
    End Enum

    Public Enum VisExistsFlags As Short
        visExistsAnywhere = 0
        visExistsLocally = 1
    End Enum

    Public Enum VisRowTags As Short
        visTagDefault = 0
    End Enum

    Public Enum VisWinTypes As Short
        visDrawing = 1
        visStencil = 2
        visSheet = 3
        visIcon = 4
        visAnchorBarBuiltIn = 5
        visAnchorBarAddon = 6
    End Enum

    Public Enum VisWindowStates
        visWSNone = 0
        visWSNormal = 1
        visWSMinimized = 2
        visWSMaximized = 4
        visWSFloating = &H10
        visWSAnchorTop = &H20
        visWSVisible = &H8000000
    End Enum

    Public Enum VisDocumentTypes As Short
        visTypeDrawing = 1
        visTypeStencil = 2
        visTypeTemplate = 3
    End Enum

    Public Enum VisProtection As Short
        visProtectNone = 0
        visProtectStyles = 1
        visProtectShapes = 2
        visProtectMasters = 4
        visProtectBackgrounds = 8
    End Enum

    Public Enum VisSelectArgs As Short
        visDeselect = 1
        visSelect = 2
        visSubSelect = 3
        visSelectAll = 4
        visDeselectAll = 256
    End Enum

    Public Enum VisSpatialRelationCodes As Short
        visSpatialContain = 1
        visSpatialContainedIn = 2
        visSpatialOverlap = 4
        visSpatialTouching = 8
    End Enum

    Public Enum VisUniqueIDArgs As Short
        visGetGUID = 0
        visGetOrMakeGUID = 1
        visDeleteGUID = 2
    End Enum

End Namespace
