Option Compare Text
Imports System.Xml

Friend Class clsFieldCaption
    Private oShapeTypefield As clsShapeTypeField
    Private strText As String = ""
    Friend CaptionPos As enmPosition = enmPosition.left
    Private NxmlCaptionLangNode As XmlNode = Nothing

    Sub New(ByRef Shapetypefield As clsShapeTypeField, Optional ByVal NxmlCaptionNode As XmlNode = Nothing)
        oShapeTypefield = Shapetypefield
        If NxmlCaptionNode IsNot Nothing Then
            Dim NxmlProperties As XmlNode

            GetFieldPropertyAttributNodes(NxmlCaptionNode.Attributes)
            NxmlProperties = NxmlCaptionNode.SelectSingleNode("properties")
            If NxmlProperties IsNot Nothing Then
                GetFieldPropertyNodes(NxmlProperties)
            End If

            Try
                NxmlCaptionLangNode = NxmlCaptionNode.SelectSingleNode("lang")
            Catch ex As Exception

            End Try
        End If
    End Sub

    Friend ReadOnly Property strCaptText As String
        Get
            Try
                If NxmlCaptionLangNode IsNot Nothing Then
                    Dim NxmlLangSelect As XmlNode


                    NxmlLangSelect = NxmlCaptionLangNode.SelectSingleNode(strActiveProgramLanguage)

                    If NxmlLangSelect IsNot Nothing Then
                        Return NxmlLangSelect.InnerText
                    End If
                End If
                Return GetShapeCaption(strText)
            Catch ex As Exception
                Return "Error_" & strText
            End Try
        End Get
    End Property
    Private Sub SetProperty(Optional ByVal PropertyName As String = "", Optional ByVal PropertyValue As String = "")
        On Error Resume Next
        Select Case PropertyName.ToLower
            'Eigenschaften
            Case "text"
                strText = PropertyValue
            Case "name"
                strText = PropertyValue
            Case "position"
                CaptionPos = GetCaptionPositionEnumValue(PropertyValue.ToLower)
            Case "type"
                'nur stylesheet einstellung
            Case Else
                MessageBox.Show("Unknown field property in caption settings!" & Environment.NewLine _
                    & "Shapetype/Field : " & oShapeTypefield.oShapetype.strName & " / " & oShapeTypefield.strXMLFieldName & Environment.NewLine _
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
    Friend Sub GetFieldPropertyNodes(Optional ByVal Nproperties As XmlNode = Nothing)
        Dim Nproperty As XmlNode
        Dim NAttribute As XmlNode
        Dim strName As String = ""
        Dim strValue As String = ""
        If Nproperties IsNot Nothing Then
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
        End If

    End Sub
    Private Function GetCaptionPositionEnumValue(ByVal strName As String) As enmPosition

        Try
            Return [Enum].Parse(GetType(enmPosition), strName)
        Catch ex As Exception
            Return enmPosition.left
        End Try
    End Function
End Class
