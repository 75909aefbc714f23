Option Compare Text
Option Explicit On
Imports System.Xml
Friend Class clsShapeTypeComboBoxField
    Inherits clsShapeTypeField

    Friend Sub New(ByVal nxmlOneField As XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        MyBase.New(nxmlOneField, Project, Shapetype)

    End Sub


End Class

Friend Class clsShapeTypeField
    Enum enmSortOrder
        asc = 1
        desc = 2
    End Enum

    Friend oShapetype As clsShapeType
    Friend strXMLFieldName As String
    Friend strInternalFieldName As String
    Friend strFieldType As String
    Friend oProject As clsProject
    Friend blnAutoWidth As Boolean = True
    Friend blnAutoHeight As Boolean = False
    Friend blnMultilingual As Boolean = False
    Friend blnWithMasterRelation As Boolean = False
    Friend blnIsShapeText As Boolean = False
    Friend blnFixedContent As Boolean = False
    Friend blnIsShapeName As Boolean = False
    Friend blnCheckSpatialRelations As Boolean
    Friend strRelatedShapeType As String
    Friend strRelatedField As String
    Friend blnMultiline As Boolean = False
    Friend intHeight As Integer = 19
    Friend strText As String
    Friend blnReadOnly As Boolean = False
    Friend blnAutoValue As Boolean = False
    Friend intIncrement As Integer = 10
    Friend blnNumeric As Boolean = False
    Friend strGroupBy As String = ""
    Friend blnVisibleInHtml As Boolean = False
    Friend blnCopyPasteButtonVisible As Boolean = True
    Friend blnAutoContentField As Boolean = False
    Friend NxmlAutoContentPropertyNode As XmlNode = Nothing
    Friend Caption As clsFieldCaption


    Friend Sub New(ByVal nxmlOneField As XmlNode, ByRef Project As clsProject, ByRef Shapetype As clsShapeType)
        Dim NxmlProperties As XmlNode
        Dim nxmlCaption As XmlNode
        Dim nxmlContent As XmlNode


        strXMLFieldName = nxmlOneField.Attributes("name").Value
        oProject = Project
        oShapetype = Shapetype
        strInternalFieldName = Shapetype.strName & nxmlOneField.Attributes("name").Value
        blnAutoWidth = True

        GetFieldPropertyAttributNodes(nxmlOneField.Attributes)
        NxmlProperties = nxmlOneField.SelectSingleNode("properties")
        If NxmlProperties IsNot Nothing Then
            GetColumnPropertyNodes(NxmlProperties)
        End If
        nxmlCaption = nxmlOneField.SelectSingleNode("caption")
        Caption = New clsFieldCaption(Me, nxmlCaption)
        nxmlContent = nxmlOneField.SelectSingleNode("content")

        If nxmlContent IsNot Nothing Then
            blnAutoContentField = True
            NxmlAutoContentPropertyNode = nxmlContent
        End If
    End Sub
    Private Sub SetProperty(Optional ByVal PropertyName As String = "", Optional ByVal PropertyValue As String = "")

        Select Case PropertyName.ToLower
            'Eigenschaften
            Case "name"
                strXMLFieldName = PropertyValue
            Case "autowidth"
                blnAutoWidth = PropertyValue
            Case "autoheight"
                blnAutoHeight = PropertyValue
            Case "multilingual"
                blnMultilingual = PropertyValue
            Case "withmasterrelation"
                blnWithMasterRelation = PropertyValue
                If blnWithMasterRelation = True Then
                    oShapetype.blnWithMasterRelation = True
                End If
            Case "spatialrelation"
                If SetRelationSettings(PropertyValue) Then
                    blnCheckSpatialRelations = True
                End If
            Case "isshapetext"
                blnIsShapeText = PropertyValue
            Case "isshapename"
                blnIsShapeName = PropertyValue
                oShapetype.blnAutoShapeName = True
            Case "fixedcontent"
                blnFixedContent = PropertyValue
            Case "height"
                intHeight = PropertyValue
            Case "scrollbars"
                ' nur dynamische einstellung, an dieser Stelle nicht relevant
            Case "text"
                strText = PropertyValue
            Case "tabstop"
                'nur beim Import 
            Case "multiline"
                blnMultiline = PropertyValue
            Case "readonly"
                blnReadOnly = PropertyValue
            Case "fieldtype"
            Case "maxlength"
            Case "columnheadersvisible"
            Case "autovalue"
                blnAutoValue = PropertyValue
                blnReadOnly = True
            Case "numeric"
                blnNumeric = PropertyValue
            Case "visibleinhtml"
                blnVisibleInHtml = PropertyValue
            Case "groupby"
                strGroupBy = PropertyValue
            Case "copypastebuttons", "copypastebutton"
                blnCopyPasteButtonVisible = PropertyValue
            Case "increment"
                Try
                    If PropertyValue > 0 Then
                        intIncrement = PropertyValue
                    End If
                Catch exEE As System.ExecutionEngineException
                End Try
            Case Else
                MessageBox.Show("Unknown field property in configuration file" & Environment.NewLine _
                    & "Shape type/ Field : " & oShapetype.strName & " / " & strXMLFieldName & Environment.NewLine _
                    & "Property: " & PropertyName)
        End Select
    End Sub
    Friend Sub GetFieldPropertyAttributNodes(Optional ByVal Attributes As XmlAttributeCollection = Nothing)
        Dim NAttribute As XmlAttribute
        Dim strvalue As String

        If Attributes IsNot Nothing Then


            For Each NAttribute In Attributes
                strvalue = NAttribute.Value
                SetProperty(NAttribute.Name, NAttribute.Value)
            Next
        End If
    End Sub
    Friend Sub GetColumnPropertyNodes(ByVal Nproperties As XmlNode)
        Dim Nproperty As XmlNode
        Dim NAttribute As XmlNode
        Dim strName As String = ""
        Dim strValue As String = ""

        For Each Nproperty In Nproperties.ChildNodes
            strName = ""
            strValue = ""
            For Each NAttribute In Nproperty.Attributes
                Select Case NAttribute.Name
                    Case "name"
                        strName = NAttribute.Value
                    Case "value"
                        strValue = NAttribute.Value
                End Select
            Next
            SetProperty(strName, strValue)
        Next

    End Sub
    Private Function SetRelationSettings(ByVal strSpatialRelation As String) As Boolean
        Dim arrRelation() As String
        arrRelation = strSpatialRelation.Split(CChar("."))
        If arrRelation.Length = 2 Then
            strRelatedShapeType = arrRelation(0)
            strRelatedField = arrRelation(1)
            Return True
        Else
            MessageBox.Show("Error in ""SpatialRelations"" in configuration file: " & strSpatialRelation)
            Return False
        End If
    End Function
End Class
