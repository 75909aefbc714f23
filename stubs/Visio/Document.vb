' Stand-in for the host (Visio): documents with their document sheet and pages, page sheets, layers;
' documents are read from and written to files in the stand-in's own plain XML format.
Imports System.Xml

Namespace Microsoft.Office.Interop.Visio

    Public Delegate Sub EDocument_PageEventHandler(Page As Page)
    Public Delegate Sub EDocument_DocumentEventHandler(doc As Document)
    Public Delegate Sub EDocument_QueryCancelDocumentCloseEventHandler(doc As Document)
    Public Delegate Sub EPage_ShapeEventHandler(Shape As Shape)
    Public Delegate Sub EPage_CellChangedEventHandler(Cell As Cell)
    Public Delegate Sub EPage_QueryCancelSelectionDeleteEventHandler(Selection As Selection)

    Public Class Documents
        Implements IEnumerable
        Friend ReadOnly oApplication As Application
        Friend ReadOnly colDocuments As New List(Of Document)

        Friend Sub New(Application As Application)
            oApplication = Application
        End Sub

        Public ReadOnly Property Count As Short
            Get
                Return CShort(colDocuments.Count)
            End Get
        End Property

        ''' <summary>By 1-based index or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Document
            Get
                Return ByIndexOrName(colDocuments, Index, Function(d) {d.Name, d.FullName}, "Document not found: " & CStr(Index))
            End Get
        End Property

        ''' <summary>A new drawing with one page, shown in a new drawing window.</summary>
        Public Function Add(Optional FileName As String = "") As Document
            Dim oDoc As New Document(oApplication)
            oDoc.strName = "Drawing" & oApplication.NextDrawingNumber() & ".vsd"
            oDoc.Pages.AddPage(Nothing)
            colDocuments.Add(oDoc)
            oDoc.Saved = True
            oApplication.OpenWindow(oDoc)
            oApplication.OnDocumentCreated(oDoc)
            Return oDoc
        End Function

        ''' <summary>Opens a drawing saved by the stand-in; a document already open is returned as it is.</summary>
        Public Function Open(FileName As String) As Document
            Dim strFull As String = IO.Path.GetFullPath(Document.LocalPath(FileName))
            For Each oOpen In colDocuments
                If oOpen.strFullPath IsNot Nothing AndAlso String.Equals(oOpen.strFullPath, strFull, StringComparison.Ordinal) Then Return oOpen
            Next
            Dim oDoc As New Document(oApplication)
            oDoc.Load(strFull)
            colDocuments.Add(oDoc)
            oApplication.OpenWindow(oDoc)
            oApplication.OnDocumentOpened(oDoc)
            Return oDoc
        End Function

        Public Function OpenEx(FileName As String, Flags As Short) As Document
            Return Open(FileName)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colDocuments.ToList.GetEnumerator()
        End Function
    End Class

    Public Class Document
        Friend ReadOnly oApplication As Application
        Friend strName As String = ""
        Friend strFullPath As String
        Private intNextShapeSheetID As Integer = 0

        Public Event PageAdded As EDocument_PageEventHandler
        Public Event BeforePageDelete As EDocument_PageEventHandler
        Public Event BeforeDocumentSave As EDocument_DocumentEventHandler
        Public Event BeforeDocumentSaveAs As EDocument_DocumentEventHandler
        Public Event DocumentSaved As EDocument_DocumentEventHandler
        Public Event DocumentSavedAs As EDocument_DocumentEventHandler
        Public Event BeforeDocumentClose As EDocument_DocumentEventHandler
        Public Event QueryCancelDocumentClose As EDocument_QueryCancelDocumentCloseEventHandler

        Friend Sub New(Application As Application)
            oApplication = Application
            ID = Application.NextDocumentID()
            DocumentSheet = New Shape(Me, Nothing, 0)
            Pages = New Pages(Me)
        End Sub

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property DocumentSheet As Shape
        Public ReadOnly Property Pages As Pages
        Public Property Saved As Boolean = True

        Public ReadOnly Property Application As Application
            Get
                Return oApplication
            End Get
        End Property

        Public ReadOnly Property Type As VisDocumentTypes
            Get
                Return VisDocumentTypes.visTypeDrawing
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return strName
            End Get
        End Property

        ''' <summary>The folder of the file with a trailing backslash, as the host writes it ("" until saved).</summary>
        Public ReadOnly Property Path As String
            Get
                If strFullPath Is Nothing Then Return ""
                Return IO.Path.GetDirectoryName(strFullPath) & "\"
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return If(strFullPath Is Nothing, strName, Path & strName)
            End Get
        End Property

        Public ReadOnly Property Index As Short
            Get
                Return CShort(oApplication.Documents.colDocuments.IndexOf(Me) + 1)
            End Get
        End Property

        Private intProtection As Short

        Public Property Protection(Optional bstrPassword As Object = Nothing) As Short
            Get
                Return intProtection
            End Get
            Set(value As Short)
                intProtection = value
            End Set
        End Property

        Friend Function NextSheetID() As Integer
            intNextShapeSheetID += 1
            Return intNextShapeSheetID
        End Function

        Public Sub Save()
            If strFullPath Is Nothing Then Throw New InvalidOperationException("The document has never been saved: use SaveAs.")
            HandlerAnswer.Raise(BeforeDocumentSaveEvent, Me)
            Write(strFullPath)
            HandlerAnswer.Raise(DocumentSavedEvent, Me)
        End Sub

        Public Sub SaveAs(FileName As String)
            HandlerAnswer.Raise(BeforeDocumentSaveAsEvent, Me)
            Dim strFull As String = IO.Path.GetFullPath(LocalPath(FileName))
            Write(strFull)
            strFullPath = strFull
            strName = IO.Path.GetFileName(strFull)
            oApplication.OnDocumentRenamed(Me)
            HandlerAnswer.Raise(DocumentSavedAsEvent, Me)
        End Sub

        ''' <summary>Closes the document and its windows without asking (as the host's Close from code).</summary>
        Public Sub Close()
            If Not oApplication.Documents.colDocuments.Contains(Me) Then Return
            HandlerAnswer.Raise(BeforeDocumentCloseEvent, Me)
            oApplication.OnBeforeDocumentClose(Me)
            oApplication.Documents.colDocuments.Remove(Me)
            oApplication.CloseWindowsOf(Me)
        End Sub

        ''' <summary>Asked when a person closes the document's last window; True keeps it open.</summary>
        Friend Function OnQueryCancelDocumentClose() As Boolean
            Return HandlerAnswer.Ask(QueryCancelDocumentCloseEvent, Me)
        End Function

        Friend Sub OnPageAdded(oPage As Page)
            Saved = False
            HandlerAnswer.Raise(PageAddedEvent, oPage)
        End Sub

        Friend Sub OnBeforePageDelete(oPage As Page)
            HandlerAnswer.Raise(BeforePageDeleteEvent, oPage)
        End Sub

        ''' <summary>Backslashes of host-style paths become the local separator.</summary>
        Friend Shared Function LocalPath(strFile As String) As String
            Return strFile.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        '--- File format ---------------------------------------------------------------------------

        Private Sub Write(strFile As String)
            Dim xml As New XmlDocument
            Dim xeDoc As XmlElement = xml.CreateElement("VisioDocument")
            xml.AppendChild(xeDoc)
            xeDoc.AppendChild(WriteSheet(xml, DocumentSheet))
            For Each oPage As Page In Pages
                Dim xePage As XmlElement = xml.CreateElement("Page")
                xePage.SetAttribute("ID", oPage.ID.ToString)
                xePage.SetAttribute("Name", oPage.Name)
                xePage.AppendChild(WriteSheet(xml, oPage.PageSheet))
                For Each oShape As Shape In oPage.Shapes
                    xePage.AppendChild(WriteSheet(xml, oShape))
                Next
                For Each oLayer As Layer In oPage.Layers
                    Dim xeLayer As XmlElement = xml.CreateElement("LayerMembers")
                    xeLayer.SetAttribute("Index", oLayer.Index.ToString)
                    xeLayer.InnerText = String.Join(" ", oLayer.colMembers.Select(Function(s) s.ID.ToString))
                    xePage.AppendChild(xeLayer)
                Next
                xeDoc.AppendChild(xePage)
            Next
            xml.Save(strFile)
            Saved = True
        End Sub

        Private Function WriteSheet(xml As XmlDocument, oShape As Shape) As XmlElement
            Dim xeSheet As XmlElement = xml.CreateElement(If(oShape Is DocumentSheet, "DocumentSheet", If(oShape.oPage IsNot Nothing AndAlso oShape Is oShape.oPage.PageSheet, "PageSheet", "Shape")))
            xeSheet.SetAttribute("ID", oShape.ID.ToString)
            If oShape.strOwnName IsNot Nothing Then xeSheet.SetAttribute("Name", oShape.strOwnName)
            xeSheet.SetAttribute("UniqueID", oShape.strUniqueID)
            xeSheet.SetAttribute("Text", oShape.Text)
            For Each oSection As Section In oShape.colSections.Values
                Dim xeSection As XmlElement = xml.CreateElement("Section")
                xeSection.SetAttribute("Index", oSection.Index.ToString)
                For Each oRow As Row In oSection
                    Dim xeRow As XmlElement = xml.CreateElement("Row")
                    xeRow.SetAttribute("Name", oRow.Name)
                    For Each oCell As Cell In oRow.colCells.Values
                        Dim xeCell As XmlElement = xml.CreateElement("Cell")
                        xeCell.SetAttribute("N", oCell.strColumnName)
                        xeCell.SetAttribute("F", oCell.Formula)
                        xeRow.AppendChild(xeCell)
                    Next
                    xeSection.AppendChild(xeRow)
                Next
                xeSheet.AppendChild(xeSection)
            Next
            Return xeSheet
        End Function

        Friend Sub Load(strFile As String)
            Dim xml As New XmlDocument
            xml.Load(strFile)
            strFullPath = strFile
            strName = IO.Path.GetFileName(strFile)
            ReadSheet(CType(xml.DocumentElement.SelectSingleNode("DocumentSheet"), XmlElement), DocumentSheet)
            For Each xePage As XmlElement In xml.DocumentElement.SelectNodes("Page")
                Dim oPage As New Page(Me, CInt(xePage.GetAttribute("ID")))
                oPage.strName = xePage.GetAttribute("Name")
                ReadSheet(CType(xePage.SelectSingleNode("PageSheet"), XmlElement), oPage.PageSheet)
                For Each xeShape As XmlElement In xePage.SelectNodes("Shape")
                    Dim oShape As New Shape(Me, oPage, CInt(xeShape.GetAttribute("ID")))
                    ReadSheet(xeShape, oShape)
                    oPage.Shapes.colShapes.Add(oShape)
                    oPage.intNextShapeID = Math.Max(oPage.intNextShapeID, oShape.ID + 1)
                Next
                For Each xeLayer As XmlElement In xePage.SelectNodes("LayerMembers")
                    Dim oLayer As Layer = oPage.Layers(CInt(xeLayer.GetAttribute("Index")))
                    For Each strID As String In xeLayer.InnerText.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                        oLayer.colMembers.Add(oPage.Shapes.ItemFromID(CInt(strID)))
                    Next
                Next
                Pages.colPages.Add(oPage)
            Next
            Saved = True
        End Sub

        Private Sub ReadSheet(xeSheet As XmlElement, oShape As Shape)
            If xeSheet Is Nothing Then Return
            If xeSheet.HasAttribute("Name") Then oShape.strOwnName = xeSheet.GetAttribute("Name")
            oShape.strUniqueID = xeSheet.GetAttribute("UniqueID")
            oShape.Text = xeSheet.GetAttribute("Text")
            For Each xeSection As XmlElement In xeSheet.SelectNodes("Section")
                Dim oSection As Section = oShape.GetSection(CShort(xeSection.GetAttribute("Index")), True)
                Dim intRow As Integer = 0
                For Each xeRow As XmlElement In xeSection.SelectNodes("Row")
                    Dim oRow As Row
                    If oSection.Index = VisSectionIndices.visSectionObject Then
                        oRow = oSection(0)
                    Else
                        oRow = New Row(oSection, xeRow.GetAttribute("Name"))
                        oSection.colRows.Add(oRow)
                    End If
                    For Each xeCell As XmlElement In xeRow.SelectNodes("Cell")
                        oRow(xeCell.GetAttribute("N")).SetStored(xeCell.GetAttribute("F"))
                    Next
                Next
            Next
        End Sub
    End Class

    Public Class Pages
        Implements IEnumerable
        Friend ReadOnly oDocument As Document
        Friend ReadOnly colPages As New List(Of Page)

        Friend Sub New(Document As Document)
            oDocument = Document
        End Sub

        Public ReadOnly Property Count As Short
            Get
                Return CShort(colPages.Count)
            End Get
        End Property

        ''' <summary>By 1-based index or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Page
            Get
                Return ByIndexOrName(colPages, Index, Function(p) {p.Name}, "Page not found: " & CStr(Index))
            End Get
        End Property

        Public ReadOnly Property ItemFromID(nID As Integer) As Page
            Get
                For Each oPage In colPages
                    If oPage.ID = nID Then Return oPage
                Next
                Throw New ArgumentException("Invalid page identifier.")
            End Get
        End Property

        Public ReadOnly Property Document As Document
            Get
                Return oDocument
            End Get
        End Property

        Public Function Add() As Page
            Return AddPage(oDocument)
        End Function

        ''' <summary>Adds a page; oRaiseTo is Nothing while a new document is built (no event then).</summary>
        Friend Function AddPage(oRaiseTo As Document) As Page
            Dim intID As Integer = 0
            For Each oPage In colPages
                intID = Math.Max(intID, oPage.ID + 1)
            Next
            Dim oNew As New Page(oDocument, intID)
            Dim intNo As Integer = colPages.Count + 1
            While colPages.Any(Function(p) p.Name = "Page-" & intNo)
                intNo += 1
            End While
            oNew.strName = "Page-" & intNo
            colPages.Add(oNew)
            If oRaiseTo IsNot Nothing Then
                oRaiseTo.OnPageAdded(oNew)
                oDocument.oApplication.OnPagesChanged(oDocument)
            End If
            Return oNew
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colPages.ToList.GetEnumerator()
        End Function
    End Class

    Public Class Page
        Friend ReadOnly oDocument As Document
        Friend strName As String = ""
        Friend intNextShapeID As Integer = 1

        Public Event ShapeAdded As EPage_ShapeEventHandler
        Public Event BeforeShapeDelete As EPage_ShapeEventHandler
        Public Event CellChanged As EPage_CellChangedEventHandler
        Public Event QueryCancelSelectionDelete As EPage_QueryCancelSelectionDeleteEventHandler

        Friend Sub New(Document As Document, intID As Integer)
            oDocument = Document
            ID = intID
            PageSheet = New Shape(Document, Me, 0)
            Shapes = New Shapes(Me)
            Layers = New Layers(Me)
        End Sub

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property PageSheet As Shape
        Public ReadOnly Property Shapes As Shapes
        Public ReadOnly Property Layers As Layers
        Public Property Background As Short

        Public Property Name As String
            Get
                Return strName
            End Get
            Set(value As String)
                strName = value
                oDocument.Saved = False
                oDocument.oApplication.OnPagesChanged(oDocument)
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

        Public ReadOnly Property Index As Short
            Get
                Return CShort(oDocument.Pages.colPages.IndexOf(Me) + 1)
            End Get
        End Property

        Public ReadOnly Property Document As Document
            Get
                Return oDocument
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return oDocument.oApplication
            End Get
        End Property

        ''' <summary>Draws a plain rectangle between two corners (internal units) and returns it.</summary>
        Public Function DrawRectangle(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Shape
            Dim oShape As New Shape(oDocument, Me, intNextShapeID)
            intNextShapeID += 1
            oShape.Cells("Width").SetStored(Evaluator.FormatNumber(Math.Abs(x2 - x1)) & " in")
            oShape.Cells("Height").SetStored(Evaluator.FormatNumber(Math.Abs(y2 - y1)) & " in")
            oShape.Cells("PinX").SetStored(Evaluator.FormatNumber((x1 + x2) / 2) & " in")
            oShape.Cells("PinY").SetStored(Evaluator.FormatNumber((y1 + y2) / 2) & " in")
            Shapes.AddShape(oShape)
            Return oShape
        End Function

        Public Sub Delete(fRenumberPages As Short)
            oDocument.OnBeforePageDelete(Me)
            oDocument.Pages.colPages.Remove(Me)
            oDocument.Saved = False
            oDocument.oApplication.OnPagesChanged(oDocument)
        End Sub

        Friend Sub OnShapeAdded(oShape As Shape)
            oDocument.Saved = False
            HandlerAnswer.Raise(ShapeAddedEvent, oShape)
            OnShapesChanged()
        End Sub

        Friend Sub OnBeforeShapeDelete(oShape As Shape)
            oDocument.Saved = False
            HandlerAnswer.Raise(BeforeShapeDeleteEvent, oShape)
        End Sub

        Friend Sub OnCellChanged(oCell As Cell)
            HandlerAnswer.Raise(CellChangedEvent, oCell)
        End Sub

        Friend Function OnQueryCancelSelectionDelete(oSelection As Selection) As Boolean
            Return HandlerAnswer.Ask(QueryCancelSelectionDeleteEvent, oSelection)
        End Function

        Friend Sub OnShapesChanged()
            oDocument.oApplication.OnShapesChanged(Me)
        End Sub
    End Class

    ''' <summary>The layers of a page: rows of the page sheet's layer section, with their member shapes.</summary>
    Public Class Layers
        Implements IEnumerable
        Friend ReadOnly oPage As Page
        Private ReadOnly colLayers As New Dictionary(Of Row, Layer)

        Friend Sub New(Page As Page)
            oPage = Page
        End Sub

        Private Function LayerOf(oRow As Row) As Layer
            Dim oLayer As Layer = Nothing
            If Not colLayers.TryGetValue(oRow, oLayer) Then
                oLayer = New Layer(oPage, oRow)
                colLayers.Add(oRow, oLayer)
            End If
            Return oLayer
        End Function

        Private ReadOnly Property RowList As List(Of Row)
            Get
                Return oPage.PageSheet.GetSection(VisSectionIndices.visSectionLayer, True).colRows
            End Get
        End Property

        Public ReadOnly Property Count As Short
            Get
                Return CShort(RowList.Count)
            End Get
        End Property

        ''' <summary>By 1-based index or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Layer
            Get
                If TypeOf Index Is String Then
                    For Each oRow In RowList
                        If String.Equals(oRow(0).ResultStr(VisUnitCodes.visNoCast), CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return LayerOf(oRow)
                    Next
                    Throw New ArgumentException("Layer not found: " & CStr(Index))
                End If
                Return LayerOf(RowList(CInt(Index) - 1))
            End Get
        End Property

        Public Function Add(LayerName As String) As Layer
            Dim oSection As Section = oPage.PageSheet.GetSection(VisSectionIndices.visSectionLayer, True)
            Dim oRow As New Row(oSection, "")
            oSection.colRows.Add(oRow)
            oRow(CInt(VisCellIndices.visLayerName)).SetStored("""" & LayerName.Replace("""", """""") & """")
            oRow(CInt(VisCellIndices.visLayerVisible)).SetStored("1")
            oRow(CInt(VisCellIndices.visLayerPrint)).SetStored("1")
            Return LayerOf(oRow)
        End Function

        Friend Sub Remove(oRow As Row)
            colLayers.Remove(oRow)
            RowList.Remove(oRow)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return RowList.Select(Function(r) LayerOf(r)).ToList.GetEnumerator()
        End Function
    End Class

    Public Class Layer
        Friend ReadOnly oPage As Page
        Friend ReadOnly oRow As Row
        Friend ReadOnly colMembers As New List(Of Shape)

        Friend Sub New(Page As Page, Row As Row)
            oPage = Page
            oRow = Row
        End Sub

        Public Property Name As String
            Get
                Return oRow(0).ResultStr(VisUnitCodes.visNoCast)
            End Get
            Set(value As String)
                oRow(0).Formula = """" & value.Replace("""", """""") & """"
            End Set
        End Property

        Public ReadOnly Property Index As Short
            Get
                Return CShort(oRow.Index + 1)
            End Get
        End Property

        Public ReadOnly Property Page As Page
            Get
                Return oPage
            End Get
        End Property

        ''' <summary>The layer's cell of a column of the page sheet's layer section (VisCellIndices).</summary>
        Public ReadOnly Property CellsC(Column As Short) As Cell
            Get
                Return oRow(CInt(Column))
            End Get
        End Property

        Public Sub Add(SheetObject As Shape, fPresMems As Short)
            If Not colMembers.Contains(SheetObject) Then colMembers.Add(SheetObject)
        End Sub

        Public Sub Remove(SheetObject As Shape, fPresMems As Short)
            colMembers.Remove(SheetObject)
        End Sub

        Public Sub Delete(fDeleteShapes As Short)
            If fDeleteShapes <> 0 Then
                For Each oShape In colMembers.ToList
                    oShape.Delete()
                Next
            End If
            oPage.Layers.Remove(oRow)
        End Sub
    End Class

    Friend Module ItemLookup
        ''' <summary>The collections' Item: by 1-based index, or by one of an object's names (case-insensitive);
        ''' a missing name throws as the host does.</summary>
        Friend Function ByIndexOrName(Of T)(col As List(Of T), Index As Object, names As Func(Of T, String()), strNotFound As String) As T
            If TypeOf Index Is String Then
                For Each o As T In col
                    If names(o).Any(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase)) Then Return o
                Next
                Throw New ArgumentException(strNotFound)
            End If
            Return col(CInt(Index) - 1)
        End Function
    End Module

End Namespace
