' Wraps one Visio shape for the add-in. It resolves the shape's type from the application
' settings, builds the shape's fields and child-shape list from it, and keeps the shape's data as
' an XML document split into 30000-character chunks in Prop rows named data1, data2 and so on.
' xmlDoc reads and caches that document, and the fields work on it. StoreXML writes it back after
' language deletion, structure adaptation, spatial relation updates or a new master reference.
' Activate and Deactivate bracket editing, while Visio cell events drive grid sizing and a
' debounced spatial-neighbor check after moves; Option Compare Text makes every = and Select Case
' string comparison here case-insensitive.
Option Compare Text

Imports System.Xml
Imports Microsoft.Office.Interop

''' <summary>
''' Apart from ID and the cached XML in xdoShapeDoc, the properties read or write the live Visio
''' shape rather than a copy.
''' </summary>
Friend Class clsShape

    ''' <summary>
    ''' Declared WithEvents so the CellChanged and ShapeExitedTextEdit handlers below receive this
    ''' shape's Visio events.
    ''' </summary>
    Friend WithEvents shaVisShape As Visio.Shape
    Friend oDoc As clsDocument
    Friend oPage As clsPage
    ''' <summary>
    ''' Taken once in the constructor; strID reads the live Visio ID instead.
    ''' </summary>
    Friend ID As Integer
    ''' <summary>
    ''' Filled by xmlDoc and cleared by Refresh; while set, all in-memory XML edits happen on this
    ''' one instance until StoreXML writes it back.
    ''' </summary>
    Friend xdoShapeDoc As XmlDocument
    Friend oShapetype As clsShapeType
    ''' <summary>
    ''' Single-shot debounce timer: CellChanged restarts it on PinX/PinY changes, its Tick disables
    ''' it before checking, and StopRunning disposes it.
    ''' </summary>
    Private WithEvents timSRDelay As Timer
    Friend colShapeFields As clsShapeFields
    Friend blnContentChangend As Boolean 'for internal change tracking - feature under construction
    Friend intControlPosition As Integer 'for automatical position of controls in the dialog area of Lormefen.DotNet
    ''' <summary>
    ''' Saved through SaveAll in Deactivate, after the controls are disposed.
    ''' </summary>
    Friend colChangedShapes As clsChangedShapes

    ''' <summary>
    ''' The shape type must be known before the fields are built from it.
    ''' </summary>
    Friend Sub New(ByRef visShape As Visio.Shape, ByRef Page As clsPage)
        shaVisShape = visShape
        oPage = Page
        oDoc = Page.oDoc
        ID = visShape.ID
        ' The type is looked up through oDoc, which is why oDoc is assigned on the line above.
        oShapetype = oDoc.oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(GetShapeProperties(visShape).strShapeType)
        colShapeFields = New clsShapeFields(Me)
        ' Declared further down next to its nested class; starts empty and is filled by other
        ' shapes through AddToMasterCollection.
        colChildShapes = New clsChildShapes(Me)
        colChangedShapes = New clsChangedShapes
        ' A new timer starts disabled; only a PinX/PinY change in CellChanged enables it.
        timSRDelay = New Timer With {.Interval = 500}
    End Sub

    ''' <summary>
    ''' Liefert die SW-interne ID des Shapes in der Form &lt;ParentPage-ID.ShapeID&gt;
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Friend ReadOnly Property strID As String
        Get
            Try
                ' For example, if oPage.strID is "4" and the shape ID is 17, the result is "4.17";
                ' if either read throws, the exception is shown and an empty string is returned.
                Return oPage.strID & "." & shaVisShape.ID.ToString
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                Return ""
            End Try
        End Get
    End Property

    Public Event event_VisibleTextChanged(sender As Object)

    ''' <summary>
    ''' Version des Shapes (User.Version)
    ''' </summary>
    Friend Property strVersion As String
        Get
            Try
                ' A missing User.Version cell throws, so shapes without that row report "0".
                Return shaVisShape.Cells("User.Version").ResultStr(Visio.VisUnitCodes.visNoCast)
            Catch ex As Exception
                Return "0"
            End Try
        End Get
        Set(value As String)
            CreateUpdateRow(shaVisShape, "User.Version", value)
        End Set
    End Property

    ''' <summary>
    ''' Name des Visio-Shapes
    ''' </summary>
    Friend Property strShapeName As String
        Get
            Try
                Return shaVisShape.Name
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                ' Rename failures are swallowed and leave the old name.
                shaVisShape.Name = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sortierwert des angegebenen Feldes für Reports
    ''' </summary>
    Default Friend ReadOnly Property strReportSortValue(ByVal strSortFieldName As String) As String
        Get
            ' Default property, so a shape can be indexed by field name; a missing field gives an
            ' empty string.
            Dim oShapeField As clsShapeField = colShapeFields.GetShapeField(strSortFieldName)
            If oShapeField IsNot Nothing Then
                Dim strValue As String = oShapeField.MasterField().Value
                If oShapeField.oShapeTypeField.blnNumeric Then
                    ' Numeric fields go through modHelper.LeadingZero with width 15 before being
                    ' used as sort text; other values pass unchanged.
                    Return modHelper.LeadingZero(strValue, 15)
                Else
                    Return strValue
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Liefert das Shapefield, das auf den angegebenen Shapetyp verweist
    ''' </summary>
    Friend ReadOnly Property RelatedFieldToType(ByVal strShapetype As String) As clsShapeField
        Get
            ' colRelationsTo is used as a yes/no test; without a relation to the requested type no
            ' field is searched.
            If oShapetype.colRelationsTo(strShapetype) Then
                For Each oShapeField As clsShapeField In colShapeFields.Values
                    ' The first field naming the requested related type wins; the match ignores
                    ' case.
                    If oShapeField.oShapeTypeField.strRelatedShapeType = strShapetype Then
                        Return oShapeField
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Liefert das verbundene Shape des angegebenen Shapetyps
    ''' </summary>
    Friend ReadOnly Property RelatedShapeOfType(ByVal strShapetype As String) As clsShape
        Get
            Dim oShapeField As clsShapeField = RelatedFieldToType(strShapetype)
            If oShapeField IsNot Nothing Then
                ' Nothing here means either no relating field or no shape resolved by that field.
                Return oShapeField.RelatedShape()
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Liefert das verbundene Shape des angegebenen Shapetyps über die Suchreihenfolge
    ''' </summary>
    Friend ReadOnly Property RelatedShapeOfType(ByVal strShapetype As String, ByVal SearchOrder As String()) As clsShape
        Get
            ' A direct relation is preferred; otherwise the entry after the requested type in
            ' SearchOrder is used as one intermediate hop.
            If oShapetype.colRelationsTo(strShapetype) Then
                Return RelatedShapeOfType(strShapetype)
            Else
                ' Example: SearchOrder {"A","B","C"}, type "A" without a direct relation: "A" is
                ' found at index 0, the shape related as "B" is fetched, and that shape is asked
                ' for its direct "A" relation. A type that is last in SearchOrder or not listed
                ' gives Nothing.
                For i As Integer = 0 To SearchOrder.Length - 1
                    If SearchOrder(i).ToString = strShapetype Then
                        If i + 1 <= SearchOrder.Length - 1 Then
                            Dim strNextType As String = SearchOrder(i + 1).ToString
                            Dim oNextShape As clsShape = RelatedShapeOfType(strNextType)
                            If oNextShape IsNot Nothing Then
                                ' The one-argument overload is used here, so the search never goes
                                ' beyond a single hop.
                                Return oNextShape.RelatedShapeOfType(strShapetype)
                            End If
                            Return Nothing
                        End If
                        Return Nothing
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Update des Textes;
    ''' wird bei Aktivierung einer Shapes aufgerufen
    ''' </summary>
    Friend Sub Refresh()

        ' Only the active shape is refreshed; clearing the cache discards unstored XML edits so
        ' the next xmlDoc call rereads the ShapeSheet.
        If oDoc.oActiveShape Is Me Then
            xdoShapeDoc = Nothing
            For Each oShapeField As clsShapeField In colShapeFields.Values
                oShapeField.Refresh()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Erzeugt das XML-Dokument
    ''' </summary>
    Friend Function xmlDoc() As XmlDocument
        ' The cached instance is returned as is, so callers edit the same document in place.
        If Not xdoShapeDoc Is Nothing Then
            Return xdoShapeDoc
        End If

        Dim strCellName As String
        Dim i As Integer
        Dim intXMLRowCount As Integer

        ' The row count bounds the indexes tried, counting rows of any name; for example three
        ' Prop rows probe data1 to data3 and log each one missing.
        intXMLRowCount = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionProp)
        Dim strSRCx As String = ""
        Dim intControlRow As Integer

        Dim xdoXMLDoc As New XmlDocument

        Try
            intControlRow = 0
            For i = 1 To intXMLRowCount
                strCellName = "Prop.data" & i
                If shaVisShape.CellExists(strCellName, 0) <> 0 Then
                    intControlRow += 1
                    ' Chunks are joined in index order before parsing; XmlStringFromVisio reads
                    ' back what StoreXML wrote through XmlStringToShape, so the two must stay
                    ' matched.
                    strSRCx &= XmlStringFromVisio(shaVisShape.Cells(strCellName).Formula)
                Else
                    oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Gesuchtes Feld im ShapeSheet nicht gefunden!" & System.Environment.NewLine & strCellName)
                End If
            Next

            If intControlRow > 0 Then
                oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "XML_String des Shapes" & System.Environment.NewLine & strSRCx)
                ' Malformed or incomplete text, such as a missing middle chunk, makes LoadXml
                ' throw into the Catch.
                xdoXMLDoc.LoadXml(strSRCx)
            Else
                ' A shape with no data rows gets an empty Shape root, so DeleteUnusedNodes and
                ' UpdateMasterReference still find a DocumentElement.
                xdoXMLDoc.InnerXml = "<?xml version=""1.0""?><Shape></Shape>"
                xdoShapeDoc = xdoXMLDoc
            End If

            xdoShapeDoc = xdoXMLDoc
            Return xdoShapeDoc
        Catch ex As Exception
            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Ermitteln der XML-Struktur des Shapes!" & System.Environment.NewLine & ex.Message)
            ' Nothing is cached on failure, so the next call tries again.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Speichert die XMl-Definition im 'Prop'-Bereich des Shapes
    ''' </summary>
    Friend Sub StoreXML()
        Dim Inh As String = ""
        Dim strSpaltenName As String = ""
        Dim lngAbschnitte As Integer = 0
        Dim lngRestLänge As Integer = 0
        Try
            oPage.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Store Shape " & oPage.vpaVisPage.Name & "  " & shaVisShape.Name)
            ' If xmlDoc returned Nothing this throws, and the Catch skips the whole write.
            Inh = xmlDoc.OuterXml
            ' The Double is assigned to an Integer, which rounds half to even: 10000 chars give
            ' 0.83 -> 1 chunk, 45000 give 2.0 -> 2, 30001 give 1.50003 -> 2, and 60000 give 2.5 ->
            ' 2.
            lngAbschnitte = (Inh.Length / 30000) + 0.5
            ' Length of the last chunk: 45000 chars in 2 chunks leave 45000 - 30000 = 15000; 60000
            ' in 2 chunks leave 30000.
            lngRestLänge = Inh.Length - (lngAbschnitte - 1) * 30000

            ' Surplus rows are removed first so that xmlDoc, which joins every dataN it finds,
            ' does not append stale chunks from an earlier, longer document.
            DeleteUnusedRows(lngAbschnitte)

            Dim i As Integer
            Dim strRowName As String
            Dim strCellName As String

            For i = 1 To lngAbschnitte
                strRowName = "data" & i.ToString
                strCellName = modAppSettings.strPropSectRowName(strRowName)
                ' A missing row is created and its Invisible cell set to -1 (true), hiding the
                ' chunk from the Shape Data window.
                If shaVisShape.CellExists(strCellName, 0) = 0 Then
                    shaVisShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, strRowName, 0)
                    'Zeile auf unsichbar setzen
                    Dim strInvisibleCellName As String = strCellName & ".invisible"
                    shaVisShape.CellsU(strInvisibleCellName).Formula = "-1"
                End If

                'Ermitteln des Inhalts
                If i = lngAbschnitte Then
                    strSpaltenName = Inh.Substring((i - 1) * 30000, lngRestLänge)
                Else
                    strSpaltenName = Inh.Substring((i - 1) * 30000, 30000)
                End If
                ' The chunk is wrapped in double quotes so Visio stores it as a string formula,
                ' which xmlDoc reads back from Formula.
                shaVisShape.CellsU(strCellName).Formula = """" & XmlStringToShape(strSpaltenName) & """"
            Next

        Catch ex As Exception
            ' Rows written before the failure remain as written; the error is logged under the
            ' Events type.
            oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Fehler in ""StoreXML""")
        End Try
    End Sub

    ''' <summary>
    ''' Löscht alle nicht benötigten Zeilen 
    ''' </summary>
    Private Sub DeleteUnusedRows(ByVal intRequiredFields As Integer)
        Dim intZeile As Integer = 0
        intZeile = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionProp)
        ' Walks backwards so deleting a row does not shift the indexes still to be visited.
        For intZeile = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionProp) - 1 To 0 Step -1
            Try
                Dim visRow As Visio.Row = shaVisShape.Section(Visio.VisSectionIndices.visSectionProp)(intZeile)
                ' Names shorter than four characters make Substring throw; the Catch logs it and
                ' continues. DATA3 matches too, as the comparison ignores case.
                If visRow.Name.Substring(0, "data".Length) = "data" Then
                    ' With 2 required, data3 and data7 are deleted while data1 and data2 stay,
                    ' judged by the number modHelper.NumbersOutString gives for the suffix.
                    If modHelper.NumbersOutString(visRow.Name.Substring("data".Length)) > intRequiredFields Then
                        shaVisShape.DeleteRow(Visio.VisSectionIndices.visSectionProp, CType(visRow.Index, Short))
                    End If
                End If
            Catch ex As Exception
                oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Feld im ShapeSheet kann nicht gelöscht werden: " & System.Environment.NewLine & ex.Message)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Deletes all Rows in Custom Property Section other than data(x)
    ''' </summary>
    Friend Sub DeleteForeignPropFields()
        Dim i As Integer = 0
        'Visio zählt von 0 (Anzeige 1) - 44 (Anzeige 45)
        i = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionProp)

        ' Backward for the same reason as DeleteUnusedRows; Left does not throw on short names, so
        ' every row not starting with data, in any case, is deleted.
        For i = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionProp) - 1 To 0 Step -1
            Try
                Dim visRow As Visio.Row = shaVisShape.Section(Visio.VisSectionIndices.visSectionProp)(i)
                If Not Left(visRow.Name, "data".Length) = "data" Then
                    shaVisShape.DeleteRow(Visio.VisSectionIndices.visSectionProp, CType(visRow.Index, Short))
                End If
            Catch ex As Exception
                oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Feld im ShapeSheet kann nicht gelöscht werden: " & System.Environment.NewLine & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Deletes Foreign Fields in 'User'-Section
    ''' </summary>
    Friend Sub DeleteForeignUserFields()
        'Visio zählt von 0 (Anzeige 1) - 44 (Anzeige 45)
        Dim i As Integer = 0
        Dim objRow As Visio.Row
        ' Splitting a string without commas yields one entry, so only User rows with exactly that
        ' name, ignoring case, are removed.
        Dim arrFeldnamen As String() = "OBRODORShapeTyp".Split(Char.Parse(","))

        i = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionUser)

        ' Backward so unvisited row indexes stay stable during deletion; an error on one row is
        ' logged and the walk goes on.
        For i = shaVisShape.RowCount(Visio.VisSectionIndices.visSectionUser) - 1 To 0 Step -1
            Try
                objRow = shaVisShape.Section(Visio.VisSectionIndices.visSectionUser)(i)
                For j As Integer = 0 To arrFeldnamen.Length - 1
                    If arrFeldnamen.Length > 0 Then
                        'Fremdfelder entfernen
                        If objRow.Name = arrFeldnamen(j) Then
                            shaVisShape.DeleteRow(Visio.VisSectionIndices.visSectionUser, objRow.Index)
                        End If
                    End If
                Next
            Catch ex As Exception
                oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Feld im ShapeSheet kann nicht gelöscht werden: " & System.Environment.NewLine & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Alle nicht benötigten Zeilen im Shape-XML löschen!
    ''' </summary>
    Private Sub DeleteUnusedNodes()
        Dim Node As XmlNode
        Dim strName As String
        Dim objFieldtype As clsShapeTypeField
        ' ToList snapshots the children so removing nodes inside the loop does not break the
        ' enumeration. Only direct children of the root are checked, and those with no field in
        ' the shape type are dropped from the cached document.
        For Each Node In Me.xmlDoc.DocumentElement.ChildNodes.Cast(Of XmlNode)().ToList()
            strName = Node.Name

            objFieldtype = oShapetype.colFields.GetFieldByName(strName)

            If objFieldtype Is Nothing Then
                If objFieldtype Is Nothing Then
                    Me.xmlDoc.DocumentElement.RemoveChild(Node)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' aktualisiert den sichtbaren Text des Shapes (optional auch der ChildShapes)
    ''' </summary>
    Friend Sub UpdateVisibleShapeText(Optional blnUpdateChildShapes As Boolean = False)

        ' Only clsShapeFieldTextBox fields, including derived types, update the visible text.
        For Each oShapeField As clsShapeField In colShapeFields.Values
            If TypeOf oShapeField Is clsShapeFieldTextBox Then
                oShapeField.UpdateShapeText()
            End If
        Next

        If blnUpdateChildShapes Then
            ' Children are updated with the default argument, so grandchildren are not touched.
            colChildShapes.UpdateShapeText()
        End If
    End Sub

    ''' <summary>
    ''' Check wether shape still exists
    ''' </summary>
    Friend Function ShapeExists() As Boolean

        Try
            ' Reading Name on a removed Visio shape throws; any exception is taken as the shape
            ' being gone.
            Dim strShapeName As String = shaVisShape.Name
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Comandline: _Create_Shape_Content
    ''' </summary>
    Friend Sub Activate()
        ' Controls are created before SetContent fills them, the shape is then registered as
        ' selected, and CheckActiveVersion runs last. Nothing here is wrapped in Try, so an
        ' exception leaves Activate part-way.
        SetControls()
        SetContent()
        oDoc.oProject.colSelShapes.AddShape(Me)
        CheckActiveVersion()
    End Sub

    Friend Sub Deactivate()
        'einstellen des automatischen Shapenamens 
        Try
            ' Naming failures are swallowed so disposal and saving still run.
            If oShapetype.blnAutoShapeName Then
                strShapeName = GetNewShapeName()
            End If
        Catch ex As Exception

        End Try

        Try
            ' If DisposeControls throws, SaveAll is skipped and only a TimeStamp message is
            ' logged.
            DisposeControls()
            colChangedShapes.SaveAll()
        Catch ex As Exception
            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.TimeStamp, "Error While Deactivating Shape")
        End Try
    End Sub

    ''' <summary>
    ''' ermittelt den geünschten Shapenamen !
    ''' </summary>
    Friend Function GetNewShapeName() As String
        Dim strShapeName As String = ""



        ' Example: with blnShapeName set, type name Pump and field part P-1, the result is
        ' Pump.P-1; an empty part on either side adds no dot.
        If oShapetype.blnShapeName Then
            strShapeName &= oShapetype.strName
        End If

        Dim strFieldName As String = colShapeFields.GetNewShapeName()


        If strFieldName.Length > 0 Then
            If strShapeName.Length > 0 Then
                strShapeName &= "."
            End If
            strShapeName &= strFieldName
        End If

        Try
            ' Names of 25 characters or more are cut to 25; shorter names make Substring throw and
            ' stay unchanged.
            strShapeName = strShapeName.Substring(0, 25)
        Catch ex As Exception

        End Try
        Return strShapeName
    End Function

    Private Sub SetControls()
        ' Control layout restarts at the configured top margin on each activation.
        intControlPosition = oDoc.oProject.oAppSettings.intMarginTop
        Dim oShapefield As clsShapeField
        Dim oShapeType As clsShapeTypeField
        ' Controls are set up in the shape type's field order, each looked up by its XML field
        ' name.
        For Each oShapeType In Me.oShapetype.colFields.Values
            oShapefield = Me.colShapeFields.Item(oShapeType.strXMLFieldName)
            oShapefield.SetControl()
        Next
    End Sub

    Friend Sub SetContent()
        Dim oShapefield As clsShapeField
        ' Content is set in the collection's own order, independent of the control order used by
        ' SetControls.
        For Each oShapefield In colShapeFields.Values
            oShapefield.SetContent()
        Next
    End Sub

    Private Sub DisposeControls()
        Dim oShapefield As clsShapeField
        For Each oShapefield In colShapeFields.Values
            oShapefield.DisposeControl()
        Next
    End Sub

    ''' <summary>
    ''' check all Shapefield for a updated relation (ProcessSupport.Setting)
    ''' </summary>
    Friend Sub CheckSpatialRelations()
        ' If SpatialNeighbors fails, vssShapelist stays Nothing and the fields are still called
        ' with it; errors in the loop are skipped as well.
        On Error Resume Next

        Dim blnChanged As Boolean = False
        Dim dblXPos As Double = 0
        Dim vssShapelist As Visio.Selection
        ' Neighbors in either the contain or the overlap relation qualify; dblXPos passes a
        ' tolerance of 0.
        Dim enmRelType As Visio.VisSpatialRelationCodes = Visio.VisSpatialRelationCodes.visSpatialContain Or Visio.VisSpatialRelationCodes.visSpatialOverlap

        vssShapelist = shaVisShape.SpatialNeighbors(enmRelType, dblXPos, 0)

        oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "CheckSpatialRelations; Shape: " & shaVisShape.Name & "  " & ID.ToString)

        ' Durchsuchen aller Shapefields
        For Each oShapeField As clsShapeField In colShapeFields.Values
            ' Every field is updated before the flag matters, and the XML is stored once at the
            ' end if any field reported a change.
            If oShapeField.Update_SpatialRelations(vssShapelist) Then blnChanged = True
        Next

        If blnChanged Then StoreXML()

    End Sub

    ''' <summary>
    ''' updated den MasterIn des ChildShapes 
    ''' </summary>
    Friend Sub UpdateMasterReference()
        oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "UpdateMasterReferenz vor WithMasterReferenz")
        ' Runs only for shape types with a master relation on REP pages.
        If oShapetype.blnWithMasterRelation = True Then
            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "UpdateMasterReferenz")

            'check if masterreference defined

            If oPage.oenmPageType = enmPageType.REP Then
                Dim lngMasterPageID As Integer = shaVisShape.ContainingPageID
                Dim lngMasteShapeID As Integer = shaVisShape.ID
                ' This shape's own page ID and shape ID joined by a pipe, e.g. page 2 and shape 15
                ' give 2|15.
                Dim strMaserID As String = lngMasterPageID & "|" & lngMasteShapeID
                ' Finds the root only if it is named Shape; otherwise no attribute is written, but
                ' StoreXML still runs.
                Dim xnoShape As XmlNode = Me.xmlDoc.SelectSingleNode("Shape")
                If Not xnoShape Is Nothing Then
                    Dim attMaster As XmlAttribute = CType(xnoShape.Attributes.GetNamedItem("Relation"), XmlAttribute)
                    If attMaster Is Nothing Then
                        attMaster = Me.xmlDoc.CreateAttribute("Relation")
                        attMaster.Value = strMaserID
                        xnoShape.Attributes.Append(attMaster)
                    Else
                        If attMaster.Value = strMaserID Then
                            ' An unchanged value returns without storing, so repeated calls leave
                            ' the ShapeSheet alone.
                            Exit Sub
                        Else
                            attMaster.Value = strMaserID
                        End If
                    End If
                End If
                StoreXML()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the referenced Shape (WithMasterReferenz only)
    ''' </summary>
    ''' <returns>referenced Shape</returns>
    Friend ReadOnly Property ReferencedMaster As clsShape
        Get
            Try
                ' The cached master is reused while its Visio shape exists; once it is gone, this
                ' call returns Nothing and the next one resolves again.
                If _ReferencedMaster IsNot Nothing Then
                    If _ReferencedMaster.ShapeExists Then
                        Return _ReferencedMaster
                    Else
                        _ReferencedMaster = Nothing
                        Return Nothing
                    End If
                End If

                ' A Nothing result leaves the cache empty, so each access repeats the lookup.
                _ReferencedMaster = GetReferencedMaster()

                Return _ReferencedMaster
            Catch ex As Exception
                _ReferencedMaster = Nothing
                Return Nothing
            End Try
        End Get
    End Property


    Private _ReferencedMaster As clsShape

    Private Function GetReferencedMaster() As clsShape
        Try
            Dim attMaster As XmlAttribute = CType(xmlDoc.DocumentElement.Attributes.GetNamedItem("Relation"), XmlAttribute)

            If attMaster Is Nothing Then Return Nothing

            ' Index 0 is the page ID and index 1 the shape ID in oMasterDoc, so 2|15 resolves page
            ' 2, shape 15; a missing part, non-numeric text or an unknown page throws and is
            ' logged.
            Dim arrMaster As String() = attMaster.Value.Split(Char.Parse("|"))

            Dim oMaster As clsShape = oDoc.oProject.oMasterDoc.colPages.GetPage(CInt(arrMaster(0))).colShapes.GetShape(CInt(arrMaster(1)))

            If oMaster Is Nothing Then
                oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Ermitteln des MasterShapes aus der Referenz. Der referenzierte Master ist nicht mehr vorhanden" & System.Environment.NewLine)
                Return Nothing
            End If

            Return oMaster
        Catch ex As Exception
            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Ermitteln des MasterShapes aus der Referenz" & System.Environment.NewLine & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' update of the Shapefields if language (Gui) has changed
    ''' </summary>
    Friend Sub ChangeActiveLanguage()
        colShapeFields.ChangeActiveLanguage()
    End Sub

    ''' <summary>
    ''' deletes a language and sets the new default-Language
    ''' </summary>
    Friend Sub Delete_Language(ByVal strLangID As String)
        colShapeFields.Delete_Language(strLangID)
        ' The fields remove the language first; the changed XML is then written to the ShapeSheet.
        StoreXML()
    End Sub

    ''' <summary>
    ''' Negative Distance to gridcoordinate
    ''' </summary>
    Friend Function GetDiffX() As Double
        'standardadjust: Rundung auf 5er oder 10er Raster 
        'pintransmitter: XMitte - 5mm ...
        'pin-Receiver: Rechts

        Dim stuAjust As clsShapeType.AutoAdjustment = Me.oShapetype.stuAdjustment
        Dim dblXPos As Double
        Dim dblWidth As Double
        Dim dblDistance As Double
        Dim dblGridWidth As Integer
        Dim intGridPosX As Double
        Dim dblPinX As Double
        Dim vpsPageproperties As clsProjectProperties.XYGridOrigin

        ' A failing read leaves its variable at the earlier value (0 at first) and the calculation
        ' continues.
        On Error Resume Next
        vpsPageproperties = oPage.oPageProperties.GridOrigin

        intGridPosX = vpsPageproperties.X
        dblWidth = stuAjust.Width
        dblDistance = stuAjust.Span
        dblPinX = shaVisShape.Cells("locPinX").Result(Visio.VisUnitCodes.visMillimeters)
        ' Index of the nearest grid step of Width + Span; the +0.5 and -0.5 cancel, leaving CInt
        ' of the quotient with halves to even. Example: origin 0, Width 20, Span 5, LocPinX 10,
        ' PinX 62 mm: (62 - 0 - 10) / 25 = 2.08, index 2. A zero step makes CInt fail and the
        ' index stays 0.
        dblGridWidth = CInt(((shaVisShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters) - intGridPosX - dblPinX) / (dblWidth + dblDistance) + 0.5) - 0.5)
        dblXPos = intGridPosX + dblGridWidth * (dblWidth + dblDistance) + dblPinX - stuAjust.Offset

        ' With Offset 0 the target is 0 + 2 * 25 + 10 = 60, so the result is 60 - 62 = -2 mm,
        ' which AdjustShapeLocation adds to PinX.
        Return dblXPos - shaVisShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters)
    End Function

    ''' <summary>
    ''' Adjusts the shape position to the actual raster
    ''' </summary>
    Friend Function GetDiffY() As Double
        Dim stuAjust As clsShapeType.AutoAdjustment = oShapetype.stuAdjustment


        Dim dblYPos As Double
        Dim dblHeight As Double
        Dim dblDistance As Double
        Dim dblGridWidth As Integer
        Dim intGridPosY As Double
        Dim dblPinY As Double
        Dim vpsPageproperties As clsProjectProperties.XYGridOrigin

        On Error Resume Next
        vpsPageproperties = oPage.oPageProperties.GridOrigin

        intGridPosY = vpsPageproperties.Y
        dblHeight = stuAjust.Height
        dblDistance = stuAjust.Span
        dblPinY = shaVisShape.Cells("locPinY").Result(Visio.VisUnitCodes.visMillimeters)
        ' Same rounding along Y with Height + Span: origin 10, Height 30, Span 5, LocPinY 15, PinY
        ' 100 give (100 - 10 - 15) / 35 = 2.14, index 2, target 95, result -5 mm.
        dblGridWidth = CInt(((shaVisShape.Cells("PinY").Result(Visio.VisUnitCodes.visMillimeters) - intGridPosY - dblPinY) / (dblHeight + dblDistance) + 0.5) - 0.5)
        dblYPos = intGridPosY + dblGridWidth * (dblHeight + dblDistance) + dblPinY - stuAjust.Offset

        Return (dblYPos - shaVisShape.Cells("PinY").Result(Visio.VisUnitCodes.visMillimeters))
    End Function


    Private blnBreakAutoSize As Boolean

    ''' <summary>
    ''' Adjust shape size depending on a special grid
    ''' </summary>
    Friend Sub AdjustShapeSize()
        If mySet.blnAutoAlignGrid Then
            If Me.oShapetype.stuAdjustment.Active Then
                ' The flag stays raised while Height and Width are written, so the CellChanged
                ' events they cause do not re-enter AdjustShapeSize.
                blnBreakAutoSize = True
                AdjustShapeHeight()
                AdjustShapeWidth()
                blnBreakAutoSize = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adjust shape location depending on a special grid
    ''' </summary>
    Friend Sub AdjustShapeLocation()
        ' Y is snapped before X; each write raises CellChanged for the pin, restarting the
        ' spatial-relation timer and notifying the document.
        shaVisShape.Cells("PinY").Result(Visio.VisUnitCodes.visMillimeters) = shaVisShape.Cells("PinY").Result(Visio.VisUnitCodes.visMillimeters) + GetDiffY()
        shaVisShape.Cells("Pinx").Result(Visio.VisUnitCodes.visMillimeters) = shaVisShape.Cells("PinX").Result(Visio.VisUnitCodes.visMillimeters) + GetDiffX()
    End Sub

    Friend Sub AdjustShapeHeight()
        'standardadjust: Rundung auf 5er oder 10er Raster 
        'pintransmitter: XMitte - 5mm ...
        'pin-Receiver: Rechts

        Dim stuAjust As clsShapeType.AutoAdjustment = Me.oShapetype.stuAdjustment
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intDistance As Integer
        Dim intGridWidth As Integer
        Dim vpsPageproperties As clsProjectProperties.XYGridOrigin

        On Error Resume Next
        vpsPageproperties = oPage.oPageProperties.GridOrigin

        intHeight = 0
        intWidth = stuAjust.Height
        intDistance = stuAjust.Span
        ' Read into an Integer, so the height is rounded to whole millimetres, as are the type's
        ' Height and Span above.
        intHeight = shaVisShape.Cells("Height").Result(Visio.VisUnitCodes.visMillimeters)
        ' Type Height 20, Span 5 and a 52 mm shape: 52 / 25 = 2.08, CInt(2.58) = 3 steps.
        intGridWidth = CInt((CDbl(intHeight) / (intWidth + intDistance)) + 0.5)
        ' Steps plus the gaps between them plus Offset on both sides: 3 * 20 + 2 * 5 = 70 mm with
        ' Offset 0; a 70 mm shape gives CInt(2.8 + 0.5) = 3 and keeps its size.
        shaVisShape.Cells("height").Result(Visio.VisUnitCodes.visMillimeters) = intGridWidth * intWidth + (intGridWidth - 1) * intDistance + 2 * stuAjust.Offset
    End Sub


    Friend Sub AdjustShapeWidth()
        'standardadjust: Rundung auf 5er oder 10er Raster 
        'pintransmitter: XMitte - 5mm ...
        'pin-Receiver: Rechts

        Dim stuAjust As clsShapeType.AutoAdjustment = Me.oShapetype.stuAdjustment
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim intDistance As Integer
        Dim intGridWidth As Integer
        Dim vpsPageproperties As clsProjectProperties.XYGridOrigin

        On Error Resume Next
        vpsPageproperties = oPage.oPageProperties.GridOrigin

        intWidth = 0
        intWidth = stuAjust.Width
        intDistance = stuAjust.Span
        ' The width is read into intHeight and the type's Width into intWidth; count and size
        ' follow the AdjustShapeHeight formula.
        intHeight = shaVisShape.Cells("Width").Result(Visio.VisUnitCodes.visMillimeters)
        intGridWidth = CInt((CDbl(intHeight) / (intWidth + intDistance)) + 0.5)
        shaVisShape.Cells("width").Result(Visio.VisUnitCodes.visMillimeters) = intGridWidth * intWidth + (intGridWidth - 1) * intDistance + 2 * stuAjust.Offset

    End Sub

    ''' <summary>
    ''' fügt das Shape den ChildShapes des referenzierten Masters hinzu
    ''' </summary>
    Friend Sub AddToMasterCollection()
        ' A reference that resolves to this shape itself is not added as its own child.
        If ReferencedMaster IsNot Nothing AndAlso ReferencedMaster IsNot Me Then
            ReferencedMaster.colChildShapes.AddShape(Me)
        End If
    End Sub

    ''' <summary>
    ''' entfernt das Shape aus den ChildShapes des referenzierten Masters
    ''' </summary>
    Friend Sub deleteFromMasterCollection()
        ' Delete swallows the error when this shape is not listed.
        If ReferencedMaster IsNot Nothing Then
            ReferencedMaster.colChildShapes.Delete(Me)
        End If
    End Sub

    ''' <summary>
    ''' passt die XML-Struktur des Shapes an den Shapetyp an
    ''' </summary>
    Friend Sub AdaptXMLStructure()
        Try
            ' Nodes the type no longer defines are dropped before colShapeFields adapts, then text
            ' is refreshed and stored; an exception stops the remaining steps and is logged with
            ' page and shape names.
            DeleteUnusedNodes()
            colShapeFields.AdaptXMLStructure()
            UpdateVisibleShapeText()
            StoreXML()
        Catch ex As Exception
            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "AdaptXMLStrucutre in clsShape " & oPage.vpaVisPage.Name & "  " & shaVisShape.Name, ex.Message)
        End Try
    End Sub

    Friend colChildShapes As clsChildShapes
    ''' <summary>
    ''' Shapes that name oMasterShape as their master. clsShape does not override Equals, so
    ''' Contains and Remove match by reference.
    ''' </summary>
    Friend Class clsChildShapes
        Inherits CollectionBase


        Private oMasterShape As clsShape
        Public Sub New(ByRef Shape As clsShape)
            oMasterShape = Shape
        End Sub


        Friend Sub AddShape(ByVal Shape As clsShape)
            ' Repeated adds are ignored, keeping one entry per shape.
            If List.Contains(Shape) Then
                Exit Sub
            End If
            List.Add(Shape)
        End Sub

        ''' <summary>
        ''' Anzahl der MasterShapes
        ''' </summary>
        ''' <returns>Anzahl der Shapes im CollectionsBase</returns>
        Friend ReadOnly Property ShapeCount() As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' löscht ein Shape aus der Collection
        ''' </summary>
        Friend Sub Delete(ByVal Shape As clsShape)
            Try
                ' CollectionBase throws when the shape is absent; the error is swallowed, so
                ' nothing changes.
                List.Remove(Shape)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' aktualisiert den Text aller ChildShapes
        ''' </summary>
        Friend Sub UpdateShapeText()
            Dim intI As Integer
            Dim oChildShape As clsShape


            For intI = 0 To List.Count - 1
                Try
                    ' Each child has its own Try, so a failing child, such as one whose Visio
                    ' shape is gone, does not stop the rest.
                    oChildShape = CType(List.Item(intI), clsShape)
                    oChildShape.UpdateVisibleShapeText()
                    oMasterShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "UpdateShapeText - Shape: " & oChildShape.shaVisShape.Name)
                Catch ex As Exception

                End Try
            Next
        End Sub
    End Class

    Private Sub timSRDelay_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timSRDelay.Tick
        Dim blnKeyPressed As Boolean = False
        Try
            ' Disabled first so one restart yields at most one check.
            timSRDelay.Enabled = False
            ' An arrow key reported as pressed means the shape is still being nudged: no check
            ' runs, and the next pin change restarts the timer.
            If modKeyboardAndMouseHandling.GetAsyncKeyState(Keys.Left) <> 0 Then
                blnKeyPressed = True
            ElseIf modKeyboardAndMouseHandling.GetAsyncKeyState(Keys.Up) <> 0 Then
                blnKeyPressed = True
            ElseIf modKeyboardAndMouseHandling.GetAsyncKeyState(Keys.Right) <> 0 Then
                blnKeyPressed = True
            ElseIf modKeyboardAndMouseHandling.GetAsyncKeyState(Keys.Down) <> 0 Then
                blnKeyPressed = True
            End If

            oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "CheckSpatialRelations - Timer Tick ; Shape: " & shaVisShape.Name & "  " & blnKeyPressed.ToString & ID.ToString)

            If Not blnKeyPressed Then
                timSRDelay.Enabled = False
                ' Reached only after 500 ms without another pin change and with no arrow key held.
                CheckSpatialRelations()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub shaVisShape_CellChanged(ByVal Cell As Visio.Cell) Handles shaVisShape.CellChanged
        Select Case Cell.Name
            Case "Width", "Height"
                If Not Me.blnBreakAutoSize Then
                    AdjustShapeSize()
                End If
            Case "PinX", "PinY"
                ' Disable then enable restarts the 500 ms countdown, so a drag or a run of nudges
                ' leads to one check once movement stops.
                timSRDelay.Enabled = False
                timSRDelay.Enabled = True
                oDoc.shaVisShape_CellChanged(Cell)
        End Select
    End Sub

    Private Sub shaVisShape_SelectionAdded(ByVal Selection As Microsoft.Office.Interop.Visio.Selection) Handles shaVisShape.SelectionAdded

    End Sub

    Private Sub shaVisShape_ShapeExitedTextEdit(ByVal Shape As Microsoft.Office.Interop.Visio.Shape) Handles shaVisShape.ShapeExitedTextEdit
        ' After editing ends, the text-box fields rewrite the visible text; child shapes are left
        ' alone.
        UpdateVisibleShapeText()
    End Sub

    Friend Sub StopRunning()
        ' Setting the WithEvents field to Nothing unhooks Tick. CellChanged still uses timSRDelay
        ' on pin changes, so call this only once those events no longer matter.
        timSRDelay.Dispose()
        timSRDelay = Nothing
    End Sub


    ''' <summary>
    ''' Exportable Datenfelder mit Wert für alle sichtbaren felder
    ''' </summary>
    Friend Sub CreateExportFields()
        ' Each field builds its own export field; nothing is stored here.
        For Each oShapeField As clsShapeField In colShapeFields.Values
            oShapeField.CreateExportField()
        Next
    End Sub


    Private Sub CheckActiveVersion()
        ' Only DFL shapes whose User.Version reads 2.0 go to ActualizeShape; shapes without a
        ' version read 0 and are skipped.
        If oShapetype.strName = "DFL" AndAlso strVersion = "2.0" Then
            ActualizeShape(enmShapeType.DFL, Me)
        End If
    End Sub

    Friend Property blnBreakAutoAdjustment As Boolean

End Class
