' Shows the rows of a master editable-grid field in a grid control, and records which of those
' rows this field has selected in its own row collection. SetControl must run before SetContent,
' because SetContent uses FieldControl without a null check. The control's event handlers write
' cell edits, row additions, deletions and sort order back into the master field's DataRows. They
' also register the affected shapes in colChangedShapes. Value joins the text columns of the
' selected master rows, in sorted order. With Option Compare Text, string comparisons such as the
' "#text" check and the relation comparison ignore case.
Option Compare Text

Friend Class clsShapeFieldSelEditableGrid
    Inherits clsShapeFieldDataGrid
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below are wired to whatever control is assigned;
    ''' DisposeControl sets it to Nothing, which unhooks them.
    ''' </summary>
    Friend WithEvents FieldControl As clsUserMainSelEditGrid
    ''' <summary>
    ''' Created lazily by DataRows, so read it through that property; entries are keyed by the
    ''' unique ids of master rows.
    ''' </summary>
    Private colDataRows As clsSelEditableDataRows
    Private _blnBrokenRelation As Boolean = False
    ''' <summary>
    ''' DirectCast passes Nothing through but throws on a field of another type; when Nothing, only
    ''' a debug message is shown and construction still completes.
    ''' </summary>
    Sub New(ByRef Shape As clsShape, ByRef ShapeTypeField As clsShapeTypeField)
        oShape = Shape
        oShapeTypeField = DirectCast(ShapeTypeField, clsShapeTypeFieldSelEditableGrid)
        If oShapeTypeField Is Nothing Then
            oShape.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Shapefield ohne Shapetype: Typ EditableGrid! ", "")
        End If

    End Sub
    ''' <summary>
    ''' The setter also pushes the flag to an existing control; a control created later receives it
    ''' in SetContent.
    ''' </summary>
    Friend Property blnBrokenRelation() As Boolean
        Get
            Return _blnBrokenRelation
        End Get
        Set(ByVal value As Boolean)
            _blnBrokenRelation = value
            If FieldControl Is Nothing = False Then
                FieldControl.blnBrokenRelation = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter only accepts a new relation while no rows are selected. Once rows are selected,
    ''' the stored relation is kept, and a differing value (compared case-insensitively) only sets
    ''' the broken flag. If RelatedShape is Nothing, the value is stored first, so the later
    ''' comparison matches and the flag ends False.
    ''' </summary>
    Public Overrides Property RelationString() As String
        Get
            Return MyBase.RelationString
        End Get
        Set(value As String)
            If RelatedShape() Is Nothing Then
                MyBase.RelationString = value
                Me.blnBrokenRelation = False
            End If
            If blnRowsSelected = False Then
                MyBase.RelationString = value
                Me.blnBrokenRelation = False
            Else
                If value = RelationString Then
                    Me.blnBrokenRelation = False
                Else
                    blnBrokenRelation = True

                End If
            End If

        End Set
    End Property
    ''' <summary>
    ''' Builds the collection on first access, so callers never see Nothing here.
    ''' </summary>
    Friend ReadOnly Property DataRows() As clsSelEditableDataRows
        Get
            If colDataRows Is Nothing = False Then
                Return colDataRows
            Else
                colDataRows = New clsSelEditableDataRows(Me)
                Return colDataRows
            End If
        End Get
    End Property
    Friend ReadOnly Property blnRowsSelected() As Boolean
        Get
            If DataRows.Count > 0 Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Builds the control only on the first call. Top comes from oShape.intControlPosition, which
    ''' is then advanced for the next field. For example, position 100, height 200 and intSpan 5 put
    ''' the next field at 305.
    ''' </summary>
    Friend Overrides Sub SetControl()
        Dim oClm As clsShapeTypeFieldColumn
        If FieldControl Is Nothing Then
            FieldControl = New clsUserMainSelEditGrid
            FieldControl.Top = oShape.intControlPosition
            ' Must run before the width is computed, because the width uses the Left margin that
            ' SetControlSettings assigns.
            SetControlSettings()
            FieldControl.Width = (oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Width - FieldControl.Left - oShape.oDoc.oProject.oAppSettings.intMarginRight)
            If oShapeTypeField.blnAutoHeight Then
                FieldControl.Height = (oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Height - FieldControl.Top - oShape.oDoc.oProject.oAppSettings.intMarginBottom)
                FieldControl.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
            Else
                FieldControl.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            End If
            Me.oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls.Add(FieldControl)
            FieldControl.Caption = oShapeTypeField.Caption.strCaptText
            oShape.intControlPosition = FieldControl.Top + FieldControl.Height + oShape.oDoc.oProject.oAppSettings.intSpan
            ' A column with width 0 gets Fill auto-size instead of a fixed width.
            For Each oClm In DirectCast(Me.oShapeTypeField, clsShapeTypeFieldSelEditableGrid).colColumns.Values
                Dim oColumn As New clsUserMainEditableGrid.customEditableGridColumn
                oColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                oColumn.DefaultCellStyle.Padding = New Padding(0, 1, 0, 1)
                oColumn.Name = oClm.strColumnName
                oColumn.HeaderText = modLocalization.GetShapeCaption(oClm.strHeader)
                oColumn.Visible = True
                If oClm.intWidth <> 0 Then
                    oColumn.Width = oClm.intWidth
                Else
                    oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If
                If oClm.blnMultiline Then
                    oColumn.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                End If
                With oColumn.DefaultCellStyle
                    .BackColor = oClm.clrBackColor
                    .ForeColor = oClm.clrForeColor
                End With
                FieldControl.DataGrid1.Columns.Add(oColumn)
            Next oClm
        End If
    End Sub
    ''' <summary>
    ''' Clears the grid and refills it from the master field's rows. blnInitializationEnded stays
    ''' False while filling and is set True only when a master field exists.
    ''' </summary>
    Friend Overrides Sub SetContent()
        Dim oDataRow As clsEditableDataRow
        Dim intRow As Integer = 0
        FieldControl.blnInitializationEnded = False
        FieldControl.DeleteAllRows(False)
        FieldControl.blnBrokenRelation = Me.blnBrokenRelation
        FieldControl.ConnectedShape = Me.RelatedShape
        Dim oMFD As clsShapeFieldEditableGrid = DirectCast(MasterField(), clsShapeFieldEditableGrid)
        If oMFD Is Nothing = False Then
            For Each oDataRow In oMFD.DataRows.Values
                ' Rows whose id is "#text", in any case, are never shown.
                If oDataRow.strUniqueId <> "#text" Then
                    Dim intAddedRow As Integer = FieldControl.DataGrid1.Rows.Add()
                    ' intRow counts only the rows actually added, so it tracks the grid index
                    ' after the grid was cleared.
                    FieldControl.DataGrid1.Item(FieldControl.intSortOrderColumnIndex, intRow).Value = oDataRow.intSortOrder
                    FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, intRow).Value = oDataRow.strUniqueId
                    ' A master row is marked when this field's own collection holds an entry for
                    ' its id.
                    Dim blnContained As Boolean = DataRows.blnContainsRow(oDataRow.strUniqueId)
                    If blnContained Then
                        FieldControl.mark(intAddedRow)
                    Else
                        FieldControl.remark(intRow)
                    End If
                    Dim intClmPos As Integer = 2
                    Dim oClm As clsShapeTypeFieldColumn
                    ' Any failure while copying cell values is swallowed. The remaining cells of
                    ' that row stay empty, but the row is still counted.
                    Try
                        For Each oClm In DirectCast(oMFD.oShapeTypeField, clsShapeTypeFieldEditableGrid).colColumns.Values
                            intClmPos += 1
                            FieldControl.DataGrid1.Item(oClm.strColumnName, intRow).Value = oDataRow.DataFields(oClm.strColumnName).Value
                        Next oClm
                    Catch
                    End Try
                    intRow += 1
                End If
            Next oDataRow
            ' Rows are sorted by the sort-order column after filling, so insertion order does not
            ' matter.
            Dim oSortColumn As DataGridViewColumn = FieldControl.DataGrid1.Columns(FieldControl.intSortOrderColumnIndex)
            FieldControl.DataGrid1.Sort(oSortColumn, System.ComponentModel.ListSortDirection.Ascending)
            FieldControl.blnShowOnlySelectedRows = modAppSettings.blnShowOnlySel
            SetContentRelatedControlSettings()
            Me.blnContentChanged = False
            FieldControl.blnInitializationEnded = True
        End If
    End Sub
    ''' <summary>
    ''' When this field is its own master, ConnectedMasterShape is left unchanged.
    ''' </summary>
    Friend Sub SetContentRelatedControlSettings()
        If MasterField() Is Nothing = True Then
            FieldControl.ConnectedMasterShape = Nothing
        Else
            If Me Is MasterField() = False Then
                FieldControl.ConnectedMasterShape = MasterField.oShape
            End If
        End If
    End Sub
    Friend Overrides Sub DisposeControl()
        If FieldControl Is Nothing = False Then
            FieldControl.Dispose()
            FieldControl = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Kept empty, so this field writes nothing to the XML content here.
    ''' </summary>
    Friend Overrides Sub UpdateXMLContent()

    End Sub
    ''' <summary>
    ''' sorgt dafür, dass in clsShape für diese Feldart kein Shapetext geschrieben wird!
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub UpdateShapeText()

    End Sub
    ''' <summary>
    ''' Does nothing before the control exists; the height comes from the shape type, not from the
    ''' content.
    ''' </summary>
    Friend Overrides Sub SetControlSettings()
        If FieldControl Is Nothing = False Then
            With FieldControl
                .Left = oShape.oDoc.oProject.oAppSettings.intMarginLeft
                .Height = oShapeTypeField.intHeight
                .CaptionPos = oShapeTypeField.Caption.CaptionPos
                .BorderColor = oShape.oDoc.oProject.oAppSettings.colBorderColor
            End With
        End If
    End Sub

    Private Sub FieldControl_event_AllRowsDeselected() Handles FieldControl.event_AllRowsDeselected

    End Sub

    ''' <summary>
    ''' Re-checks spatial relations before reloading, so the grid reflects the current master field.
    ''' </summary>
    Private Sub RenewFieldControl()
        oShape.CheckSpatialRelations()
        SetContent()
    End Sub

    ''' <summary>
    ''' Only columns with index above 2 are written back. The edited text is stored in the master
    ''' row's data field named after the column, and both shapes are marked changed.
    ''' </summary>
    Private Sub FieldControl_event_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles FieldControl.event_CellValueChanged
        Dim oCell As DataGridViewCell = DirectCast(sender, DataGridView).CurrentCell
        Dim oTargetColumn As DataGridViewColumn = DirectCast(sender, DataGridView).Columns(oCell.ColumnIndex)
        If oCell.ColumnIndex > 2 Then
            Dim strID As String = CStr(FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, oCell.RowIndex).Value)
            Dim oRow As clsEditableDataRow = DirectCast(DirectCast(MasterField, clsShapeFieldEditableGrid).DataRows.Item(strID), clsEditableDataRow)
            oRow.DataFields(oTargetColumn.Name).Value = CStr(oCell.Value)
            oShape.colChangedShapes.AddShape(MasterField.oShape)
            oShape.colChangedShapes.AddShape(oShape)
        End If
    End Sub
    ''' <summary>
    ''' A new row goes into both this field's selection and the master field, so both shapes are
    ''' marked changed.
    ''' </summary>
    Private Sub FieldControl_event_RowAdded(ByVal strRowUniqueId As String) Handles FieldControl.event_RowAdded
        DataRows.AddRow(strRowUniqueId)
        DirectCast(MasterField, clsShapeFieldEditableGrid).DataRows.AddRow(strRowUniqueId)
        oShape.colChangedShapes.AddShape(MasterField.oShape)
        oShape.colChangedShapes.AddShape(oShape)
    End Sub
    Private Sub FieldControl_event_RowDeleted(ByVal strRowUniqueId As String) Handles FieldControl.event_RowDeleted
        DataRows.DeleteRow(strRowUniqueId)
        DirectCast(MasterField, clsShapeFieldEditableGrid).DataRows.DeleteRow(strRowUniqueId)
        oShape.colChangedShapes.AddShape(MasterField.oShape)
        oShape.colChangedShapes.AddShape(oShape)
    End Sub
    ''' <summary>
    ''' Expects an entry for this id to already exist in DataRows.
    ''' </summary>
    Private Sub FieldControl_event_RowSelected(ByVal strRowUniqueId As String) Handles FieldControl.event_RowSelected
        DataRows.Row(strRowUniqueId).blnIsSelected = True
        oShape.colChangedShapes.AddShape(oShape)
    End Sub
    ''' <summary>
    ''' Deselecting removes the entry rather than clearing a flag. When the last one goes, relations
    ''' are re-checked and the grid reloaded.
    ''' </summary>
    Private Sub FieldControl_event_RowDeSelected(ByVal strRowUniqueId As String) Handles FieldControl.event_RowDeSelected
        colDataRows.DeleteRow(strRowUniqueId)
        If colDataRows.Count = 0 Then
            RenewFieldControl()
        End If
        oShape.colChangedShapes.AddShape(oShape)
    End Sub

    ''' <summary>
    ''' Joins the blnAsText columns of the selected, sorted master rows. A newline precedes every
    ''' value after the first row. For two rows with text columns A and B, the result is "a1b1",
    ''' newline, "a2", newline, "b2". Any exception yields an empty string.
    ''' </summary>
    Friend Overrides Property Value() As String
        Get
            Dim intZ As Integer = 0
            Dim strValue As String = ""
            Try
                Dim oMFD As clsShapeFieldEditableGrid = DirectCast(MasterField(), clsShapeFieldEditableGrid)
                If oMFD Is Nothing = False Then
                    ' SortedMasterDataRows rebuilds and re-sorts its list on each access,
                    ' including every pass of this loop.
                    For i As Integer = 0 To SortedMasterDataRows.Count - 1
                        Dim oDataRow As clsEditableDataRow = DirectCast(SortedMasterDataRows.Item(i), clsEditableDataRow)
                        Dim intClmPos As Integer = 1
                        Dim oClm As clsShapeTypeFieldColumn
                        For Each oClm In DirectCast(oMFD.oShapeTypeField, clsShapeTypeFieldEditableGrid).colColumns.Values
                            intClmPos += 1
                            If oClm.blnAsText Then
                                If intZ >= 1 Then
                                    strValue += System.Environment.NewLine
                                End If
                                strValue += oDataRow.DataFields(oClm.strColumnName).Value
                            End If
                        Next oClm
                        intZ += 1
                    Next i
                End If
                Return strValue
            Catch
                Return ""
            End Try

        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Delegates to this field's own row collection, not to the master's.
    ''' </summary>
    Friend Overrides Sub RenumberSortValue()
        DataRows.RenumberSortValue()
    End Sub
    ''' <summary>
    ''' Keeps only master rows whose id has an entry here with blnIsSelected True, then sorts them
    ''' with clsMyComparer. On an exception it returns the rows collected so far, possibly unsorted.
    ''' </summary>
    Friend ReadOnly Property SortedMasterDataRows() As ArrayList
        Get
            Dim colSortedRows As New ArrayList
            Try
                Dim oMFD As clsShapeFieldEditableGrid = DirectCast(MasterField(), clsShapeFieldEditableGrid)
                For Each oMDs As clsEditableDataRow In oMFD.DataRows.Values
                    If DataRows.blnContainsRow(oMDs.strUniqueId) Then
                        Dim oRow As clsSelEditableDataRow = DirectCast(DataRows.Item(oMDs.strUniqueId), clsSelEditableDataRow)
                        If oRow.blnIsSelected Then
                            colSortedRows.Add(oMDs)
                        End If
                    End If
                Next oMDs
                colSortedRows.Sort(New clsMyComparer())
                Return colSortedRows
            Catch ex As Exception
                Return colSortedRows
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Handles CellEnter despite its name. For columns above index 1, it exposes the master row's
    ''' data field as the form's active field object, and errors are ignored.
    ''' </summary>
    Private Sub FieldControl_event_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FieldControl.event_CellEnter
        Dim oCell As DataGridViewCell = DirectCast(sender, DataGridView).CurrentCell
        Dim oTargetColumn As DataGridViewColumn = DirectCast(sender, DataGridView).Columns(oCell.ColumnIndex)
        Try
            If oCell.ColumnIndex > 1 Then
                Dim strID As String = CStr(FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, oCell.RowIndex).Value)
                Dim oRow As clsEditableDataRow = DirectCast(DirectCast(MasterField, clsShapeFieldEditableGrid).DataRows.Item(strID), clsEditableDataRow)
                oShape.oDoc.oAddonMainForm.oActiveFieldObject = oRow.DataFields(oTargetColumn.Name)
            End If

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Clears the active field object so nothing stays bound after the cell is left.
    ''' </summary>
    Private Sub FieldControl_event_CellLeave(sender As Object, e As EventArgs) Handles FieldControl.event_CellLeave
        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Nothing
    End Sub

    Friend Overrides Sub AdaptXMLStructure()

    End Sub
    ''' <summary>
    ''' Only the master row's sort order changes, so only the master shape is marked changed.
    ''' </summary>
    Private Sub FieldControl_event_RowIndexChanged(RowUniqueId As String, inNewIndex As Integer) Handles FieldControl.event_RowIndexChanged
        Dim oRow As clsEditableDataRow = DirectCast(DirectCast(MasterField, clsShapeFieldEditableGrid).DataRows.Item(RowUniqueId), clsEditableDataRow)
        oRow.intSortOrder = inNewIndex
        oShape.colChangedShapes.AddShape(MasterField.oShape)
    End Sub
End Class
