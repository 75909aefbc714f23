Option Compare Text

Imports System.Runtime.InteropServices

Partial Friend Class clsUserMainEditableGrid
    Inherits BraveRa.clsUserMainFormControl

    Friend intUniqueIdColumnIndex As Integer = 0
    Friend intSortOrderColumnIndex As Integer = 1
    ''' <summary>
    ''' The host sets this to True once loading is finished. Until then, adding rows and editing
    ''' values raise nothing.
    ''' </summary>
    Friend blnInitializationEnded As Boolean = False
    'when defining new events also define then in clsViewController
    Public Event event_RowAdded(ByVal RowUniqueId As String)
    ' Raise when a new row Becomes visible in the grid
    Public Event event_RowDeleted(ByVal RowUniqueId As String)
    ' Raised when row is deleted from the grid
    Public Event event_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
    ' Raised When the cell is leaved after changing its value
    Public Event event_RowIndexChanged(ByVal RowUniqueId As String,
                               ByVal inNewIndex As Integer)
    ' occurs when row index is changes (through row moving etc)

    Public Event event_CellClick(sender As Object, e As DataGridViewCellEventArgs) ' occurs when a cell is clicked
    Public Event event_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) ' occurs when a cell is double clicked
    ''' <summary>
    ''' Handlers receive the grid's DataGridViewCellEventArgs typed as EventArgs.
    ''' </summary>
    Public Event event_CellEnter(sender As Object, e As EventArgs) ' occurs when a cell is entering (focus)
    Public Event event_CellLeave(sender As Object, e As EventArgs) 'occurs when cell is being left


#Region "Startup"

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        blnInitializationEnded = False

    End Sub


#End Region

#Region "Interface Declarations"

    ''' <summary>
    ''' These setters relayout only when called through this type. The Resize handler also calls
    ''' ResizeMe.
    ''' </summary>
    Friend Overloads Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            MyBase.Height = value
            ResizeMe()
        End Set
    End Property

    Friend Overloads Property Width() As Integer
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            MyBase.Width = value
            ResizeMe()
        End Set
    End Property

    ''' <summary>
    ''' Lays out a border label, then the grid 1 pixel inside it, then the buttons right-aligned
    ''' along the bottom. Example: with a border at Left 0, Width 372 and Height 157, the buttons
    ''' sit at Left 347, 322 and 297 and Top 132, and the grid is 131 high.
    ''' </summary>
    Friend Overrides Sub ResizeMe()
        'This is a bug in regular ResizeMe Routine for this control
        'resize is called automatically in multiple control class even if control is not created
        ' ResizeMe should be called only after width and height is set
        On Error Resume Next
        If CaptionPos = enmPosition.top Then
            With lblBorder
                .Left = 0
                .Top = lblLine.Top
                .Height = Height - lblLine.Top - lblLine.Height
                .Width = Width - .Left
            End With
        Else
            With lblBorder
                .Left = intControlPosLeft
                .Height = Height
                .Top = 0
                .Width = Width - .Left
            End With
        End If

        'copy paste buttons
        btnPasteAll.Left = lblBorder.Left + lblBorder.Width - btnPasteAll.Width - 1
        btnPaste.Left = btnPasteAll.Left - btnCopy.Width - 1
        btnCopy.Left = btnPaste.Left - btnCopy.Width - 1

        With DataGrid1
            .Left = lblBorder.Left + 1
            .Width = lblBorder.Width - 2
            .Top = lblBorder.Top + 1
            If blnCopyPasteButtonVisible Then
                btnPasteAll.Top = lblBorder.Top + lblBorder.Height - 1 - btnPasteAll.Height
                btnPaste.Top = btnPasteAll.Top
                btnCopy.Top = btnPasteAll.Top
                .Height = lblBorder.Height - 2 - btnCopy.Height
            Else
                .Height = lblBorder.Height - 2
            End If
        End With
    End Sub

    Friend Overloads Property ConnectedMasterShape() As clsShape
        Get
            Return MyBase.ConnectedMasterShape
        End Get
        Set(ByVal value As clsShape)
            MyBase.ConnectedMasterShape = value
        End Set
    End Property

    Private _blnCopyPasteButtonVisible As Boolean = False

    ''' <summary>
    ''' The setter toggles all three buttons together and relayouts so the grid leaves room for
    ''' them.
    ''' </summary>
    Friend Property blnCopyPasteButtonVisible() As Boolean
        Get
            Return _blnCopyPasteButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _blnCopyPasteButtonVisible = value
            btnCopy.Visible = value
            btnPasteAll.Visible = value
            btnPaste.Visible = value
            ResizeMe()
        End Set
    End Property


#End Region

#Region "Add Delete Row"

    ''' <summary>
    ''' The flag is restored afterwards in every case. No event_RowDeleted is raised for the cleared
    ''' rows.
    ''' </summary>
    Friend Sub DeleteAllRows(Optional ByVal blnWithTrigger As Boolean = False)
        Dim blnTemp As Boolean = blnInitializationEnded
        If blnWithTrigger = True Then blnInitializationEnded = True

        DataGrid1.Rows.Clear()

        blnInitializationEnded = blnTemp

    End Sub

    Private Sub OneUp()
        'moves the current row one place up
        Dim intNewPosition As Integer = 0
        If Not DataGrid1.CurrentRow Is Nothing Then
            If DataGrid1.CurrentRow.Index > 0 Then
                intNewPosition = DataGrid1.Rows.GetPreviousRow(DataGrid1.CurrentRow.Index, DataGridViewElementStates.Visible)
                MoveRow(DataGrid1.CurrentRow.Index, intNewPosition)
            End If
        End If
    End Sub

    Private Sub OneDown()
        'moves the current row one place down
        Dim intNewPosition As Integer = 0

        If Not DataGrid1.CurrentRow Is Nothing Then
            If DataGrid1.CurrentRow.Index < DataGrid1.Rows.Count - 1 Then
                intNewPosition = DataGrid1.Rows.GetNextRow(DataGrid1.CurrentRow.Index, DataGridViewElementStates.Visible)
                MoveRow(DataGrid1.CurrentRow.Index, intNewPosition)
            End If
        End If
    End Sub


    ''' <summary>
    ''' With no current row the insert position stays 0, so an insert-before row goes to the top.
    ''' </summary>
    Friend Overridable Sub AddRow(Optional ByVal blnBeforeCurrentPosition As Boolean = False)

        Dim intCurrentRowIndex As Integer
        'add a new row, sort order 1 less than current..create new 1 less than current row index

        If Not DataGrid1.CurrentRow Is Nothing Then
            intCurrentRowIndex = DataGrid1.CurrentRow.Index
        End If

        ' Rows.Add raises RowsAdded synchronously, so the id and sort order already exist when
        ' MoveRow reads them.
        Dim RowIndex As Integer = DataGrid1.Rows.Add
        'Add the row but it will be added at the last..but we create it before calling addrow
        'so the new row moved to current index location
        If blnBeforeCurrentPosition Then
            MoveRow(RowIndex, intCurrentRowIndex)
        End If
    End Sub

    Friend Overridable Sub DeleteRow()
        'trigger a message..attach to the delete method in the object frmController that contains
        'this instance of the grid

        Dim strDelRowId As String
        If Not DataGrid1.CurrentRow Is Nothing Then
            If Not DataGrid1.CurrentRow.IsNewRow Then
                strDelRowId = DataGrid1.CurrentRow.Cells(0).Value.ToString

                ' The event is raised before the removal, so handlers can still find the row in
                ' the grid.
                RaiseEvent event_RowDeleted(strDelRowId)
                '//the above will result in a message triggered
                '//the malcontroller will use the msg to call a delete procedure
                'which in turn will call the method in controller form that deletes the specified row

                DataGrid1.Rows.Remove(DataGrid1.CurrentRow)
            End If
        End If


    End Sub
    ''' <summary>
    ''' Moves a row by swapping sort-order values between the two positions and then sorting the
    ''' grid by the SortOrder column. Rows are never moved in Rows directly. Example: with sort
    ''' orders 1,2,3,4 at indices 0-3, moving index 3 to position 1 gives rows 1 and 2 the values 3
    ''' and 4 and row 3 the value 2. The orders become 1,3,4,2, and the sort shows the old rows as
    ''' 0,3,1,2. Any row index the caller holds is stale afterwards.
    ''' </summary>
    Private Sub MoveRow(ByVal RowIndex As Integer, ByVal NewRowPosition As Integer)


        Dim intOldIndex As Integer
        Dim intNewIndex As Integer
        ' This value is read before the loops because they overwrite this cell.
        intNewIndex = DataGrid1.Rows(NewRowPosition).Cells(1).Value
        Dim Counter As Integer

        If RowIndex >= NewRowPosition Then
            'Insert Row before RowIndex

            'save the sort order of newrowpostion

            'shift the sort order of all rows from new to old index
            For Counter = NewRowPosition To RowIndex - 1
                ' The loop runs upwards, so each row copies its successor before that successor is
                ' overwritten. Every changed row raises event_RowIndexChanged with its new sort
                ' order before the sort runs.
                DataGrid1.Rows(Counter).Cells(intSortOrderColumnIndex).Value() = DataGrid1.Rows(Counter + 1).Cells(intSortOrderColumnIndex).Value()
                RaiseEvent event_RowIndexChanged(DataGrid1.Rows(Counter).Cells(intUniqueIdColumnIndex).Value.ToString, DataGrid1.Rows(Counter).Cells(intSortOrderColumnIndex).Value)
            Next Counter
            'now set the new index to the old index of the moved row
            DataGrid1.Rows(RowIndex).Cells(intSortOrderColumnIndex).Value = intNewIndex
            RaiseEvent event_RowIndexChanged(DataGrid1.Rows(RowIndex).Cells(intUniqueIdColumnIndex).Value.ToString, DataGrid1.Rows(RowIndex).Cells(intSortOrderColumnIndex).Value)

            ' Scrolls only when the target row is above the first displayed row.
            If NewRowPosition < DataGrid1.FirstDisplayedScrollingRowIndex Then
                DataGrid1.FirstDisplayedScrollingRowIndex = NewRowPosition
            End If
        Else
            'Insert Row after RowIndex

            'save the sort order of newrowpostion

            'shift the sort order of all rows from old to new index
            For Counter = NewRowPosition To RowIndex + 1 Step -1
                ' The loop runs downwards so each row copies its predecessor first. Example:
                ' moving index 1 to position 3 with orders 1,2,3,4 gives rows 3 and 2 the values 3
                ' and 2 and row 1 the value 4, so the orders become 1,4,2,3.
                DataGrid1.Rows(Counter).Cells(intSortOrderColumnIndex).Value() = DataGrid1.Rows(Counter - 1).Cells(intSortOrderColumnIndex).Value()
                RaiseEvent event_RowIndexChanged(DataGrid1.Rows(Counter).Cells(intUniqueIdColumnIndex).Value.ToString, DataGrid1.Rows(Counter).Cells(intSortOrderColumnIndex).Value)
            Next Counter

            'now set the new index to the old index of the moved row
            DataGrid1.Rows(RowIndex).Cells(intSortOrderColumnIndex).Value = intNewIndex
            RaiseEvent event_RowIndexChanged(DataGrid1.Rows(RowIndex).Cells(intUniqueIdColumnIndex).Value.ToString, DataGrid1.Rows(RowIndex).Cells(intSortOrderColumnIndex).Value)

            Dim intNoOfScrolls As Integer = 0
            'if the rowposition to be move is outside the move, scroll to it
            '/////\\\
            On Error Resume Next
            ' The On Error Resume Next above stays active until the method returns, so failures
            ' here and in the Sort below are skipped silently.
            If NewRowPosition > DataGrid1.Rows.GetLastRow(DataGridViewElementStates.Displayed) - 1 Then
                '''if last row is ABC and moving row before that
                '''then sort order value of ABC is the firstdisplaying row then
                'the last row in the grids has index then no of scrolls is
                intNoOfScrolls = NewRowPosition - (DataGrid1.Rows.GetRowCount(DataGridViewElementStates.Displayed) - 2)
                ' Example: moving to position 10 with 5 rows displayed makes row 7 the first
                ' displayed row.
                DataGrid1.FirstDisplayedScrollingRowIndex = intNoOfScrolls
            End If
            '/////////\\\\\\\\
        End If

        Dim dgcmSortOrder As DataGridViewColumn
        dgcmSortOrder = DataGrid1.Columns(intSortOrderColumnIndex)

        DataGrid1.Sort(dgcmSortOrder, System.ComponentModel.ListSortDirection.Ascending)


    End Sub

    ''' <summary>
    ''' Returns "A" followed by the largest numeric part of any id plus one. The first character is
    ''' dropped without being checked. Example: the ids A1, A4, A2 give A5, and an empty grid gives
    ''' A1.
    ''' </summary>
    Private Function NextId() As String
        Dim intNextId As Integer = 1
        Dim intGridId As Integer = 0
        Dim objRow As DataGridViewRow
        For Each objRow In DataGrid1.Rows
            Try
                ' A failed parse, such as the new row's still-empty id, keeps the previous row's
                ' number. That does not change the maximum.
                intGridId = objRow.Cells(0).Value.ToString.Substring(1)
            Catch
            End Try
            If intNextId <= intGridId Then
                intNextId = intGridId + 1
            End If
        Next
        Return "A" & intNextId
    End Function


#End Region

#Region "Events"

    Private Sub DataGrid1_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellContentDoubleClick

    End Sub

    Private Sub DataGrid1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid1.CellEnter
        RaiseEvent event_CellEnter(sender, e)
    End Sub

    Private Sub DataGrid1_ColumnAdded(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles DataGrid1.ColumnAdded

    End Sub

    ''' <summary>
    ''' Alt+Up and Alt+Down set Handled so the grid's own navigation does not also move the current
    ''' cell. The other keys leave Handled unset.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.Alt And e.KeyCode = Keys.Down Then 'alt+down move one down
            e.Handled = True
            OneDown()

            Exit Sub
        End If

        If e.Alt And e.KeyCode = Keys.Up Then    'alt+up move one up
            e.Handled = True
            OneUp()

            Exit Sub
        End If

        If e.Alt And (e.KeyCode = Keys.Add Or e.KeyCode = Keys.Oemplus Or e.KeyCode = Keys.Insert) Then  'alt+add add a new row before current position
            AddRow(True)

            Exit Sub
        End If

        If e.KeyCode = Keys.Enter Then
            If e.KeyCode = Keys.Enter Then
                'enter pressed outside grid the last row then add row at the end otherwise do nothing
                'when 1 row selected currentrow index =-1
                If DataGrid1.RowCount > 1 Then
                    ' With two or more rows, Enter adds a row only on the last visible row.
                    If DataGrid1.CurrentRow.Index = DataGrid1.Rows.GetLastRow(DataGridViewElementStates.Visible) Then AddRow()
                Else
                    ' With zero or one row, Enter always adds a row.
                    AddRow()    'grid is empty currentrowindex=maxindex=0 and rowcount not greater than 1  =1
                End If
                Exit Sub
            End If
        ElseIf e.Alt And e.KeyCode = Keys.Delete Then    'alt+del delete the current row

            DeleteRow()

            Exit Sub
        End If
    End Sub

    Private Sub DataGrid1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellClick
        RaiseEvent event_CellClick(sender, e)
    End Sub

    Private Sub DataGrid1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEndEdit
    End Sub

    ''' <summary>
    ''' Columns 0 and 1 are excluded, so the id and sort-order writes made by RowsAdded and MoveRow
    ''' never reach the host as value changes.
    ''' </summary>
    Private Sub DataGrid1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellValueChanged
        If blnInitializationEnded Then
            If e.ColumnIndex > 1 Then
                RaiseEvent event_CellValueChanged(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows added before blnInitializationEnded is True get no id and no sort order and raise
    ''' nothing. AddRow and MoveRow depend on this handler having filled both cells.
    ''' </summary>
    Private Sub DataGrid1_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGrid1.RowsAdded
        'if this handler receives event when class initialization has completed,
        'the controller is being informed about new row added and new Id assigned for it.
        'When initialization has not ended, the grid definition is being loaded from database, and
        'no messages are being generated
        If blnInitializationEnded Then
            'when a new row is added, the
            'add a fresh row index
            Dim strNewId As String = NextId()
            ' Only the row at e.RowIndex gets an id because e.RowCount is not read. The Rows.Add
            ' calls in this class add one row at a time.
            DataGrid1.Rows(e.RowIndex).Cells(0).Value = strNewId
            'add a sortorder that is last sort order + 1
            '/////\\\\\\\
            Dim intPrevRowIndex As Integer = 0
            Dim intNewRowSortOrderIndex As Integer
            ' The new row is appended last, so the row before it is the last index minus one.
            ' Example: with 3 rows and row 1 holding order 7, the new row gets 8. With a single
            ' row the index stays 0, which is the new row itself. Its empty cell counts as 0 in
            ' the late-bound addition, so the new row gets 1.
            If DataGrid1.RowCount > 1 Then intPrevRowIndex = DataGrid1.RowCount - 2
            intNewRowSortOrderIndex = DataGrid1.Rows(intPrevRowIndex).Cells(intSortOrderColumnIndex).Value + 1
            '\\\\\\\\//////
            DataGrid1.Rows(e.RowIndex).Cells(intSortOrderColumnIndex).Value = intNewRowSortOrderIndex
            'Raise the message to controller
            RaiseEvent event_RowAdded(strNewId)
            ' This also gives the host the new row's sort order together with its id.
            RaiseEvent event_RowIndexChanged(strNewId, intNewRowSortOrderIndex) 'temp fix
        End If
    End Sub

    Private Sub lblBorder_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblBorder.Paint

        Dim g As Graphics
        Dim p As Pen

        g = e.Graphics
        p = New Pen(BorderColor, 1)

        ' DrawRectangle covers Width + 1 pixels, so 1 is subtracted to keep the frame inside the
        ' label.
        g.DrawRectangle(p, New Rectangle(0, 0, lblBorder.Width - 1, lblBorder.Height - 1))
        p.Dispose()

    End Sub

    Private Sub DataGrid1_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid1.CellLeave
        RaiseEvent event_CellLeave(sender, e)
    End Sub

    Private Sub clsUserMainEditableGrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeMe()
    End Sub

    Private Sub DataGrid1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellDoubleClick
        RaiseEvent event_CellDoubleClick(sender, e)
    End Sub
#End Region

#Region "Clipboard Functions"

    ''' <summary>
    ''' Pasted text is read as UnicodeText. Rows are split on CR or LF and fields on tab. Values are
    ''' written from the start cell to the right and downwards.
    ''' </summary>
    Public Sub PasteFromClipboard(ByVal dgv As DataGridView, Optional ByVal blnInBetween As Boolean = False)
        'When In-Between is true, pasting starts from current position, if false whole range will be pasted by overwriting
        If Clipboard.GetDataObject().GetDataPresent(GetType(System.String)) Then 'checks availability of text data

            Dim cLineSep() As Char = {Convert.ToChar(Chr(10))}
            Dim cFieldSep() As Char = {Convert.ToChar(Chr(9))}
            Dim cRowSep() As Char = {Convert.ToChar(Chr(13)), Convert.ToChar(Chr(10))}

            Dim strTemp As String = CType(Clipboard.GetDataObject().GetData(DataFormats.UnicodeText), String)
            ' RemoveEmptyEntries drops blank lines and the empty piece between CR and LF. Fields
            ' are split without it, so empty cells keep their column position.
            Dim strRows() As String = strTemp.Split(cRowSep, StringSplitOptions.RemoveEmptyEntries)
            Dim i As Integer
            Dim intStartRow As Integer = 0
            ' 2 is the first column after the hidden UniqueId and SortOrder columns.
            Dim intStartCol As Integer = 2
            Try
                ' SelectedCells(0) is taken as the start cell. With no selection the Catch keeps
                ' the defaults.
                intStartRow = dgv.SelectedCells(0).RowIndex
            Catch ex As Exception

            End Try

            Try
                intStartCol = dgv.SelectedCells(0).ColumnIndex
            Catch ex As Exception

            End Try

            If blnInBetween Then
                ' Missing rows are appended at the end. Existing rows below the start are
                ' overwritten, not pushed down.
                If dgv.Rows.Count < intStartRow + strRows.Length Then
                    InsertRows(dgv, intStartRow + strRows.Length - dgv.Rows.Count)
                End If
            Else
                ' In overwrite mode the grid ends with exactly as many rows as were pasted, and
                ' writing starts at row 0. Example: pasting 2 lines into 5 rows removes the rows
                ' at indices 4, 3 and 2.
                If dgv.Rows.Count < strRows.Length Then
                    InsertRows(dgv, strRows.Length - dgv.Rows.Count)
                ElseIf dgv.Rows.Count > strRows.Length Then
                    DeleteRows(dgv, strRows.Length)
                End If
                Try
                    intStartRow = dgv.SelectedCells(0).RowIndex
                Catch ex As Exception

                End Try
                intStartRow = 0
            End If

            For i = 0 To strRows.Length - 1
                Dim strCol As String() = strRows(i).Split(cFieldSep)
                Dim j As Integer
                For j = 0 To strCol.Length - 1
                    ' Fields beyond the last grid column are dropped.
                    If dgv.ColumnCount - 1 >= intStartCol + j Then
                        dgv.Rows(intStartRow + i).Cells(intStartCol + j).Value = strCol(j)
                    End If
                Next
            Next
        End If

    End Sub
    Private Sub InsertRows(ByVal dgv As DataGridView, ByVal intRowNumbers As Integer)
        Dim i As Integer
        For i = 1 To intRowNumbers
            ' Each Add raises RowsAdded, which gives the new row its id and sort order. A count of
            ' zero or less adds nothing.
            dgv.Rows.Add()
        Next
    End Sub

    Private Sub DeleteRows(ByVal dgv As DataGridView, ByVal intRowNumberNeeded As Integer)
        Dim i As Integer
        Dim strDelRowId As String
        ' This runs from the end backwards so the indices still to visit stay valid. Each row
        ' raises event_RowDeleted before removal. A row that raises an exception is kept and the
        ' loop goes on with the next row.
        For i = dgv.Rows.Count To intRowNumberNeeded + 1 Step -1
            Try
                strDelRowId = dgv.Rows(i - 1).Cells(0).Value.ToString
                RaiseEvent event_RowDeleted(strDelRowId)
                dgv.Rows.Remove(dgv.Rows(i - 1))
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Each pass selects all cells and replaces the whole clipboard content. An empty grid leaves
    ''' the clipboard unchanged.
    ''' </summary>
    Private Sub CopyAllRowsToClipboard(ByVal dgv As DataGridView)
        Dim intRowNo As Integer = 0
        Dim strRowContents As String = String.Empty 'hold the contents of the selected cells 
        Dim intRowCount As Integer = 0
        'iterates each row Select All Cells and Copy it to the Clipboard
        Dim row As DataGridViewRow
        For Each row In dgv.Rows
            row.Selected = True 'selects an entire row
            dgv.SelectAll() ' Selects all the cells on the grid
            If intRowCount = 0 Then
                ' The copy mode is set before GetClipboardContent because it is read when the
                ' content is built.
                dgv.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Else
                dgv.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            End If
            ' To prevent an error If no cells are selected
            If (dgv.GetCellCount(DataGridViewElementStates.Selected) > 0) Then
                Try
                    ' Add the selection to the clipboard.
                    System.Windows.Forms.Clipboard.SetDataObject(dgv.GetClipboardContent())
                Catch ex As ExternalException
                    ' Clipboard access failures are rethrown as a plain Exception.
                    Throw New System.Exception(ex.Message, ex.InnerException)
                End Try
            End If
            intRowCount = intRowCount + 1
        Next

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        CopyAllRowsToClipboard(DataGrid1)

    End Sub

    Private Sub btnPasteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteAll.Click
        PasteFromClipboard(DataGrid1)
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        PasteFromClipboard(DataGrid1, True)
    End Sub

#End Region

#Region "Importing from ExcelPowerPoint"

    ' Importing from ExcelPowerPoint is done from the toolboxes. The toolboxes are designed to hit the CTRL-V button in code.
    ' When that button is hit in code, the focused control responds and gets the importdata. The focus for this control is always
    ' in the datagrid itself. 
    ' In order to import data, currently the clipboard cannot directly be copied into the grid. This behaviour is different
    ' from other controls, hence starting from this point a routine run to import the clipboard text manually.

    Private strTableString As String
    ''' <summary>
    ''' These marker strings are put into the text in place of line breaks and tabs so that they
    ''' survive InnerText. In the shown code only cstrRealTab is turned back into a tab, at the end
    ''' of parseHTML.
    ''' </summary>
    Friend cstrNewLine As String = "|%u%|"
    Friend cstrTab As String = "|%t%|"
    Friend cstrRealTab As String = "|%rt%|"

    Private Sub clsUserMainEditableGrid_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Friend Sub StartImport()
        ' start importing data when clipboard contains html
        If Clipboard.ContainsText(TextDataFormat.Html) = True Then
            parseHTML(Clipboard.GetText(TextDataFormat.Html))
        End If
    End Sub

    Private Sub parseHTML(ByVal strHTML As String)
        ' Starts parsing the HTML contained in the clipboard

        strTableString = ""
        ' String.Replace is case-sensitive even under Option Compare Text, so only these two
        ' spellings are replaced.
        strHTML = strHTML.Replace("<BR>", cstrNewLine)
        strHTML = strHTML.Replace("<br>", cstrNewLine)
        strHTML = DeleteTabs(strHTML)

        Dim brwWebBrowser As New WebBrowser
        brwWebBrowser.DocumentText = strHTML
        ' The document loads asynchronously, so messages are pumped until it is complete. Other UI
        ' events can run during this wait.
        While brwWebBrowser.ReadyState <> WebBrowserReadyState.Complete
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        End While
        Dim elHtml As HtmlElement
        elHtml = brwWebBrowser.Document.Body
        parseHtmlChildElements(elHtml, True, False)
        brwWebBrowser.Dispose()
        strTableString = strTableString.Replace(cstrRealTab, Convert.ToChar(9))
        MessageBox.Show(UTF82Str(strTableString))
    End Sub

    Friend Sub parseHtmlChildElements(ByRef elHtml As HtmlElement, Optional ByVal blnNewLine As Boolean = True, Optional ByVal blnInsideTable As Boolean = False)

        If elHtml.Children.Count > 0 Then
            For Each elChildElement As HtmlElement In elHtml.Children

                parseHtmlElement(elChildElement, blnNewLine, blnInsideTable)

            Next
        End If

    End Sub

    Friend Sub parseHtmlElement(ByRef elHtml As HtmlElement, Optional ByVal blnNewLine As Boolean = True, Optional ByVal blnInsideTable As Boolean = False)
        On Error Resume Next
        ' Select Case compares tag names under Option Compare Text, so case is ignored. Tags not
        ' listed here are skipped together with everything inside them. A failing statement is
        ' skipped.
        Select Case elHtml.TagName

            Case "P"
                parseHtmlChildElements(elHtml, blnNewLine, blnInsideTable)
                ' The children are parsed first so the SPAN handling can rewrite their text to tab
                ' markers before this InnerText is read.
                strTableString &= elHtml.InnerText
                If blnNewLine Then
                    strTableString &= Environment.NewLine
                End If
            Case "TR"
                parseHtmlChildElements(elHtml, blnNewLine, blnInsideTable)
                strTableString &= Environment.NewLine
            Case "TD"
                'a Table Entry is a New Cell
                If HasPChilds(elHtml) Then
                    ' When a cell contains paragraphs, they are parsed without a newline so the
                    ' row is not broken inside a cell.
                    parseHtmlChildElements(elHtml, False, blnInsideTable)
                Else
                    strTableString &= elHtml.InnerText
                End If
                ' Every cell is followed by a tab, including the last one. Example: the cells a
                ' and b give "a", tab, "b", tab, newline.
                strTableString &= Convert.ToChar(9)
            Case "SPAN"
                parseHtmlChildElements(elHtml, blnNewLine, blnInsideTable)
                Parse_Attributes(elHtml, blnInsideTable)
            Case "TABLE"
                ' Inside a table, tabs become cstrTab markers instead of real tabs, because a real
                ' tab separates cells here.
                parseHtmlChildElements(elHtml, blnNewLine, True)
            Case "TBODY"
                parseHtmlChildElements(elHtml, blnNewLine, blnInsideTable)
        End Select

    End Sub

    Private Sub NumberTabs(ByRef oOneEle As System.Windows.Forms.HtmlElement)
        Dim ctr As Integer = 0
        For Each elChildElement As HtmlElement In oOneEle.Children
            If elChildElement.TagName = "SPAN" Then
                ctr += 1
                elChildElement.InnerText = " //tab " & ctr.ToString & "// "
            End If
        Next
    End Sub

    Private Sub Parse_Attributes(ByRef oSpanEl As System.Windows.Forms.HtmlElement, Optional ByVal blnInsideTable As Boolean = False)
        Dim strAttributes() As String = oSpanEl.Style.Split(";")
        If strAttributes.Length <> 0 Then
            For i As Integer = 0 To strAttributes.Length - 1
                If strAttributes(i).Contains("tab") Then
                    Dim strTabs() As String = strAttributes(i).Split(":")
                    Dim strTab As String = ""
                    ' Example: a style piece "tab:2" gives two markers. A failing CInt or a
                    ' missing Style raises an error that the caller's On Error Resume Next skips.
                    For u As Integer = 1 To CInt(strTabs(1))
                        If blnInsideTable Then strTab &= cstrTab Else strTab &= cstrRealTab
                    Next
                    oSpanEl.InnerText = strTab
                End If
            Next
        End If
    End Sub

    Private Function DeleteTabs(ByVal strString As String) As String
        Try
            ' The forms with adjacent spaces are removed first, so the spaces go together with the
            ' character.
            strString = strString.Replace("Â  ", "")
            strString = strString.Replace("  Â", "")
            Return strString.Replace(" Â", "").Replace("Â ", "").Replace("Â", "")
        Catch ex As Exception
            Return strString
        End Try
    End Function

    Private Function HasPChilds(ByVal elHTML As System.Windows.Forms.HtmlElement) As Boolean
        For Each elChildElement As HtmlElement In elHTML.Children
            If elChildElement.TagName = "P" Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' The replacements run top to bottom on the running text, so reordering them can change the
    ''' output.
    ''' </summary>
    Public Function UTF82Str(ByVal text As String) As String
        On Error Resume Next
        ''''''''''''''''''''''
        text = text.Replace("Å¡", "š") 'LATIN SMALL LETTER S WITH CARON
        text = text.Replace("Å¢", "Þ") 'LATIN CAPITAL LETTER T WITH CEDILLA
        text = text.Replace("Å£", "þ") 'LATIN SMALL LETTER T WITH CEDILLA
        text = text.Replace("Å¤", "?") 'LATIN CAPITAL LETTER T WITH CARON 
        text = text.Replace("Å¥", "?") 'LATIN SMALL LETTER T WITH CARON 
        text = text.Replace("Å®", "Ù") 'LATIN CAPITAL LETTER U WITH RING ABOVE 
        text = text.Replace("Å¯", "ù") 'LATIN SMALL LETTER U WITH RING ABOVE
        text = text.Replace("Å°", "Û") 'LATIN CAPITAL LETTER U WITH DOUBLE ACUTE
        text = text.Replace("Å±", "û") 'LATIN SMALL LETTER U WITH DOUBLE ACUTE 
        text = text.Replace("Å¹", "?") 'LATIN CAPITAL LETTER Z WITH ACUTE
        text = text.Replace("Åº", "Ÿ") 'LATIN SMALL LETTER Z WITH ACUTE
        text = text.Replace("Å»", "¯") 'LATIN CAPITAL LETTER Z WITH DOT ABOVE
        text = text.Replace("Å¼", "¿") 'LATIN SMALL LETTER Z WITH DOT ABOVE
        text = text.Replace("Å½", "Ž") 'LATIN CAPITAL LETTER Z WITH CARON
        text = text.Replace("Å¾", "ž") 'LATIN SMALL LETTER Z WITH CARON
        text = text.Replace("Ë‡", "¡") 'CARON
        text = text.Replace("Ë˜", "¢") 'BREVE
        text = text.Replace("Ë™", "ÿ") 'DOT ABOVE
        text = text.Replace("Ë›", "²") 'OGONEK
        text = text.Replace("Ë?", "½") 'DOUBLE ACUTE ACCENT
        '''''''''''''''''''''''
        text = text.Replace("€˜", "‘") 'LEFT SINGLE QUOTATION MARK
        text = text.Replace("€™", "’") 'RIGHT SINGLE QUOTATION MARK
        text = text.Replace("€š", "‚") 'SINGLE LOW-9 QUOTATION MARK
        text = text.Replace("€ž", "„") 'LOW DOUBLE COMMA QUOTATION MARK
        text = text.Replace("â€", "†") 'LANGKREUZ
        text = text.Replace("€¡", "‡") 'DOPPELKREUZ
        text = text.Replace("€¢", "•") 'BULLET LIST SYMBOLS
        text = text.Replace("€¦", "…") 'PUNKTE
        text = text.Replace("€°", "‰") 'PER MILLE
        text = text.Replace("€¹", "‹") 'LESS-THAN SIGN
        text = text.Replace("€º", "›") 'GREATER-THAN SIGN
        text = text.Replace("‚¬", "€") 'EURO
        text = text.Replace("„¢", "™") 'TRADEMARK
        '''''''''''''''''''
        text = text.Replace("Â¤", "¤") 'CURRENCY SIGN 
        text = text.Replace("Â¦", "¦") 'BROKEN BAR 
        text = text.Replace("Â§", "§") 'SECTION SIGN 
        text = text.Replace("Â¨", "¨") 'DIAERESIS 
        text = text.Replace("Â©", "©") 'COPYRIGHT SIGN 
        text = text.Replace("Â«", "«") 'BIG LEFT ARROW 
        text = text.Replace("Â¬", "¬") 'NOT SIGN 
        text = text.Replace("Â-", "-") 'SOFT HYPHEN 
        text = text.Replace("Â®", "®") 'REGISTERED SIGN 
        text = text.Replace("Â°", "°") 'DEGREES SIGN 
        text = text.Replace("Â±", "±") 'PLUS-OR-MINUS SIGN 
        text = text.Replace("Â´", "´") 'ACUTE ACCENT 
        text = text.Replace("Âµ", "µ") 'MICRO SIGN 
        text = text.Replace("Â¶", "¶") 'PILCROW SIGN 
        text = text.Replace("Â·", "·") 'MIDDLE DOT 
        text = text.Replace("Â¸", "¸") 'CEDILLA
        text = text.Replace("Â»", "»") 'RIGHT POINTING GUILLEMET
        '''''''''''''''''''''''''
        text = text.Replace("Ã?", "Á") 'LATIN CAPITAL LETTER A WITH ACUTE 
        text = text.Replace("Ã‚", "Â") 'LATIN CAPITAL LETTER A WITH CIRCUMFLEX
        text = text.Replace("Ã„", "Ä") 'LATIN CAPITAL LETTER A WITH DIAERESIS 
        text = text.Replace("Ã‡", "Ç") 'LATIN CAPITAL LETTER C WITH CEDILLA 
        text = text.Replace("Ã‰", "É") 'LATIN CAPITAL LETTER E WITH ACUTE 
        text = text.Replace("Ã‹", "Ë") 'LATIN CAPITAL LETTER E WITH DIAERESIS 
        text = text.Replace("Ã?", "Í") 'LATIN CAPITAL LETTER I WITH ACUTE 
        text = text.Replace("ÃŽ", "Î") 'LATIN CAPITAL LETTER I WITH CIRCUMFLEX 
        text = text.Replace("Ã–", "Ö") 'LATIN CAPITAL LETTER O WITH DIAERESIS 
        text = text.Replace("Ã—", "×") 'MULTIPLICATION SIGN 
        text = text.Replace("Ãš", "Ú") 'LATIN CAPITAL LETTER U WITH ACUTE 
        text = text.Replace("Ãœ", "Ü") 'LATIN CAPITAL LETTER U WITH DIAERESIS 
        text = text.Replace("Ã?", "Ý") 'LATIN CAPITAL LETTER Y WITH ACUTE
        text = text.Replace("ÃŸ", "ß") 'LATIN SMALL LETTER SHARP S 
        text = text.Replace("Ã¡", "á") 'LATIN SMALL LETTER A WITH ACUTE 
        text = text.Replace("Ã¢", "â") 'LATIN SMALL LETTER A WITH CIRCUMFLEX 
        text = text.Replace("Ã¤", "ä") 'LATIN SMALL LETTER A WITH DIAERESIS 
        text = text.Replace("Ã§", "ç") 'LATIN SMALL LETTER C WITH CEDILLA 
        text = text.Replace("Ã©", "é") 'LATIN SMALL LETTER E WITH ACUTE 
        text = text.Replace("Ã«", "ë") 'LATIN SMALL LETTER E WITH DIAERESIS 
        text = text.Replace("Ã-", "í") 'LATIN SMALL LETTER I WITH ACUTE 
        text = text.Replace("Ã®", "î") 'LATIN SMALL LETTER I WITH CIRCUMFLEX 
        text = text.Replace("Ã³", "ó") 'LATIN SMALL LETTER O WITH ACUTE 
        text = text.Replace("Ã´", "ô") 'LATIN SMALL LETTER O WITH CIRCUMFLEX 
        text = text.Replace("Ã¶", "ö") 'LATIN SMALL LETTER O WITH DIAERESIS 
        text = text.Replace("Ã·", "÷") 'DIVISION SIGN 
        text = text.Replace("Ãº", "ú") 'LATIN SMALL LETTER U WITH ACUTE 
        text = text.Replace("Ã¼", "ü") 'LATIN SMALL LETTER U WITH DIAERESIS 
        text = text.Replace("Ã½", "ý") 'LATIN SMALL LETTER Y WITH ACUTE
        '''''''''''''''''
        text = text.Replace("Ä‚", "Ã") 'LATIN CAPITAL LETTER A WITH BREVE
        text = text.Replace("Äƒ", "ã") 'LATIN SMALL LETTER A WITH BREVE
        text = text.Replace("Ä„", "¥") 'LATIN CAPITAL LETTER A WITH OGONEK
        text = text.Replace("Ä…", "¹") 'LATIN SMALL LETTER A WITH OGONEK
        text = text.Replace("Ä†", "Æ") 'LATIN CAPITAL LETTER C WITH ACUTE
        text = text.Replace("Ä‡", "æ") 'LATIN SMALL LETTER C WITH ACUTE
        text = text.Replace("ÄŒ", "È") 'LATIN CAPITAL LETTER C WITH CARON
        text = text.Replace("Ä?", "è") 'LATIN SMALL LETTER C WITH CARON
        text = text.Replace("ÄŽ", "Ï") 'LATIN CAPITAL LETTER D WITH CARON
        text = text.Replace("Ä?", "ï") 'LATIN SMALL LETTER D WITH CARON
        text = text.Replace("Ä?", "Ð") 'LATIN CAPITAL LETTER D WITH STROKE
        text = text.Replace("Ä‘", "ð") 'LATIN SMALL LETTER D WITH STROKE
        text = text.Replace("Ä˜", "Ê") 'LATIN CAPITAL LETTER E WITH OGONEK
        text = text.Replace("Ä™", "ê") 'LATIN SMALL LETTER E WITH OGONEK
        text = text.Replace("Äš", "Ì") 'LATIN CAPITAL LETTER E WITH CARON
        text = text.Replace("Ä›", "ì") 'LATIN SMALL LETTER E WITH CARON
        text = text.Replace("Ä¹", "Å") 'LATIN CAPITAL LETTER L WITH ACUTE
        text = text.Replace("Äº", "å") 'LATIN SMALL LETTER L WITH ACUTE
        text = text.Replace("Ä½", "¼") 'LATIN CAPITAL LETTER L WITH CARON
        text = text.Replace("Ä¾", "¾") 'LATIN SMALL LETTER L WITH CARON
        text = text.Replace("Å?", "£") 'LATIN CAPITAL LETTER L WITH STROKE
        text = text.Replace("Å‚", "³") 'LATIN SMALL LETTER L WITH STROKE
        text = text.Replace("Åƒ", "Ñ") 'LATIN CAPITAL LETTER N WITH ACUTE
        text = text.Replace("Å„", "ñ") 'LATIN SMALL LETTER N WITH ACUTE
        text = text.Replace("Å‡", "Ò") 'LATIN CAPITAL LETTER N WITH CARON
        text = text.Replace("Åˆ", "ò") 'LATIN SMALL LETTER N WITH CARON
        text = text.Replace("Å?", "Õ") 'LATIN CAPITAL LETTER O WITH DOUBLE ACUTE
        text = text.Replace("Å‘", "õ") 'LATIN SMALL LETTER O WITH DOUBLE ACUTE
        text = text.Replace("Å•", "à") 'LATIN SMALL LETTER R WITH ACUTE
        text = text.Replace("Å˜", "Ø") 'LATIN CAPITAL LETTER R WITH CARON
        text = text.Replace("Å™", "ø") 'LATIN SMALL LETTER R WITH CARON
        text = text.Replace("Åš", "Œ") 'LATIN CAPITAL LETTER S WITH ACUTE
        text = text.Replace("Å›", "œ") 'LATIN SMALL LETTER S WITH ACUTE
        text = text.Replace("Åž", "ª") 'LATIN CAPITAL LETTER S WITH CEDILLA
        text = text.Replace("ÅŸ", "º") 'LATIN SMALL LETTER S WITH CEDILLA
        text = text.Replace(" Å", "Š") 'LATIN CAPITAL LETTER S WITH CARON

        Return text
    End Function

#End Region
    Friend Class customEditableGridColumn
        Inherits DataGridViewColumn

        Public Sub New()
            ' A column needs a cell template before it can be added to a grid.
            CellTemplate = New DataGridViewTextBoxCell
        End Sub
    End Class


End Class
