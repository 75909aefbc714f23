' Holds one shape field's data rows in a hashtable keyed by unique row ID, each value a clsDataRow
' whose XML node sits under the field's xnoFieldLangNode. Deleting a row removes both that node
' and the entry. RenumberSortValue renumbers from SortedDataRows, which orders rows through
' clsMyRowComparer.
Imports System.Xml
Class clsDataRows
  Inherits Hashtable

  Friend oShapeField As clsShapeField

  Public Sub New(ByRef ShapeField As clsShapeField)
    MyBase.New()
    oShapeField = ShapeField
  End Sub
  ''' <summary>
  ''' The base InitRows and Row only show a message box, and Row returns Nothing; both are
  ''' Overridable.
  ''' </summary>
  Friend Overridable Sub InitRows(ByVal nxmlFieldNode As XmlNode)
    MessageBox.Show("InitRows Standard")
  End Sub

  Friend Overridable Function Row(ByVal strUniqueId As String) As clsDataRow
    MessageBox.Show("Row Standard")
    Return Nothing
  End Function

  Friend Function blnContainsRow(ByVal strUniqueRowID As String) As Boolean

    If Me.ContainsKey(strUniqueRowID) Then
      Return True
    Else
      Return False
    End If

  End Function

  Friend Overridable Sub DeleteAllRows()
    Dim strKey As Object
    ' Keys are copied first because removing entries from a Hashtable while enumerating its Keys
    ' would break the enumeration.
    For Each strKey In New ArrayList(Me.Keys)
      DeleteRow(strKey.ToString)
    Next
  End Sub
  Friend Overridable Sub DeleteRow(ByVal strUniqueID As String)
    Try
      ' A missing ID yields Nothing and nothing happens; if RemoveChild throws, the entry is kept
      ' and the error is swallowed.
      Dim cDatRow As clsDataRow = DirectCast(Me.Item(strUniqueID), clsDataRow)
      If Not cDatRow Is Nothing Then
        Dim xnoRowNode As XmlNode = cDatRow.xmlRowNode
        oShapeField.xnoFieldLangNode.RemoveChild(xnoRowNode)
        Me.Remove(strUniqueID)
      End If
    Catch
      'Do nothing
    End Try

  End Sub
  Friend Overridable Sub AdaptXMLStructure()
    For Each cDr As clsDataRow In Me.Values
      cDr.AdaptXMLStructure()
    Next
  End Sub
  Friend Sub RenumberSortValue()
    Dim arlDataRows = SortedDataRows
    ' Rows are numbered 1 to n in sorted order, e.g. sort orders 5, 2, 9 become 2, 1, 3; rows with
    ' equal values may come out in either order.
    For intIndex As Integer = 0 To arlDataRows.Count - 1
      CType(arlDataRows(intIndex), clsDataRow).intSortOrder = intIndex + 1
    Next
  End Sub

  Friend ReadOnly Property SortedDataRows As ArrayList
    Get
      Dim arlUnsorted As New ArrayList
      Try
        For Each oRow As clsDataRow In Me.Values
          arlUnsorted.Add(oRow)
        Next
        arlUnsorted.Sort(New clsMyRowComparer)
        Return arlUnsorted
      Catch ex As Exception
        Return arlUnsorted
      End Try
    End Get
  End Property

End Class
