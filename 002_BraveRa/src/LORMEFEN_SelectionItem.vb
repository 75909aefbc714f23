' Builds the in-memory item tree a report is generated from. The report's selection definition,
' read from the XML template, fixes which object types nest under which. The project, its
' documents, pages and shapes are then wrapped in report items grouped by type: clsReportTypeItems
' maps a type name to a clsReportTypeItem, which maps an ID to a clsReportItem, and each item
' records one ancestor item per type name in colUpperReportItems. The selection definition must
' exist before CreateItems runs, because shape items read their ancestor chain from it while they
' are being constructed. GetItemsByType later returns the children of one parent, optionally
' sorted by clsMyComparer. Option Compare Text makes the = and Select Case tests on type names
' case-insensitive, while the Hashtable keys stay case-sensitive.
Option Compare Text

''' <summary>
''' Top-level registry of the report. Keys are type names as produced by GetTypeOfObject, and values
''' are the buckets holding every item of that type. Report items reach back to this object through
''' oReportItemTypes to create their own ancestors.
''' </summary>
Friend Class clsReportTypeItems
    Inherits System.Collections.Hashtable
    Friend oReport As clsReport

    Friend Sub New(ByRef Report As clsReport)
        MyBase.New()
        oReport = Report
        Me.Clear()

    End Sub
    ''' <summary>
    ''' Wraps every object the report covers, top-down: first the project, then each document, each
    ''' of its pages, and each page's shapes. Parents therefore usually exist before their children
    ''' look them up, although AddGetItem would create a missing parent anyway. On any exception the
    ''' error is shown and StopReporting is called, and the items created so far stay registered.
    ''' </summary>
    Friend Sub CreateItems()
        Try
            Dim oDoc As clsDocument
            Dim oPage As clsPage
            Dim oShape As clsShape
            Dim oDocSet As System.Collections.Generic.List(Of clsDocument)
            Dim oPageSet As System.Collections.Generic.List(Of clsPage)
            Dim intPageIterator As Integer = 0
            Dim intShapeIterator As Integer = 0

            'Create {Project} item
            Me.AddGetItem(oReport.oProcProject)

            oDocSet = Me.oReport.DocumentSet
            For Each oDoc In oDocSet
                Me.AddGetItem(oDoc)
                oPageSet = Me.oReport.PageSet(oDoc)
                With oReport.oProcProject.oLORMEFENApp.oProgress
                    .SetHeader("Collecting ...")
                    ' The main bar's maximum is twice the page count, but this loop advances it
                    ' once per page: 10 pages give a maximum of 20 and 10 steps here.
                    .SetProgress(enmBarNo.MainBar, oPageSet.Count * 2, 0, "")
                    ' The second bar's maximum is the total number of shapes on this document's
                    ' pages, matching the one step per shape taken below.
                    .SetProgress(enmBarNo.SecondBar, intShapeCount(oPageSet), 0, "")
                End With
                intPageIterator = 0
                For Each oPage In oPageSet
                    intPageIterator += 1
                    Me.oReport.oProcProject.oLORMEFENApp.oProgress.DoProgress(enmBarNo.MainBar, 1, "Page: " & oPage.vpaVisPage.Name)
                    Me.AddGetItem(oPage)
                    intShapeIterator = 0
                    For Each oShape In oPage.colShapes.Values
                        intShapeIterator += 1
                        Me.oReport.oProcProject.oLORMEFENApp.oProgress.DoProgress(enmBarNo.SecondBar, 1, CStr(oShape.ID))
                        Me.AddGetItem(oShape)
                    Next
                Next
            Next
        Catch ex As Exception
            MessageBox.Show("Ein Fehler ist aufgetreten, der Bericht kann nicht erstellt werden." & Environment.NewLine & ex.ToString, "Error", MessageBoxButtons.OK)
            oReport.StopReporting()
        End Try
    End Sub
    ''' <summary>
    ''' Sums colShapes.Count over the given pages. An empty list gives 0, and any exception also
    ''' yields 0, so the progress setup cannot abort CreateItems.
    ''' </summary>
    Private Function intShapeCount(ByRef oPagelist As System.Collections.Generic.List(Of clsPage)) As Integer
        Dim oPage As clsPage
        Dim intCount = 0
        Try
            For Each oPage In oPagelist
                intCount = intCount + oPage.colShapes.Count
            Next
            intShapeCount = intCount
        Catch ex As Exception
            intShapeCount = 0
        End Try
    End Function
    ''' <summary>
    ''' Derives the type key. A shape maps to its shape type's name, or to "" when it has none;
    ''' pages, documents and projects map to fixed names; a String is itself the type name, which is
    ''' how placeholder items get filed under a shape type. Any other object yields "".
    ''' </summary>
    Private Function GetTypeOfObject(ByRef oObject As Object) As String
        Dim strType As String = ""

        If TypeOf oObject Is clsShape Then
            If CType(oObject, clsShape).oShapetype IsNot Nothing Then
                strType = CType(oObject, clsShape).oShapetype.strName
            End If
        ElseIf TypeOf oObject Is clsPage Then
            strType = "Page"
        ElseIf TypeOf oObject Is clsDocument Then
            strType = "Document"
        ElseIf TypeOf oObject Is clsProject Then
            strType = "Project"
        ElseIf TypeOf oObject Is String Then
            strType = CType(oObject, String)
        End If

        GetTypeOfObject = strType

    End Function
    ''' <summary>
    ''' Returns the bucket for the object's type and creates and registers it on first use. When the
    ''' type is "" it returns Nothing, so no bucket is ever keyed by an empty name.
    ''' </summary>
    Friend Function AddGetTypeItem(ByRef oObject As Object) As clsReportTypeItem
        Dim strType As String = GetTypeOfObject(oObject)

        If strType <> "" Then
            If Me.ContainsKey(strType) Then
                AddGetTypeItem = Me.Item(strType)
            Else
                Dim oReportItemType As New clsReportTypeItem(Me, strType)
                Me.Add(strType, oReportItemType)
                AddGetTypeItem = oReportItemType
            End If
        Else
            AddGetTypeItem = Nothing
        End If
    End Function
    ''' <summary>
    ''' Only looks a bucket up and never creates one, so an unknown type gives Nothing.
    ''' </summary>
    Friend Function GetTypeItemByString(ByRef strType As String) As clsReportTypeItem

        If Me.ContainsKey(strType) Then
            GetTypeItemByString = Me.Item(strType)
        Else
            GetTypeItemByString = Nothing
        End If
    End Function
    ''' <summary>
    ''' Gets or creates the item for a domain object; the type bucket derives the ID and creates the
    ''' item when it is absent. Repeated calls with the same object return the same item. An object
    ''' with no derivable type shows the message and returns Nothing.
    ''' </summary>
    Friend Function AddGetItem(ByRef oObject As Object) As clsReportItem
        Dim oReportItemType As clsReportTypeItem = AddGetTypeItem(oObject)

        If oReportItemType IsNot Nothing Then
            AddGetItem = oReportItemType.AddGetItem(oObject)
        Else
            MessageBox.Show("ItemType konnte nicht angelegt werden")
            AddGetItem = Nothing
        End If
    End Function
    ''' <summary>
    ''' oObject carries the shape type name, so the placeholder lands in that shape type's bucket;
    ''' strPrependKey becomes its ID inside the bucket.
    ''' </summary>
    Friend Function AddGetEmptyItem(ByVal strPrependKey As String, ByRef oObject As String, ByRef oRepItem As clsReportItem) As clsReportItem
        Dim oReportItemType As clsReportTypeItem = AddGetTypeItem(oObject)
        If oReportItemType IsNot Nothing Then
            AddGetEmptyItem = oReportItemType.AddGetEmptyItem(strPrependKey, oObject, oRepItem)
        Else
            AddGetEmptyItem = Nothing
        End If
    End Function
    ''' <summary>
    ''' Scans every item of strType and keeps those whose recorded ancestor of oParent's type is
    ''' oParent itself, compared by reference. An unknown strType gives an empty list. An item with
    ''' no ancestor of the parent's type means the requested nesting differs from the selection
    ''' definition; the report is stopped, but the loop continues, so the messages can appear once
    ''' per such item.
    ''' </summary>
    Friend Function GetItemsByType(ByVal strType As String, ByVal oParent As clsReportItem, Optional ByVal strOrderBy As String = "", Optional ByVal strSortOrder As String = "asc", Optional ByVal strPositionOfEmpty As String = "below") As ArrayList
        Dim colItemsOfParentType As New ArrayList
        colItemsOfParentType.Clear()
        Dim oReportitemParentType As clsReportTypeItem = oParent.oReportItemType
        Dim oReportitemType As clsReportTypeItem = GetTypeItemByString(strType)

        If oReportitemType IsNot Nothing Then
            For Each oRepItem As clsReportItem In oReportitemType.Values
                Dim oUpperRepItem As clsReportItem = oRepItem.GetUpperItemByTypeString(oReportitemParentType.strType)
                If oUpperRepItem IsNot Nothing Then
                    If oUpperRepItem Is oParent Then
                        colItemsOfParentType.Add(oRepItem)
                    End If
                Else
                    System.Windows.Forms.MessageBox.Show("Item: " & oRepItem._oObject.ToString _
                                     & Environment.NewLine _
                                     & "Parenttype: " & oReportitemParentType.strType _
                                     & Environment.NewLine _
                                     & "UpperItemsCount: " & oRepItem.colUpperReportItems.Count.ToString _
                                     & Environment.NewLine _
                                     & "ItemType:  " & oRepItem.oReportItemType.strType _
                                     & Environment.NewLine _
                                     )
                    MessageBox.Show("Ein Fehler ist aufgetreten, der Bericht kann nicht erstellt werden." & Environment.NewLine & "Die Output-Struktur stimmt nicht mit der Selektions-Struktur überein.", "Error", MessageBoxButtons.OK)
                    oReport.StopReporting()
                End If
            Next
        End If

        ' Without strOrderBy the list keeps the Hashtable's enumeration order, which does not
        ' follow insertion order.
        If strOrderBy <> "" Then
            Dim oMyComparer As New clsReportItem.clsMyComparer(strOrderBy, strSortOrder, strPositionOfEmpty)
            colItemsOfParentType.Sort(oMyComparer)
        End If

        Return colItemsOfParentType
    End Function
    ''' <summary>
    ''' Returns the number of items registered for the type; for an unknown type the function's
    ''' default of 0 is returned.
    ''' </summary>
    Friend Function CountItemsByType(ByVal strType As String) As Integer
        Try
            Dim oReportitemType As clsReportTypeItem = GetTypeItemByString(strType)
            If oReportitemType IsNot Nothing Then
                CountItemsByType = oReportitemType.Count
            End If
        Catch ex As Exception
            CountItemsByType = 0
        End Try

    End Function
End Class
''' <summary>
''' Bucket of all report items of one type, keyed by item ID; strType is the key the parent registry
''' stores it under.
''' </summary>
Friend Class clsReportTypeItem
    Inherits System.Collections.Hashtable
    Friend oReportItemTypes As clsReportTypeItems
    Friend strType As String = ""
    Friend Sub New(ByRef ReportItemTypes As clsReportTypeItems, ByVal strTypeName As String)
        MyBase.New()
        oReportItemTypes = ReportItemTypes
        strType = strTypeName

    End Sub
    ''' <summary>
    ''' Placeholders are keyed by strPrependKey, so every shape that lacks a related shape of this
    ''' type below the same upper item shares a single placeholder.
    ''' </summary>
    Friend Function AddGetEmptyItem(ByVal strPrependKey As String, ByRef oObject As String, ByRef oRepItem As clsReportItem) As clsReportItem
        If Me.ContainsKey(strPrependKey) Then
            AddGetEmptyItem = Me.Item(strPrependKey)
        Else
            AddGetEmptyItem = AddNewEmptyItem(strPrependKey, oObject, oRepItem)
        End If
    End Function

    ''' <summary>
    ''' The placeholder copies the ancestors oRepItem has at this moment. Any failure, such as a
    ''' duplicate key on Add, returns Nothing without registering the item.
    ''' </summary>
    Friend Function AddNewEmptyItem(ByVal strKey As String, ByRef oObject As Object, ByRef oRepItem As clsReportItem) As clsReportItem
        Dim oReportItem As clsReportItem = Nothing

        Try
            oReportItem = New clsReportItem.clsReportEmptyItem(Me, oObject, oRepItem)
            oReportItem.strID = strKey
            Me.Add(strKey, oReportItem)
            AddNewEmptyItem = oReportItem
        Catch ex As Exception
            AddNewEmptyItem = Nothing
        End Try

    End Function
    ''' <summary>
    ''' The ID comes from the wrapped object's strID, so items are unique per object ID within one
    ''' type. For a String or Nothing argument the ID stays "", and AddNewItem runs unless an item
    ''' with key "" already exists.
    ''' </summary>
    Friend Function AddGetItem(Optional ByRef oObject As Object = Nothing) As clsReportItem
        Dim strID As String = ""
        If oObject IsNot Nothing Then
            If TypeOf oObject Is clsShape Then
                strID = CType(oObject, clsShape).strID
            ElseIf TypeOf oObject Is clsPage Then
                strID = CType(oObject, clsPage).strID
            ElseIf TypeOf oObject Is clsDocument Then
                strID = CType(oObject, clsDocument).strID
            ElseIf TypeOf oObject Is clsProject Then
                strID = CType(oObject, clsProject).strID
            ElseIf TypeOf oObject Is String Then
                MessageBox.Show("leerer Eintrag")
            End If
        End If
        If Me.ContainsKey(strID) Then
            AddGetItem = Me.Item(strID)
        Else
            AddGetItem = AddNewItem(strID, oObject)
        End If
    End Function
    ''' <summary>
    ''' Picks the item subclass from the object's runtime type. The subclass constructor immediately
    ''' links its ancestor items and creates any that are missing through the registry, so one call
    ''' can add items to several buckets. The item itself is added only after its constructor
    ''' returns. Any exception, including one raised while linking ancestors, returns Nothing and
    ''' registers nothing.
    ''' </summary>
    Private Function AddNewItem(ByVal strKey As String, Optional ByRef oObject As Object = Nothing) As clsReportItem
        Dim oReportItem As clsReportItem = Nothing

        Try
            If TypeOf oObject Is clsShape Then
                oReportItem = New clsReportItem.clsReportShapeItem(Me, oObject)
            ElseIf TypeOf oObject Is clsPage Then
                oReportItem = New clsReportItem.clsReportPageItem(Me, oObject)
            ElseIf TypeOf oObject Is clsDocument Then
                oReportItem = New clsReportItem.clsReportDocumentItem(Me, oObject)
            ElseIf TypeOf oObject Is clsProject Then
                oReportItem = New clsReportItem.clsReportProjectItem(Me, oObject)
            ElseIf TypeOf oObject Is String Then
            End If

            oReportItem.strID = strKey
            Me.Add(strKey, oReportItem)
            AddNewItem = oReportItem
        Catch ex As Exception
            AddNewItem = Nothing
        End Try

    End Function
End Class
''' <summary>
''' Base of all report items. It wraps one domain object, or a type name for placeholders, plus the
''' ancestor item for each ancestor type. Subclasses redeclare _oObject as a typed field that
''' shadows this one; both fields are set, so code reading through a clsReportItem reference still
''' sees the object.
''' </summary>
Friend Class clsReportItem
    Friend _oObject As Object
    Friend oReportItemType As clsReportTypeItem
    ''' <summary>
    ''' Holds at most one ancestor per type name, because adding an existing type key throws.
    ''' </summary>
    Friend colUpperReportItems As New clsReportItem.clsUpperReportItems(Me)
    Friend strID As String

    ''' <summary>
    ''' Does not call AddUpperItems. Each subclass calls it after setting its typed _oObject, which
    ''' the overrides read.
    ''' </summary>
    Friend Sub New(ByRef ReportItemType As clsReportTypeItem, Optional ByRef oObject As Object = Nothing)
        _oObject = oObject
        oReportItemType = ReportItemType

    End Sub
    ''' <summary>
    ''' Base and project items have no ancestors, so this does nothing.
    ''' </summary>
    Friend Overridable Sub AddUpperItems()
    End Sub
    ''' <summary>
    ''' Without recursion it returns the recorded ancestor of that type, or Nothing. With recursion,
    ''' if that ancestor is a placeholder, the same question goes to this item's ParentItem, and so
    ''' on upward, until a real item or Nothing is returned.
    ''' </summary>
    Friend Function GetUpperItemByTypeString(ByVal strType As String, Optional ByVal recursive As Boolean = False) As clsReportItem
        Dim oUpperItem As clsReportItem = colUpperReportItems.GetItemByType(strType)
        If recursive = False Then
            GetUpperItemByTypeString = oUpperItem
        Else
            If TypeOf oUpperItem Is clsReportItem.clsReportEmptyItem Then
                GetUpperItemByTypeString = ParentItem.GetUpperItemByTypeString(strType, recursive)

            Else
                GetUpperItemByTypeString = oUpperItem
            End If
        End If
    End Function

    ''' <summary>
    ''' The selection entry for this item's type, looked up by type name through the registry and
    ''' the report. A failure anywhere along that path yields Nothing.
    ''' </summary>
    Friend ReadOnly Property SelDefItem() As clsSelectionItem

        Get
            Try
                Dim oSIt As clsSelectionItem
                oSIt = oReportItemType.oReportItemTypes.oReport.oSelectionDefinition.GetByType(oReportItemType.strType)
                If oSIt IsNot Nothing Then
                    Return oSIt
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The direct parent in the selection nesting, i.e. the recorded ancestor whose type is the
    ''' parent selection entry's type. Items whose type sits at the top of the selection, or is
    ''' missing from it, get Nothing, as does any exception.
    ''' </summary>
    Friend ReadOnly Property ParentItem() As clsReportItem

        Get
            Try
                If SelDefItem IsNot Nothing Then
                    If SelDefItem.oParentRepSelDefNode IsNot Nothing Then
                        Return GetUpperItemByTypeString(SelDefItem.oParentRepSelDefNode.strObjectType)
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Friend Class clsUpperReportItems
        Inherits System.Collections.Hashtable
        Friend oReportItem As clsReportItem
        Public Sub New(ByVal ReportItem As clsReportItem)
            MyBase.New()
            oReportItem = ReportItem
        End Sub
        Friend Function GetItemByType(ByVal strType As String) As clsReportItem
            If Me.ContainsKey(strType) Then
                GetItemByType = Me.Item(strType)
            Else
                GetItemByType = Nothing
            End If
        End Function
        ''' <summary>
        ''' Hashtable.Add throws if the type is already present. The exception propagates to the
        ''' caller, and inside AddNewItem it makes the whole item creation return Nothing.
        ''' </summary>
        Friend Sub AddItemOfType(ByVal strType As String, ByVal oUpperItem As Object)
            Me.Add(strType, oUpperItem)
        End Sub
    End Class
    Friend Class clsReportProjectItem
        Inherits clsReportItem
        Friend _oObject As clsProject

        Friend Sub New(ByRef ReportItemType As clsReportTypeItem, Optional ByRef oObject As Object = Nothing)
            MyBase.New(ReportItemType, oObject)
            _oObject = oObject

        End Sub
        Friend Overrides Sub AddUpperItems()
        End Sub
    End Class

    Friend Class clsReportDocumentItem
        Inherits clsReportItem
        Friend _oObject As clsDocument

        Friend Sub New(ByRef ReportItemType As clsReportTypeItem, Optional ByRef oObject As Object = Nothing)
            MyBase.New(ReportItemType, oObject)
            _oObject = oObject
            AddUpperItems()

        End Sub
        ''' <summary>
        ''' Links the document to its project's item and creates that item on first use.
        ''' </summary>
        Friend Overrides Sub AddUpperItems()
            Dim oUpperItem As clsReportItem
            oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(_oObject.oProject)
            MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
        End Sub

    End Class

    Friend Class clsReportPageItem
        Inherits clsReportItem
        Friend _oObject As clsPage
        Friend Sub New(ByRef ReportItemType As clsReportTypeItem, Optional ByRef oObject As Object = Nothing)
            MyBase.New(ReportItemType, oObject)
            _oObject = oObject
            AddUpperItems()

        End Sub

        ''' <summary>
        ''' Records only the document item; the project is not recorded on page items.
        ''' </summary>
        Friend Overrides Sub AddUpperItems()
            Dim oUpperItem As clsReportItem
            oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(_oObject.oDoc)
            MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
        End Sub
    End Class

    Friend Class clsReportShapeItem
        Inherits clsReportItem
        Friend _oObject As clsShape

        Friend Sub New(ByRef ReportItemType As clsReportTypeItem, Optional ByRef oObject As Object = Nothing)
            MyBase.New(ReportItemType, oObject)
            _oObject = oObject
            AddUpperItems()

        End Sub
        ''' <summary>
        ''' Records one ancestor for each type above this shape's type in the selection, walking
        ''' from the topmost type down to the direct parent so each placeholder can be keyed by the
        ''' ancestor just above it. Example: the selection Project &gt; Document &gt; Page &gt; Room
        ''' &gt; Desk gives a Desk shape the list Room, Page, Document, Project, visited from index
        ''' 3 (Project) down to 0 (Room). A shape whose type is missing from the selection, or sits
        ''' at its top, gets no ancestors.
        ''' </summary>
        Friend Overrides Sub AddUpperItems()
            Dim oLastUpperItem As clsReportItem = Nothing
            Dim oUpperItem As clsReportItem = Nothing
            Dim oUpperSelDefItem As clsSelectionItem
            Dim oParentSelDefItem As clsSelectionItem = Nothing
            With oReportItemType.oReportItemTypes.oReport
                ' SelectionItems are added at the beginning to define the item-children-relations
                oParentSelDefItem = .oSelectionDefinition.GetByType(oReportItemType.strType)
                If oParentSelDefItem IsNot Nothing Then
                    If oParentSelDefItem.UpperItem IsNot Nothing Then
                        Dim i As Integer
                        For i = oParentSelDefItem.UpperItems.Count - 1 To 0 Step -1
                            oUpperSelDefItem = oParentSelDefItem.UpperItems(i)
                            If oUpperSelDefItem IsNot Nothing Then
                                ' The fixed types come from the shape's own page, its document and
                                ' its project, so they are always the containers the shape lies
                                ' in.
                                Select Case oUpperSelDefItem.strObjectType
                                    Case "Project"
                                        oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(_oObject.oPage.oDoc.oProject)
                                        MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
                                    Case "Document"
                                        oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(_oObject.oPage.oDoc)
                                        MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
                                    Case "Page"
                                        oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(_oObject.oPage)
                                        MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
                                    Case Else
                                        ' dot not look the SelectionItems to define the item-children-relations
                                        ' use the new ParentShape-definition


                                        Dim oShape As clsShape

                                        ' Other types are resolved by RelatedShapeOfType. The
                                        ' result is wrapped via AddGetItem, which also builds that
                                        ' shape's own ancestors.
                                        oShape = _oObject.RelatedShapeOfType(oUpperSelDefItem.strObjectType)
                                        If oShape IsNot Nothing Then
                                            oUpperItem = oReportItemType.oReportItemTypes.AddGetItem(oShape)
                                            MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
                                        Else
                                            ' With no related shape, a placeholder is used. It is
                                            ' keyed by the ID of the ancestor visited just before,
                                            ' plus ".-": in the example, if the page item's ID is
                                            ' P1, every Desk on it without a Room shares the
                                            ' placeholder P1.- in the Room bucket and inherits its
                                            ' Project, Document and Page.
                                            If oLastUpperItem IsNot Nothing Then
                                                oUpperItem = oReportItemType.oReportItemTypes.AddGetEmptyItem(oLastUpperItem.strID & ".-", oUpperSelDefItem.strObjectType, Me)
                                                MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
                                            Else
                                                ' Reached only when the first type visited is a
                                                ' shape type with no related shape; no ancestor is
                                                ' then recorded for that type.
                                                MessageBox.Show("Last Upper Item is nothing")
                                            End If

                                        End If
                                End Select
                                ' Remembers the ancestor just handled so that the next, lower type
                                ' can key its placeholder by it.
                                oLastUpperItem = oUpperItem
                            End If
                        Next
                    End If
                End If
            End With
        End Sub
    End Class
    ''' <summary>
    ''' Placeholder standing in for a missing related shape; _oObject holds the shape type name.
    ''' </summary>
    Friend Class clsReportEmptyItem
        Inherits clsReportItem
        Friend _oObject As String
        Private oLowerRepItem As clsReportItem

        Friend Sub New(ByRef ReportItemType As clsReportTypeItem, ByRef oObject As Object, ByRef oRepItem As clsReportItem)
            MyBase.New(ReportItemType, oObject)
            _oObject = CType(oObject, String)
            oLowerRepItem = oRepItem
            AddUpperItems()

        End Sub
        ''' <summary>
        ''' Copies the ancestors the lower item has at this moment. Later shapes that share this
        ''' placeholder do not change it.
        ''' </summary>
        Friend Overrides Sub AddUpperItems()
            Dim oUpperItem As clsReportItem
            For Each oUpperItem In oLowerRepItem.colUpperReportItems.Values
                MyBase.colUpperReportItems.AddItemOfType(oUpperItem.oReportItemType.strType, oUpperItem)
            Next
        End Sub

    End Class
    Friend Class clsMyComparer
        Implements System.Collections.IComparer
        Private strSortField As String = ""
        Private strSort As String
        Private strPositionEmpty As String

        Public Sub New(ByVal strSortField As String, Optional ByVal strOrder As String = "asc", Optional ByVal strPositionOfEmpty As String = "below")
            Me.strSortField = strSortField
            Me.strSort = strOrder
            strPositionEmpty = strPositionOfEmpty
        End Sub

        ''' <summary>
        ''' For desc the operands are swapped rather than the result negated. Any exception makes
        ''' the pair compare as equal.
        ''' </summary>
        Public Overloads Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                If strSort = "desc" Then
                    Return StrComp(ValueOfObject(o2, strSortField, strPositionEmpty), ValueOfObject(o1, strSortField, strPositionEmpty), CompareMethod.Text)
                Else
                    Return StrComp(ValueOfObject(o1, strSortField, strPositionEmpty), ValueOfObject(o2, strSortField, strPositionEmpty), CompareMethod.Text)
                End If

            Catch ex As Exception
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Page and shape items ask their object for the named field's value. Placeholders get "1"
        ''' when strPositionOfEmpty is above and "ZZZZZZZ" otherwise; all other items give "".
        ''' Because desc swaps the operands, "below" places placeholders last when ascending but
        ''' first when descending: StrComp("Alpha", "ZZZZZZZ") is -1, so under desc the placeholder
        ''' sorts ahead.
        ''' </summary>
        Private Function ValueOfObject(ByVal oObject As Object, ByVal strSortFieldName As String, ByVal strPositionOfEmpty As String) As String
            Try
                If TypeOf oObject Is clsReportItem.clsReportPageItem Then
                    Return CType(CType(oObject, clsReportItem)._oObject, clsPage).strReportSortValue(strSortFieldName)
                ElseIf TypeOf oObject Is clsReportItem.clsReportShapeItem Then
                    Return CType(CType(oObject, clsReportItem)._oObject, clsShape).strReportSortValue(strSortFieldName)
                ElseIf TypeOf oObject Is clsReportItem.clsReportEmptyItem Then
                    If strPositionOfEmpty = "above" Then
                        Return "1"
                    Else
                        Return "ZZZZZZZ"
                    End If
                Else
                    Return ""
                End If

            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class
End Class
''' <summary>
''' Flat list of all selection entries, keyed by Integer in registration order, which SortedList
''' keeps numerically sorted.
''' </summary>
Friend Class clsSelectionItems
    Inherits System.Collections.SortedList
    Friend oReport As clsReport


    ''' <summary>
    ''' Each child of the template's selection node starts a clsSelectionItem, which registers
    ''' itself and its descendants in this list from its own constructor. Without a selection node
    ''' the report is stopped and the list stays empty.
    ''' </summary>
    Friend Sub New(ByRef Report As clsReport)
        MyBase.New()
        oReport = Report
        oReport.oProcProject.oLORMEFENApp.oProgress.SetHeader("Analysing ...")

        Dim oNode As System.Xml.XmlNode

        Dim oRootnode As System.Xml.XmlNode = Report.xdoXMLTemplate.DocumentElement.SelectSingleNode("selection")

        If oRootnode IsNot Nothing Then
            For Each oNode In oRootnode.ChildNodes
                Dim oSelDefItm As New clsSelectionItem(Me, oNode)
            Next
        Else
            MessageBox.Show("Der Selektion-Node konnte nicht gefunden werden. Der Bericht wird nicht erstellt", "Error", MessageBoxButtons.OK)
            Report.StopReporting()
        End If

    End Sub
    ''' <summary>
    ''' Linear scan in key order that returns the first entry whose type name matches, compared
    ''' case-insensitively, or Nothing.
    ''' </summary>
    Friend Function GetByType(ByVal strType As String) As clsSelectionItem
        Dim i As Integer
        Dim oSelDefItem As clsSelectionItem
        For i = 0 To Count - 1
            oSelDefItem = CType(GetByIndex(i), clsSelectionItem)
            If oSelDefItem.strObjectType = strType Then
                GetByType = oSelDefItem
                Exit Function
            End If
        Next
        GetByType = Nothing
    End Function
End Class
Friend Class clsSelectionItem
    Friend strObjectType As String
    Friend oChildsSelDefNode As New System.Collections.Generic.List(Of clsSelectionItem)
    Friend oParentRepSelDefNode As clsSelectionItem
    Private oSelDefs As clsSelectionItems

    ''' <summary>
    ''' Order matters: the type is validated first, then checked for uniqueness across the whole
    ''' list, and only then does the entry register itself before building its children. A parent
    ''' therefore always gets a smaller key than its descendants.
    ''' </summary>
    Friend Sub New(ByRef SelDefs As clsSelectionItems, ByVal xnoItemNode As System.Xml.XmlNode, Optional ByRef ParentDefNode As clsSelectionItem = Nothing)
        Dim oChildNode As System.Xml.XmlNode
        Dim oValueAttrib As System.Xml.XmlAttribute
        Dim strObjType As String = ""

        oSelDefs = SelDefs

        If ParentDefNode IsNot Nothing Then oParentRepSelDefNode = ParentDefNode
        oValueAttrib = CType(xnoItemNode.Attributes.GetNamedItem("value"), System.Xml.XmlAttribute)

        ' A missing value attribute leaves the type as "", which then goes through the shape type
        ' check.
        If oValueAttrib IsNot Nothing Then strObjType = oValueAttrib.Value
        strObjectType = strObjType

        Select Case strObjType
            ' These three built-in types need no shape type definition. Any other type must be a
            ' configured shape type; otherwise the report stops, and this entry is neither
            ' registered nor given children.
            Case "Project", "Document", "Page"
            Case Else
                If oSelDefs.oReport.oProcProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(strObjType) Is Nothing Then
                    MessageBox.Show("Definierter Shapetyp nicht vorhanden: " & strObjType, "Error", MessageBoxButtons.OK)
                    oSelDefs.oReport.StopReporting()
                    Exit Sub
                End If
        End Select

        ' A type may appear only once in the whole selection, not merely once per path. A second
        ' occurrence stops the report, and its subtree is skipped.
        If SelDefs.GetByType(strObjType) Is Nothing Then

            ' Keys follow creation order: for Project > Document > Page, Project gets 1, Document
            ' 2 and Page 3.
            Dim i As Integer = oSelDefs.Count + 1
            SelDefs.Add(i, Me)

            For Each oChildNode In xnoItemNode.ChildNodes
                Dim oNewSelDefItem As New clsSelectionItem(SelDefs, oChildNode, Me)
                oChildsSelDefNode.Add(oNewSelDefItem)
            Next
        Else
            MessageBox.Show("In der Selektionsdefinition des Berichts wurde ein Zirkelverweis gefunden. Der Bericht kann nicht erstellt werden." & Environment.NewLine & "Objekttyp: " & strObjectType)
            oSelDefs.oReport.StopReporting()
        End If


    End Sub

    Friend ReadOnly Property UpperItem() As clsSelectionItem
        Get
            If oParentRepSelDefNode IsNot Nothing Then
                Return oParentRepSelDefNode
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Lists ancestors from the direct parent up to the root: for Desk under Room under Page under
    ''' Document under Project it returns Room, Page, Document, Project. A top-level entry returns
    ''' an empty list.
    ''' </summary>
    Friend Function UpperItems() As System.Collections.Generic.List(Of clsSelectionItem)
        Dim colSelItems As New System.Collections.Generic.List(Of clsSelectionItem)
        Return GetUpperItems(colSelItems)
    End Function
    Private Function GetUpperItems(ByRef oList As System.Collections.Generic.List(Of clsSelectionItem)) As System.Collections.Generic.List(Of clsSelectionItem)
        If oParentRepSelDefNode IsNot Nothing Then
            oList.Add(oParentRepSelDefNode)
            Return oParentRepSelDefNode.GetUpperItems(oList)
        Else
            Return oList
        End If

    End Function
End Class
