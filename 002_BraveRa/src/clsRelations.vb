' Collections of shape types that AddType fills without duplicates. The relations-to subclass also
' tells by name whether a direct relation exists. Under Option Compare Text that name match
' ignores case, so "Room" matches "room".
Option Compare Text
Public Class clsShapeTypeRelations
    Inherits CollectionBase

    Friend Sub AddType(ByRef oShapeType As clsShapeType)
        If Me.List.Contains(oShapeType) = False Then
            Me.List.Add(oShapeType)
        End If
    End Sub


End Class

Friend Class clsRelatedByShapeTypes : Inherits clsShapeTypeRelations
End Class

Friend Class clsRelationsToShapeTypes : Inherits clsShapeTypeRelations
    Default Friend ReadOnly Property blnDirektRelationTo(ByVal strShapeType As String) As Boolean
        Get
            For I As Integer = 0 To Me.List.Count - 1
                If CType(Me.List.Item(I), clsShapeType).strName = strShapeType Then
                    Return True
                End If
            Next
            Return False
        End Get

    End Property
End Class
