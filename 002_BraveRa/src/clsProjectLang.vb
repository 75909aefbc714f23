' Wraps one project language, stored as an element named by the language ID under the language
' section of the project XML. The element is looked up, or created, on first use. Its inner text
' holds the language's description or name, and its "used" and "fixed" attributes hold flags. A
' separate settings node, assigned from outside through xnoLangSettNode, supplies the short name
' and the names shown for each program language.
Option Compare Text

Imports System.Xml
Friend Class clsProjectLang
    Private colProjectLangs As clsProjectLangs
    Private _xnoLangNode As XmlNode
    Private _xnoLangSettNode As XmlNode
    Friend strLangID As String
    Private _strLangName As String

    Friend Sub New(ByRef oProjectLangs As clsProjectLangs, LangID As String)
        strLangID = LangID
        colProjectLangs = oProjectLangs
    End Sub

    ''' <summary>
    ''' Cached after the first lookup. GetAddLangNode creates the element if the section does not
    ''' contain it.
    ''' </summary>
    Friend ReadOnly Property xnoLangNode As XmlNode
        Get
            If Me._xnoLangNode IsNot Nothing Then
                xnoLangNode = Me._xnoLangNode
            Else
                Me._xnoLangNode = Me.GetAddLangNode(Me.strLangID)
                xnoLangNode = Me._xnoLangNode
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same inner text that strLangName's setter writes, so setting either one replaces
    ''' the text the other stored.
    ''' </summary>
    Friend Property strLangDesc As String
        Get
            strLangDesc = Me.xnoLangNode.InnerText
        End Get
        Set(value As String)
            Me.xnoLangNode.InnerText = value
        End Set
    End Property

    Public Property strLangName As String
        Get
            Try
                ' Lookup order: a name cached by the setter, then the settings child named after
                ' the active program language, then the child named after the default language's
                ' short name, then the element's own text. Any exception yields an empty name.
                If _strLangName <> "" Then strLangName = _strLangName : Exit Property
                If Me.xnoLangSettNode IsNot Nothing Then
                    'searching language in active Application language:

                    Dim xnoLang As XmlNode = Me.xnoLangSettNode.SelectSingleNode(modAppSettings.strActiveProgramLanguage)
                    If xnoLang IsNot Nothing Then strLangName = xnoLang.InnerText : Exit Property
                    'if no language property in active program language found: search default language: English

                    xnoLang = Me.xnoLangSettNode.SelectSingleNode(colProjectLangs.oDefaultLang.strLangShortName)
                    If xnoLang IsNot Nothing Then strLangName = xnoLang.InnerText : Exit Property
                    strLangName = Me.strLangDesc
                Else
                    strLangName = Me.strLangDesc
                End If


            Catch ex As Exception
                strLangName = ""
            End Try

        End Get
        Set(value As String)
            Me._strLangName = value
            ' Besides caching the name, the setter writes it into the element and saves the
            ' project XML through StoreProjectXML.
            If Me.xnoLangNode IsNot Nothing Then
                Me.xnoLangNode.InnerText = value
                colProjectLangs.oUserDefSettings.StoreProjectXML()
            End If
        End Set
    End Property

    Friend ReadOnly Property strLangShortName As String
        Get
            If Me.xnoLangSettNode IsNot Nothing Then
                ' The short name comes from the settings node's "name" attribute. A missing node
                ' or attribute gives an empty string.
                Dim xnoLangAttrib As XmlAttribute = CType(Me.xnoLangSettNode.Attributes.GetNamedItem("name"), XmlAttribute)
                If xnoLangAttrib IsNot Nothing Then
                    strLangShortName = xnoLangAttrib.Value.ToString
                Else
                    strLangShortName = ""
                End If
            Else
                strLangShortName = ""
            End If
        End Get
    End Property

    Friend Property blnIsUsed As Boolean
        Get
            Try
                ' The setter stores the flag as "True" or "False" text. Text that CBool cannot
                ' convert raises an exception, which reads as False.
                blnIsUsed = CBool(modXMLTools.AddGetNamedAttrib(Me.xnoLangNode, "used").Value)
            Catch ex As Exception
                blnIsUsed = False
            End Try
        End Get
        Set(value As Boolean)
            modXMLTools.AddGetNamedAttrib(Me.xnoLangNode, "used").Value = value.ToString
        End Set
    End Property

    Friend Property strFixedLang As String
        Get
            Try
                strFixedLang = modXMLTools.AddGetNamedAttrib(Me.xnoLangNode, "fixed").Value
            Catch ex As Exception
                strFixedLang = ""
            End Try
        End Get
        Set(value As String)
            modXMLTools.AddGetNamedAttrib(Me.xnoLangNode, "fixed").Value = value
        End Set
    End Property

    Friend Property xnoLangSettNode As XmlNode
        Get
            If Me._xnoLangSettNode IsNot Nothing Then
                xnoLangSettNode = Me._xnoLangSettNode
            Else
                xnoLangSettNode = Nothing
            End If
        End Get
        Set(value As XmlNode)
            Me._xnoLangSettNode = value
        End Set
    End Property

    ''' <summary>
    ''' Looks up the language without creating it. SelectSingleNode treats the ID as an XPath child
    ''' element name.
    ''' </summary>
    Private Function GetLangNode(LangId As String) As XmlNode
        Dim xnoNode As XmlNode = Nothing
        xnoNode = Me.colProjectLangs.xnoLangSectNode.SelectSingleNode(LangId)
        If xnoNode IsNot Nothing Then
            Return xnoNode
        Else
            Return Nothing
        End If
    End Function


    Private Function GetAddLangNode(LangId As String) As XmlNode
        Dim xnoNode As XmlNode = Nothing
        xnoNode = Me.colProjectLangs.xnoLangSectNode.SelectSingleNode(LangId)
        If xnoNode IsNot Nothing Then
            Return xnoNode
        Else
            ' The element is created by the project's own XmlDocument because XmlNode.AppendChild
            ' rejects nodes that belong to another document.
            xnoNode = Me.colProjectLangs.oUserDefSettings.xmlProjectDoc.CreateNode(XmlNodeType.Element, LangId, "")
            Me.colProjectLangs.xnoLangSectNode.AppendChild(xnoNode)
            Return xnoNode
        End If
    End Function
End Class
