' Stand-in for Excel's Range, Font and Interior: cells of a ClosedXML worksheet, with values, fonts, fill, wrapping,
' row groups, and the active cell and selection of their workbook.
Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly XL As IXLRange
        Private ReadOnly _book As Workbook

        Friend Sub New(oBook As Workbook, oRange As IXLRange)
            _book = oBook
            XL = oRange
        End Sub

        Friend ReadOnly Property Book As Workbook
            Get
                Return _book
            End Get
        End Property

        ''' <summary>Changes the cells' style; the workbook then holds unsaved changes.</summary>
        Friend Sub SetStyle(oChange As Action(Of IXLStyle))
            oChange(XL.Style)
            _book.Saved = False
        End Sub

        ''' <summary>The value of the first cell: Nothing when empty, a Double for a number. Text that reads as a
        ''' number is stored as one, as typing it would.</summary>
        Public Property Value As Object
            Get
                Dim oValue As XLCellValue = XL.FirstCell().Value
                If oValue.IsBlank Then Return Nothing
                If oValue.IsNumber Then Return oValue.GetNumber()
                If oValue.IsBoolean Then Return oValue.GetBoolean()
                If oValue.IsDateTime Then Return oValue.GetDateTime()
                Return oValue.ToString()
            End Get
            Set(value As Object)
                Dim dblNumber As Double
                If value Is Nothing Then
                    XL.Value = Blank.Value
                ElseIf TypeOf value Is String AndAlso Double.TryParse(CStr(value), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, dblNumber) AndAlso Not Double.IsNaN(dblNumber) AndAlso Not Double.IsInfinity(dblNumber) Then
                    XL.Value = dblNumber
                Else
                    XL.Value = XLCellValue.FromObject(value)
                End If
                _book.Saved = False
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return XL.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return XL.RangeAddress.FirstAddress.ColumnNumber
            End Get
        End Property

        ''' <summary>The range moved by the given rows and columns; past the sheet's edge is an error.</summary>
        Public Function Offset(Optional RowOffset As Object = 0, Optional ColumnOffset As Object = 0) As Range
            Dim oFirst As IXLAddress = XL.RangeAddress.FirstAddress
            Dim oLast As IXLAddress = XL.RangeAddress.LastAddress
            Dim intRows As Integer = CInt(RowOffset), intCols As Integer = CInt(ColumnOffset)
            Return New Range(_book, XL.Worksheet.Range(oFirst.RowNumber + intRows, oFirst.ColumnNumber + intCols,
                                                       oLast.RowNumber + intRows, oLast.ColumnNumber + intCols))
        End Function

        ''' <summary>The cell at row and column (number or letters) counted from this range's top left cell.</summary>
        Public Function Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Dim oFirst As IXLAddress = XL.RangeAddress.FirstAddress
            Dim intColumn As Integer
            If TypeOf ColumnIndex Is String Then
                intColumn = XLHelper.GetColumnNumberFromLetter(CStr(ColumnIndex))
            Else
                intColumn = If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex))
            End If
            Return New Range(_book, XL.Worksheet.Cell(oFirst.RowNumber + CInt(RowIndex) - 1, oFirst.ColumnNumber + intColumn - 1).AsRange())
        End Function

        ''' <summary>Selects the range; its top left cell becomes the active cell.</summary>
        Public Sub [Select]()
            _book.Selection = Me
            _book.ActiveCell = New Range(_book, XL.FirstCell().AsRange())
        End Sub

        ''' <summary>Makes the range's first cell active; the selection stays when it holds that cell.</summary>
        Public Sub Activate()
            Dim oCell As New Range(_book, XL.FirstCell().AsRange())
            If Not _book.Selection.XL.Contains(oCell.XL) Then _book.Selection = oCell
            _book.ActiveCell = oCell
        End Sub

        ''' <summary>The absolute address, such as "$B$7" or "$A$1:$C$3".</summary>
        Public Function Address() As String
            Dim strFirst As String = XL.RangeAddress.FirstAddress.ToStringFixed()
            If XL.RangeAddress.FirstAddress.Equals(XL.RangeAddress.LastAddress) Then Return strFirst
            Return strFirst & ":" & XL.RangeAddress.LastAddress.ToStringFixed()
        End Function

        ''' <summary>The rows of the range, as a range.</summary>
        Public ReadOnly Property Rows As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Makes the range's rows one outline group.</summary>
        Public Sub Group()
            XL.Worksheet.Rows(XL.RangeAddress.FirstAddress.RowNumber, XL.RangeAddress.LastAddress.RowNumber).Group()
            _book.Saved = False
        End Sub

        Public WriteOnly Property WrapText As Object
            Set(value As Object)
                SetStyle(Sub(st) st.Alignment.WrapText = CBool(value))
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly _range As Range

        Friend Sub New(oRange As Range)
            _range = oRange
        End Sub

        Public WriteOnly Property Bold As Object
            Set(value As Object)
                _range.SetStyle(Sub(st) st.Font.Bold = CBool(value))
            End Set
        End Property

        Public WriteOnly Property Italic As Object
            Set(value As Object)
                _range.SetStyle(Sub(st) st.Font.Italic = CBool(value))
            End Set
        End Property

        ''' <summary>The size in points; text such as "12" is read as a number.</summary>
        Public WriteOnly Property Size As Object
            Set(value As Object)
                _range.SetStyle(Sub(st) st.Font.FontSize = CDbl(value))
            End Set
        End Property

        ''' <summary>Sets the colour by its index in the workbook's palette.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                Dim oColor As XLColor = If(CInt(value) = XlColorIndexAutomatic, XLColor.FromTheme(XLThemeColor.Text1), _range.Book.PaletteColor(CInt(value)))
                _range.SetStyle(Sub(st) st.Font.FontColor = oColor)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _range As Range

        Friend Sub New(oRange As Range)
            _range = oRange
        End Sub

        ''' <summary>Sets the fill colour by its index in the workbook's palette; xlColorIndexNone and
        ''' xlColorIndexAutomatic clear the fill.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                Dim intIndex As Integer = CInt(value)
                Dim oColor As XLColor = If(intIndex = XlColorIndexNone OrElse intIndex = XlColorIndexAutomatic, XLColor.NoColor, _range.Book.PaletteColor(intIndex))
                _range.SetStyle(Sub(st) st.Fill.BackgroundColor = oColor)
            End Set
        End Property
    End Class

End Namespace

Namespace Microsoft.Office.Interop.Excel
    Friend Module XlColorIndex
        ''' <summary>Excel's colour index values for the automatic colour and for no colour.</summary>
        Friend Const XlColorIndexAutomatic As Integer = -4105
        Friend Const XlColorIndexNone As Integer = -4142
    End Module
End Namespace
