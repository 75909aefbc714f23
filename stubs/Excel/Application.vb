' Stand-in for Excel's Application, Workbooks and Workbook: a plain spreadsheet host with no window. Workbooks are
' real .xlsx packages held by ClosedXML; a template (.xlt) is read as an .xlsx package. Making the application
' visible saves every workbook to the temp folder and prints where, so that a person can open it.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private ReadOnly _workbooks As New Workbooks()
        Private _visible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return _workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Return ActiveWorkbook.ActiveCell
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Return ActiveWorkbook.Selection
            End Get
        End Property

        ''' <summary>All cells of the active sheet.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(ActiveWorkbook, ActiveWorkbook.Sheet.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber))
            End Get
        End Property

        ''' <summary>A range by address ("B5", "A1:C3") or spanning two corners (address or Range).</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Dim oBook As Workbook = ActiveWorkbook
            Dim rng1 As IXLRangeAddress = oBook.ToXL(Cell1).RangeAddress
            If Cell2 Is Nothing Then Return New Range(oBook, oBook.ToXL(Cell1))
            Dim rng2 As IXLRangeAddress = oBook.ToXL(Cell2).RangeAddress
            Return New Range(oBook, oBook.Sheet.Range(
                Math.Min(rng1.FirstAddress.RowNumber, rng2.FirstAddress.RowNumber),
                Math.Min(rng1.FirstAddress.ColumnNumber, rng2.FirstAddress.ColumnNumber),
                Math.Max(rng1.LastAddress.RowNumber, rng2.LastAddress.RowNumber),
                Math.Max(rng1.LastAddress.ColumnNumber, rng2.LastAddress.ColumnNumber)))
        End Function

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then
                    For Each oBook As Workbook In _workbooks.Items
                        oBook.Show()
                    Next
                End If
            End Set
        End Property

        ''' <summary>Ends the host: open workbooks are dropped unsaved.</summary>
        Public Sub Quit()
            _workbooks.Items.Clear()
            _workbooks.Active = Nothing
        End Sub
    End Class

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)
        Friend Active As Workbook

        ''' <summary>A new workbook, a copy of the template file when one is named.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim strTemplate As String = If(Template Is Nothing, "", CStr(Template))
            Dim oBook As Workbook
            If strTemplate = "" Then
                oBook = New Workbook(Me, New XLWorkbook(), "Book")
            Else
                ' Read into memory (the package keeps its source stream until it is saved elsewhere); a template
                ' package becomes a workbook package, as a workbook made from a template is one.
                Dim oStream As New MemoryStream()
                Dim bytFile As Byte() = File.ReadAllBytes(strTemplate)
                oStream.Write(bytFile, 0, bytFile.Length)
                Using oPackage As SpreadsheetDocument = SpreadsheetDocument.Open(oStream, True)
                    If oPackage.DocumentType <> SpreadsheetDocumentType.Workbook Then oPackage.ChangeDocumentType(SpreadsheetDocumentType.Workbook)
                End Using
                oStream.Position = 0
                oBook = New Workbook(Me, New XLWorkbook(oStream), Path.GetFileNameWithoutExtension(strTemplate))
            End If
            Items.Add(oBook)
            Active = oBook
            Return oBook
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Book As XLWorkbook
        Private ReadOnly _owner As Workbooks
        Private ReadOnly _baseName As String
        Private _filePath As String = ""
        Private ReadOnly _palette As New Dictionary(Of Integer, XLColor)
        Friend ActiveCell As Range
        Friend Selection As Range
        Public Property Saved As Boolean = True

        Friend Sub New(oOwner As Workbooks, oBook As XLWorkbook, strBaseName As String)
            _owner = oOwner
            Book = oBook
            _baseName = strBaseName
            If Book.Worksheets.Count = 0 Then Book.AddWorksheet("Sheet1")
            Dim oSheet As IXLWorksheet = If(Book.Worksheets.FirstOrDefault(Function(s) s.TabActive), Book.Worksheet(1))
            Dim oCell As IXLCell = If(oSheet.ActiveCell, oSheet.Cell(1, 1))
            ActiveCell = New Range(Me, oCell.AsRange())
            Selection = ActiveCell
        End Sub

        ''' <summary>The active sheet: the one holding the active cell.</summary>
        Friend ReadOnly Property Sheet As IXLWorksheet
            Get
                Return ActiveCell.XL.Worksheet
            End Get
        End Property

        ''' <summary>Makes this the active workbook of its application.</summary>
        Public Sub Activate()
            _owner.Active = Me
        End Sub

        ''' <summary>The colour palette: Colors(i) is the colour of ColorIndex i (1 to 56), as an Excel colour
        ''' value (red + green * 256 + blue * 65536; higher bits are ignored).</summary>
        Public WriteOnly Property Colors(Optional Index As Object = Nothing) As Object
            Set(value As Object)
                Dim intIndex As Integer = CInt(Index)
                If intIndex < 1 OrElse intIndex > 56 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                Dim lngValue As Long = CLng(value) And &HFFFFFF
                _palette(intIndex) = XLColor.FromArgb(CInt(lngValue And &HFF), CInt((lngValue >> 8) And &HFF), CInt((lngValue >> 16) And &HFF))
                Saved = False
            End Set
        End Property

        ''' <summary>The colour of a ColorIndex: the workbook's own palette entry, else the standard palette.</summary>
        Friend Function PaletteColor(intIndex As Integer) As XLColor
            If _palette.ContainsKey(intIndex) Then Return _palette(intIndex)
            If intIndex < 1 OrElse intIndex > 56 Then Throw New ArgumentOutOfRangeException("ColorIndex")
            Return XLColor.FromIndex(intIndex + 7)
        End Function

        ''' <summary>A range of the active sheet from an address text or a Range.</summary>
        Friend Function ToXL(oCell As Object) As IXLRange
            If TypeOf oCell Is Range Then Return CType(oCell, Range).XL
            Return Sheet.Range(CStr(oCell).Replace("$", ""))
        End Function

        ''' <summary>Shows the workbook: saves it to the temp folder (the same file each time) and says where.</summary>
        Friend Sub Show()
            If _filePath = "" Then
                Dim intNo As Integer = 1
                Do
                    _filePath = Path.Combine(Path.GetTempPath(), _baseName & intNo & ".xlsx")
                    intNo += 1
                Loop While File.Exists(_filePath)
            End If
            Book.SaveAs(_filePath)
            Saved = True
            Console.WriteLine("Excel stand-in: workbook saved to " & _filePath)
        End Sub
    End Class

End Namespace
