' Stand-in for the host (Visio): ShapeSheet cells, rows and sections with formulas, results and unit
' conversion (internal units are inches, as in the host).
Imports System.Globalization

Namespace Microsoft.Office.Interop.Visio

    Public Class Cell
        Private _strFormula As String = "0"
        Friend ReadOnly oRow As Row
        Friend ReadOnly strColumnName As String

        Friend Sub New(Row As Row, strColumn As String)
            oRow = Row
            strColumnName = strColumn
        End Sub

        Public ReadOnly Property Shape As Shape
            Get
                Return oRow.oSection.oShape
            End Get
        End Property

        Public ReadOnly Property Section As Short
            Get
                Return oRow.oSection.Index
            End Get
        End Property

        Public ReadOnly Property Row As Short
            Get
                Return CShort(oRow.oSection.colRows.IndexOf(oRow))
            End Get
        End Property

        Public ReadOnly Property Column As Short
            Get
                Return CShort(Array.IndexOf(Visio.Section.ColumnsOf(Section), strColumnName))
            End Get
        End Property

        ''' <summary>The cell's name as the host writes it: "PinX", "User.Version", "Prop.Data.Label".</summary>
        Public ReadOnly Property Name As String
            Get
                Dim strPrefix As String = Visio.Section.PrefixOf(Section)
                If strPrefix = "" Then Return strColumnName
                Dim strName As String = strPrefix & "." & If(oRow.Name = "", "Row_" & (Row + 1), oRow.Name)
                If Column > 0 Then strName &= "." & strColumnName
                Return strName
            End Get
        End Property

        Public ReadOnly Property LocalName As String
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property ContainingPageID As Integer
            Get
                Dim oPage As Page = Shape.ContainingPage
                If oPage Is Nothing Then Return -1
                Return oPage.ID
            End Get
        End Property

        Public ReadOnly Property Document As Document
            Get
                Return Shape.Document
            End Get
        End Property

        Public ReadOnly Property [Error] As Short
            Get
                Return 0
            End Get
        End Property

        Public Property Formula As String
            Get
                Return _strFormula
            End Get
            Set(value As String)
                _strFormula = If(value Is Nothing OrElse value.Trim = "", "0", value)
                Shape.OnCellChanged(Me)
            End Set
        End Property

        Public Property FormulaU As String
            Get
                Return Formula
            End Get
            Set(value As String)
                Formula = value
            End Set
        End Property

        Public Property FormulaForce As String
            Get
                Return Formula
            End Get
            Set(value As String)
                Formula = value
            End Set
        End Property

        Public Property FormulaForceU As String
            Get
                Return Formula
            End Get
            Set(value As String)
                Formula = value
            End Set
        End Property

        ''' <summary>Value in internal units (inches for lengths).</summary>
        Public Property ResultIU As Double
            Get
                Return Evaluator.ToNumber(Evaluator.Evaluate(_strFormula, Shape))
            End Get
            Set(value As Double)
                Formula = Evaluator.FormatNumber(value)
            End Set
        End Property

        Default Public Property Result(UnitsNameOrCode As Object) As Double
            Get
                Return ResultIU / Evaluator.UnitFactor(UnitsNameOrCode)
            End Get
            Set(value As Double)
                Formula = Evaluator.FormatNumber(value) & Evaluator.UnitSuffix(UnitsNameOrCode)
            End Set
        End Property

        Public Property ResultForce(UnitsNameOrCode As Object) As Double
            Get
                Return Result(UnitsNameOrCode)
            End Get
            Set(value As Double)
                Result(UnitsNameOrCode) = value
            End Set
        End Property

        Public ReadOnly Property ResultInt(UnitsNameOrCode As Object, fRound As Short) As Integer
            Get
                Return CInt(If(fRound = 0, Math.Truncate(Result(UnitsNameOrCode)), Math.Round(Result(UnitsNameOrCode))))
            End Get
        End Property

        ''' <summary>The result as text: strings as they are, numbers in the asked units (visNoCast: in the formula's own unit).</summary>
        Public ReadOnly Property ResultStr(UnitsNameOrCode As Object) As String
            Get
                Dim oValue As Object = Evaluator.Evaluate(_strFormula, Shape)
                If TypeOf oValue Is String Then Return CStr(oValue)
                If TypeOf oValue Is Boolean Then Return If(CBool(oValue), "TRUE", "FALSE")
                Dim intCode As Integer = Evaluator.UnitCode(UnitsNameOrCode)
                If intCode = VisUnitCodes.visNoCast Then intCode = Evaluator.FormulaUnit(_strFormula)
                Return Evaluator.FormatNumber(CDbl(oValue) / Evaluator.UnitFactor(intCode)) & Evaluator.UnitSuffix(intCode)
            End Get
        End Property

        Public ReadOnly Property ResultStrU(UnitsNameOrCode As Object) As String
            Get
                Return ResultStr(UnitsNameOrCode)
            End Get
        End Property

        ''' <summary>The plain formula text without firing a change (used when loading).</summary>
        Friend Sub SetStored(strFormula As String)
            _strFormula = strFormula
        End Sub
    End Class

    Public Class Row
        Implements IEnumerable
        Friend ReadOnly oSection As Section
        Public Property Name As String
        Friend ReadOnly colCells As New Dictionary(Of String, Cell)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(Section As Section, strName As String)
            oSection = Section
            Name = strName
        End Sub

        ''' <summary>The cell of a column, by index or name; created with its default formula on first use.</summary>
        Default Public ReadOnly Property CellU(Column As Object) As Cell
            Get
                Dim strColumn As String
                If TypeOf Column Is String Then
                    strColumn = CStr(Column)
                Else
                    Dim arrCols As String() = Section.ColumnsOf(oSection.Index)
                    If CInt(Column) < 0 OrElse CInt(Column) >= arrCols.Length Then Throw New ArgumentException("No such cell.")
                    strColumn = arrCols(CInt(Column))
                End If
                Dim oCell As Cell = Nothing
                If Not colCells.TryGetValue(strColumn, oCell) Then
                    oCell = New Cell(Me, strColumn)
                    colCells.Add(strColumn, oCell)
                End If
                Return oCell
            End Get
        End Property

        Public ReadOnly Property Cell(Column As Object) As Cell
            Get
                Return CellU(Column)
            End Get
        End Property

        Public ReadOnly Property Count As Short
            Get
                Return CShort(Section.ColumnsOf(oSection.Index).Length)
            End Get
        End Property

        Public ReadOnly Property Index As Short
            Get
                Return CShort(oSection.colRows.IndexOf(Me))
            End Get
        End Property

        Public ReadOnly Property NameU As String
            Get
                Return Name
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim colList As New List(Of Cell)
            For i As Integer = 0 To Count - 1
                colList.Add(CellU(i))
            Next
            Return colList.GetEnumerator()
        End Function
    End Class

    Public Class Section
        Implements IEnumerable
        Friend ReadOnly oShape As Shape
        Friend ReadOnly Index As Short
        Friend ReadOnly colRows As New List(Of Row)

        Friend Sub New(Shape As Shape, intIndex As Short)
            oShape = Shape
            Index = intIndex
        End Sub

        Default Public ReadOnly Property Row(Index As Short) As Row
            Get
                Return colRows(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Short
            Get
                Return CShort(colRows.Count)
            End Get
        End Property

        Friend Function FindRow(strName As String) As Row
            For Each oRow In colRows
                If String.Equals(oRow.Name, strName, StringComparison.OrdinalIgnoreCase) Then Return oRow
            Next
            ' Unnamed rows answer to Row_N (1-based), as in the host.
            If strName.StartsWith("Row_", StringComparison.OrdinalIgnoreCase) Then
                Dim intNo As Integer
                If Integer.TryParse(strName.Substring(4), intNo) AndAlso intNo >= 1 AndAlso intNo <= colRows.Count Then Return colRows(intNo - 1)
            End If
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return colRows.GetEnumerator()
        End Function

        ''' <summary>Name prefix of a section in cell names ("" for the singleton cells).</summary>
        Friend Shared Function PrefixOf(intSection As Short) As String
            Select Case intSection
                Case VisSectionIndices.visSectionUser : Return "User"
                Case VisSectionIndices.visSectionProp : Return "Prop"
                Case VisSectionIndices.visSectionAction : Return "Actions"
                Case VisSectionIndices.visSectionLayer : Return "Layers"
                Case VisSectionIndices.visSectionScratch : Return "Scratch"
                Case VisSectionIndices.visSectionConnectionPts : Return "Connections"
                Case VisSectionIndices.visSectionControls : Return "Controls"
                Case VisSectionIndices.visSectionHyperlink : Return "Hyperlink"
                Case Else : Return ""
            End Select
        End Function

        Friend Shared Function SectionOf(strPrefix As String) As Short
            For Each intSection As Short In New Short() {242, 243, 240, 241, 6, 7, 9, 244}
                If String.Equals(PrefixOf(intSection), strPrefix, StringComparison.OrdinalIgnoreCase) Then Return intSection
            Next
            Return -1
        End Function

        ''' <summary>Column names of a section's rows, index = column number.</summary>
        Friend Shared Function ColumnsOf(intSection As Short) As String()
            Select Case intSection
                Case VisSectionIndices.visSectionUser : Return {"Value", "Prompt"}
                Case VisSectionIndices.visSectionProp : Return {"Value", "Prompt", "Label", "Format", "SortKey", "Type", "Invisible", "Verify"}
                Case VisSectionIndices.visSectionAction : Return {"Action", "Menu", "Help", "Checked", "Disabled"}
                Case VisSectionIndices.visSectionLayer : Return {"Name", "Name1", "Color", "Status", "Visible", "Print", "Active", "Lock", "Snap", "Glue"}
                Case Else : Return {"X", "Y", "A", "B", "C", "D"}
            End Select
        End Function
    End Class

    ''' <summary>A small formula evaluator: numbers with units, strings, TRUE/FALSE, + - * /, cell references and GUARD.</summary>
    Friend Module Evaluator

        Friend Function UnitCode(UnitsNameOrCode As Object) As Integer
            If UnitsNameOrCode Is Nothing Then Return VisUnitCodes.visInches
            If TypeOf UnitsNameOrCode Is String Then
                Select Case CStr(UnitsNameOrCode).Trim.ToLowerInvariant
                    Case "mm" : Return VisUnitCodes.visMillimeters
                    Case "cm" : Return VisUnitCodes.visCentimeters
                    Case "m" : Return VisUnitCodes.visMeters
                    Case "pt" : Return VisUnitCodes.visPoints
                    Case "", "in", "inch", """", "in." : Return VisUnitCodes.visInches
                    Case Else : Return VisUnitCodes.visNumber
                End Select
            End If
            Return CInt(UnitsNameOrCode)
        End Function

        ''' <summary>Internal units (inches) per unit of the code.</summary>
        Friend Function UnitFactor(UnitsNameOrCode As Object) As Double
            Select Case UnitCode(UnitsNameOrCode)
                Case VisUnitCodes.visMillimeters : Return 1 / 25.4
                Case VisUnitCodes.visCentimeters : Return 1 / 2.54
                Case VisUnitCodes.visMeters : Return 1 / 0.0254
                Case VisUnitCodes.visPoints : Return 1 / 72
                Case Else : Return 1
            End Select
        End Function

        Friend Function UnitSuffix(UnitsNameOrCode As Object) As String
            Select Case UnitCode(UnitsNameOrCode)
                Case VisUnitCodes.visMillimeters : Return " mm"
                Case VisUnitCodes.visCentimeters : Return " cm"
                Case VisUnitCodes.visMeters : Return " m"
                Case VisUnitCodes.visPoints : Return " pt"
                Case VisUnitCodes.visInches, VisUnitCodes.visDrawingUnits, VisUnitCodes.visPageUnits : Return " in"
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>The unit a plain formula such as "25 mm" is written in (visNumber when it has none).</summary>
        Friend Function FormulaUnit(strFormula As String) As Integer
            Dim m = System.Text.RegularExpressions.Regex.Match(strFormula.Trim, "^-?[0-9.]+\s*(mm|cm|m|pt|in|"")$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If m.Success Then Return UnitCode(m.Groups(1).Value)
            Return VisUnitCodes.visNumber
        End Function

        Friend Function FormatNumber(dblValue As Double) As String
            Return Math.Round(dblValue, 10).ToString("0.##########", CultureInfo.InvariantCulture)
        End Function

        Friend Function ToNumber(oValue As Object) As Double
            If TypeOf oValue Is Double Then Return CDbl(oValue)
            If TypeOf oValue Is Boolean Then Return If(CBool(oValue), 1, 0)
            Dim dbl As Double
            If Double.TryParse(CStr(oValue), NumberStyles.Float, CultureInfo.InvariantCulture, dbl) Then Return dbl
            Return 0
        End Function

        Friend Function Evaluate(strFormula As String, oShape As Shape) As Object
            Dim intPos As Integer = 0
            Try
                Dim oResult As Object = ParseSum(strFormula, intPos, oShape, 0)
                SkipBlanks(strFormula, intPos)
                If intPos < strFormula.Length Then Return strFormula
                Return oResult
            Catch ex As Exception
                ' A formula the stand-in does not understand counts as its text.
                Return strFormula
            End Try
        End Function

        Private Sub SkipBlanks(s As String, ByRef i As Integer)
            While i < s.Length AndAlso Char.IsWhiteSpace(s(i))
                i += 1
            End While
        End Sub

        Private Function ParseSum(s As String, ByRef i As Integer, oShape As Shape, intDepth As Integer) As Object
            Dim oLeft As Object = ParseProduct(s, i, oShape, intDepth)
            Do
                SkipBlanks(s, i)
                If i >= s.Length OrElse (s(i) <> "+"c AndAlso s(i) <> "-"c AndAlso s(i) <> "&"c) Then Return oLeft
                Dim c As Char = s(i)
                i += 1
                Dim oRight As Object = ParseProduct(s, i, oShape, intDepth)
                If c = "&"c Then
                    oLeft = CStr(oLeft) & CStr(oRight)
                ElseIf c = "+"c Then
                    oLeft = ToNumber(oLeft) + ToNumber(oRight)
                Else
                    oLeft = ToNumber(oLeft) - ToNumber(oRight)
                End If
            Loop
        End Function

        Private Function ParseProduct(s As String, ByRef i As Integer, oShape As Shape, intDepth As Integer) As Object
            Dim oLeft As Object = ParseAtom(s, i, oShape, intDepth)
            Do
                SkipBlanks(s, i)
                If i >= s.Length OrElse (s(i) <> "*"c AndAlso s(i) <> "/"c) Then Return oLeft
                Dim c As Char = s(i)
                i += 1
                Dim dblRight As Double = ToNumber(ParseAtom(s, i, oShape, intDepth))
                oLeft = If(c = "*"c, ToNumber(oLeft) * dblRight, ToNumber(oLeft) / dblRight)
            Loop
        End Function

        Private Function ParseAtom(s As String, ByRef i As Integer, oShape As Shape, intDepth As Integer) As Object
            SkipBlanks(s, i)
            If i >= s.Length Then Throw New FormatException()
            Dim c As Char = s(i)
            If c = "-"c Then
                i += 1
                Return -ToNumber(ParseAtom(s, i, oShape, intDepth))
            ElseIf c = "("c Then
                i += 1
                Dim o As Object = ParseSum(s, i, oShape, intDepth)
                SkipBlanks(s, i)
                If i >= s.Length OrElse s(i) <> ")"c Then Throw New FormatException()
                i += 1
                Return o
            ElseIf c = """"c Then
                Dim sb As New System.Text.StringBuilder
                i += 1
                Do
                    If i >= s.Length Then Throw New FormatException()
                    If s(i) = """"c Then
                        If i + 1 < s.Length AndAlso s(i + 1) = """"c Then
                            sb.Append(""""c)
                            i += 2
                        Else
                            i += 1
                            Exit Do
                        End If
                    Else
                        sb.Append(s(i))
                        i += 1
                    End If
                Loop
                Return sb.ToString
            ElseIf Char.IsDigit(c) OrElse c = "."c Then
                Dim intStart As Integer = i
                While i < s.Length AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c OrElse
                      ((s(i) = "E"c OrElse s(i) = "e"c) AndAlso i + 1 < s.Length AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c)))
                    i += If((s(i) = "E"c OrElse s(i) = "e"c), 2, 1)
                End While
                Dim dbl As Double = Double.Parse(s.Substring(intStart, i - intStart), CultureInfo.InvariantCulture)
                SkipBlanks(s, i)
                Dim m = System.Text.RegularExpressions.Regex.Match(s.Substring(i), "^(mm|cm|in|pt|m|""|%)(?![A-Za-z])", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If m.Success Then
                    i += m.Length
                    If m.Value = "%" Then Return dbl / 100
                    Return dbl * UnitFactor(m.Value)
                End If
                Return dbl
            ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                Dim intStart As Integer = i
                While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c OrElse s(i) = "."c)
                    i += 1
                End While
                Dim strName As String = s.Substring(intStart, i - intStart)
                SkipBlanks(s, i)
                If i < s.Length AndAlso s(i) = "("c Then
                    ' GUARD keeps its argument; other functions are not computed by the stand-in.
                    If Not String.Equals(strName, "GUARD", StringComparison.OrdinalIgnoreCase) Then Throw New FormatException()
                    i += 1
                    Dim o As Object = ParseSum(s, i, oShape, intDepth)
                    SkipBlanks(s, i)
                    If i >= s.Length OrElse s(i) <> ")"c Then Throw New FormatException()
                    i += 1
                    Return o
                End If
                If String.Equals(strName, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return True
                If String.Equals(strName, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return False
                If oShape Is Nothing OrElse intDepth > 20 OrElse Not oShape.CellExists(strName, 0) Then Throw New FormatException()
                Dim oCell As Cell = oShape.Cells(strName)
                Return Evaluate1(oCell, intDepth + 1)
            End If
            Throw New FormatException()
        End Function

        Private Function Evaluate1(oCell As Cell, intDepth As Integer) As Object
            Dim intPos As Integer = 0
            Return ParseSum(oCell.Formula, intPos, oCell.Shape, intDepth)
        End Function

    End Module

End Namespace
