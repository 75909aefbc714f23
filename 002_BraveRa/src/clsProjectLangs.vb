' Keeps the project's languages as a list of clsProjectLang objects backed by the "language"
' section of the project XML owned by clsProjectProperties. The constructor first adds one
' language for each child element of that section, using the element name as the ID. It then
' matches each language node from the application settings against the list by description, adding
' a language where none matches. The active and default language IDs live in the section's
' "active" and "default" attributes; the section node and the active ID are cached after first
' read. Removing a language deletes its XML node and then writes the whole project XML back
' through StoreProjectXML.
Option Compare Text

Friend Class clsProjectLangs
    Inherits List(Of clsProjectLang)

    ''' <summary>
    ''' Cache for the "language" section node; it is filled on the first read of xnoLangSectNode.
    ''' </summary>
    Private _xnoLangSectNode As Xml.XmlNode
    Friend oUserDefSettings As clsProjectProperties
    Private _strActiveLang As String
    Private _strDefaultLang As clsProjectLang

    ''' <summary>
    ''' Loads the languages at once, so the owner's xmlProjectDoc and oProject must already be
    ''' usable when this is constructed.
    ''' </summary>
    Sub New(ByRef oUserDefindedSettings As clsProjectProperties)
        oUserDefSettings = oUserDefindedSettings
        CheckAddProjLang()
    End Sub

    ''' <summary>
    ''' Scans for the language whose short name equals strDefaultLang(). It returns Nothing when
    ''' none matches, and also when any exception occurs during the scan.
    ''' </summary>
    Friend ReadOnly Property oDefaultLang As clsProjectLang
        Get
            Try
                For Each oLang As clsProjectLang In Me
                    If oLang.strLangShortName = strDefaultLang() Then
                        Return oLang
                    End If
                Next
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Private Function strDefaultLang() As String
        Dim xnaDefLang As Xml.XmlAttribute
        ' GetNamedItem returns Nothing when the section has no "default" attribute, which leads to
        ' the fallback below.
        xnaDefLang = xnoLangSectNode.Attributes.GetNamedItem("default")
        If xnaDefLang IsNot Nothing Then
            Return xnaDefLang.Value.ToString
        End If
        Return "de"
    End Function

    ''' <summary>
    ''' On first use this may create the section through GetLangSectionNode. That change lives only
    ''' in memory until StoreProjectXML runs.
    ''' </summary>
    Friend ReadOnly Property xnoLangSectNode As Xml.XmlNode
        Get
            If _xnoLangSectNode IsNot Nothing Then
                Return _xnoLangSectNode
            End If
            _xnoLangSectNode = GetLangSectionNode()
            Return _xnoLangSectNode
        End Get
    End Property

    Friend Property strActiveLang As String
        Get
            Try
                ' Once set, the cached value is returned and the XML attribute is not read again.
                If Not _strActiveLang Is Nothing Then
                    Return _strActiveLang
                End If
                _strActiveLang = AddGetNamedAttrib(xnoLangSectNode, "active").Value
                Return _strActiveLang
            Catch ex As Exception
                ' On any exception this returns "" and leaves the cache empty, so the next read
                ' tries the XML again.
                Return ""
            End Try
        End Get
        Set(value As String)
            _strActiveLang = value
            ' Updates both the cache and the "active" attribute but does not call StoreProjectXML;
            ' persisting the change is up to the caller.
            AddGetNamedAttrib(xnoLangSectNode, "active").Value = value
        End Set
    End Property

    'Adds a new Language to the XMLShape
    Friend Function AddNewLang(NxmlLanguageNode As Xml.XmlNode) As clsProjectLang
        ' Each child's inner text is looked up as a language description, and the first match is
        ' linked to the node and returned. For example, if no child matches and the list holds l1
        ' and l2, a new language l3 is created. Its description comes from strGetLanguageName of
        ' its short name.
        Dim oNLang As clsProjectLang = Nothing
        For Each oLang As Xml.XmlNode In NxmlLanguageNode.ChildNodes
            oNLang = oProjectLang(oLang.InnerText)
            If Not oNLang Is Nothing Then
                oNLang.xnoLangSettNode = NxmlLanguageNode
                Return oNLang
            End If
        Next
        ' Reached when no child matched, including when the node has no children at all.
        If oNLang Is Nothing Then
            oNLang = AddNewLang(GetNextLangID())
            oNLang.xnoLangSettNode = NxmlLanguageNode
            oNLang.strLangDesc = strGetLanguageName(oNLang.strLangShortName)
            Return oNLang
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches by description; Option Compare Text makes the comparison case-insensitive.
    ''' </summary>
    Private Function oProjectLang(strLangName As String) As clsProjectLang
        For Each oLang As clsProjectLang In Me
            If oLang.strLangDesc.ToString = strLangName Then
                Return oLang
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends without checking whether an entry with this ID already exists.
    ''' </summary>
    Friend Function AddNewLang(LangID As String) As clsProjectLang
        Dim oNLang = New clsProjectLang(Me, LangID)
        Add(oNLang)
        Return oNLang
    End Function
    Friend Function AddNewLang() As clsProjectLang
        Dim oNLang = New clsProjectLang(Me, GetNextLangID)
        Add(oNLang)
        Return oNLang
    End Function
    ''' <summary>
    ''' If several entries share the ID, the last one found is removed. The XML node is detached
    ''' first, then the list entry, then the project XML is stored. Any exception ends the removal
    ''' quietly.
    ''' </summary>
    Friend Sub RemoveLang(LangID As String)
        Dim oLang As clsProjectLang = Nothing
        Try
            For Each oLng As clsProjectLang In Me
                If oLng.strLangID = LangID Then
                    oLang = oLng
                End If
            Next
            If oLang IsNot Nothing Then
                oLang.xnoLangNode.ParentNode.RemoveChild(oLang.xnoLangNode)
                Remove(oLang)
                oUserDefSettings.StoreProjectXML()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Compares each strLangID with strActiveLang. It returns Nothing when nothing matches, which
    ''' includes the case where the attribute read failed and yielded "".
    ''' </summary>
    Friend Function ActiveLanguage() As clsProjectLang
        Try
            For Each oLang As clsProjectLang In Me
                If oLang.strLangID = strActiveLang Then
                    Return oLang
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub CheckAddProjLang()
        Dim xnoLangNode As Xml.XmlNode
        Try
            ' Child element names such as <l1/> become the language IDs directly.
            For Each xnoLangNode In GetLangSectionNode().ChildNodes
                AddNewLang(xnoLangNode.Name)
            Next
            ' This inner Try keeps a failure while reading the application's language nodes from
            ' undoing the languages already added from the section.
            Try
                For Each xnoLanguage As Xml.XmlNode In oUserDefSettings.oProject.oAppSettings.xnoLanguages.ChildNodes
                    AddNewLang(xnoLanguage)
                Next
            Catch ex As Exception

            End Try
            ' Makes sure a language is active whenever any exist; the assignment also writes the
            ' "active" attribute.
            If ActiveLanguage() Is Nothing AndAlso Count > 0 Then strActiveLang = Me(0).strLangID
        Catch ex As Exception
            MessageBox.Show("Err_413" & Environment.NewLine & ex.Message)
        End Try
    End Sub
    Private Sub CheckAddProjLang_old()
        Dim intLangCounter As Integer
        Dim strLangID As String
        Dim LangAv As String()
        Dim oLang As clsProjectLang
        Try
            LangAv = AvailableLanguages
            If Not blnLangSectionExist() Then
                For intLangCounter = 0 To LangAv.Length - 1
                    strLangID = "l" & (intLangCounter + 1).ToString
                    oLang = AddNewLang(strLangID)
                    oLang.strLangDesc = strGetLanguageName(LangAv(intLangCounter))
                    oLang.strFixedLang = LangAv(0)
                    If intLangCounter = 0 Then
                        strActiveLang = strLangID
                        oLang.blnIsUsed = True
                    End If
                Next
                oUserDefSettings.StoreProjectXML()
            Else
                Dim xnoLangNode As Xml.XmlNode
                For Each xnoLangNode In GetLangSectionNode().ChildNodes
                    AddNewLang(xnoLangNode.Name)
                Next
                For Each xnoLanguage As Xml.XmlNode In oUserDefSettings.oProject.oAppSettings.xnoLanguages.ChildNodes
                    AddNewLang(xnoLanguage)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("CheckAddProjLang " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Looks for the "language" child of the document element. If it is missing, the section is
    ''' created and appended in memory; errors during the lookup are swallowed and also lead to
    ''' creation.
    ''' </summary>
    Private Function GetLangSectionNode() As Xml.XmlNode
        Dim strPath As String = "language"
        Dim xno As Xml.XmlNode = Nothing
        Try
            xno = oUserDefSettings.xmlProjectDoc.DocumentElement.SelectSingleNode(strPath)
        Catch ex As Exception

        End Try
        If xno IsNot Nothing Then Return xno
        xno = oUserDefSettings.xmlProjectDoc.CreateNode(Xml.XmlNodeType.Element, strPath, "")
        oUserDefSettings.xmlProjectDoc.DocumentElement.AppendChild(xno)
        Return xno
    End Function

    ''' <summary>
    ''' Unlike GetLangSectionNode, this never creates the section. It reports an error with a
    ''' message box and then answers False.
    ''' </summary>
    Friend Function blnLangSectionExist() As Boolean
        Dim strPath As String = "language"
        Try
            If oUserDefSettings.xmlProjectDoc.DocumentElement.SelectSingleNode(strPath) Is Nothing Then
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("blnLAngSectionExist " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' IDs are "l" plus a number. The result is one above the highest number found. For example,
    ''' l1 and l3 give "l4", and an empty list gives "l1". IDs whose remainder is not a number count
    ''' as 0.
    ''' </summary>
    Friend Function GetNextLangID() As String
        Dim intLastLangID As Integer = 0
        Dim intID As Integer = 0
        For Each oCurLang As clsProjectLang In Me
            Try
                intLastLangID = CInt(oCurLang.strLangID.Substring(1))
            Catch
                intLastLangID = 0
            End Try
            ' Only the maximum is kept, so duplicate or unordered IDs do not affect the result.
            If intLastLangID > intID Then intID = intLastLangID
        Next
        intID += 1
        Return "l" & intID.ToString
    End Function

End Class
