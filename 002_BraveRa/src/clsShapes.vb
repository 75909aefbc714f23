Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' Hashtable of clsShape keyed by Visio shape ID. It holds only shapes whose type exists in the
''' settings.
''' </summary>
Friend Class clsShapes
    Inherits Hashtable

    'Declarations

    '-------------------------------------------------------
    'ÜBERGEORDNETE OBJEKTE
    'Variable für das übergeordnete Page-Objekt 
    Private oPage As clsPage '- als Referenz um einfacher auf Eigenschaften zuzugreifen
    Private oLORMEFENApp As clsApplication


    'Constructor'---------------------------------------------------------------------------------------------------
    Public Sub New(ByRef Page As clsPage)
        'in den Shapes des Visio-Dokuments werden nur die befüllt, an denen ich schon aktiv weiterbearbeite!!
        'beim Neuanlegen eine einzelnen Page soll also kein intensives Suchen nach bereits vorhandenen Elementen starten
        'aber trotzdem sollen möglicherweise vorhandene Shapes auch wiedererkannt werden, diese also dem nicht ausgefüllten succollection hinzugefügt werden.
        oPage = Page
        oLORMEFENApp = Page.oLORMEFENApp

        'Collection aller shapes eines Sichtbaren Dokuments
        Dim visShape As Visio.Shape
        Dim intTotalCount As Integer
        Dim intCounter As Integer

        intTotalCount = Page.vpaVisPage.Shapes.Count
        oLORMEFENApp.oProgress.SetProgress(intTotalCount, 0, "")

        'iterate through the shapes of the active page, to get shapes instances
        For Each visShape In Page.vpaVisPage.Shapes
            intCounter += 1
            AddShape(visShape)
            oLORMEFENApp.oProgress.SetProgress(0, intCounter, GetText(19) & " : " & Page.vpaVisPage.Name)
        Next

    End Sub

    Friend Sub AddNewShape(ByRef visShape As Visio.Shape)


        Dim oNewShape As clsShape
        Dim oSField As clsShapeField

        ' AddShape may return an instance that is already held. In that case its auto values are
        ' set again.
        oNewShape = AddShape(visShape)

        If oNewShape IsNot Nothing Then
            'compatibility to older lormefen versions
            If oNewShape.oPage.IsMaster Then oNewShape.UpdateMasterReference()


            For Each oSField In oNewShape.colShapeFields.Values
                If oSField.oShapeTypeField.blnAutoValue Then
                    oSField.SetAutoValue()
                End If
            Next

            oNewShape.AdaptXMLStructure()

            'adjust the selection to youtr settings
            oPage.oDoc.TriggerSelectionAdjustment(oNewShape.shaVisShape.Cells("PinX"))

            'add new or existing shape to any respond master collection
            oNewShape.CheckSpatialRelations()
            oNewShape.AddToMasterCollection()

        End If

    End Sub


    Friend Function AddShape(ByRef visShape As Visio.Shape) As clsShape

        'Shape soll in die collection aufgenomen werden
        'wenn eine Shape in visio vorhanden ist die eigentlich in Visio vorhanden sein sollte,
        'dann suchen wir zuerst in den bereits vorhanden collections nach diesem shape ob eine instance davon 
        'im Programmcode erstellt wurde

        Dim ReturnShape As clsShape 'return value
        Dim oNewShape As clsShape

        Dim VisShapeProps As VisShapeProps

        VisShapeProps = GetShapeProperties(visShape)
        ' A shape without a shape type is not managed and gets no entry.
        If VisShapeProps.strShapeType = "" Then
            ReturnShape = Nothing
        ElseIf oPage.oDoc.oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(VisShapeProps.strShapeType) Is Nothing Then
            'shapetype not exists in the settings - user must delete it from the page, because the shappe is not managed with the lormefen-addin
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Warning, "Fehlender Shapetype in den Settings: " & VisShapeProps.strShapeType, "")
            ' An unknown shape type only raises a warning, and the shape gets no entry.
            ReturnShape = Nothing
        Else

            'now check, if the shape is managed with LORMEFEN in this session
            'then we use the given instance
            If Me.ContainsKey(visShape.ID) = False Then
                'the shape is not managed yet with lormefen, so we create a new instance of the shape
                oNewShape = New clsShape(visShape, oPage)

                ' The check uses visShape.ID but the entry is stored under oNewShape.ID. The two
                ' must match for the existing instance to be found.
                Me.Add(oNewShape.ID, oNewShape)
                ReturnShape = oNewShape
            Else
                'else, return the given first instance
                ReturnShape = DirectCast(Me.Item(visShape.ID), clsShape)
            End If

        End If
        Return ReturnShape

    End Function


    Friend Sub RemoveShape(ByRef visShape As Visio.Shape)

        Dim oShape As clsShape
        If ContainsKey(visShape.ID) Then

            ' Errors while detaching from the master are swallowed, so the entry below is removed
            ' in every case.
            Try
                oShape = GetShape(visShape)
                'Falls das eliminierte Shape Shapes enthält die am Master parent relation haben, 
                'sprich masterreferenzen haben dann müssen diese natürlich auch aus dem visio master gelöscht werden
                If oShape.oShapetype.blnWithMasterRelation Then

                    Dim oMaster As clsShape = oShape.ReferencedMaster
                    ' A shape that is its own master is not taken out of its own child list.
                    If oMaster IsNot oShape Then
                        oMaster.colChildShapes.Delete(oShape)
                    End If

                End If

            Catch ex As Exception

            End Try

            Remove(visShape.ID)
        End If

    End Sub

    Friend Function GetShape(ByRef visShape As Visio.Shape) As clsShape

        'eine bestimmte clsShape-Shape zurückgeben
        If ContainsKey(visShape.ID) Then
            GetShape = DirectCast(Item(visShape.ID), clsShape)
        Else
            GetShape = Nothing
        End If

    End Function

    Friend Function GetShape(ByVal intID As Integer) As clsShape

        'eine bestimmte clsShape-Shape zurückgeben
        If ContainsKey(intID) Then
            GetShape = DirectCast(Item(intID), clsShape)
        Else
            GetShape = Nothing
        End If

    End Function

    ''' <summary>
    ''' 9999999 marks a missing argument. Start and increment then both fall back to the field's
    ''' intIncrement, so intIncrement 10 numbers a group 10, 20, 30.
    ''' </summary>
    Friend Sub RenumAutoField(oShapeTypeField As clsShapeTypeField, Optional intStartValue As Integer = 9999999, Optional intIncrement As Integer = 9999999)

        Dim oShape As clsShape
        Dim oSField As clsShapeField
        Dim groupByCollection As New List(Of String)
        ' Slot 0 stays a placeholder with sort key 0. Collected shapes start at slot 1, and so
        ' does the renumbering loop.
        Dim MyArray(0) As String
        Dim MySort(0) As Integer
        Dim intCounter As Integer = 0

        'De-Select all open shapes
        oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
        oLORMEFENApp.oProgress.SetHeader(GetText(17))

        ' The selection is cleared even when the field has no auto value.
        oLORMEFENApp.VisioApp.ActiveWindow.DeselectAll()

        'the shapeids in the task will be saved in the myarray array
        '-----------------------------------------------------------------
        intCounter = 0
        If oShapeTypeField.blnAutoValue Then
            Dim iProgressCounter As Integer
            iProgressCounter = Me.Count * 2

            oLORMEFENApp.oProgress.SetProgress(iProgressCounter, 0, "")
            For Each oShape In Me.Values
                oLORMEFENApp.oProgress.DoProgress(1, "")

                ' Only shapes of the field's own shape type are renumbered.
                If oShape.oShapetype Is oShapeTypeField.oShapetype Then

                    'if groupby filed was set, the relation string of the specified shape field will be used
                    'if the reference value is nothing, will be used
                    Dim strReference As String = ""
                    ' If the group-by field is missing or fails to resolve, the reference stays
                    ' empty and all such shapes share one group.
                    Try
                        strReference = DirectCast(oShape.colShapeFields(oShapeTypeField.strGroupBy), clsShapeField).RelationString
                    Catch ex As Exception

                    End Try

                    If Not groupByCollection.Contains(strReference) Then
                        groupByCollection.Add(strReference)
                    End If

                    oSField = DirectCast(oShape.colShapeFields(oShapeTypeField.strXMLFieldName), clsShapeField)
                    intCounter += 1
                    ReDim Preserve MyArray(intCounter)
                    ReDim Preserve MySort(intCounter)

                    MyArray(intCounter) = oShape.ID.ToString

                    Try

                        ' The current field text supplies the sort key. A key of 0 or a failure
                        ' sorts as 1, among the lowest rows.
                        Dim intI As Integer = NumbersOutString(oSField.xnoFieldLangNode.InnerText)
                        'Falls keine Sortierung möglich war - in die unterste Zeile einsortieren
                        If intI = 0 Then intI = 1
                        MySort(intCounter) = intI

                    Catch ex As Exception

                        MySort(intCounter) = 1

                    End Try
                End If

            Next

            'And now sort the array based on the array with numbers of shapenames
            '-----------------------------------------------------------------
            Array.Sort(MySort, MyArray)

            'renumbering the array of shapeids by the order of field value 
            '---------------------------------------------------------------------
            For Each apsek As String In groupByCollection
                iProgressCounter = CInt(iProgressCounter / 2)
                iProgressCounter += MyArray.Length
                oLORMEFENApp.oProgress.SetProgress(iProgressCounter, 0, "")
                Dim irow As Integer = 0
                ' Every group scans the whole sorted list and numbers only its own shapes, so irow
                ' restarts at 1 for each group. Array.Sort is not stable, so shapes with equal
                ' keys have no defined order.
                For i = 1 To MyArray.Length - 1
                    oLORMEFENApp.oProgress.DoProgress(1, "")
                    Dim intID As Integer = CInt(MyArray(i))
                    If Me.ContainsKey(intID) Then
                        oShape = DirectCast(Me(intID), clsShape)

                        'check on masterrelation
                        Dim MasterRelationString As String = ""
                        Try
                            MasterRelationString = DirectCast(oShape.colShapeFields(oShapeTypeField.strGroupBy), clsShapeField).RelationString
                        Catch ex As Exception

                        End Try

                        If apsek = MasterRelationString Then
                            irow += 1
                            oSField = DirectCast(oShape.colShapeFields(oShapeTypeField.strXMLFieldName), clsShapeField)


                            ' Once replaced, the start value stays for all later groups. An
                            ' explicit 9999999 cannot be requested.
                            If intStartValue = 9999999 Then intStartValue = oSField.oShapeTypeField.intIncrement
                            If intIncrement = 9999999 Then intIncrement = oSField.oShapeTypeField.intIncrement

                            ' For example, the third row with increment 5 and start 5 gives (3 -
                            ' 1) * 5 + 5 = 15.
                            oSField.xnoFieldLangNode.InnerText = CStr(((irow - 1) * intIncrement) + intStartValue)

                            oSField.UpdateShapeText()
                            ' Each shape's XML is stored right after its own value changes.
                            oSField.oShape.StoreXML()
                        End If
                    End If
                Next i
            Next
        End If

        oLORMEFENApp.oProgress.Deactivate()

    End Sub

    Friend Sub RenumAllAutoFields(ShapeType As clsShapeType, Optional intStartValue As Integer = 9999999, Optional intIncrement As Integer = 9999999)
        For Each oShapeTypeField As clsShapeTypeField In ShapeType.colFields.Values
            ' For fields without an auto value, this only opens the progress bar and clears the
            ' selection.
            RenumAutoField(oShapeTypeField, intStartValue, intIncrement)
        Next
    End Sub


    Friend Sub ChangeActiveLanguage()

        For Each oShape As clsShape In Values
            oShape.ChangeActiveLanguage()
        Next

    End Sub

    Friend Sub AdaptXMLStructure()

        'In XML Daten eingreifen wenn sich die Einstellungen geändert haben
        'Die Struktur der XML-Daten an die einstellungen anpassen
        For Each oShape As clsShape In Values
            oShape.AdaptXMLStructure()
        Next

    End Sub

    Friend Sub Delete_Language(strLangID As String)

        'deletes the lang from all shapes
        For Each oShape As clsShape In Values
            oShape.Delete_Language(strLangID)
        Next

    End Sub

    Friend Sub AlignGrid(Optional ShapeType As clsShapeType = Nothing)
        'all shapes von the page will be adjustet to the correct position

        Dim blnValue As Boolean = False

        'true the autoalign value and set false for the aligning algorythm
        blnValue = modAppSettings.mySet.blnAutoAlignGrid

        ' The shared auto-align setting is off for the loop and is set back to its earlier value
        ' afterwards.
        modAppSettings.mySet.blnAutoAlignGrid = False
        For Each oShape As clsShape In Me.Values
            ' When a ShapeType is given, its shapes are moved even if stuAdjustment.Active is off.
            If ShapeType IsNot Nothing Then
                'Falls in die Routine fpr einen Shapetype aufgerufen wird auch nur dessen Shape behandeln
                If oShape.oShapetype Is ShapeType Then
                    oShape.AdjustShapeLocation()
                End If
            Else
                'falls in die Routine für den visio-blattauszug aufgerufen wurde dann nur die Types mit Rasterausrichtung aktiv machen
                If oShape.oShapetype.stuAdjustment.Active Then
                    oShape.AdjustShapeLocation()
                End If
            End If

        Next

        'reset autoalign to the correct value
        modAppSettings.mySet.blnAutoAlignGrid = blnValue

    End Sub

    Friend Sub StopRunning()
        For Each oShape As clsShape In Me.Values
            oShape.StopRunning()
        Next
    End Sub

End Class
