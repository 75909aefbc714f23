' Shows a project's languages in a grid, with a read-only check column that marks the active one.
' Initialize binds the grid to the list, builds its columns and ticks the language named by the
' list's strActiveLang. The add and delete buttons do not change the list themselves. They raise
' events so the owner can edit it, then RefreshDgv rebinds the grid and reads the active language
' again. Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text
Public Class clsUserLangBox

    Friend Event event_BtnAddRow()
    Friend Event event_BtnDeleteRow(ByVal strLangID As String)

    Private oDataSource As clsProjectLangs

    Friend Property strActiveLangID As String
        Get
            Return _strActiveLangID
        End Get
        Set(value As String)
            _strActiveLangID = value
            ' Ticks the matching row and unticks every other row, so an ID that matches no row
            ' leaves no row ticked.
            ActivateLangRow(_strActiveLangID)
        End Set
    End Property
    Private _strActiveLangID As String


    Private Sub ActivateLangRow(strLangID As String)
        For i As Integer = 0 To me.dgvLanguage.Rows.Count - 1 Step 1
            ' DirectCast throws if a bound item is not a clsProjectLang.
            If DirectCast(Me.dgvLanguage.Rows(i).DataBoundItem, clsProjectLang).strLangID = strLangID Then
                Me.dgvLanguage.Rows(i).Cells(Me.colActive.Name).Value = True
            Else
                Me.dgvLanguage.Rows(i).Cells(Me.colActive.Name).Value = False
            End If
        Next
    End Sub

    Friend Sub Initialize(ByVal Languages As clsProjectLangs)
        oDataSource = Languages
        Me.dgvLanguage.AutoGenerateColumns = False

        Me.dgvLanguage.DataSource = oDataSource

        ' colActive is only created here, so Initialize must run before anything reads
        ' colActive.Index. A second call would add a second pair of columns.
        colActive = New DataGridViewCheckBoxColumn
        With colActive
            .Name = "dgcActive"
            .Width = 40
            .ReadOnly = True
        End With
        Me.dgvLanguage.Columns.Add(colActive)

        Dim dgcLanguage As DataGridViewColumn = New DataGridViewTextBoxColumn
        With dgcLanguage
            .DataPropertyName = "strLangName"
            .AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
            .Name = "dgcLanguage"
        End With
        Me.dgvLanguage.Columns.Add(dgcLanguage)

        Me.strActiveLangID = oDataSource.strActiveLang
    End Sub


    Private Sub RefreshDgv()
        Me.dgvLanguage.DataSource = Nothing
        ' The list tells no one of its changes: its position is brought within the shorter list
        ' before the grid binds to it again.
        CType(Me.BindingContext(oDataSource), CurrencyManager).Refresh()
        Me.dgvLanguage.DataSource = oDataSource
        ' The owner may have changed strActiveLang in its event handler, so the tick marks are
        ' read again from the list.
        Me.strActiveLangID = oDataSource.strActiveLang
    End Sub

    Private Sub btnNewRow_Click(sender As Object, e As EventArgs) Handles btnNewRow.Click
        AddRow()
    End Sub

    Private Sub btnDelRow_Click(sender As Object, e As EventArgs) Handles btnDelRow.Click
        If oCurrentLanguage IsNot Nothing Then
            ' The delete event goes out only when a row is current. The grid is refreshed either
            ' way.
            RaiseEvent event_BtnDeleteRow(oCurrentLanguage.strLangID)
        End If
        RefreshDgv()
    End Sub
    Private Sub AddRow()
        ' Handlers run before this returns, so RefreshDgv sees the list after the owner has added
        ' a row.
        RaiseEvent event_BtnAddRow()
        RefreshDgv()
    End Sub

    Friend ReadOnly Property oCurrentLanguage As clsProjectLang
        Get
            Try
                ' With no current row, CurrentRow is Nothing. The exception is swallowed and
                ' Nothing is returned.
                Return DirectCast(Me.dgvLanguage.CurrentRow.DataBoundItem, clsProjectLang)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get

    End Property

    Private Sub dgvLanguage_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLanguage.CellContentClick
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = colActive.Index Then
            ' The column is read-only, so a click changes no tick by itself. Activating here only
            ' updates this control and does not write oDataSource.strActiveLang.
            If Not oCurrentLanguage.strLangID = Me.strActiveLangID Then
                me.strActiveLangID = Me.oCurrentLanguage.strLangID
            End If
        End If
    End Sub
End Class
