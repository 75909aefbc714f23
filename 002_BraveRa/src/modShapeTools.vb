Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' Reads and writes the User and Prop rows that mark shapes and documents for this add-in.
''' </summary>
Friend Module modShapeTools

    Friend Function GetShapeProperties(ByRef VisShape As Microsoft.Office.Interop.Visio.Shape) As VisShapeProps
        'liefert die Eigenschaften einer Form zurück

        Dim Props As New VisShapeProps

        ' Shapes without the shape type user cell get the props unchanged, with blnIsLORMEFENShape not
        ' set.
        If VisShape.CellExists("User.OBRODORShapeType", Microsoft.Office.Interop.Visio.VisExistsFlags.visExistsAnywhere) Then
            'the shape is a LORMEFENShape

            Props.blnIsLORMEFENShape = True
            'liest die shape  category aus
            Props.strShapeType = VisShape.Cells("User.OBRODORShapeType").ResultStr(Microsoft.Office.Interop.Visio.VisUnitCodes.visNoCast)

        End If
        Return Props
    End Function

    'testet, ob eine Shape zum Validiren ist oder nicht
    Friend Function Verify_LORMEFEN_ShapeType(ByVal shpShape As Microsoft.Office.Interop.Visio.Shape) As Boolean

        If shpShape.CellExists("User.OBRODORShapeType", 0) Then

            'shape can be verified
            Verify_LORMEFEN_ShapeType = True
        Else
            Verify_LORMEFEN_ShapeType = False

        End If

    End Function
    ''' <summary>
    ''' Gets important properties of a VisDocument, if marked as LORMEFENDocument.
    ''' </summary>
    ''' <param name="doc">VisioDocument of Visio</param>
    ''' <returns>TypeStructure VisDocProp.</returns>
    Friend Function GetDocProperties(ByRef doc As Microsoft.Office.Interop.Visio.Document) As VisDocProps
        Dim typDocProps As VisDocProps
        'check Shapes on first level in ShapeSheet
        'see if document can be verified

        If doc.Type = Microsoft.Office.Interop.Visio.VisDocumentTypes.visTypeDrawing Then
            ''check if the document is ready to be verified

            If doc.DocumentSheet.CellExists(strUserSectRowName("OBRODORDocType"), Microsoft.Office.Interop.Visio.VisExistsFlags.visExistsAnywhere) Then

                'It is a LORMEFENDocument
                typDocProps.blnIsLORMEFENDoc = True

                'retrieve the shapetype
                Dim strDocTypeName As String
                ' Type names that do not match an enum member become UND in GetDocTypeEnumValue.
                strDocTypeName = doc.DocumentSheet.Cells(strUserSectRowName("OBRODORDocType")). _
                                            ResultStr(Microsoft.Office.Interop.Visio.VisUnitCodes.visNoCast)
                'convert the string to the matching shape enumeration value
                typDocProps.Type = GetDocTypeEnumValue(strDocTypeName)

                If doc.DocumentSheet.CellExists("User.ProjDoc", Microsoft.Office.Interop.Visio.VisExistsFlags.visExistsAnywhere) Then
                    Dim strProjDocName As String
                    strProjDocName = doc.DocumentSheet.Cells("User.ProjDoc").ResultStr(Microsoft.Office.Interop.Visio.VisUnitCodes.visNoCast)
                    typDocProps.strProjDoc = strProjDocName
                Else
                    typDocProps.strProjDoc = ""
                End If

                typDocProps.strDocPath = doc.Path
                ' The first call deletes the stored ID. The call below then reads or creates one,
                ' so a stale ID on the document sheet is replaced.
                typDocProps.strDocUniqueID = doc.DocumentSheet.UniqueID(Microsoft.Office.Interop.Visio.VisUniqueIDArgs.visDeleteGUID)

                'General both the DocSheet and its corresponding shapes are associated with a
                'uniqueID. This makes us identifying the document not only through their filepath.
                'This UniqueID can be read by passing the GetOrMake or the MakeGUID argument
                'to the UniqueID function.A DocumentSheet wears an ID if, and only if, any shape in the
                'document wears an ID. It's important tp take this modus operandi into account.
                'Therefore we always pass the MakeGUID argument to make sure to identify a document.
                'In some weird cases, VisDocs save their uniqueID but keep the ID of the DocSheet.
                'With the DeleteDocumentUniqueID subroutine we can enforce an update of the DocSheet's uniqueID.
                typDocProps.strDocUniqueID = doc.DocumentSheet.UniqueID(Microsoft.Office.Interop.Visio.VisUniqueIDArgs.visGetOrMakeGUID)


            End If

            ' Drawings without the doc type cell also return here, with no field set.
            Return typDocProps

        Else
            'document is no VisioDocument
            typDocProps.blnIsLORMEFENDoc = False
            Return typDocProps

        End If

    End Function
    ''' <summary>
    ''' Removes UniqueID property of VisDocumentSheet.
    ''' </summary>
    ''' <param name="doc">VisioDocument of Visio</param>
    Friend Sub DeleteDocumentUniqueID(ByRef doc As Microsoft.Office.Interop.Visio.Document)
        'corrects an erroneous document by deleting the unique id
        'the document will save a new ID after being saved and reopened
        On Error Resume Next
        ' Errors, such as a sheet that has no ID, are ignored.
        Dim strRemovedID As String = doc.DocumentSheet.UniqueID(Microsoft.Office.Interop.Visio.VisUniqueIDArgs.visDeleteGUID)
    End Sub
    ''' <summary>
    ''' Converts a Visiodocs Type name of the ShapeSheet into its matching instance of the GPISShapes enumeration
    ''' </summary>
    ''' <param name="strName">String of UserRow 'OBRODORDocType'</param>
    ''' <returns>Matching enumeration.</returns>
    Friend Function GetDocTypeEnumValue(ByVal strName As String) As modAppSettings.enmDocType
        Try
            ' Enum.Parse is case-sensitive here. An empty or unknown name gives UND.
            Return [Enum].Parse(GetType(modAppSettings.enmDocType), strName)
        Catch ex As Exception
            Return enmDocType.UND

        End Try
    End Function

    '#### Arbeiten mit XML im Shapesheet   #############################################################################
    'Wenn Daten in Shapesheet abgelegt werden, um in späterer Version nochmal die Shape beschreiben zu können
    Friend Function XmlStringFromVisio(ByVal [Text] As String) As String

        'gibt die Datei als String für Visio zurück
        Dim intLength As Integer
        On Error Resume Next

        If [Text] = "" Then Return ""

        'remove quotes from start and end
        intLength = [Text].Length
        ' Drops the first and last character, taken as the surrounding quotes, then undoubles
        ' inner quotes, e.g. "say ""hi""" becomes say "hi".
        [Text] = [Text].Substring(1, intLength - 2)
        'replace double quotes by single
        [Text] = [Text].Replace("""""", Chr(34))


        Return [Text]
    End Function
    'Konvertiert einen Text als Shapesheetstring
    Friend Function XmlStringToShape(ByVal Text As String) As String
        On Error Resume Next
        If Text = "" Then
            Return ""
        Else
            ' Inverse of XmlStringFromVisio without the outer quotes, e.g. say "hi" becomes say
            ' ""hi"". CreateUpdateRow adds the outer quotes.
            Return Text.Replace(Chr(34), Chr(34) & Chr(34))
        End If
    End Function

    ''' <summary>
    ''' Adds named row to Shape sheet.
    ''' </summary>
    ''' <param name="oneShape">VisioShape</param>
    ''' <param name="strRowName">Name of USerRow.</param>
    ''' <param name="strValue">Value of UserRow</param>
    Friend Sub CreateUpdateRow(ByRef oneShape As Visio.Shape,
                                ByVal strRowName As String,
                                 ByVal strValue As String)

        'Creates a new userrow or updates it with a string value

        Dim strSplit() As String = strRowName.Split("."c) 'splitet nach punkt

        'the first string determines which section entry is to be created
        Dim SectionNo As Short
        ' Row names must have the form Section.Row, e.g. "User.Version" gives section User and row
        ' Version. The value is written as a quoted string formula, so inner quotes must already
        ' be doubled.
        Select Case strSplit(0)
            Case "Prop"
                SectionNo = Visio.VisSectionIndices.visSectionProp
            Case "User"
                SectionNo = Visio.VisSectionIndices.visSectionUser

        End Select

        ' Existing rows are reused, so a second call updates the value instead of adding a row.
        If oneShape.CellExists(strRowName, Visio.VisExistsFlags.visExistsAnywhere) = False Then
            oneShape.AddNamedRow(SectionNo, strSplit(1), 0)
        End If

        'Test starte als String immer mit Value und Column wird ignoriert
        oneShape.Cells(strRowName).Formula =
            Chr(34) & strValue & Chr(34)


    End Sub

    ''' <summary>
    ''' Deletes all USerRows that are not assigned, but has been added.
    ''' </summary>
    ''' <param name="oneShape">Visioshape.</param>
    Friend Sub DeleteUnusedRows(ByRef oneShape As Visio.Shape)

        'delete prop rows
        DeleteRowsInSection(oneShape, Visio.VisSectionIndices.visSectionProp)

        'delete user rows from version beta 5.x
        DeleteRowsInSection(oneShape, Visio.VisSectionIndices.visSectionUser)

    End Sub
    ''' <summary>
    ''' Deletes Rows in Shape of UserRows or PropRows.
    ''' </summary>
    ''' <param name="einShape">VisioShape</param>
    ''' <param name="inSectionNo">INumber of Shapesheetsection.</param>
    Friend Sub DeleteRowsInSection(ByRef einShape As Visio.Shape, ByVal inSectionNo As Short)
        Dim lngRowCounter As Integer
        'delete user rows in reverse chronoligical order
        For lngRowCounter = einShape.RowCount(inSectionNo) - 1 To 0 Step -1
            ' Deleting from the last index down keeps the indexes still to be visited from
            ' shifting.
            Dim iRow As Short = lngRowCounter
            Dim oRow As Visio.Row = einShape.Section(inSectionNo)(iRow)
            einShape.DeleteRow(inSectionNo, iRow)

        Next




    End Sub

    ''' <summary>
    ''' Adds usefull UserRows to Shape.
    ''' </summary>
    ''' <param name="oneShape">VisioShape</param>
    ''' <param name="strShapetype">Shapetype definition.</param>
    Friend Sub MakeLORMEFENShape(ByRef oneShape As Microsoft.Office.Interop.Visio.Shape, ByVal strShapetype As String)

        ' All rows go through CreateUpdateRow, so running this again on a marked shape updates the
        ' values. The creation date is written as dd.MM.yyyy.
        CreateUpdateRow(oneShape, "User.Version", "2.0")

        CreateUpdateRow(oneShape, "User.Creator", "OBRODOR mbH")
        CreateUpdateRow(oneShape, "User.CreationDate", Date.Today.ToString("dd.MM.yyyy"))

        CreateUpdateRow(oneShape, "User.OBRODORShapeType", strShapetype)


    End Sub


    '#### Arbeiten mit XML im Shapesheet   #############################################################################

End Module
