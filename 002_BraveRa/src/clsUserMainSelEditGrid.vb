' Adds a read-only check box column to an editable grid so rows can be marked as selected,
' recoloured, and reported by unique id through events. A click on the check box cell, a
' double-click on any other cell, and the select-all and select-none buttons all go through mark
' and remark. These set the check box and raise an event only when the state really changed and
' initialization has ended. A show-only-selected flag, kept in the application settings, hides
' unmarked rows. ResizeMe shrinks the grid to leave a button strip along the bottom border.
Imports System.Drawing.Drawing2D

Friend Class clsUserMainSelEditGrid
    Inherits clsUserMainEditableGrid

    ''' <summary>
    ''' Index of the selection check box column read by mark, remark, MaskAllRows and the click
    ''' handler; it must match where Add_SelColumn's appended column lands.
    ''' </summary>
    Friend intSelectionColumnIndex As Integer = 2

    Public Event event_RowSelected(ByVal RowUniqueId As String)
    Public Event event_RowDeSelected(ByVal RowUniqueId As String)
    Public Event event_AllRowsDeselected()

    ''' <summary>
    ''' The selection column exists only after Load, so mark and remark called earlier find no check
    ''' box cell to set.
    ''' </summary>
    Friend Sub clsUserSelEditGrid_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Add_SelColumn()
    End Sub

    Friend Shadows Property ConnectedMasterShape() As clsShape
        Get
            Return MyBase.ConnectedMasterShape
        End Get
        Set(ByVal value As clsShape)
            MyBase.ConnectedMasterShape = value
        End Set
    End Property


    ''' <summary>
    ''' Only shows or hides the button that selects the connected shape.
    ''' </summary>
    Friend WriteOnly Property blnBrokenRelation As Boolean
        Set(value As Boolean)
            If value = True Then
                btnBrokenRelation.Visible = True
            Else
                btnBrokenRelation.Visible = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' The value lives in shared application settings rather than this control; the setter also
    ''' re-filters the rows at once and switches the toggle button's image between 0 and 1.
    ''' </summary>
    Friend Property blnShowOnlySelectedRows() As Boolean
        Get
            Return modAppSettings.blnShowOnlySel
        End Get
        Set(ByVal value As Boolean)
            modAppSettings.blnShowOnlySel = value
            If value = True Then
                MaskAllRows()
                btnShowHide.ImageIndex = 0
            Else
                ShowAllRows()
                btnShowHide.ImageIndex = 1
            End If
        End Set
    End Property

    Private Sub MaskAllRows()
        Dim R As DataGridViewRow
        ' A row that throws while being hidden is skipped and the loop carries on with the next
        ' row.
        On Error Resume Next
        For Each R In DataGrid1.Rows
            ' An empty check box value converts to False, so rows never marked are hidden as well.
            If Not CBool(R.Cells(intSelectionColumnIndex).Value) Then
                R.Visible = False
            End If
        Next
    End Sub
    Private Sub ShowAllRows()
        Dim R As DataGridViewRow
        On Error Resume Next
        For Each R In DataGrid1.Rows
            R.Visible = True
        Next
    End Sub

    Friend Overrides Sub ResizeMe()

        On Error Resume Next

        MyBase.ResizeMe()
        ' The base layout runs first, then the grid loses one button height to leave room for the
        ' button strip.
        DataGrid1.Height -= btnSelAll.Height

        ' Buttons are placed right to left from the border's right edge, 1 pixel apart; with a
        ' border at 0 and width 300 and 20-pixel buttons, they sit at 279, 258, 237 and 216.
        btnShowHide.Left = lblBorder.Left + lblBorder.Width - btnSelAll.Width - 1
        btnSelNone.Left = btnShowHide.Left - btnShowHide.Width - 1
        btnSelAll.Left = btnSelNone.Left - btnSelAll.Width - 1


        btnBrokenRelation.Left = btnSelAll.Left - btnBrokenRelation.Width - 1
        ' Every button shares the copy button's top, so they all sit one pixel above the border's
        ' bottom edge.
        btnCopy.Top = lblBorder.Top + lblBorder.Height - 1 - btnCopy.Height
        btnBrokenRelation.Top = btnCopy.Top
        btnSelNone.Top = btnCopy.Top
        btnShowHide.Top = btnCopy.Top
        btnSelAll.Top = btnCopy.Top


    End Sub

    Private Sub clsUserSelEditGrid_event_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.event_CellClick

        On Error Resume Next

        ' The column is read-only, so the grid never ticks the box itself; this handler does the
        ' toggling instead.
        If e.ColumnIndex = intSelectionColumnIndex Then

            Dim Sel_CheckBoxCell As DataGridViewCheckBoxCell
            Sel_CheckBoxCell = DataGrid1.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Not CBool(Sel_CheckBoxCell.Value) Then
                mark(DataGrid1.Rows(e.RowIndex))
            Else
                remark(DataGrid1.Rows(e.RowIndex))
            End If

        End If
    End Sub

    Private Sub clsUserMainSelEditGrid_event_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.event_CellDoubleClick

        On Error Resume Next

        ' A double-click on any other cell toggles the row too, but it reads the check box at
        ' literal index 2.
        If e.ColumnIndex <> intSelectionColumnIndex Then

            Dim Sel_CheckBoxCell As DataGridViewCheckBoxCell
            Sel_CheckBoxCell = DataGrid1.Rows(e.RowIndex).Cells(2)

            If Not CBool(Sel_CheckBoxCell.Value) Then
                mark(DataGrid1.Rows(e.RowIndex))
            Else
                remark(DataGrid1.Rows(e.RowIndex))
            End If

        End If

    End Sub
    Friend Overrides Sub DeleteRow()

        ' The base deletion runs only while mySet.blnDeletionRelaying is True; otherwise the
        ' request is silently dropped.
        If mySet.blnDeletionRelaying = True Then
            MyBase.DeleteRow()
        End If
    End Sub

    Friend Overrides Sub AddRow(Optional ByVal blnBeforeCurrentPosition As Boolean = False)
        ' The filter is turned off first so that the new, unmarked row is not hidden.
        blnShowOnlySelectedRows = False
        MyBase.AddRow(blnBeforeCurrentPosition)
    End Sub

    Public Sub mark(r As DataGridViewRow)
        mark(r.Index)
    End Sub


    ''' <summary>
    ''' Forces the row visible, paints every cell in the selection colours, ticks the check box and
    ''' picks up the unique id. The earlier tick state is read before overwriting, so marking a row
    ''' that is already ticked only recolours it and raises nothing.
    ''' </summary>
    Public Sub mark(RowIndex As Integer)

        Dim cell As DataGridViewCell
        Dim style As New DataGridViewCellStyle
        Dim CellUniqueId As String = ""
        Dim r As DataGridViewRow
        Dim blnIsSelected As Boolean = False

        On Error Resume Next

        style.BackColor = clBackColorSel
        style.ForeColor = clForeColorSel

        r = DataGrid1.Rows(RowIndex)
        r.Visible = True

        For Each cell In r.Cells
            cell.Style = style
            If cell.ColumnIndex = intSelectionColumnIndex Then
                blnIsSelected = CBool(CType(cell, DataGridViewCheckBoxCell).Value)
                CType(cell, DataGridViewCheckBoxCell).Value = True
            ElseIf cell.ColumnIndex = intUniqueIdColumnIndex Then
                CellUniqueId = cell.Value.ToString
            End If
        Next

        If blnInitializationEnded = True Then
            If blnIsSelected = False Then
                RaiseEvent event_RowSelected(CellUniqueId)
            End If
        End If


    End Sub

    Public Sub remark(r As DataGridViewRow)
        remark(r.Index)
    End Sub

    ''' <summary>
    ''' Mirrors mark: it hides the row while the filter is on, restores the normal colours and
    ''' clears the tick. event_RowDeSelected is raised only if the row was ticked and initialization
    ''' has ended.
    ''' </summary>
    Public Sub remark(RowIndex As Integer)

        Dim cell As DataGridViewCell
        Dim style As New DataGridViewCellStyle
        Dim CellUniqueId As String = ""
        Dim r As DataGridViewRow
        Dim blnIsSelected As Boolean = False

        On Error Resume Next

        r = DataGrid1.Rows(RowIndex)

        If blnShowOnlySelectedRows = True Then
            r.Visible = False
        End If

        style.BackColor = clBackColor
        style.ForeColor = clForeColor

        For Each cell In r.Cells
            cell.Style = style
            If cell.ColumnIndex = intSelectionColumnIndex Then
                blnIsSelected = CBool(CType(cell, DataGridViewCheckBoxCell).Value)
                CType(cell, DataGridViewCheckBoxCell).Value = False
            ElseIf cell.ColumnIndex = intUniqueIdColumnIndex Then
                CellUniqueId = cell.Value.ToString
            End If
        Next

        If blnInitializationEnded = True Then
            If blnIsSelected = True Then
                RaiseEvent event_RowDeSelected(CellUniqueId)
            End If
        End If


    End Sub

    Private Sub Add_SelColumn()

        Dim Sel_CheckBoxColumn As New DataGridViewCheckBoxColumn
        Sel_CheckBoxColumn.ReadOnly = True
        Sel_CheckBoxColumn.Name = "Sel"
        Sel_CheckBoxColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Sel_CheckBoxColumn.HeaderText = ""
        Sel_CheckBoxColumn.Width = 25
        DataGrid1.Columns.Add(Sel_CheckBoxColumn)
    End Sub


    Private Sub btnShowHide_Click(sender As Object, e As EventArgs) Handles btnShowHide.Click
        If blnShowOnlySelectedRows = True Then
            blnShowOnlySelectedRows = False
        Else
            blnShowOnlySelectedRows = True
        End If
    End Sub

    Private Sub btnSelAll_Click(sender As Object, e As EventArgs) Handles btnSelAll.Click

        Dim r As DataGridViewRow

        On Error Resume Next

        ' Every row is marked, hidden ones included, and each newly marked row raises its own
        ' event_RowSelected.
        For Each r In DataGrid1.Rows
            mark(r)
        Next

    End Sub

    Private Sub btnSelNone_Click(sender As Object, e As EventArgs) Handles btnSelNone.Click

        Dim r As DataGridViewRow

        On Error Resume Next

        For Each r In DataGrid1.Rows
            remark(r)
        Next

    End Sub

    Private Sub btnBrokenRelation_Click(sender As Object, e As EventArgs) Handles btnBrokenRelation.Click
        ' Asks the project that owns the connected shape to select it; with no connected shape the
        ' click does nothing.
        If ConnectedShape IsNot Nothing Then
            ConnectedShape.oDoc.oProject.SelectShape(ConnectedShape)
        End If
    End Sub

    ''' <summary>
    ''' Re-runs the full layout on every size change, so the button positions follow the border.
    ''' </summary>
    Private Sub clsUserMainSelEditGrid_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub
End Class
