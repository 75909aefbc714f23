''' <summary>
''' Orders clsEditableDataRow objects by ascending intSortOrder for IComparer-based sorts. A Nothing
''' argument, an argument of another type, or any exception while comparing makes the pair compare
''' as equal (0).
''' </summary>
Friend Class clsMyComparer
    Implements IComparer
    Public Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer _
     Implements IComparer.Compare
        Try
            Dim EditableDataRow1 As clsEditableDataRow = DirectCast(o1, clsEditableDataRow)
            Dim EditableDataRow2 As clsEditableDataRow = DirectCast(o2, clsEditableDataRow)
            If EditableDataRow1 Is Nothing OrElse EditableDataRow2 Is Nothing Then
                Return 0
            End If

            Return EditableDataRow1.intSortOrder.CompareTo(EditableDataRow2.intSortOrder)
        Catch ex As Exception
            Return 0
        End Try

    End Function 'Compare
End Class
