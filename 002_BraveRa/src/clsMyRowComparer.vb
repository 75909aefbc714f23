' Orders clsDataRow objects by ascending intSortOrder for ArrayList.Sort; Nothing entries, non-row
' objects and any error compare as equal (0).
Imports System.Collections
Imports System.Windows.Forms
Class clsMyRowComparer

  Implements IComparer

  Function Compare(ByVal o1 As Object, ByVal o2 As Object) As Integer Implements IComparer.Compare


    Try
      Dim Row1 As clsDataRow = DirectCast(o1, clsDataRow)
      Dim Row2 As clsDataRow = DirectCast(o2, clsDataRow)
      If Row1 Is Nothing OrElse Row2 Is Nothing Then Return 0

      Return Row1.intSortOrder.CompareTo(Row2.intSortOrder)

    Catch ex As Exception

      Return 0
    End Try

  End Function

End Class
