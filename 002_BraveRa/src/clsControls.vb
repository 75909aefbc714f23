''' <summary>
''' Stores controls in a Hashtable keyed by each control's Name; GetControl returns Nothing for
''' unknown names, and adding a duplicate name throws.
''' </summary>
Friend Class clsControls
    Inherits Hashtable
    Public Sub AddControl(ByRef oneControl As Control)
        ' neue Seite hinzufügen
        Add(oneControl.Name, oneControl)
    End Sub
    Friend Function GetControl(ByVal strControlName As String) As Control
        If ContainsKey(strControlName) Then
            Return CType(Item(strControlName), Control)
        Else
            Return Nothing
        End If

    End Function
End Class
