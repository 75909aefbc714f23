' Builds, for one clsShape, a Hashtable of typed field objects keyed by strXMLFieldName, with one
' entry for each field definition of the shape's type. The class is chosen from strFieldType and,
' for TextBox, from blnAutoContentField. Option Compare Text makes those type names match without
' regard to case. The other members pass language changes, XML restructuring, sort renumbering and
' language deletion on to each field. GetNewShapeName joins the "l1" values of the name fields.
Option Compare Text

Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Friend Class clsShapeFields

    Inherits Hashtable

    'Klasse um die XML-Fields eines Shapes zu verwalten.
    'Es werden von der Klasse aus den Typeinformaitonen die Fields eingfügt 

    'Fields werden immer als typisierte Objekte eigefügt - also lormefen_textbox, lormefen_editablegrid, lormefen_multiselectgrid ..usw


    Public Sub New(ByRef Shape As clsShape)

        Dim ofield As clsShapeTypeField
        Dim oShapeField As Object
        Dim blnRetry As Boolean
        ' Shape.oShapetype and its colFields must be available before construction.
        For Each ofield In Shape.oShapetype.colFields.Values
            Do
                ' Reset on every attempt, so only a Retry answer repeats the same definition.
                blnRetry = False
                Try
                    ' A strFieldType outside these four cases adds no entry and raises no error.
                    Select Case ofield.strFieldType
                        Case "TextBox"
                            If ofield.blnAutoContentField Then
                                oShapeField = New clsShapeFieldAutoTextbox(Shape, ofield)
                                Add(ofield.strXMLFieldName, oShapeField)
                            Else
                                oShapeField = New clsShapeFieldTextBox(Shape, ofield)
                                Add(ofield.strXMLFieldName, oShapeField)
                            End If
                        Case "EditableGrid"
                            oShapeField = New clsShapeFieldEditableGrid(Shape, ofield)
                            Add(ofield.strXMLFieldName, oShapeField)
                        Case "SelectableEditableGrid"
                            oShapeField = New clsShapeFieldSelEditableGrid(Shape, ofield)
                            Add(ofield.strXMLFieldName, oShapeField)
                        Case "ComboBox"
                            oShapeField = New clsShapeFieldCombobox(Shape, ofield)
                            Add(ofield.strXMLFieldName, oShapeField)
                    End Select
                Catch ex As Exception
                    ' Any exception, including a duplicate strXMLFieldName, shows the dialog. Abort
                    ' ends the loop, Retry creates the field again and Ignore skips it.
                    Select Case MessageBox.Show(GetText(8) & Environment.NewLine & ex.Message, "",
                                   MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error)
                        Case DialogResult.Abort
                            ' Ends the whole build, so the definitions still to come get no field
                            ' objects.
                            Exit For
                        Case DialogResult.Retry
                            blnRetry = True
                    End Select
                End Try
            Loop While blnRetry
        Next
    End Sub


    ''' <summary>
    ''' Uses the Hashtable's default key comparison, which is case-sensitive; Option Compare Text
    ''' does not apply to it. Returns Nothing when the name is unknown.
    ''' </summary>
    Friend Function GetShapeField(ByVal strFieldname As String) As clsShapeField

        If ContainsKey(strFieldname) Then
            Return CType(Item(strFieldname), clsShapeField)
        Else
            Return Nothing
        End If

    End Function

    Friend Sub ChangeActiveLanguage()

        For Each oShapeField As clsShapeField In Values
            oShapeField.ChangeActiveLanguage()
        Next

    End Sub

    Friend Sub AdaptXMLStructure()
        'Struktur der XML-Daten an die einstellungen anpassen
        For Each soaShapeField As clsShapeField In Values
            soaShapeField.AdaptXMLStructure()
        Next
    End Sub

    Friend Sub RenumberSortValue()
        For Each oShapeField As clsShapeField In Values
            oShapeField.RenumberSortValue()
        Next
    End Sub

    Friend Sub Delete_Language(strLangID As String)
        'löscht eine bestimmte Language in allen Fields

        For Each oShapeField As clsShapeField In Values
            oShapeField.Delete_Language(strLangID)
        Next

    End Sub


    ''' <summary>
    ''' Values are joined in Hashtable enumeration order, not in definition order. Two name fields
    ''' holding "A" and "7" may give "A.7" or "7.A". The result is empty when there are no name
    ''' fields.
    ''' </summary>
    Friend Function GetNewShapeName() As String

        Dim oSField As clsShapeField
        Dim strShapeName As String = ""
        Dim i As Integer = 0

        For Each oSField In Values
            If oSField.oShapeTypeField.blnIsShapeName Then
                ' i counts the parts already appended, so a dot goes only between parts and never
                ' at the start.
                If i > 0 Then strShapeName = strShapeName & "."
                strShapeName = strShapeName & oSField.ValueOfLang("l1")
                i += 1
            End If
        Next
        Return strShapeName

    End Function

End Class
