' Shows a shape's editable grid field in a grid control and keeps it in step with the row data
' held by the master field (MasterField), not with this instance's own rows. SetControl must run
' before SetContent, because SetContent uses FieldControl without checking it. SetContent copies
' the master's rows into the grid. The grid's cell, row and order events write each edit back into
' the master's DataRows and add the master's shape to the changed-shape list. The Value getters
' read the master's rows sorted by clsMyComparer, and only the master writes its rows to XML.
' Option Compare Text makes the licence-name comparisons in SetControlSettings ignore case.
Option Compare Text

Friend Class clsShapeFieldEditableGrid
    Inherits clsShapeFieldDataGrid

    Friend WithEvents FieldControl As clsUserMainEditableGrid
    Private _colDataRows As clsEditableDataRows
    Public Sub New(ByRef Shape As clsShape, ByRef ShapeTypeField As clsShapeTypeField)
        oShape = Shape
        ' CType returns Nothing only when ShapeTypeField is Nothing, which is the case the check
        ' below reports; an argument of another type throws InvalidCastException here instead.
        oShapeTypeField = CType(ShapeTypeField, clsShapeTypeFieldEditableGrid)
        If oShapeTypeField Is Nothing Then
            oShape.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Shapefield ohne Shapetype: Typ EditableGrid! ", "")
        End If
    End Sub

    ''' <summary>
    ''' Renumbers this instance's own rows, not the master's, which the grid events change.
    ''' </summary>
    Friend Overrides Sub RenumberSortValue()
        DataRows.RenumberSortValue()
    End Sub

    Friend ReadOnly Property DataRows() As clsEditableDataRows
        Get
            ' Creates the rows on first access. Refresh clears the master's cached collection so
            ' that the next access rebuilds it through this getter.
            If _colDataRows Is Nothing Then
                _colDataRows = New clsEditableDataRows(Me)
            End If
            Return _colDataRows
        End Get
    End Property

    Friend ReadOnly Property SortedMasterDataRows As ArrayList
        Get
            ' Each read builds and sorts a fresh list from the master's rows. If anything fails,
            ' such as a missing master, the list built so far is returned, possibly empty, instead
            ' of an exception.
            Dim colRows As New ArrayList
            Try
                Dim oDataRow As clsEditableDataRow
                Dim oShapefield As clsShapeFieldEditableGrid = CType(MasterField(), clsShapeFieldEditableGrid)

                For Each oDataRow In oShapefield.DataRows.Values
                    colRows.Add(oDataRow)
                Next

                colRows.Sort(New clsMyComparer)

                Return colRows
            Catch ex As Exception
                Return colRows
            End Try
        End Get
    End Property

    '####################################################################################################################
    Friend Overrides Sub SetControl()
        If FieldControl Is Nothing Then
            FieldControl = New clsUserMainEditableGrid

            ' Top comes from the shape's running layout position, so fields stack in the order
            ' their controls are created.
            FieldControl.Top = oShape.intControlPosition
            ' Must run before Width is computed, because it sets Left, which the width formula
            ' subtracts.
            SetControlSettings()
            FieldControl.Width = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Width - FieldControl.Left - oShape.oDoc.oProject.oAppSettings.intMarginRight
            If oShapeTypeField.blnAutoHeight Then
                ' Replaces the fixed height from SetControlSettings so the grid reaches the panel
                ' bottom minus the bottom margin; the all-sides anchor keeps it stretching as the
                ' panel resizes.
                FieldControl.Height = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Height - FieldControl.Top - oShape.oDoc.oProject.oAppSettings.intMarginBottom
                FieldControl.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
            Else
                FieldControl.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            End If
            oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls.Add(FieldControl)
            FieldControl.Caption = oShapeTypeField.Caption.strCaptText

            ' Moves the layout position past this control. For example, Top 100, Height 200 and
            ' span 10 give 310 for the next field.
            oShape.intControlPosition = FieldControl.Top + FieldControl.Height + oShape.oDoc.oProject.oAppSettings.intSpan

            Dim oShapeTypeFieldControl As clsShapeTypeFieldEditableGrid = CType(oShapeTypeField, clsShapeTypeFieldEditableGrid)
            For Each oShapeTypeFieldColumn As clsShapeTypeFieldColumn In oShapeTypeFieldControl.colColumns.Values
                Dim oDataGridViewColumn As New clsUserMainEditableGrid.customEditableGridColumn

                oDataGridViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                oDataGridViewColumn.DefaultCellStyle.Padding = New Padding(0, 1, 0, 1)

                oDataGridViewColumn.Name = oShapeTypeFieldColumn.strColumnName
                oDataGridViewColumn.HeaderText = oShapeTypeFieldColumn.strHeaderText
                oDataGridViewColumn.Visible = True
                ' A width of 0 means no fixed width, so the column fills the remaining space.
                If oShapeTypeFieldColumn.intWidth <> 0 Then
                    oDataGridViewColumn.Width = oShapeTypeFieldColumn.intWidth
                Else
                    oDataGridViewColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If
                If oShapeTypeFieldColumn.blnMultiline Then oDataGridViewColumn.DefaultCellStyle.WrapMode = DataGridViewTriState.True

                With oDataGridViewColumn.DefaultCellStyle
                    .BackColor = oShapeTypeFieldColumn.clrBackColor
                    .ForeColor = oShapeTypeFieldColumn.clrForeColor
                End With

                FieldControl.DataGrid1.Columns.Add(oDataGridViewColumn)
            Next


        End If
    End Sub

    Friend Overrides Sub SetContent()
        Dim intRowCounter As Integer = 0
        Dim oMasterField As clsShapeFieldEditableGrid = CType(MasterField, clsShapeFieldEditableGrid)
        ' The flag is cleared while rows are loaded. It is set back only when a master exists, so
        ' with no master it stays False.
        FieldControl.blnInitializationEnded = False
        FieldControl.DeleteAllRows(False)

        If Not oMasterField Is Nothing Then

            Dim oDataRow As clsEditableDataRow
            For Each oDataRow In oMasterField.DataRows.Values
                ' Row indexes follow intRowCounter, which relies on DeleteAllRows having emptied
                ' the grid so each new row lands at the next index.
                FieldControl.DataGrid1.Rows.Add()

                FieldControl.DataGrid1.Item(FieldControl.intSortOrderColumnIndex, intRowCounter).Value = oDataRow.intSortOrder
                FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, intRowCounter).Value = oDataRow.strUniqueId

                ' Data columns start at grid index 2: the counter starts at 1 and is increased
                ' before use. This matches the event handlers, which ignore columns 0 and 1.
                Dim intColumnCounter As Integer = 1
                ' If a row lacks one of the type's columns, the remaining columns of that row stay
                ' empty, but the row is still kept and counted.
                Try
                    For Each oShapeTypeFieldColumn As clsShapeTypeFieldColumn In CType(oMasterField.oShapeTypeField, clsShapeTypeFieldEditableGrid).colColumns.Values
                        intColumnCounter += 1
                        FieldControl.DataGrid1.Item(intColumnCounter, intRowCounter).Value = oDataRow(oShapeTypeFieldColumn.strColumnName).Value
                    Next
                Catch

                End Try
                intRowCounter += 1
            Next

            Dim oDataGridViewColumn As DataGridViewColumn = FieldControl.DataGrid1.Columns(FieldControl.intSortOrderColumnIndex)
            ' The display order comes from the stored sort values, not from the order of the
            ' dictionary.
            FieldControl.DataGrid1.Sort(oDataGridViewColumn, System.ComponentModel.ListSortDirection.Ascending)

            blnContentChanged = False
            FieldControl.blnInitializationEnded = True
        End If
    End Sub

    Friend Overrides Sub Refresh()
        ' Dropping the master's cached rows makes SetContent rebuild them through DataRows.
        CType(MasterField(), clsShapeFieldEditableGrid)._colDataRows = Nothing
        SetContent()
    End Sub

    Friend Overrides Property Value(strColumnName As String) As String
        Get
            Try
                Dim intRowCount As Integer = 0
                Dim strRowContent As String = ""
                If Not CType(MasterField(), clsShapeFieldEditableGrid) Is Nothing Then
                    ' Joins one column's values, one row per line, in sorted order. For example,
                    ' values "A" and "B" give "A", a newline, then "B".
                    For i As Integer = 0 To SortedMasterDataRows.Count - 1
                        If intRowCount >= 1 Then strRowContent &= System.Environment.NewLine
                        Dim oDataRow As clsEditableDataRow = CType(SortedMasterDataRows(i), clsEditableDataRow)
                        strRowContent &= oDataRow(strColumnName).Value
                        intRowCount += 1
                    Next
                End If
                Return strRowContent
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)

        End Set
    End Property
    Friend Overrides Property Value As String
        Get
            Try
                Dim intRowCount As Integer = 0
                Dim strRowContent As String = ""
                Dim oMasterField As clsShapeFieldEditableGrid = CType(MasterField(), clsShapeFieldEditableGrid)
                If Not oMasterField Is Nothing Then
                    For i As Integer = 0 To SortedMasterDataRows.Count - 1
                        Dim oDataRow As clsEditableDataRow = CType(SortedMasterDataRows(i), clsEditableDataRow)
                        Dim intColumnCount As Integer = 1
                        For Each oTypeColumn As clsShapeTypeFieldColumn In CType(oMasterField.oShapeTypeField, clsShapeTypeFieldEditableGrid).colColumns.Values
                            intColumnCount += 1
                            ' Only columns flagged blnAsText contribute. A newline goes before
                            ' every such value once the first row is done, so values in the first
                            ' row run together. For example, with columns X and Y in two rows the
                            ' result is x1y1, newline, x2, newline, y2.
                            If oTypeColumn.blnAsText Then
                                If intRowCount >= 1 Then strRowContent &= System.Environment.NewLine
                                strRowContent &= oDataRow(oTypeColumn.strColumnName).Value
                            End If
                        Next

                        intRowCount += 1
                    Next
                End If
                Return strRowContent
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)

        End Set
    End Property


    '####################################################################################################################

    Friend Overrides Sub DisposeControl()
        If Not FieldControl Is Nothing Then
            FieldControl.Dispose()
            ' Clearing the reference lets a later SetControl build a fresh control.
            FieldControl = Nothing
        End If
    End Sub

    '####################################################################################################################
    Friend Overrides Sub UpdateXMLContent()
        ' Does nothing for grid fields; their rows reach the XML through AdaptXMLStructure.
        Return
    End Sub

    '####################################################################################################################
    Friend Overrides Sub UpdateShapeText()
        Return

    End Sub

    '####################################################################################################################
    ' allgemeine Steuerelementeinstellungen
    Friend Overrides Sub SetControlSettings()
        If Not FieldControl Is Nothing Then
            'Globale Einstellungen
            With FieldControl
                .Left = oShape.oDoc.oProject.oAppSettings.intMarginLeft
                ' This fixed height applies unless the type asks for automatic height, in which
                ' case SetControl overwrites it.
                .Height = oShapeTypeField.intHeight
                .CaptionPos = oShapeTypeField.Caption.CaptionPos
                .BorderColor = oShape.oDoc.oProject.oAppSettings.colBorderColor
                .blnCopyPasteButtonVisible = oShapeTypeField.blnCopyPasteButtonVisible
                ' Two specific licence holder names always get the copy/paste button, whatever the
                ' field type sets. Option Compare Text makes this match ignore case.
                If oShape.oDoc.oLORMEFENApp.oLicence.LicenceInfo.Name = "Sample Partner Ltd" Then
                    .blnCopyPasteButtonVisible = True
                End If
                If oShape.oDoc.oLORMEFENApp.oLicence.LicenceInfo.Name = "Demo Customer Corp" Then
                    .blnCopyPasteButtonVisible = True
                End If
            End With

        End If
    End Sub

    Private Sub FieldControl_event_CellLeave(sender As Object, e As EventArgs) Handles FieldControl.event_CellLeave
        ' Clears what CellEnter set, so no data cell stays active after the grid cell is left.
        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Nothing
    End Sub

    Private Sub FieldControl_event_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles FieldControl.event_CellValueChanged
        Dim oCell As DataGridViewCell = CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex)
        Dim oClm As DataGridViewColumn = CType(sender, DataGridView).Columns(e.ColumnIndex)
        ' Columns 0 and 1 carry the row's bookkeeping values, not data, so edits to them are not
        ' written back.
        If oCell.ColumnIndex > 1 Then
            ' The hidden unique id in the same row finds the matching data row in the master. The
            ' grid column name finds the value inside that row, since SetControl named the columns
            ' after the type columns.
            Dim strUniqueId As String = CStr(FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, oCell.RowIndex).Value)

            CType(CType(MasterField(), clsShapeFieldEditableGrid).DataRows(strUniqueId), clsEditableDataRow)(oClm.Name).Value = CStr(oCell.Value)

            ' Marks the master's shape changed, because the edited data lives there even when this
            ' field is not the master.
            oShape.colChangedShapes.AddShape(MasterField.oShape)
        End If
    End Sub


    Private Sub FieldControl_event_GotFocus(sender As Object, e As EventArgs) Handles FieldControl.event_CellEnter
        Dim oCell As DataGridViewCell = CType(sender, DataGridView).CurrentCell
        Dim oClm As DataGridViewColumn = CType(sender, DataGridView).Columns(oCell.ColumnIndex)

        Try
            If oCell.ColumnIndex > 1 Then
                Dim strUniqueId As String = CStr(FieldControl.DataGrid1.Item(FieldControl.intUniqueIdColumnIndex, oCell.RowIndex).Value)
                ' Exposes the edited data cell to the main form as the active field object. Lookup
                ' failures, such as a row with no unique id yet, are ignored and leave the
                ' previous object set.
                oShape.oDoc.oAddonMainForm.oActiveFieldObject = CType(CType(MasterField(), clsShapeFieldEditableGrid).DataRows(strUniqueId), clsEditableDataRow)(oClm.Name)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FieldControl_event_RowAdded(strRowUniqueId As String) Handles FieldControl.event_RowAdded
        ' The grid supplies the new row's unique id, so later cell edits can find the row created
        ' here.
        CType(MasterField(), clsShapeFieldEditableGrid).DataRows.AddRow(strRowUniqueId)
        oShape.colChangedShapes.AddShape(MasterField.oShape)
    End Sub

    Private Sub FieldControl_event_RowDeleted(strRowUniqueId As String) Handles FieldControl.event_RowDeleted
        CType(MasterField(), clsShapeFieldEditableGrid).DataRows.DeleteRow(strRowUniqueId)
        oShape.colChangedShapes.AddShape(MasterField.oShape)
    End Sub
    Private Sub FieldControl_event_RowIndexChanged(RowUniqueId As String, inNewIndex As Integer) Handles FieldControl.event_RowIndexChanged
        ' Stores the row's new position as its sort value, which SetContent and
        ' SortedMasterDataRows order by.
        CType(CType(MasterField(), clsShapeFieldEditableGrid).DataRows(RowUniqueId), clsEditableDataRow).intSortOrder = inNewIndex
        oShape.colChangedShapes.AddShape(MasterField.oShape)
    End Sub
#Region "Export"

    Friend Overrides Sub AdaptXMLStructure()
        Try
            ' Only the master persists the rows; other fields clear their XML node so the data is
            ' not stored twice.
            If IsMaster = False Then
                xnoFieldNode.InnerText = ""
            Else
                DataRows.AdaptXMLStructure()
            End If
        Catch ex As Exception
            ' Errors are reported through the debugging message channel and not passed on to the
            ' caller.
            oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Error while adapting EditableGridField", "")
        End Try
    End Sub

#End Region

End Class
