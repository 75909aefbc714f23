' Report output items are turned into calls on a Word or Excel automation object, one item at a
' time through HandleCommands. The root class gives empty defaults. Two abstract subclasses, one
' spreadsheet-style and one text-processing, test each item's runtime type and pass its fields
' through small Handle_ helpers to primitives such as TypeText, GotoCell, NewLine or PageBreak.
' The Excel and Word classes implement those primitives against the application and document they
' create in their constructors. The write position lives in the Office application itself (the
' active cell or the selection), so items must arrive in output order. In import mode the
' spreadsheet path reads the active cell back into field and row-column items instead of writing
' them.
Option Compare Text
Option Explicit On

Imports Microsoft.Office.Interop


''' <summary>
''' Root of the output-target hierarchy. Every overridable member does nothing or returns empty
''' text, so a target overrides only the primitives it supports, and items that need other
''' primitives produce no output.
''' </summary>
Friend MustInherit Class clsOutputApplication

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Both intermediate classes replace this with a type-based dispatch. This base version handles
    ''' no item and only shows a fixed message box.
    ''' </summary>
    Friend Overridable Sub HandleCommands(ByRef oOutputItem As clsOutputItems.clsOutputItem)
        MessageBox.Show("HandleCommand_Standard")
    End Sub
    ''' <summary>
    ''' Both accessors are empty: the getter returns False, the Boolean default, and the setter
    ''' ignores the value unless a subclass overrides them.
    ''' </summary>
    Friend Overridable Property Visible() As Boolean
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Friend Overridable Sub Quit()

    End Sub
    Friend Overridable Sub UpdateAutoFields()

    End Sub
    ''' <summary>
    ''' The dispatchers report unknown or unhandled items through ErrorMsg. The default discards the
    ''' text. The Excel target keeps that behaviour, while the Word target writes the text into the
    ''' document.
    ''' </summary>
    Friend Overridable Sub ErrorMsg(ByVal strMessage As String)

    End Sub
    Friend Overridable Sub TypeText(ByVal strValue As String)

    End Sub
    Friend Overridable Sub PageBreak()

    End Sub
    Friend Overridable Sub Tabulator()

    End Sub
    Friend Overridable Sub Format(ByVal strFormat As String)

    End Sub
    Friend Overridable Sub AddColor(ByVal Index As Integer, ByVal color As Object)
    End Sub

    ''' <summary>
    ''' In the Word target the Short position and size arguments are read as millimetres and
    ''' converted to points there.
    ''' </summary>
    Friend Overridable Sub Thumbnail(ByVal strPicturePath As String, ByVal sotLeft As Short, ByVal sotTop As Short, ByVal sotWidth As Short, ByVal sotHeigt As Short, ByVal sngScale As Single)
        'Do Nothing
    End Sub
    ''' <summary>
    ''' In import mode the spreadsheet dispatcher stores this value into the item, so this default
    ''' puts an empty string there.
    ''' </summary>
    Friend Overridable Function GetText() As String
        Return ""
    End Function

    ''' <summary>
    ''' Spreadsheet-style targets: position is changed by cell name, column, row or relative offset,
    ''' and each formatting primitive receives one style attribute at a time.
    ''' </summary>
    Friend MustInherit Class clsSpreadSheetApp
        Inherits clsOutputApplication

        ''' <summary>
        ''' FIFO of clsGroupPoint objects for open group begins. The Excel NewGroupPoint enqueues on
        ''' a begin and rotates and dequeues on an end, so the queue persists across items for the
        ''' life of the target.
        ''' </summary>
        Friend colGroupPointQueue As New System.Collections.Queue
        ''' <summary>
        ''' Once NewGroupPoint sets this after a failure, every later begin or end point is ignored.
        ''' Nothing in this class resets it.
        ''' </summary>
        Friend blnGroupPointError As Boolean = False


        Protected Sub New()

        End Sub


        ''' <summary>
        ''' The Excel target implements these navigation primitives by moving the active cell.
        ''' TypeText and the format primitives then act at that new position.
        ''' </summary>
        Friend MustOverride Sub GotoCell(ByVal strCellName As String)
        Friend MustOverride Sub GotoColumn(ByVal strCellName As String)
        Friend MustOverride Sub GotoRow(ByVal intRowNo As Integer)
        Friend MustOverride Sub RowOffset(Optional ByVal intNumber As Integer = 1)
        Friend MustOverride Sub ColumnOffset(Optional ByVal intNumber As Integer = 1)
        Friend MustOverride Sub Format_Bold(ByVal blnValue As Boolean)
        Friend MustOverride Sub Format_Italic(ByVal blnValue As Boolean)
        Friend MustOverride Sub Format_Size(ByVal strSize As String)
        Friend MustOverride Sub Format_Color(ByVal intColorIndex As Integer)
        Friend MustOverride Sub Format_BackColor(ByVal intColorIndex As Integer)
        Friend MustOverride Sub Format_WrapText(ByVal blnValue As Boolean)
        ''' <summary>
        ''' Called only from the group handlers, with the item's "offset" attribute as a row offset
        ''' from the active cell.
        ''' </summary>
        Friend MustOverride Sub NewGroupPoint(ByVal strPointType As enmGroupPointType, Optional ByVal intOffset As Integer = 0)


        Friend Overrides Sub AddColor(ByVal Index As Integer, ByVal color As Object)
        End Sub

        ''' <summary>
        ''' Returns empty text unless a concrete target overrides it. clsExcelWB does, returning the
        ''' active cell's value.
        ''' </summary>
        Friend Overrides Function GetText() As String
            Return ""
        End Function

        ''' <summary>
        ''' Select Case True runs only the first Case whose TypeOf test matches. An item type that
        ''' derives from another listed type must therefore come before it, or the earlier case
        ''' would take it.
        ''' </summary>
        Friend Overrides Sub HandleCommands(ByRef oOutputItem As clsOutputItems.clsOutputItem)
            Select Case True


                ' Page breaks produce nothing in a spreadsheet. This empty case keeps them out of
                ' Case Else, which would report them as invalid.
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsPageBreak
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldField
                    Dim oItem As clsOutputItems.clsFieldField
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldField)
                    ' In import mode the flow is reversed: nothing is written, and the active
                    ' cell's current value is stored in strImportValue. For example, a cell
                    ' holding 42 leaves strImportValue = "42".
                    If (oOutputItem._oReport.blnProceedAsImport = False) Then
                        Dim strText As String = oItem.strTextValue
                        TypeText(strText)
                    Else
                        oItem.strImportValue = GetText()
                    End If

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldText
                    Dim oItem As clsOutputItems.clsFieldText
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldText)
                    Dim strText As String
                    strText = oItem.strTextAttribut
                    TypeText(strText)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsGotoCell
                    Dim oItem As clsOutputItems.clsFieldCommand.clsGotoCell
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsGotoCell)
                    Me.Handle_GotoCell(oItem)
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsGotoColumn
                    Dim oItem As clsOutputItems.clsFieldCommand.clsGotoColumn
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsGotoColumn)
                    Me.Handle_GotoColumn(oItem)
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsGotoRow
                    Dim oItem As clsOutputItems.clsFieldCommand.clsGotoRow
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsGotoRow)
                    Me.Handle_GotoRow(oItem)
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsRowOffset
                    Dim oItem As clsOutputItems.clsFieldCommand.clsRowOffset
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsRowOffset)
                    Me.Handle_RowOffset(oItem)
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsColumnOffset
                    Dim oItem As clsOutputItems.clsFieldCommand.clsColumnOffset
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsColumnOffset)
                    Me.Handle_ColumnOffset(oItem)
                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsStyle
                    Dim oItem As clsOutputItems.clsFieldCommand.clsStyle
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsStyle)
                    Me.Handle_Style(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsGroupBegin
                    Dim oItem As clsOutputItems.clsFieldCommand.clsGroupBegin
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsGroupBegin)
                    Me.Handle_GroupBegin(oItem)
                    ' Handle_GroupBegin does not reassign oItem, so this writes the same reference
                    ' back to the caller's variable.
                    oOutputItem = oItem

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsGroupEnd
                    Dim oItem As clsOutputItems.clsFieldCommand.clsGroupEnd
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsGroupEnd)
                    Me.Handle_GroupEnd(oItem)
                    oOutputItem = oItem

                Case TypeOf oOutputItem Is clsOutputItems.clsRowColumn
                    ' Row-column items follow the same import rule as fields: write their text
                    ' normally, or read the active cell into strImportValue when the report runs
                    ' as an import.
                    If oOutputItem._oReport.blnProceedAsImport = False Then
                        Dim oItem As clsOutputItems.clsRowColumn
                        oItem = CType(oOutputItem, clsOutputItems.clsRowColumn)
                        Me.Handle_RowColumn(oItem)
                    Else
                        CType(oOutputItem, clsOutputItems.clsRowColumn).strImportValue = GetText()
                    End If


                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsUnknown
                    ' Only the raw unknown value is passed, without the "Invalid Command: " prefix
                    ' that the text-processing dispatcher adds.
                    ErrorMsg(CType(oOutputItem, clsOutputItems.clsFieldCommand.clsUnknown).strUnknownValue)
                Case Else
                    ' Any other item type gets a fixed text. clsExcelWB's ErrorMsg discards it, so
                    ' in Excel such items leave no trace.
                    ErrorMsg("Invalid Command: ")
            End Select
        End Sub
        ''' <summary>
        ''' Each Handle_ helper copies one field from the command item and passes it to the matching
        ''' primitive. None of them reassigns its ByRef parameter.
        ''' </summary>
        Private Sub Handle_GotoCell(ByRef oItem As clsOutputItems.clsFieldCommand.clsGotoCell)
            Dim strCellName As String = oItem.strCell
            GotoCell(strCellName)
        End Sub
        Private Sub Handle_GotoColumn(ByRef oItem As clsOutputItems.clsFieldCommand.clsGotoColumn)
            Dim strColumnName As String = oItem.strColumn
            GotoColumn(strColumnName)
        End Sub
        Private Sub Handle_GotoRow(ByRef oItem As clsOutputItems.clsFieldCommand.clsGotoRow)
            Dim intRowNo As Integer = oItem.intRow
            GotoRow(intRowNo)
        End Sub
        Private Sub Handle_RowOffset(ByRef oItem As clsOutputItems.clsFieldCommand.clsRowOffset)
            Dim intCount As Integer = oItem.intCount
            RowOffset(intCount)
        End Sub
        Private Sub Handle_ColumnOffset(ByRef oItem As clsOutputItems.clsFieldCommand.clsColumnOffset)
            Dim intCount As Integer = oItem.intCount
            ColumnOffset(intCount)
        End Sub
        ''' <summary>
        ''' Each attribute is applied only if the item contains it, in this order: wrap text, bold,
        ''' italic, size, font colour, back colour. An empty size is skipped, and a colour index of
        ''' 0 is skipped, so 0 cannot set a colour. The first exception stops the rest: if bold
        ''' throws, italic, size and colours are not applied, but wrap text already was.
        ''' </summary>
        Private Sub Handle_Style(ByRef oItem As clsOutputItems.clsFieldCommand.clsStyle)
            Try
                If oItem.blnContainsAttrib("wraptext") Then Format_WrapText(oItem.blnAttribValue("wraptext"))
                If oItem.blnContainsAttrib("bold") Then Format_Bold(oItem.blnAttribValue("bold"))
                If oItem.blnContainsAttrib("italic") Then Format_Italic(oItem.blnAttribValue("italic"))
                If oItem.blnContainsAttrib("size") AndAlso oItem.strAttribValue("size") <> "" Then Format_Size(oItem.strAttribValue("size"))
                If oItem.blnContainsAttrib("colorindex") AndAlso oItem.intAttribValue("colorindex") <> 0 Then Format_Color(oItem.intAttribValue("colorindex"))
                If oItem.blnContainsAttrib("backcolorindex") AndAlso oItem.intAttribValue("backcolorindex") <> 0 Then Format_BackColor(oItem.intAttribValue("backcolorindex"))
            Catch excpt As Exception
                MessageBox.Show("Error in report style attributes!" & Environment.NewLine & excpt.Message)
            End Try
        End Sub
        Private Sub Handle_RowColumn(ByRef oItem As clsOutputItems.clsRowColumn)
            Dim strText As String
            strText = oItem.strTextValue
            TypeText(strText)
        End Sub

        Private Sub Handle_GroupBegin(ByRef oItem As clsOutputItems.clsFieldCommand.clsGroupBegin)
            ' The offset is in rows relative to the active cell. With B5 active, an offset of -1
            ' makes the point B4.
            Dim intOffset As Integer = oItem.intAttribValue("offset")
            Call NewGroupPoint(enmGroupPointType.BeginPoint, intOffset)
        End Sub
        Private Sub Handle_GroupEnd(ByRef oItem As clsOutputItems.clsFieldCommand.clsGroupEnd)
            Dim intOffset As Integer = oItem.intAttribValue("offset")
            Call NewGroupPoint(enmGroupPointType.EndPoint, intOffset)
        End Sub
        ''' <summary>
        ''' A recorded group point: its kind and the cell address string produced by Range.Address
        ''' at the time it was recorded.
        ''' </summary>
        Friend Class clsGroupPoint
            Friend PointType As enmGroupPointType
            Friend strPoint As String
            Friend Sub New(ByVal enmPointType As enmGroupPointType, ByVal Point As String)
                PointType = enmPointType
                strPoint = Point
            End Sub
        End Class
        Friend Enum enmGroupPointType
            BeginPoint = 1
            EndPoint = 2
        End Enum
    End Class


    ''' <summary>
    ''' Excel target: every write goes to the active cell of the workbook created in the
    ''' constructor.
    ''' </summary>
    Friend Class clsExcelWB
        Inherits clsSpreadSheetApp

        Public _exApp As Excel.Application
        Public _exWorkBook As Excel.Workbook

        ''' <summary>
        ''' Starts a new Excel instance and adds a workbook, passing strExcelDot to Workbooks.Add as
        ''' its template argument. oReport is not used here. Any failure is shown in a message box
        ''' and swallowed, so the object still exists while _exApp or _exWorkBook may be Nothing.
        ''' </summary>
        Friend Sub New(ByVal oReport As clsReport, Optional ByVal strExcelDot As Object = "")
            MyBase.New()
            Dim blnBookExist As Object = False
            Dim intOpenBook As Object = 0
            Dim blnVisible As Object = False
            Try
                _exApp = New Excel.ApplicationClass
                _exWorkBook = _exApp.Workbooks.Add(strExcelDot)
                _exApp.Visible = CType(blnVisible, Boolean)

                ' blnDevelopementOn forces the instance visible regardless of blnVisible.
                If blnDevelopementOn Then _exApp.Visible = True 'True us False for Debug purposes!

                ' Activation makes ActiveCell, ActiveWorkbook and Selection, which every primitive
                ' uses, refer to this workbook.
                _exWorkBook.Activate()
            Catch e As Exception
                MessageBox.Show("Excel-Zugriff fehlgeschlagen.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub


        Friend Overrides Sub UpdateAutoFields()
            MyBase.UpdateAutoFields()
        End Sub

        ''' <summary>
        ''' Marking the workbook saved lets Quit close Excel without a save prompt. On Error Resume
        ''' Next carries on past a failing step, for example when no workbook is active.
        ''' </summary>
        Friend Overrides Sub Quit()
            On Error Resume Next

            If Not _exApp Is Nothing Then
                _exApp.ActiveWorkbook.Saved = True
                _exApp.Quit()
            End If
        End Sub

        Friend Overrides Property Visible() As Boolean
            Get
                Return _exApp.Visible
            End Get
            Set(ByVal value As Boolean)
                _exApp.Visible = value
            End Set
        End Property


        Friend Overrides Sub ErrorMsg(ByVal strMessage As String)
        End Sub

        ''' <summary>
        ''' Carriage returns (char 13) are removed first, so "a" CR LF "b" is stored with only the
        ''' line feed. The value replaces the cell's content, and the active cell does not move;
        ''' callers advance with RowOffset or ColumnOffset.
        ''' </summary>
        Friend Overrides Sub TypeText(ByVal strValue As String)
            strValue = strValue.Replace(Convert.ToChar(13), "")
            _exApp.ActiveCell.Value = strValue
        End Sub

        Friend Overrides Sub GotoCell(ByVal strCellName As String)
            _exApp.Range(strCellName).Select()
        End Sub

        ''' <summary>
        ''' Keeps the active row and moves to the named column. Cells.Item accepts a column letter
        ''' as its second index, so with C7 active, "F" activates F7.
        ''' </summary>
        Friend Overrides Sub GotoColumn(ByVal strColumnName As String)
            _exApp.Cells.Item(_exApp.ActiveCell.Row, strColumnName).activate()
        End Sub

        ''' <summary>
        ''' Keeps the active column and moves to the given row, so with C7 active, row 12 activates
        ''' C12.
        ''' </summary>
        Friend Overrides Sub GotoRow(ByVal intRowNo As Integer)
            _exApp.Cells.Item(intRowNo, _exApp.ActiveCell.Column).activate()
        End Sub
        ''' <summary>
        ''' Negative counts move up. A move above row 1 raises an error from Excel.
        ''' </summary>
        Friend Overrides Sub RowOffset(Optional ByVal intNumber As Integer = 1)
            _exApp.ActiveCell.Offset(intNumber, 0).Activate()
        End Sub
        ''' <summary>
        ''' Negative counts move left. A move left of column A raises an error from Excel.
        ''' </summary>
        Friend Overrides Sub ColumnOffset(Optional ByVal intNumber As Integer = 1)
            _exApp.ActiveCell.Offset(0, intNumber).Activate()
        End Sub

        Friend Overrides Sub Format_Bold(ByVal blnValue As Boolean)
            _exApp.ActiveCell.Font.Bold = blnValue
        End Sub
        Friend Overrides Sub Format_Italic(ByVal blnValue As Boolean)
            _exApp.ActiveCell.Font.Italic = blnValue
        End Sub
        Friend Overrides Sub Format_Size(ByVal strSize As String)
            ' The size string is assigned as is and converted by Excel.
            _exApp.ActiveCell.Font.Size = strSize
        End Sub
        Friend Overrides Sub Format_Color(ByVal intColorIndex As Integer)
            ' The index refers to the workbook palette, which AddColor can redefine.
            _exApp.ActiveCell.Font.ColorIndex = intColorIndex
        End Sub
        Friend Overrides Sub Format_BackColor(ByVal intColorIndex As Integer)
            _exApp.ActiveCell.Interior.ColorIndex = intColorIndex
        End Sub
        Friend Overrides Sub Format_WrapText(ByVal blnValue As Boolean)
            ' Unlike the other format primitives, this sets the current selection rather than only
            ' the active cell.
            _exApp.Selection.WrapText = blnValue
        End Sub

        ''' <summary>
        ''' In import mode HandleCommands stores this value into the item's strImportValue.
        ''' </summary>
        Friend Overrides Function GetText() As String
            Return _exApp.ActiveCell.Value
        End Function

        ''' <summary>
        ''' Works only while blnGroupPointError is False. A begin point records the address of the
        ''' cell intOffset rows from the active cell. An end point takes the most recent queued
        ''' begin and groups the rows from that address down to the cell intOffset rows from the
        ''' active cell.
        ''' </summary>
        Friend Overrides Sub NewGroupPoint(ByVal strPointType As enmGroupPointType, Optional ByVal intOffset As Integer = 0)
            Try
                If Not blnGroupPointError Then
                    Dim oPoint As clsGroupPoint
                    Select Case strPointType
                        Case enmGroupPointType.BeginPoint
                            ' Only Address is kept, not the Range object, so the point is rebuilt
                            ' from its address string when the group is closed.
                            oPoint = New clsGroupPoint(enmGroupPointType.BeginPoint, CType(_exApp.ActiveCell.Offset(intOffset, 0), Excel.Range).Address())
                            colGroupPointQueue.Enqueue(oPoint)
                        Case enmGroupPointType.EndPoint
                            ' The queue is rotated so that an end point closes the most recent
                            ' open begin point, leaving the others in order. An end point with
                            ' no begin point queued makes Dequeue throw, and the Catch below then
                            ' turns grouping off.
                            For intRotate As Integer = 1 To colGroupPointQueue.Count - 1
                                ' Worked example: a queue of [A2, A5, A9] with Count 3 rotates
                                ' twice to [A9, A2, A5], so the next Dequeue returns A9 and leaves
                                ' [A2, A5].
                                colGroupPointQueue.Enqueue(colGroupPointQueue.Dequeue())
                            Next
                            oPoint = CType(colGroupPointQueue.Dequeue(), clsGroupPoint)
                            ' Only begin points are ever enqueued, so every point dequeued here
                            ' passes this test.
                            If oPoint.PointType = enmGroupPointType.BeginPoint Then
                                ' Range(address, cell) spans both corners, and Rows.Group outlines
                                ' every row between them. A begin at $A$3 and an end at A8 groups
                                ' rows 3 to 8.
                                CType(_exApp.Range(oPoint.strPoint, CType(_exApp.ActiveCell.Offset(intOffset, 0), Excel.Range)), Excel.Range).Rows.Group()
                            End If
                    End Select
                End If
            Catch exce As Exception
                ' Only the first failure shows the localized message and sets the flag. After
                ' that, later group points are ignored even if they are balanced.
                If Not blnGroupPointError Then
                    MessageBox.Show(modLocalization.GetText(33), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    blnGroupPointError = True
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Replaces palette entry Index of the workbook with the colour's ToArgb value. An index
        ''' above 58 or below 1 only shows a message and changes nothing. An argument that is not a
        ''' System.Drawing.Color fails the cast and is reported by the Catch.
        ''' </summary>
        Friend Overrides Sub AddColor(ByVal Index As Integer, ByVal OneColor As Object)
            Try
                Dim color As System.Drawing.Color
                color = CType(OneColor, System.Drawing.Color)
                If Index > 58 Then
                    MessageBox.Show("Der maximale Farbindex beträgt 58. Bitte prüfen sie die Report-Settings")
                Else
                    If Index < 1 Then
                        MessageBox.Show("Der minimale Farbindex beträgt 0. Bitte prüfen sie die Report-Settings")
                    Else
                        _exWorkBook.Colors(Index) = color.ToArgb()
                    End If
                End If
            Catch eee As Exception
                MessageBox.Show("Error while adding color" & Environment.NewLine & eee.Message)
            End Try
        End Sub
    End Class


    ''' <summary>
    ''' Text-processing targets: output flows along the insertion point, with primitives for line
    ''' breaks, page breaks, tabs, formats and pictures.
    ''' </summary>
    Friend MustInherit Class clsTextprocessingApp

        Inherits clsOutputApplication

        Friend MustOverride Sub NewLine()

        ''' <summary>
        ''' Same first-match TypeOf dispatch as the spreadsheet version, but fields and row-columns
        ''' are always written, with no import branch, and page breaks are emitted.
        ''' </summary>
        Friend Overrides Sub HandleCommands(ByRef oOutputItem As clsOutputItems.clsOutputItem)
            Select Case True

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsNewLine
                    Dim oItem As clsOutputItems.clsFieldCommand.clsNewLine
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsNewLine)
                    Me.Handle_NewLine(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsPageBreak
                    Dim oItem As clsOutputItems.clsFieldCommand.clsPageBreak
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsPageBreak)
                    Me.Handle_PageBreak(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldField
                    Dim oItem As clsOutputItems.clsFieldField
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldField)
                    Dim strText As String
                    strText = oItem.strTextValue
                    TypeText(strText)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsFormat
                    Dim oItem As clsOutputItems.clsFieldCommand.clsFormat
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsFormat)
                    Me.Handle_Format(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsTab
                    Dim oItem As clsOutputItems.clsFieldCommand.clsTab
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldCommand.clsTab)
                    Me.Handle_Tab(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldText
                    Dim oItem As clsOutputItems.clsFieldText
                    oItem = CType(oOutputItem, clsOutputItems.clsFieldText)
                    Dim strText As String
                    strText = oItem.strTextAttribut
                    TypeText(strText)

                Case TypeOf oOutputItem Is clsOutputItems.clsRowColumn
                    Dim oItem As clsOutputItems.clsRowColumn
                    oItem = CType(oOutputItem, clsOutputItems.clsRowColumn)
                    Me.Handle_RowColumn(oItem)


                Case TypeOf oOutputItem Is clsOutputItems.clsThumbnail
                    Dim oItem As clsOutputItems.clsThumbnail
                    oItem = CType(oOutputItem, clsOutputItems.clsThumbnail)
                    Me.Handle_Thumbnail(oItem)

                Case TypeOf oOutputItem Is clsOutputItems.clsFieldCommand.clsUnknown
                    ' Both unknown and unhandled items are reported with an "Invalid Command: "
                    ' prefix. Case Else adds the item's runtime type name, and the Word target
                    ' writes this text into the document.
                    ErrorMsg("Invalid Command: " & CType(oOutputItem, clsOutputItems.clsFieldCommand.clsUnknown).strUnknownValue)
                Case Else
                    ErrorMsg("Invalid Command: " & oOutputItem.GetType().ToString())
            End Select
        End Sub
        Private Sub Handle_NewLine(ByRef oItem As clsOutputItems.clsFieldCommand.clsNewLine)
            ' The primitive runs intCount times. A count of 0 or less runs the loop zero times and
            ' emits nothing.
            For intCounter As Integer = 1 To oItem.intCount
                NewLine()
            Next
        End Sub
        Private Sub Handle_PageBreak(ByRef oItem As clsOutputItems.clsFieldCommand.clsPageBreak)
            ' Page breaks are emitted only when blnPrintParameter is True, and then intCount
            ' times.
            If oItem.blnPrintParameter() Then
                For intCounter As Integer = 1 To oItem.intCount
                    PageBreak()
                Next
            End If
        End Sub
        Private Sub Handle_Tab(ByRef oItem As clsOutputItems.clsFieldCommand.clsTab)
            For intCounter As Integer = 1 To oItem.intCount
                Tabulator()
            Next
        End Sub

        Private Sub Handle_Format(ByRef oItem As clsOutputItems.clsFieldCommand.clsFormat)
            ' clsWordDoc does not override Format, so in the Word target this call reaches the
            ' empty base method.
            Format(oItem.strWdFormat)
        End Sub

        Private Sub Handle_Thumbnail(ByRef oItem As clsOutputItems.clsThumbnail)
            ' The item's fields are passed unchanged. clsWordDoc converts the millimetre values
            ' and applies the sizing rules.
            Thumbnail(oItem.strPicturePath(), oItem.sotLeft, oItem.sotTop, oItem.sotWidth, oItem.sotHeight, oItem.sngScale)
        End Sub

        Private Sub Handle_RowColumn(ByRef oItem As clsOutputItems.clsRowColumn)
            Dim strText As String
            strText = oItem.strTextValue
            TypeText(strText)
        End Sub

        Public Sub New()
        End Sub
    End Class


    ''' <summary>
    ''' Word target: every write goes through _wdApp.Selection, which the constructor places at the
    ''' end of the new document.
    ''' </summary>
    Friend Class clsWordDoc

        Inherits clsTextprocessingApp

        Public _wdApp As Word.Application
        Public _wdDoc As Word.Document

        ''' <summary>
        ''' Documents.Add takes the template first, then these three Objects as NewTemplate,
        ''' DocumentType and Visible in that order. So NewTemplate is False, DocumentType is 0 and
        ''' Visible is False. Any failure is shown in a message box and swallowed, so _wdApp or
        ''' _wdDoc may be Nothing.
        ''' </summary>
        Friend Sub New(Optional ByVal strWordDot As Object = "")
            MyBase.New()
            Dim blnStartNewInstance As Object = False
            Dim blnVisible As Object = 0
            Dim blnDocVisible As Object = False
            Try
                _wdApp = New Word.ApplicationClass()
                System.Threading.Thread.Sleep(250)
                _wdDoc = _wdApp.Documents.Add(strWordDot, blnStartNewInstance, blnVisible, blnDocVisible)
                System.Threading.Thread.Sleep(250)
                _wdDoc.Activate()
                ' Moving to the end makes typed output follow any content the template already
                ' holds.
                EndofDoc()
            Catch e As Exception
                MessageBox.Show("Wordzugriff fehlgeschlagen.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
        ''' <summary>
        ''' Refreshes the fields of the active document. Errors, for example when no document is
        ''' open, are ignored.
        ''' </summary>
        Friend Overrides Sub UpdateAutoFields()
            MyBase.UpdateAutoFields()
            On Error Resume Next
            _wdApp.ActiveDocument.Fields.Update()
        End Sub

        ''' <summary>
        ''' Only the saved flag is set. Unlike the Excel target, this does not call Quit on the
        ''' application, so the Word instance and document stay open.
        ''' </summary>
        Friend Overrides Sub Quit()
            On Error Resume Next
            If Not _wdApp Is Nothing Then
                _wdApp.ActiveDocument.Saved = True
            End If
        End Sub

        Friend Overrides Property Visible() As Boolean
            Get
                Return _wdApp.Visible
            End Get
            Set(ByVal value As Boolean)
                _wdApp.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' EndKey with wdStory moves the insertion point to the end of the main text.
        ''' </summary>
        Friend Sub EndofDoc()
            With _wdApp.Selection
                .EndKey(Word.WdUnits.wdStory)
            End With
        End Sub

        ''' <summary>
        ''' Types the message at the insertion point as "&lt;&lt;message&gt;&gt;" in red 8-point
        ''' text, then restores the earlier colour and size, so the text that follows keeps its
        ''' formatting. The size is read again inside the With from the same selection, so it still
        ''' holds the value from before the change.
        ''' </summary>
        Friend Overrides Sub ErrorMsg(ByVal strMessage As String)
            Dim varOldColor As Word.WdColor
            Dim varOldFontSize As Single
            varOldColor = _wdApp.Selection.Font.Color
            varOldFontSize = _wdApp.Selection.Font.Size
            With _wdDoc.Application.Selection
                .Font.Color = 255 'wdColorRed
                varOldFontSize = .Font.Size
                .Font.Size = 8
                .TypeText("<<" & strMessage & ">>")
                .Font.Color = varOldColor
                .Font.Size = varOldFontSize
            End With
        End Sub

        Friend Overrides Sub NewLine()
            ' TypeParagraph inserts a paragraph mark at the selection, which is how a new line
            ' appears in Word.
            _wdApp.Selection.TypeParagraph()
        End Sub

        Friend Overrides Sub TypeText(ByVal strValue As String)
            _wdApp.Selection.TypeText(strValue)
        End Sub

        Friend Overrides Sub PageBreak()
            _wdApp.Selection.InsertBreak(Word.WdBreakType.wdPageBreak)
        End Sub


        Friend Overrides Sub Tabulator()
            ' Char 9 is the tab character, typed like ordinary text.
            _wdApp.Selection.TypeText(Convert.ToChar(9))
        End Sub

        ''' <summary>
        ''' An empty path does nothing. The values are read as millimetres and converted to points,
        ''' and the cast to Short rounds to whole points: 10 mm is about 28.35 pt and becomes 28.
        ''' For sizing, a scale above 0 wins; otherwise the width is used if positive, then the
        ''' height. With all three zero, the picture keeps its native size.
        ''' </summary>
        Friend Overrides Sub Thumbnail(ByVal strPicturePath As String, ByVal sotLeft As Short, ByVal sotTop As Short, ByVal sotWidth As Short, ByVal sotHeight As Short, ByVal sngScale As Single)
            If Not strPicturePath = "" Then
                sotLeft = CType(_wdApp.MillimetersToPoints(sotLeft), Short)
                sotTop = CType(_wdApp.MillimetersToPoints(sotTop), Short)
                sotWidth = CType(_wdApp.MillimetersToPoints(sotWidth), Short)
                sotHeight = CType(_wdApp.MillimetersToPoints(sotHeight), Short)

                Dim objHeaderRange As Word.Range
                ' Any range would serve here; it is repositioned on the next line to an empty
                ' range at the start of the paragraph holding the selection, and is used only as
                ' the picture's anchor.
                objHeaderRange = _wdDoc.Sections.Last.Range

                objHeaderRange.SetRange(_wdApp.ActiveWindow.Selection.Paragraphs(1).Range.Start, _wdApp.ActiveWindow.Selection.Paragraphs(1).Range.Start)
                ' The arguments are: LinkToFile False and SaveWithDocument True, so the image is
                ' embedded; the converted Left and Top; Width and Height omitted; and the anchor
                ' range.
                With _wdDoc.Shapes.AddPicture(strPicturePath, False, True, sotLeft, sotTop, , , objHeaderRange)
                    ' With the aspect ratio locked, setting Width or Height below also adjusts the
                    ' other dimension in proportion.
                    .LockAspectRatio = True
                    If sngScale > 0.0! Then
                        ' RelativeToOriginalSize True makes the factor apply to the picture's
                        ' original size, so 0.5 gives half the native width and height.
                        .ScaleWidth(sngScale, True, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft)
                        .ScaleHeight(sngScale, True, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft)
                    ElseIf sotWidth > 0 Then
                        .Width = sotWidth
                    ElseIf sotHeight > 0 Then
                        .Height = sotHeight
                    End If
                End With
                With objHeaderRange
                    .Collapse()
                End With

            End If
        End Sub

    End Class

End Class
