' Stand-in for the host (Visio): shapes with their ShapeSheet (also used as page sheet and document
' sheet), the shapes of a page, selections and masters.
Namespace Microsoft.Office.Interop.Visio

    Public Delegate Sub EShape_CellChangedEventHandler(Cell As Cell)
    Public Delegate Sub EShape_SelectionAddedEventHandler(Selection As Selection)
    Public Delegate Sub EShape_ShapeExitedTextEditEventHandler(Shape As Shape)

    Public Class Shape
        Friend ReadOnly oPage As Page
        Friend ReadOnly oDocument As Document
        Friend ReadOnly colSections As New Dictionary(Of Short, Section)
        Private _strText As String = ""
        Friend strOwnName As String
        Friend strUniqueID As String = ""

        Public Event CellChanged As EShape_CellChangedEventHandler
        Public Event SelectionAdded As EShape_SelectionAddedEventHandler
        Public Event ShapeExitedTextEdit As EShape_ShapeExitedTextEditEventHandler

        Friend Sub New(Document As Document, Page As Page, intID As Integer)
            oDocument = Document
            oPage = Page
            ID = intID
        End Sub

        Public ReadOnly Property ID As Integer

        Public Property Name As String
            Get
                If strOwnName IsNot Nothing Then Return strOwnName
                If oPage Is Nothing Then Return "TheDoc"
                If Me Is oPage.PageSheet Then Return "ThePage"
                Return "Sheet." & ID
            End Get
            Set(value As String)
                strOwnName = value
                If oPage IsNot Nothing Then oPage.OnShapesChanged()
            End Set
        End Property

        Public Property NameU As String
            Get
                Return Name
            End Get
            Set(value As String)
                Name = value
            End Set
        End Property

        Public ReadOnly Property NameID As String
            Get
                Return "Sheet." & ID
            End Get
        End Property

        Public Property Text As String
            Get
                Return _strText
            End Get
            Set(value As String)
                _strText = If(value, "")
                If oPage IsNot Nothing Then oPage.OnShapesChanged()
            End Set
        End Property

        Public ReadOnly Property Type As Short
            Get
                Return If(oPage Is Nothing OrElse Me Is oPage.PageSheet, 1S, 3S)
            End Get
        End Property

        Public ReadOnly Property ContainingPage As Page
            Get
                Return oPage
            End Get
        End Property

        Public ReadOnly Property ContainingPageID As Integer
            Get
                Return If(oPage Is Nothing, -1, oPage.ID)
            End Get
        End Property

        Public ReadOnly Property Document As Document
            Get
                Return oDocument
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return oDocument.Application
            End Get
        End Property

        ''' <summary>Shapes drawn in the stand-in have no master.</summary>
        Public ReadOnly Property Master As Master
            Get
                Return Nothing
            End Get
        End Property

        Public Property UniqueID(Flags As Short) As String
            Get
                Select Case Flags
                    Case VisUniqueIDArgs.visGetOrMakeGUID
                        If strUniqueID = "" Then strUniqueID = Guid.NewGuid.ToString("B").ToUpperInvariant
                        Return strUniqueID
                    Case VisUniqueIDArgs.visDeleteGUID
                        strUniqueID = ""
                        Return ""
                    Case Else
                        Return strUniqueID
                End Select
            End Get
            Set(value As String)
                strUniqueID = value
            End Set
        End Property

        '--- ShapeSheet ---------------------------------------------------------------------------

        Default Public ReadOnly Property Cells(localName As String) As Cell
            Get
                Dim oCell As Cell = FindCell(localName)
                If oCell Is Nothing Then Throw New ArgumentException("Unexpected end of file.", localName)
                Return oCell
            End Get
        End Property

        Public ReadOnly Property CellsU(localName As String) As Cell
            Get
                Return Cells(localName)
            End Get
        End Property

        Public ReadOnly Property CellsSRC(Section As Short, Row As Short, Column As Short) As Cell
            Get
                If Section = VisSectionIndices.visSectionObject Then Throw New ArgumentException("Use the cell's name.")
                Return GetSection(Section, False)(Row)(Column)
            End Get
        End Property

        Public Function CellExists(localName As String, fExistsLocally As Short) As Short
            Return If(FindCell(localName) IsNot Nothing, -1S, 0S)
        End Function

        Public Function CellExistsU(localName As String, fExistsLocally As Short) As Short
            Return CellExists(localName, fExistsLocally)
        End Function

        Public ReadOnly Property Section(Index As Short) As Section
            Get
                Return GetSection(Index, True)
            End Get
        End Property

        Public ReadOnly Property SectionExists(Section As Short, fExistsLocally As Short) As Short
            Get
                Return If(colSections.ContainsKey(Section) AndAlso colSections(Section).Count > 0, -1S, 0S)
            End Get
        End Property

        Public ReadOnly Property RowCount(Section As Short) As Short
            Get
                If Not colSections.ContainsKey(Section) Then Return 0
                Return colSections(Section).Count
            End Get
        End Property

        Public ReadOnly Property RowExists(Section As Short, Row As Short, fExistsLocally As Short) As Short
            Get
                Return If(Row >= 0 AndAlso Row < RowCount(Section), -1S, 0S)
            End Get
        End Property

        Public Function AddNamedRow(Section As Short, RowName As String, RowTag As Short) As Short
            Dim oSection As Section = GetSection(Section, True)
            If oSection.FindRow(RowName) IsNot Nothing Then Throw New ArgumentException("Row name already exists: " & RowName)
            oSection.colRows.Add(New Row(oSection, RowName))
            Return CShort(oSection.colRows.Count - 1)
        End Function

        Public Function AddRow(Section As Short, Row As Short, RowTag As Short) As Short
            Dim oSection As Section = GetSection(Section, True)
            Dim intIndex As Integer = If(Row < 0 OrElse Row > oSection.colRows.Count, oSection.colRows.Count, CInt(Row))
            oSection.colRows.Insert(intIndex, New Row(oSection, ""))
            Return CShort(intIndex)
        End Function

        Public Sub DeleteRow(Section As Short, Row As Short)
            GetSection(Section, False).colRows.RemoveAt(Row)
        End Sub

        Public Sub DeleteSection(Section As Short)
            colSections.Remove(Section)
        End Sub

        Friend Function GetSection(intSection As Short, blnCreate As Boolean) As Section
            Dim oSection As Section = Nothing
            If Not colSections.TryGetValue(intSection, oSection) Then
                If Not blnCreate Then Throw New ArgumentException("Section does not exist.")
                oSection = New Section(Me, intSection)
                If intSection = VisSectionIndices.visSectionObject Then oSection.colRows.Add(New Row(oSection, ""))
                colSections.Add(intSection, oSection)
            End If
            Return oSection
        End Function

        ''' <summary>Finds a cell by name: "Section.Row[.Column]" in a row section, else a cell of the shape itself,
        ''' which the host always has (created with its default formula on first use).</summary>
        Friend Function FindCell(strName As String) As Cell
            If String.IsNullOrEmpty(strName) Then Return Nothing
            Dim arrParts As String() = strName.Split("."c)
            Dim intSection As Short = Visio.Section.SectionOf(arrParts(0))
            If intSection >= 0 Then
                If arrParts.Length < 2 OrElse arrParts(1) = "" Then Return Nothing
                If Not colSections.ContainsKey(intSection) Then Return Nothing
                Dim oRow As Row = colSections(intSection).FindRow(arrParts(1))
                If oRow Is Nothing Then Return Nothing
                If arrParts.Length = 2 Then Return oRow(0)
                Dim strColumn As String = String.Join(".", arrParts, 2, arrParts.Length - 2)
                For Each strKnown As String In Visio.Section.ColumnsOf(intSection)
                    If String.Equals(strKnown, strColumn, StringComparison.OrdinalIgnoreCase) Then Return oRow(strKnown)
                Next
                Return Nothing
            End If
            Dim oObjectRow As Row = GetSection(VisSectionIndices.visSectionObject, True)(0)
            If oObjectRow.colCells.ContainsKey(strName) Then Return oObjectRow(strName)
            Return DefaultCell(oObjectRow, strName)
        End Function

        ''' <summary>Cells of a shape by their own spelling, so that a cell keeps its name however it is asked for.</summary>
        Private Shared ReadOnly arrCellNames As String() = {"PinX", "PinY", "Width", "Height", "LocPinX", "LocPinY", "Angle", "FlipX", "FlipY",
            "LineWeight", "LineColor", "LineColorTrans", "LinePattern", "LineCap", "FillPattern", "FillForegnd", "BeginArrow", "EndArrow",
            "LockWidth", "LockHeight", "LockMoveX", "LockMoveY", "LockRotate", "LockFormat", "LockDelete", "LockSelect", "LockTextEdit",
            "LockVtxEdit", "LockThemeColors", "LockThemeEffects", "NoObjHandles", "NoCtlHandles", "NoAlignBox", "NonPrinting",
            "EventDblClick", "PageWidth", "PageHeight", "PageLeftMargin", "PageRightMargin", "PageTopMargin", "PageBottomMargin",
            "TxtHeight", "TxtWidth", "SpLine", "Char.Size", "Para.SpLine"}

        Private Function DefaultCell(oObjectRow As Row, strName As String) As Cell
            strName = If(arrCellNames.FirstOrDefault(Function(n) String.Equals(n, strName, StringComparison.OrdinalIgnoreCase)), strName)
            Dim oCell As Cell = oObjectRow(strName)
            Select Case strName.ToLowerInvariant
                Case "locpinx" : oCell.SetStored("Width*0.5")
                Case "locpiny" : oCell.SetStored("Height*0.5")
                Case "width" : oCell.SetStored("1 in")
                Case "height" : oCell.SetStored("1 in")
                Case "pagewidth" : oCell.SetStored("297 mm")
                Case "pageheight" : oCell.SetStored("210 mm")
                Case "lineweight" : oCell.SetStored("0.24 pt")
                Case "fillpattern" : oCell.SetStored("1")
            End Select
            Return oCell
        End Function

        Friend Sub OnCellChanged(oCell As Cell)
            If oDocument IsNot Nothing Then oDocument.Saved = False
            HandlerAnswer.Raise(CellChangedEvent, oCell)
            If oPage IsNot Nothing Then oPage.OnCellChanged(oCell)
        End Sub

        Friend Sub OnExitedTextEdit()
            HandlerAnswer.Raise(ShapeExitedTextEditEvent, Me)
        End Sub

        '--- Geometry (in inches) ------------------------------------------------------------------

        Friend ReadOnly Property Bounds As System.Drawing.RectangleF
            Get
                Dim dblWidth As Double = Cells("Width").ResultIU, dblHeight As Double = Cells("Height").ResultIU
                Dim dblLeft As Double = Cells("PinX").ResultIU - Cells("LocPinX").ResultIU
                Dim dblBottom As Double = Cells("PinY").ResultIU - Cells("LocPinY").ResultIU
                Return New System.Drawing.RectangleF(CSng(dblLeft), CSng(dblBottom), CSng(dblWidth), CSng(dblHeight))
            End Get
        End Property

        Public Function SpatialRelation(OtherShape As Shape, Tolerance As Double, Flags As Short) As Short
            Dim rMe As System.Drawing.RectangleF = Bounds, rOther As System.Drawing.RectangleF = OtherShape.Bounds
            rMe.Inflate(CSng(Tolerance), CSng(Tolerance))
            If rMe.Contains(rOther) Then Return VisSpatialRelationCodes.visSpatialContain
            If rOther.Contains(Bounds) Then Return VisSpatialRelationCodes.visSpatialContainedIn
            If rMe.IntersectsWith(rOther) Then Return VisSpatialRelationCodes.visSpatialOverlap
            Return 0
        End Function

        ''' <summary>The other shapes of the page that stand in the given relation(s) to this one.</summary>
        Public ReadOnly Property SpatialNeighbors(Relation As Short, Tolerance As Double, Flags As Short) As Selection
            Get
                Dim oSel As New Selection(oPage)
                If oPage Is Nothing Then Return oSel
                For Each oOther As Shape In oPage.Shapes
                    If oOther IsNot Me AndAlso (SpatialRelation(oOther, Tolerance, Flags) And Relation) <> 0 Then oSel.colShapes.Add(oOther)
                Next
                Return oSel
            End Get
        End Property

        ''' <summary>The layers of the page this shape belongs to (1-based).</summary>
        Public ReadOnly Property LayerCount As Short
            Get
                Return CShort(MemberLayers.Count)
            End Get
        End Property

        Public ReadOnly Property Layer(Index As Short) As Layer
            Get
                Return MemberLayers(Index - 1)
            End Get
        End Property

        Private Function MemberLayers() As List(Of Layer)
            If oPage Is Nothing Then Return New List(Of Layer)
            Return oPage.Layers.Cast(Of Layer).Where(Function(l) l.colMembers.Contains(Me)).ToList
        End Function

        ''' <summary>Puts the shape behind all others on its page.</summary>
        Public Sub SendToBack()
            If oPage Is Nothing Then Return
            oPage.Shapes.colShapes.Remove(Me)
            oPage.Shapes.colShapes.Insert(0, Me)
            oPage.OnShapesChanged()
        End Sub

        Public Sub BringToFront()
            If oPage Is Nothing Then Return
            oPage.Shapes.colShapes.Remove(Me)
            oPage.Shapes.colShapes.Add(Me)
            oPage.OnShapesChanged()
        End Sub

        Public Sub Delete()
            If oPage Is Nothing Then Throw New InvalidOperationException("A sheet cannot be deleted.")
            oPage.Shapes.RemoveShape(Me)
        End Sub

        ''' <summary>Writes a blank image of the shape's size (PNG, GIF, JPG or BMP by the file's extension).</summary>
        Public Sub Export(FileName As String)
            Dim intWidth As Integer = Math.Max(1, CInt(Cells("Width").ResultIU * 96))
            Dim intHeight As Integer = Math.Max(1, CInt(Cells("Height").ResultIU * 96))
            Using bmp As New System.Drawing.Bitmap(intWidth, intHeight)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.White)
                End Using
                Dim fmt As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
                Select Case IO.Path.GetExtension(FileName).ToLowerInvariant
                    Case ".gif" : fmt = System.Drawing.Imaging.ImageFormat.Gif
                    Case ".jpg", ".jpeg" : fmt = System.Drawing.Imaging.ImageFormat.Jpeg
                    Case ".bmp" : fmt = System.Drawing.Imaging.ImageFormat.Bmp
                End Select
                bmp.Save(Visio.Document.LocalPath(FileName), fmt)
            End Using
        End Sub
    End Class

    Public Class Shapes
        Implements IEnumerable
        Friend ReadOnly oPage As Page
        Friend ReadOnly colShapes As New List(Of Shape)

        Friend Sub New(Page As Page)
            oPage = Page
        End Sub

        Public ReadOnly Property Count As Short
            Get
                Return CShort(colShapes.Count)
            End Get
        End Property

        ''' <summary>By 1-based index or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                Return ByIndexOrName(colShapes, Index, Function(o) {o.Name}, "Object name not found.")
            End Get
        End Property

        Public ReadOnly Property ItemFromID(nID As Integer) As Shape
            Get
                For Each oShape In colShapes
                    If oShape.ID = nID Then Return oShape
                Next
                Throw New ArgumentException("Invalid sheet identifier.")
            End Get
        End Property

        Friend Sub AddShape(oShape As Shape)
            colShapes.Add(oShape)
            oPage.OnShapeAdded(oShape)
        End Sub

        Friend Sub RemoveShape(oShape As Shape)
            oPage.OnBeforeShapeDelete(oShape)
            colShapes.Remove(oShape)
            For Each oLayer As Layer In oPage.Layers
                oLayer.colMembers.Remove(oShape)
            Next
            oPage.OnShapesChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colShapes.ToList.GetEnumerator()
        End Function
    End Class

    Public Class Selection
        Implements IEnumerable
        Friend ReadOnly oPage As Page
        Friend ReadOnly colShapes As New List(Of Shape)

        Friend Sub New(Page As Page)
            oPage = Page
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return colShapes.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Integer) As Shape
            Get
                Return colShapes(Index - 1)
            End Get
        End Property

        Public ReadOnly Property ContainingPage As Page
            Get
                Return oPage
            End Get
        End Property

        Public Sub [Select](SheetObject As Shape, SelectAction As Short)
            If (SelectAction And VisSelectArgs.visDeselectAll) <> 0 Then colShapes.Clear()
            If SheetObject Is Nothing Then Return
            If (SelectAction And &HFF) = VisSelectArgs.visDeselect Then
                colShapes.Remove(SheetObject)
            ElseIf (SelectAction And &HFF) = VisSelectArgs.visSelect AndAlso Not colShapes.Contains(SheetObject) Then
                colShapes.Add(SheetObject)
            End If
        End Sub

        ''' <summary>Moves every shape of the selection by the offsets.</summary>
        Public Sub Move(dx As Double, dy As Double, Optional UnitsNameOrCode As Object = Nothing)
            Dim dblFactor As Double = If(UnitsNameOrCode Is Nothing, 1, Evaluator.UnitFactor(UnitsNameOrCode))
            For Each oShape In colShapes.ToList
                oShape.Cells("PinX").ResultIU = oShape.Cells("PinX").ResultIU + dx * dblFactor
                oShape.Cells("PinY").ResultIU = oShape.Cells("PinY").ResultIU + dy * dblFactor
            Next
        End Sub

        ''' <summary>Deletes the shapes of the selection, unless a page handler cancels it.</summary>
        Public Sub Delete()
            If colShapes.Count = 0 OrElse oPage Is Nothing Then Return
            If oPage.OnQueryCancelSelectionDelete(Me) Then Return
            For Each oShape In colShapes.ToList
                oShape.Delete()
            Next
            colShapes.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colShapes.ToList.GetEnumerator()
        End Function
    End Class

    ''' <summary>The stand-in keeps no stencils; a master is only a name.</summary>
    Public Class Master
        Public Property Name As String = ""
        Public Property NameU As String = ""
    End Class

End Namespace
