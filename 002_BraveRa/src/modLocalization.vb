' Localizes the user interface from one XML language file in the includes folder beside the
' executing assembly, loaded and cached on first use. A lookup goes from section to key element to
' a child element named by the language code. Missing sections, keys and language children are
' created in memory and saved to disk only in development mode. Untranslated entries fall back to
' the default language and finally to the key name. LocalizeForm walks a form's controls
' recursively and sets texts or grid headers from the captions section by control Name, and Option
' Compare Text makes the string comparisons here case-insensitive.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.IO
Imports System.Environment
Imports System.Windows.Forms

Module modLocalization

#Region "Language and XML File reading"
  Private _xmlGlobalLangDoc As XmlDocument
  Private _strLang() As String
  Private _ControlsWithChilds As List(Of Type)
  Private _TranslateableControls As List(Of Type)
  Private _FieldHelpControls As List(Of Type)
  ''' <summary>
  ''' Containers whose Controls LocalizeControls descends into; matching is by exact type, so
  ''' derived types are not included.
  ''' </summary>
  Private ReadOnly Property CtrlsWithChilds As List(Of Type)
    Get
      If _ControlsWithChilds IsNot Nothing Then
        Return _ControlsWithChilds
      Else
        _ControlsWithChilds = New List(Of Type)
        With _ControlsWithChilds
          .Add(GetType(GroupBox))
          .Add(GetType(Panel))
          .Add(GetType(clsUserLangBox))
        End With
        Return _ControlsWithChilds
      End If
    End Get
  End Property
  ''' <summary>
  ''' Types whose Text (or, for DataGridView, column headers) is replaced; GroupBox is in both
  ''' lists, so its caption and its children are localized.
  ''' </summary>
  Private ReadOnly Property TranslbleCtrls As List(Of Type)
    Get
      If _TranslateableControls IsNot Nothing Then
        Return _TranslateableControls
      Else
        _TranslateableControls = New List(Of Type)
        With _TranslateableControls
          .Add(GetType(Button))
          .Add(GetType(Label))
          .Add(GetType(GroupBox))
          .Add(GetType(clsUserSeparatorLineLabel))
          .Add(GetType(DataGridView))
          .Add(GetType(RadioButton))
          .Add(GetType(CheckBox))
          .Add(GetType(RichTextBox))
        End With
        Return _TranslateableControls
      End If
    End Get
  End Property
  ''' <summary>
  ''' Types for which GetFieldHelp(Control) looks up help by the control's Name.
  ''' </summary>
  Private ReadOnly Property FieldHelpCtrls As List(Of Type)
    Get
      If _FieldHelpControls IsNot Nothing Then
        Return _FieldHelpControls
      Else
        _FieldHelpControls = New List(Of Type)
        With _FieldHelpControls
          .Add(GetType(TextBox))
          .Add(GetType(Button))
          .Add(GetType(ComboBox))
          .Add(GetType(RadioButton))
          .Add(GetType(CheckBox))
        End With
        Return _FieldHelpControls
      End If
    End Get
  End Property
#Region "LORMEFEN Language Files"

  Friend ReadOnly Property CurrentSysLanguage As String
    Get
      ' Two-letter language prefix of the culture name, e.g. "de-DE" gives "de".
      Return My.Application.Culture.ToString.Substring(0, 2)
    End Get
  End Property

  Public ReadOnly Property xmlGlobalLangDoc As XmlDocument
    Get
      If _xmlGlobalLangDoc IsNot Nothing Then
        Return _xmlGlobalLangDoc
      Else
        ' On failure, Nothing is not cached, so every later access retries the load and shows its
        ' message again.
        _xmlGlobalLangDoc = GetXMLSettings(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & cstrLanguageFile)
        If _xmlGlobalLangDoc IsNot Nothing Then
          Return _xmlGlobalLangDoc
        Else
          Return Nothing
        End If
      End If
    End Get
  End Property

  Public ReadOnly Property AvailableLanguages As String()
        Get
            Try

                ' The list is cached only when at least one language was found; otherwise Nothing
                ' is returned and the file is searched again next time.
                If _strLang IsNot Nothing Then Return _strLang
                Dim i As Integer = 0
                If xmlGlobalLangDoc IsNot Nothing Then
                    Dim xnoLanguageNode As XmlNode = xmlGlobalLangDoc.DocumentElement.SelectSingleNode("languages")
                    If xnoLanguageNode IsNot Nothing Then
                        Dim xnoLangNode As XmlNode
                        For Each xnoLangNode In xnoLanguageNode.ChildNodes
                            If xnoLangNode.Name = "language" Then
                                ' The array grows by one per language element and keeps the file
                                ' order; a language element without a name attribute raises an
                                ' error, which is handled below.
                                ReDim Preserve _strLang(i)
                                _strLang(i) = xnoLangNode.Attributes.GetNamedItem("name").Value
                                i += 1
                            End If
                        Next
                    End If
                End If
                Return _strLang
            Catch ex As Exception
                _strLang = Nothing
                MessageBox.Show("Error found in the language settings")
                Return Nothing
            End Try
        End Get
    End Property
    Friend Function AvailableLanguageNames() As String(,)
        ' Row 0 holds language codes and row 1 their display names, e.g. de, en gives (0,0)="de",
        ' (1,0)=its name, (0,1)="en"; with no languages a 2x1 array of Nothing is returned. ReDim
        ' Preserve can resize only the last dimension, which is why languages run along it.
        Dim astrView(1, 0) As String
        Dim i As Integer = 0
        Dim astrLang() As String = AvailableLanguages
        If astrLang Is Nothing Then Return astrView
        For intCounter As Integer = 0 To astrLang.Length - 1
            ReDim Preserve astrView(1, i)
            astrView(0, i) = astrLang(intCounter)
            astrView(1, i) = strGetLanguageName(astrLang(intCounter))
            i += 1
        Next
        Return astrView
    End Function
  Private Function GetXMLSettings(strPath As String) As XmlDocument
    Dim xmlClassSettings As New XmlDocument
    Try
      ' A missing file and a load or parse error show different messages; both return Nothing.
      If File.Exists(strPath) Then
        xmlClassSettings.Load(strPath)
        Remove_XML_Comments(xmlClassSettings)
        Return xmlClassSettings
      Else
        MessageBox.Show("No language file found in path: " & strPath)
        Return Nothing
      End If
    Catch ex As Exception
      MessageBox.Show("Error in language settings." & Environment.NewLine & _
                      "Please contact the software vendor.", _
                      "Error", _
                      MessageBoxButtons.OK, _
                      MessageBoxIcon.Error)
      Return Nothing
    End Try
  End Function

  Friend Function GetShapeCaption(Key As String) As String
    Return GetCaptionString(cstrShapeCaptionSection, Key)
  End Function
  Friend Function GetCaption(Key As String) As String
    Return GetCaptionString(cstrCaptionSection, Key)
  End Function
  Friend Function GetText(Key As String) As String
    Return GetCaptionString(cstrTextSection, Key)
  End Function
  Friend Function GetText(Key As Integer) As String
    ' e.g. 5 becomes key "t5" in the text section.
    Dim strKey As String = "t" & Key.ToString
    Return GetCaptionString(cstrTextSection, strKey)
  End Function
  Friend Function GetText(ByVal key As String, ByVal lang As String) As String
    Return GetCaptionString(cstrTextSection, key, lang)

  End Function
  Friend Function GetFieldHelp(strName As String) As String()

    Dim key As String = strName
    Dim strHelp(1) As String

    ' The result is a two-element array: the title text and the body text under the active
    ' language's child of the help key.
    Dim xnoFieldNode As XmlNode = LanguageKeyNode(cstrHelpSection, key)
    Dim xnoLangNode As XmlNode = modXMLTools.AddGetNamedChildNode(xnoFieldNode, strActiveProgramLanguage)
    Dim xnoTitleNode As XmlNode = modXMLTools.AddGetNamedChildNode(xnoLangNode, "title")
    Dim xnoTextNode As XmlNode = modXMLTools.AddGetNamedChildNode(xnoLangNode, "text")

    strHelp(0) = xnoTitleNode.InnerText
    strHelp(1) = xnoTextNode.InnerText

    Return strHelp

  End Function
  Friend Function GetFieldHelp(sender As Control) As String()
    Dim ctrl As Control = DirectCast(sender, Control)
    Dim strHelp(1) As String
    ' Only the exact listed types get help; any other control gets a two-element array of Nothing.
    If FieldHelpCtrls.Contains(ctrl.GetType) Then
      Return GetFieldHelp(ctrl.Name)
    Else
      Return strHelp
    End If
  End Function
  Private Function LanguageKeyNode(section As String, Key As String) As XmlNode
    ' Unlike GetCaptionString, this does not create a missing section: it shows a message and
    ' returns Nothing.
    Dim xnoMainNode As XmlNode = xmlGlobalLangDoc.DocumentElement.SelectSingleNode(section)

    If xnoMainNode IsNot Nothing Then
      Dim xnoFieldNode As XmlNode = xnoMainNode.SelectSingleNode(Key)
      If xnoFieldNode IsNot Nothing Then Return xnoFieldNode

      'Language Node could not find, add it
      AttachFieldNode(xnoMainNode, Key)
      ' The recursive call finds the key node just appended, so it runs only once more.
      Return LanguageKeyNode(section, Key)
    Else
      MessageBox.Show("No section node found in language settings")
      Return Nothing
    End If

  End Function

  Private Function LanguageString(ByRef LanguageKeyNode As XmlNode, strLanguage As String, Optional blnBlankIfEmpty As Boolean = False) As String
    Dim xnoLangNode As XmlNode = LanguageKeyNode.SelectSingleNode(strLanguage)
    Dim strReturn As String = ""

    If xnoLangNode IsNot Nothing Then
      ' Both the missing marker and empty text count as untranslated and fall back to the default
      ' language; if that is untranslated too, the key element's name is returned, or "" when
      ' blnBlankIfEmpty.
      If xnoLangNode.InnerText = cstrMissingNode Or xnoLangNode.InnerText = "" Then
        If strLanguage = cstrDefaultLanguage Then 'Prevent from endless loop of German standard language is missing
          If Not blnBlankIfEmpty Then Return LanguageKeyNode.Name Else Return ""
        End If
        Return LanguageString(LanguageKeyNode, cstrDefaultLanguage, blnBlankIfEmpty)
      Else
        Return xnoLangNode.InnerText
      End If
    Else
      'Language not found, add it and rerun
      AttachLanguageNode(LanguageKeyNode)
      ' AttachLanguageNode gives every language a marker child, so the default-language rerun
      ' finds a node and ends at the marker rule above.
      Return LanguageString(LanguageKeyNode, cstrDefaultLanguage, blnBlankIfEmpty)
    End If
  End Function

  Private Function GetCaptionString(ByVal Section As String, ByVal Key As String, Optional strLang As String = "") As String
    ' An empty strLang means the active program language.
    If strLang = "" Then strLang = strActiveProgramLanguage
    Dim xnoMainNode As XmlNode = xmlGlobalLangDoc.DocumentElement.SelectSingleNode(Section)

    If xnoMainNode IsNot Nothing Then

      Dim xnoFieldNode As XmlNode = xnoMainNode.SelectSingleNode(Key)
      If xnoFieldNode IsNot Nothing Then

        Dim strCaption As String = ""
        strCaption = GetLanguageString(xnoFieldNode, strLang)
        If Key = "t32" Then
          ' For key t32, the placeholder [no] in the text is replaced with "2".
          Return ReplaceParameter(strCaption, "[no]", (2).ToString)
        Else
          Return strCaption
        End If

      Else
        'Language Node could not find, add it
        AttachFieldNode(xnoMainNode, Key)
        ' The new key node has no language children yet. So this call returns e.g. "btnSave_en",
        ' and the next lookup adds marker children; with "de" still marked missing, it returns
        ' "btnSave".
        Return Key & "_" & strLang

      End If
    Else
      ' A missing section is created as an empty element and the lookup is rerun, which then takes
      ' the missing-key branch.
      AttachFieldNode(xmlGlobalLangDoc.DocumentElement, Section)
      Return GetCaptionString(Section, Key, strLang)
    End If

  End Function

  Private Function GetLanguageString(ByRef xnoFieldNode As XmlNode, strLanguage As String) As String
    Dim xnoLangNode As XmlNode = xnoFieldNode.SelectSingleNode(strLanguage)

    If xnoLangNode IsNot Nothing Then
      ' Only the marker triggers the fallback here; an empty translation is returned as an empty
      ' string.
      If xnoLangNode.InnerText = cstrMissingNode Then
        If strLanguage = cstrDefaultLanguage Then 'Prevent from endless loop of German standard language is missing
          Return xnoFieldNode.Name
        End If
        ' e.g. if en holds the marker and de holds "Save", the en lookup falls back and "Save" is
        ' returned.
        Return GetLanguageString(xnoFieldNode, cstrDefaultLanguage)

      Else
        Return xnoLangNode.InnerText
      End If
    Else
      'Language not found, at it and rerun
      AttachLanguageNode(xnoFieldNode)
      Return GetLanguageString(xnoFieldNode, cstrDefaultLanguage)
    End If
  End Function

  Friend Function strGetLanguageName(strLangShortName As String) As String

    If xmlGlobalLangDoc IsNot Nothing Then
      Dim xnoLanguageNode As XmlNode = xmlGlobalLangDoc.DocumentElement.SelectSingleNode("languages")
      If xnoLanguageNode IsNot Nothing Then
        Dim xnoLangNode As XmlNode
        For Each xnoLangNode In xnoLanguageNode.ChildNodes
          If xnoLangNode.Name = "language" Then
            ' A language's display name is itself translated: it is read from the child of its
            ' language element named by the active language code.
            If xnoLangNode.Attributes.GetNamedItem("name").Value = strLangShortName Then
              Return GetLanguageString(xnoLangNode, strActiveProgramLanguage)
            End If
          End If
        Next
      End If
    End If
    ' An unknown code or a missing file gives an empty string.
    Return ""

  End Function

  Private Sub AttachFieldNode(ByRef ParentNode As XmlNode, strKey As String)
    ' The key becomes the element name, so it must be a valid XML name or CreateNode throws.
    Dim nFieldNode As XmlNode = ParentNode.OwnerDocument.CreateNode(XmlNodeType.Element, strKey, "")
    nFieldNode.InnerText = ""
    ParentNode.AppendChild(nFieldNode)
    SaveXMLLangDoc()
  End Sub

  Private Sub AttachLanguageNode(ByRef FieldNode As XmlNode)
    Dim xnoLanguageNode As XmlNode
    ' Requires AvailableLanguages to be non-Nothing; existing language children are kept, and only
    ' absent ones are added with the marker text.
    For intCounter As Integer = 0 To AvailableLanguages.Length - 1
      xnoLanguageNode = FieldNode.SelectSingleNode(AvailableLanguages(intCounter))
      If xnoLanguageNode Is Nothing Then
        xnoLanguageNode = FieldNode.OwnerDocument.CreateNode(XmlNodeType.Element, AvailableLanguages(intCounter), "")
        xnoLanguageNode.InnerText = cstrMissingNode
        FieldNode.AppendChild(xnoLanguageNode)
      End If
    Next
    SaveXMLLangDoc()
  End Sub

  Friend Sub LocalizeForm(ByRef frm As Form)
    frm.Text = GetCaption(frm.Name)
    LocalizeControls(frm.Controls)
    frm.Refresh()
  End Sub

  Friend Sub LocalizeControls(ByRef oControls As Control.ControlCollection)

    For Each ctrl As Control In oControls
      If TranslbleCtrls.Contains(ctrl.GetType) Then
        LocalizeControl(ctrl)
      End If
      ' Recursion reaches nested controls only through the types in CtrlsWithChilds; other
      ' containers are not descended into.
      If CtrlsWithChilds.Contains(ctrl.GetType) Then LocalizeControls(ctrl.Controls)
    Next

  End Sub
  ''' <summary>
  ''' Adds three columns, so the table must not already have columns with these names; then adds one
  ''' row per row node and language.
  ''' </summary>
  Friend Sub GetDGVRows(ByVal ShapeTypeField As String, ByRef dgvSourceTable As DataTable)
    Dim i As Integer = 0
    Dim dr As DataRow
    With dgvSourceTable
      .Columns.Add("Index", GetType(Integer))
      .Columns.Add("Lang", GetType(String))
      .Columns.Add("Column", GetType(String))
      Dim xnoMainNode As XmlNode = xmlGlobalLangDoc.DocumentElement.SelectSingleNode(cstrShapeCaptionSection)
      If xnoMainNode IsNot Nothing Then
        Dim xnoFieldNode As XmlNode = xnoMainNode.SelectSingleNode(ShapeTypeField)
        If Not xnoFieldNode Is Nothing Then
          Dim xnoRowsNode As XmlNode = xnoFieldNode.SelectSingleNode("rows")
          If Not xnoRowsNode Is Nothing Then
            For Each xnoRowNode As XmlNode In xnoRowsNode.ChildNodes
              For intLangCounter = 0 To AvailableLanguages.Length - 1
                ' Index keeps counting across all rows, e.g. two row nodes and languages de, en
                ' give 1=row1/de, 2=row1/en, 3=row2/de, 4=row2/en.
                i += 1
                dr = dgvSourceTable.NewRow
                dr(0) = i
                dr(1) = AvailableLanguages(intLangCounter).ToString
                Dim xnoFieldValueNode As XmlNode = xnoRowNode.SelectSingleNode(AvailableLanguages(intLangCounter))
                ' Without a child for that language, the Column value stays DBNull.
                If xnoFieldValueNode IsNot Nothing Then dr(2) = xnoFieldValueNode.InnerText
                dgvSourceTable.Rows.Add(dr)
              Next
            Next
          End If
        End If
      End If
    End With

  End Sub
  Private Sub LocalizeControl(ByRef c As Control)

    ' Grids keep their own Text; only their column headers are localized, keyed by column Name.
    If TypeOf c Is DataGridView Then
      LocalizeHeaders(CType(c, DataGridView))
    Else
      c.Text = GetCaption(c.Name)
    End If

  End Sub

  Private Sub LocalizeHeaders(ByRef c As DataGridView)

    For Each HeaderCol As DataGridViewColumn In c.Columns
      HeaderCol.HeaderText = GetCaption(HeaderCol.Name)
    Next

  End Sub
  Private Sub SaveXMLLangDoc()
    ' Outside development mode, nodes added during lookups exist only in memory for this session.
    If blnDevelopementOn Then
      Dim strPath As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & cstrLanguageFile
      xmlGlobalLangDoc.Save(strPath)
    End If
  End Sub

#End Region
#End Region
  Friend Function ReplaceParameter(strString As String, ByVal strParaKey As String, ByVal strReplaceString As String) As String
    ' On any error (e.g. strString is Nothing, or strParaKey is empty, which String.Replace
    ' rejects) the input is returned unchanged.
    Try
      Return strString.Replace(strParaKey, strReplaceString)
    Catch ex As Exception
      Return strString
    End Try
  End Function

End Module
