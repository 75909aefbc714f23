' Builds field and grid-column descriptions from the XML configuration of a shape type.
' clsShapeTypeFields.AddFields picks a field class from each node's fieldtype attribute. Grid
' fields then build a clsShapeTypeFieldColumns from the same node's "columns" child. Each column
' is read in two passes through SetProperty: first its attributes, then its properties children,
' so a later property overwrites an attribute of the same name. Combo box fields load a DataTable
' and expose it through a filterable DataView.
Option Compare Text
Friend Class clsShapeTypeFieldColumn
    ''' <summary>
    ''' Stays a single space until a "name" setting arrives; that same setting also rebuilds
    ''' strHeader.
    ''' </summary>
    Friend strColumnName As String = " "
    Friend strHeader As String = " "
    Friend blnMultiline As Boolean = True
    Friend blnMultilingual As Boolean = False
    Friend intWidth As Integer = 0
    Friend blnAsText As Boolean = False
    ''' <summary>
    ''' Without a backcolor or forecolor setting, both colours keep the Color structure's default
    ''' value.
    ''' </summary>
    Friend clrBackColor As Color
    Friend clrForeColor As Color
    ''' <summary>
    ''' Set by the constructor to the column's "lang" child; strHeaderText looks up its child
    ''' elements by language name.
    ''' </summary>
    Dim NxmlCaptionLangNode As Xml.XmlNode = Nothing

    ''' <summary>
    ''' Tries the lang child named after the active language first. For example, with language "en"
    ''' and &lt;lang&gt;&lt;en&gt;Quantity&lt;/en&gt;&lt;/lang&gt; it returns "Quantity". Without a
    ''' lang node or a matching child, it falls back to GetShapeCaption of strHeader, e.g. "dgcQty"
    ''' for column name "Qty".
    ''' </summary>
    ReadOnly Property strHeaderText() As String
        Get
            If NxmlCaptionLangNode Is Nothing = False Then
                Dim oNode As Xml.XmlNode = NxmlCaptionLangNode.SelectSingleNode(strActiveProgramLanguage)
                If oNode Is Nothing = False Then
                    Return oNode.InnerText
                End If
            End If
            Return GetShapeCaption(strHeader)
        End Get
    End Property
    ''' <summary>
    ''' Attributes are applied before property nodes, so the properties win. Any exception is shown
    ''' in a message box and the column keeps whatever values were already set.
    ''' </summary>
    Friend Sub New(ByVal NxmlDatColumn As Xml.XmlNode)
        Try
            GetColumnPropertyAttributNodes(NxmlDatColumn.Attributes)
            Dim Nproperties As Xml.XmlNode = NxmlDatColumn.SelectSingleNode("properties")
            If Nproperties Is Nothing = False Then
                GetFieldPropertyNodes(Nproperties)
            End If
            Try
                ' A failure here is ignored on purpose; strHeaderText then uses the strHeader
                ' fallback.
                NxmlCaptionLangNode = NxmlDatColumn.SelectSingleNode("lang")
            Catch ex As Exception

            End Try

        Catch ex As Exception
            MessageBox.Show("Fehler beim Anlegen der Spalten des Grids " & Environment.NewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every attribute goes to SetProperty, so "type" is accepted without effect and any unknown
    ''' attribute raises a message box.
    ''' </summary>
    Friend Sub GetColumnPropertyAttributNodes(Optional ByVal Attributes As Xml.XmlAttributeCollection = Nothing)
        If Attributes Is Nothing = False Then
            For Each xmlAttribute As Xml.XmlAttribute In Attributes
                Dim strElementValue As String = xmlAttribute.Value
                SetProperty(xmlAttribute.Name, xmlAttribute.Value)
            Next
        End If
    End Sub

    Friend Sub GetFieldPropertyNodes(ByVal Nproperties As Xml.XmlNode)
        Dim xmlNode As Xml.XmlNode
        Dim strElement As String = ""
        Dim strElementValue As String = ""

        For Each xmlNode In Nproperties.ChildNodes
            ' Reset for each child so that a missing name or value attribute does not inherit the
            ' previous child's value. An empty name then ends in the unknown-property message.
            strElement = ""
            strElementValue = ""
            For Each xmlAttribute As Xml.XmlNode In xmlNode.Attributes
                Select Case xmlAttribute.Name
                    Case "name"
                        strElement = xmlAttribute.Value
                    Case "value"
                        strElementValue = xmlAttribute.Value
                End Select
            Next
            SetProperty(strElement, strElementValue)
        Next
    End Sub
    Private Sub SetProperty(Optional ByVal PropertyName As String = "", Optional ByVal PropertyValue As String = "")
        ' A value that cannot be converted, such as "abc" for multiline or width, is skipped and
        ' the field keeps its previous value.
        On Error Resume Next
        ' Lower-casing makes the match case-insensitive, so "Width" and "WIDTH" both set intWidth.
        Select Case PropertyName.ToLower
            Case "name"
                strColumnName = PropertyValue
                strHeader = "dgc" & strColumnName
            ' Accepted but ignored here, because the column class is already chosen from this
            ' attribute by GetColumnType.
            Case "type"

            Case "multiline"
                ' Relies on implicit String-to-Boolean conversion, so "True" or "False" in any
                ' case works.
                blnMultiline = PropertyValue
            Case "multilingual"
                blnMultilingual = PropertyValue
            Case "width"
                intWidth = PropertyValue
            Case "text", "astext"
                blnAsText = PropertyValue
            Case "backcolor"
                clrBackColor = GetColorFromString(PropertyValue)
            Case "forecolor"
                clrForeColor = GetColorFromString(PropertyValue)
            Case Else
                MessageBox.Show("Unknown field property in configuration file" & Environment.NewLine & "Property: " & PropertyName)
        End Select
    End Sub
End Class

''' <summary>
''' Differs from the base column only by its type; clsShapeTypeFieldColumns creates it when the type
''' attribute is "combobox".
''' </summary>
Friend Class clsShapeTypeFieldColumnComboBox
    Inherits clsShapeTypeFieldColumn
    Friend Sub New(ByVal NxmlDatColumn As Xml.XmlNode)
        MyBase.New(NxmlDatColumn)

    End Sub


End Class


''' <summary>
''' Keyed by a 1-based counter, so Values come back in the order the column nodes appear in the XML.
''' </summary>
Friend Class clsShapeTypeFieldColumns
    Inherits SortedList

    Friend Sub New(ByVal nxmlOneField As Xml.XmlNode)
        Dim intColumnCount As Integer = 0

        Dim Ncolumns As Xml.XmlNode = nxmlOneField.SelectSingleNode("columns")
        For Each oDatColumn As Xml.XmlNode In Ncolumns
            intColumnCount += 1
            Dim oColumn As clsShapeTypeFieldColumn
            ' GetColumnType lower-cases the attribute, so "ComboBox" and "combobox" both give the
            ' combo column.
            If GetColumnType(oDatColumn) = "combobox" Then
                oColumn = New clsShapeTypeFieldColumnComboBox(oDatColumn)
            Else
                oColumn = New clsShapeTypeFieldColumn(oDatColumn)
            End If
            Me.Add(intColumnCount, oColumn)
        Next
    End Sub
    ''' <summary>
    ''' Linear search returning the first match; names compare case-insensitively under Option
    ''' Compare Text. Returns Nothing when no column matches.
    ''' </summary>
    Friend Function GetColumn(ByVal strColumnName As String) As clsShapeTypeFieldColumn
        For Each oColumn As clsShapeTypeFieldColumn In Me.Values
            If oColumn.strColumnName = strColumnName Then
                Return oColumn
            End If
        Next
        Return Nothing
    End Function

    Friend Function GetColumnType(ByVal xmlColumnNode As Xml.XmlNode) As String
        Dim strType As String
        Try
            ' A missing type attribute makes GetNamedItem return Nothing, and reading Value then
            ' throws; the Catch turns that into "".
            strType = CType(xmlColumnNode.Attributes.GetNamedItem("type"), Xml.XmlAttribute).Value.ToLower
        Catch ex As Exception
            strType = ""
        End Try

        Return strType
    End Function
End Class

Friend Class clsShapeTypeFieldComboBox
    Inherits clsShapeTypeField
    Friend mDT2 As New DataTable
    Friend mDV2 As DataView

    Friend Sub New(nxmlOneField As Xml.XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)
        strFieldType = "ComboBox"
        ' Runs after the base constructor because it needs strXMLFieldName, which the base sets;
        ' the view is created only once the table is filled.
        GetDGVRows(strXMLFieldName, mDT2)
        mDV2 = New DataView(mDT2)

    End Sub
    ''' <summary>
    ''' Reads and writes the view's RowFilter expression, e.g. "Name = 'A'". Only rows seen through
    ''' mDV2 change; mDT2 keeps all rows.
    ''' </summary>
    Friend Property Filter() As String
        Get
            Return mDV2.RowFilter
        End Get
        Set(ByVal value As String)
            mDV2.RowFilter = value
        End Set
    End Property

End Class

Friend Class clsShapeTypeFieldEditableGrid
    Inherits clsShapeTypeGridField

    Friend Sub New(nxmlOneField As Xml.XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)
        strFieldType = "EditableGrid"
        ' The column list is built after the base constructor, from the same field node.
        colColumns = New clsShapeTypeFieldColumns(nxmlOneField)
    End Sub

End Class

Friend Class clsShapeTypeFields
    Inherits SortedList
    Friend oLORMEFENApp As clsApplication
    ''' <summary>
    ''' intFieldCount is increased for every node, including ones with no fieldtype or an unknown
    ''' fieldtype, so keys can have gaps. For example, TextBox, missing, ComboBox gives keys 1 and
    ''' 3. Because the counter lives on the shape type, repeated calls keep counting rather than
    ''' reusing keys. The Select Case compares without case under Option Compare Text, and an
    ''' unknown fieldtype is skipped silently. Any exception ends the loop and leaves the fields
    ''' added so far.
    ''' </summary>
    Friend Sub AddFields(xnlFields As Xml.XmlNodeList, ByRef Project As clsProject, ByRef oShapeType As clsShapeType)
        Try
            Dim xmlNode As Xml.XmlNode
            Dim xmlNodeAttribute As Xml.XmlAttribute
            For Each xmlNode In xnlFields
                oShapeType.intFieldCount += 1
                xmlNodeAttribute = CType(xmlNode.Attributes.GetNamedItem("fieldtype"), Xml.XmlAttribute)

                If xmlNodeAttribute Is Nothing = False Then
                    Select Case xmlNodeAttribute.Value
                        Case "TextBox"
                            Dim oField As New clsShapeTypeFieldTextBox(xmlNode, Project, oShapeType)
                            Me.Add(oShapeType.intFieldCount, oField)

                        Case "EditableGrid"
                            Dim oField As New clsShapeTypeFieldEditableGrid(xmlNode, Project, oShapeType)
                            Me.Add(oShapeType.intFieldCount, oField)
                        Case "SelectableEditableGrid"
                            Dim oField As New clsShapeTypeFieldSelEditableGrid(xmlNode, Project, oShapeType)
                            Me.Add(oShapeType.intFieldCount, oField)
                        Case "ComboBox"
                            Dim oField As New clsShapeTypeFieldComboBox(xmlNode, Project, oShapeType)
                            Me.Add(oShapeType.intFieldCount, oField)
                    End Select

                Else
                    MessageBox.Show("Fieldtype not found in Shapetype: " & oShapeType.strName, "", MessageBoxButtons.OK)
                End If

            Next
        Catch ex As Exception
            MessageBox.Show("Error while creating shape type fields." & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Linear search with case-insensitive name comparison; returns Nothing when no field matches.
    ''' </summary>
    Friend Function GetFieldByName(ByVal XMLFieldname As String) As clsShapeTypeField
        For Each oClass As clsShapeTypeField In Me.Values
            If oClass.strXMLFieldName = XMLFieldname Then
                Return oClass
            End If
        Next
        Return Nothing
    End Function
End Class
Friend Class clsShapeTypeFieldSelEditableGrid
    Inherits clsShapeTypeGridField
    Friend Sub New(nxmlOneField As Xml.XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)
        strFieldType = "SelectableEditableGrid"
        colColumns = New clsShapeTypeFieldColumns(nxmlOneField)
    End Sub

End Class

Friend Class clsShapeTypeFieldTextBox
    Inherits clsShapeTypeField

    Friend Sub New(nxmlOneField As Xml.XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)
        strFieldType = "TextBox"
    End Sub
End Class

Friend Class clsShapeTypeGridField
    Inherits clsShapeTypeField

    ''' <summary>
    ''' Assigned by the editable-grid subclasses after the base constructor; it stays Nothing for an
    ''' instance of this class itself.
    ''' </summary>
    Friend colColumns As clsShapeTypeFieldColumns


    Friend Sub New(nxmlOneField As Xml.XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)

    End Sub


End Class
