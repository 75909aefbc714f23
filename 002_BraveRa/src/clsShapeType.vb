Option Compare Text
Option Explicit On
Imports System.Xml

Friend Class clsShapeType
    Structure AutoAdjustment
        Dim Active As Boolean
        Dim Autosize As Boolean
        Dim Span As Integer
        Dim Height As Integer
        Dim Width As Integer
        Dim Offset As Integer
    End Structure

    Friend oProject As clsProject
    Friend colFields As New clsShapeTypeFields
    Friend colRelationsTo As New clsRelationsToShapeTypes
    Friend colRelationsFrom As New clsRelatedByShapeTypes

    Friend strName As String
    Friend blnAutoShapeName As Boolean = False
    Friend blnShapeName As Boolean = False
    Friend blnWithMasterRelation As Boolean = False
    Friend stuAdjustment As AutoAdjustment
    Friend intOrder As Integer = 0
    Friend intFieldCount As Integer = 0


    Friend Sub New(ByVal NxmlShapeType As XmlNode, ByRef Project As clsProject)
        Dim NxmlFields As XmlNodeList
        Dim NxmlProperties As XmlNode
        SetStandardParameter()
        Try
            oProject = Project
            Get_Standard_Properties(NxmlShapeType.Attributes)
            NxmlProperties = NxmlShapeType.SelectSingleNode("properties")
            If NxmlProperties IsNot Nothing Then
                GetPropertyNodes(NxmlProperties)
            End If

            For Each oNxmlPanel As XmlNode In NxmlShapeType.SelectSingleNode("panels").ChildNodes
                NxmlFields = oNxmlPanel.SelectSingleNode("fields").ChildNodes
                colFields.AddFields(NxmlFields, Project, Me)
            Next
        Catch ex As Exception
            MessageBox.Show("Fehler beim Anlegen des Shapetypes " & Environment.NewLine & ex.Message)
        End Try

    End Sub
    Private Sub SetStandardParameter()
        With stuAdjustment
            .Active = False
            .Autosize = False
            .Height = 0
            .Width = 0
            .Span = 0
        End With
    End Sub
    Friend Sub Get_Standard_Properties(ByVal Attributes As XmlAttributeCollection)
        Dim NAttribute As XmlAttribute
        Dim strValue As String

        If Attributes IsNot Nothing Then


            For Each NAttribute In Attributes
                strValue = NAttribute.Value
                Select Case NAttribute.Name.ToLower
                    Case "type"
                        strName = NAttribute.Value
                    Case "isshapename"
                        blnShapeName = NAttribute.Value
                        blnAutoShapeName = True
                    Case "order"
                        Try
                            intOrder = NAttribute.Value
                        Catch ex As Exception
                            MessageBox.Show("Error in Attribut-Value. Shapetype: " & strName & "; Property: Order")
                        End Try
                End Select
            Next
        End If
    End Sub
    Friend Sub GetPropertyNodes(ByVal Nproperties As XmlNode)
        Dim oNProperty As XmlNode
        Dim oNameAttr As XmlAttribute
        For Each oNProperty In Nproperties.ChildNodes
            oNameAttr = oNProperty.Attributes.GetNamedItem("name")

            If oNameAttr IsNot Nothing Then
                If oNameAttr.Value.ToString.ToLower = "autoadjust" Then
                    stuAdjustment.Span = GetIntAttributByName(oNProperty, "span")
                    stuAdjustment.Height = GetIntAttributByName(oNProperty, "height")
                    stuAdjustment.Width = GetIntAttributByName(oNProperty, "width")
                    stuAdjustment.Autosize = GetBoolAttributByName(oNProperty, "autosize")
                    stuAdjustment.Offset = GetIntAttributByName(oNProperty, "offset")

                    If stuAdjustment.Width = 0 Then
                        stuAdjustment.Width = stuAdjustment.Height
                    End If

                    If stuAdjustment.Height = 0 Then
                        stuAdjustment.Height = stuAdjustment.Width
                    End If

                    If stuAdjustment.Height > 0 AndAlso stuAdjustment.Width > 0 Then
                        stuAdjustment.Active = True
                    End If
                End If
            End If

        Next
    End Sub

    Friend ReadOnly Property blnHasAutoFields As Boolean
        Get
            Dim oProperty As clsShapeTypeField
            For Each oProperty In colFields.Values

                If oProperty.blnAutoValue Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
    Friend ReadOnly Property intNumberOfAutoFields As Integer
        Get
            Dim oProperty As clsShapeTypeField
            Dim intCount As Integer = 0
            For Each oProperty In colFields.Values

                If oProperty.blnAutoValue Then
                    intCount += 1
                End If
            Next
            Return intCount
        End Get
    End Property
    Friend Sub AddRelationsToShapeTypes(ByRef oShapeType As clsShapeType)
        colRelationsTo.AddType(oShapeType)
    End Sub
    Friend Sub AddRelationsFromShapeTypes(ByRef oShapeType As clsShapeType)
        colRelationsFrom.AddType(oShapeType)
    End Sub


    Private _strStandardLayer As String
    Friend ReadOnly Property strStandardLayer As String
        Get
            Try
                If _strStandardLayer <> "" Then
                    Return _strStandardLayer
                Else
                    _strStandardLayer = GetStandardLayer()
                    Return _strStandardLayer
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get

    End Property
    Private _blnNoStandardLayer As Boolean = False
    Private Function GetStandardLayer() As String

        With oProject
            On Error Resume Next

            Dim oDoc As clsDocument
            Dim oPage As clsPage
            Dim oShape As clsShape

            For Each oDoc In .colDocuments.Values
                For Each oPage In oDoc.colPages.Values

                    For Each oShape In oPage.colShapes.Values

                        If oShape.oShapetype Is Me Then
                            If oShape.shaVisShape.LayerCount > 0 Then

                                Return oShape.shaVisShape.Layer(1).Name
                            End If
                        End If
                    Next
                Next
            Next
        End With

        Return ""


    End Function


End Class
