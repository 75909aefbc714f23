' Holds all shape types, keyed by name and built from XML while reporting progress. Once every
' type exists, CheckRelations links them in both directions through the fields' related-type
' names. SortedList then returns the types ordered by intOrder.
Option Compare Text
Friend Class clsShapeTypes
    Inherits Hashtable
    Friend oProject As clsProject
    Private _SortedList As New SortedList

    Friend Sub New(ByVal nxmlShapeTypes As Xml.XmlNodeList, ByRef Project As clsProject)
        Dim oShapeType As clsShapeType
        Dim xmlShapeType As Xml.XmlNode
        Dim intTypeCount As Integer = 0
        oProject = Project
        Try

            Project.oLORMEFENApp.oProgress.SetProgress(nxmlShapeTypes.Count, 0, "")
            For Each xmlShapeType In nxmlShapeTypes
                intTypeCount += 1
                Project.oLORMEFENApp.oProgress.SetProgress(0, intTypeCount, GetText(18))
                oShapeType = New clsShapeType(xmlShapeType, Project)
                ' Hashtable.Add throws on a duplicate name. The Catch then skips the remaining
                ' types and CheckRelations.
                Me.Add(oShapeType.strName, oShapeType)
            Next
            ' Runs only after all types are loaded, because a field may refer to a type defined
            ' later in the file.
            CheckRelations()
        Catch ex As Exception
            MessageBox.Show("Error while collection the shape types." & Environment.NewLine & ex.Message)
        End Try
    End Sub

    Friend Function GetShapeType(ByVal strShapetype As String) As clsShapeType
        ' Hashtable keys use the string's own equality, so this lookup is case-sensitive despite
        ' Option Compare Text.
        If Me.ContainsKey(strShapetype) Then
            Return CType(Me(strShapetype), clsShapeType)
        Else
            Return Nothing
        End If
    End Function

    Private Sub CheckRelations()
        Dim ShapeType As clsShapeType
        Dim oField As clsShapeTypeField
        Dim oRelatedShape As clsShapeType
        For Each ShapeType In Me.Values
            For Each oField In ShapeType.colFields.Values
                ' In VB, Nothing compares equal to "", so an unset related type also counts as no
                ' relation.
                If oField.strRelatedShapeType <> "" Then
                    If Me.ContainsKey(oField.strRelatedShapeType) = True Then
                        oRelatedShape = GetShapeType(oField.strRelatedShapeType)
                        ShapeType.colRelationsTo.AddType(oRelatedShape)
                        ' AddType drops duplicates, so several fields pointing to the same type
                        ' register only one link each way.
                        oRelatedShape.colRelationsFrom.AddType(ShapeType)
                    Else
                        MessageBox.Show("Wrong relations in settings file" & Environment.NewLine & "Shape type:  " & ShapeType.strName & Environment.NewLine & "Field:   " & oField.strXMLFieldName & Environment.NewLine & "Processing will be stopped.")
                        oProject.oLORMEFENApp.StopRunning()
                    End If
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Rebuilds and returns the same instance on each call, ordered ascending by intOrder. A
    ''' repeated intOrder makes Add throw, and the method then returns Nothing.
    ''' </summary>
    Friend Function SortedList() As SortedList
        _SortedList.Clear()
        Try
            For Each oShapeType As clsShapeType In Me.Values
                _SortedList.Add(oShapeType.intOrder, oShapeType)
            Next

            Return _SortedList
        Catch ex As Exception
            MessageBox.Show("Error while sort ShapeTypes." & Environment.NewLine & "Same sort order in App-Settings is unsed more then one times")
            Return Nothing
        End Try

    End Function
End Class
