' Collects changed shapes keyed by their ID, ignoring a shape whose ID is already held; SaveAll
' calls StoreXML on each one and then empties the set.
Option Strict On
Option Explicit On
Option Infer On

Friend Class clsChangedShapes
    Inherits Hashtable
    Private oLORMEFENApp As clsApplication

    Friend Sub AddShape(ByRef oShape As clsShape)
        If Not Me.ContainsKey(oShape.ID) Then
            Me.Add(oShape.ID, oShape)
        End If
    End Sub
    Friend Sub RemoveShape(ByRef oShape As clsShape)
        If Me.ContainsKey(oShape.ID) Then
            Me.Remove(oShape.ID)
        End If
    End Sub

    Friend Sub SaveAll()
        For Each oShape As clsShape In Me.Values
            oShape.StoreXML()
        Next
        Me.Clear()
    End Sub


End Class
