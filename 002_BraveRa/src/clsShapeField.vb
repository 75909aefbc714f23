Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' Wraps one data field of a shape and its element in the shape's XML document. Overridable members
''' here are defaults for specific field kinds.
''' </summary>
Friend Class clsShapeField

    Friend oShape As clsShape
    Friend oShapeTypeField As clsShapeTypeField
    Private _oMasterField As clsShapeField
    Private _xnoFieldNode As Xml.XmlNode
    Friend FieldControl As clsUserMainFormControl
    Friend blnContentChanged As Boolean = False

    ''' <summary>
    ''' The default field has no value: reads return "" and writes are ignored.
    ''' </summary>
    Friend Overridable Property Value As String
        Get
            Return ""
        End Get
        Set(value As String)
        End Set
    End Property
    Friend Overridable Property Value(strColumnName As String) As String
        Get
            Return ""
        End Get
        Set(value As String)
        End Set
    End Property

    Friend Overridable Property ValueOfLang(strLangId As String) As String
        Get
            Return ""
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Also False when master resolution fails and returns Nothing.
    ''' </summary>
    Friend ReadOnly Property IsMaster As Boolean
        Get
            If MasterField() Is Me Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' A field kind that does not override these members shows a message box naming the call at
    ''' runtime.
    ''' </summary>
    Friend Overridable Sub SetControl()
        MessageBox.Show("SetControlsStandard")
    End Sub

    Friend Overridable Sub SetContent()
        MessageBox.Show("SetContent Standard")
    End Sub

    Friend Overridable Sub DisposeControl()
        MessageBox.Show("DisposeControls Standard")
    End Sub

    Friend Overridable Sub UpdateXMLContent()
        MessageBox.Show("UpdateXMLContent")
    End Sub

    Friend Overridable Sub UpdateShapeText()
        MessageBox.Show("UpdateShapeText")
    End Sub

    Friend Overridable Sub SetControlSettings()
        MessageBox.Show("SetControlSettings")
    End Sub

    Friend Overridable Sub Refresh()
        MessageBox.Show("Refresh Standard")
    End Sub

    Friend Overridable Sub ChangeActiveLanguage()
        MessageBox.Show("ChangeActiveLanguage Standard")
    End Sub

    Friend Overridable Sub AdaptXMLStructure()
        MessageBox.Show("AdaptXMLStrucutre Standard")
    End Sub

    ''' <summary>
    ''' Default does nothing. Only field kinds with a sort value renumber.
    ''' </summary>
    Friend Overridable Sub RenumberSortValue()
    End Sub

    Public Overridable Property RelationString As String
        Get
            'Setzt aus der Xmlreferenz einen relationStrings
            Try
                ' A missing field node or Relation attribute throws here. The getter then returns
                ' "|", which is the "no relation" value everywhere in this class.
                Return xnoFieldNode.Attributes("Relation").Value
            Catch ex As Exception
                Return "|"
            End Try
        End Get
        Set(value As String)
            'Berechnet der Relations-String und setzt ihn als Variable
            'Im Anschluss wird der entsprechen Feldknoten gepflegt
            Try
                ' Relations are stored only for fields that check spatial relations. Otherwise
                ' assignments are silently ignored.
                If oShapeTypeField.blnCheckSpatialRelations = False Then Exit Property
                Dim attNewRelation As Xml.XmlAttribute = xnoFieldNode.OwnerDocument.CreateAttribute("Relation")
                attNewRelation.Value = value
                ' XmlAttributeCollection.Append replaces an existing attribute of the same name,
                ' so repeated sets do not duplicate "Relation".
                xnoFieldNode.Attributes.Append(attNewRelation)

                ' Only the shape currently shown in the form needs its controls reloaded.
                If oShape Is oShape.oDoc.oActiveShape Then
                    SetContent()
                End If
            Catch ex As Exception
                oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Fehler beim Pflegen des RelationStrings", "")
            End Try
        End Set
    End Property

    Friend Function Update_SpatialRelations(Optional ByRef Relations As Visio.Selection = Nothing) As Boolean
        'Function verwendet den clsShapeFieldtype 
        'Setzt die ShapeFieldValues, wenn es einen relationsShape gibt
        If oShapeTypeField.blnCheckSpatialRelations Then
            Dim vssRelatedShape As Visio.Shape
            ' Same flag trick as in GetMasterField, but keyed only on page type and the
            ' master-relation flag. Example: REP page with master relation gives "REP1". Other
            ' keys, such as "STD1", leave the relation untouched and return False.
            Dim strPageXMLVersion As String = oShape.oPage.oenmPageType.ToString & (oShapeTypeField.blnWithMasterRelation * -1)
            Select Case strPageXMLVersion
                Case "REP1", "REP0", "STD0"

                    If Relations IsNot Nothing Then

                        ' The first related shape of the configured type decides. True is returned
                        ' only when the stored relation actually changes.
                        For Each vssRelatedShape In Relations
                            Dim clsRelatedShape As clsShape = oShape.oPage.colShapes.GetShape(vssRelatedShape)
                            If clsRelatedShape Is Nothing = False Then
                                If oShapeTypeField.strRelatedShapeType = clsRelatedShape.oShapetype.strName Then
                                    Dim strNewRelationString As String = oShape.oPage.intPageId & "|" & vssRelatedShape.ID
                                    If strNewRelationString <> RelationString Then
                                        RelationString = strNewRelationString
                                        Return True
                                    Else
                                        RelationString = strNewRelationString
                                        Return False
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' No related shape of the right type was found, so any existing relation is
                    ' reset to "|".
                    If RelationString <> "|" Then
                        RelationString = "|"
                        Return True
                    End If

            End Select
        End If
        Return False
    End Function

    Friend Function RelatedShape() As clsShape

        Try
            'Ermittle Relationstring und teile in die Einzelteil auf
            Dim attRelation As Xml.XmlAttribute = xnoFieldNode.Attributes.GetNamedItem("Relation")
            If attRelation Is Nothing Then
                Return Nothing
            Else
                ' The stored format is "pageId|shapeId". The value "|" yields empty parts, CInt
                ' throws, and the catch returns Nothing.
                Dim arrParts() As String = attRelation.Value.Split("|")

                'Ermittle Relationshape
                Dim RelatedClsShape As clsShape = oShape.oDoc.colPages.GetPage(CInt(arrParts(0))).colShapes.GetShape(CInt(arrParts(1)))
                If RelatedClsShape Is Nothing Then
                    oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Information, "Fehler beim Ermitteln des RelatedShapes aus der Referenz. Der referenzierte Master ist nicht mehr vorhanden" & vbNewLine, "")
                    Return Nothing
                End If
                Return RelatedClsShape
            End If
        Catch ex As Exception
            oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Ermitteln des RelatedShape aus der Referenz" & vbNewLine & ex.Message, "")
            Return Nothing
        End Try

    End Function

    Public Function MasterField() As clsShapeField
        Return GetMasterField()
    End Function

    Public Function GetMasterField() As clsShapeField
        'Diese Funktion muss Abhängig von Pagetype und Dokumenttyp definiert werden.
        'Im Standarddokument wird einfach auf das vorhandene Feld verwiesen
        'Im REP/DOK Dokument wird bei XML structur Version <=5 das gleichnamige Feld des Masters referenziert
        'Im REP/DOK Dokument wird bei XML structur Version >5 das über den Relation-String referenzierte Feld zurückgeliefert
        'Im UND Dokument wird bei XML structur Version <=7 das gleichnamige Feld des Masters referenziert
        'Im UND Dokument wird bei XML structur Version >=7 das über den Relation-String referenzierte Feld zurückgeliefert

        'CheckSpatialRelations is False + WithMasterRelationShape not relevant
        'WithMasterRelationShape is False - Feld verweist auf keine relationShape
        'WithMasterRelationShape is True - Feld verweist im REP-Doc auf Master und im UND-Doc auf Shape

        Dim strPageXMLVersion As String = oShape.oDoc.oenmDocType.ToString & oShape.oPage.oenmPageType.ToString &
                                      CInt(oShapeTypeField.blnCheckSpatialRelations) * -1 &
                                      CInt(oShapeTypeField.blnWithMasterRelation) * -1

        Select Case strPageXMLVersion

            Case "STDSTD00", "REPSTD00", "REPREP01", "REPREP00", "UNDSTD00", "UNDREP01", "UNDREP00" 'SpatialRelations, NoMasterRelation, No Relations
                Return Me

            ' A standard document with REP pages shows a message box on every call and returns
            ' Nothing.
            Case "STDREP11", "STDREP10", "STDREP01", "STDREP00" ' Standard, Darf in einem Standarddokkument nicht sein!
                'MasterRelationship
                MessageBox.Show("Dokumente vom Typ ""Standard"" dürfen keine Masterseiten beinhalten." & vbNewLine &
                                "Löschen sie alle Masterseiten im Standarddokument")
                Return Nothing

            Case "REPREP10", "REPREP11" 'SpatialRelations, WithMasterRelation
                Try
                    If xnoFieldLangNode Is Nothing Then
                        Return Nothing
                    End If

                    ' "|" has length 1, so an unset relation ends here and never reaches the
                    ' page/shape lookup.
                    If RelationString.Length < 2 Then
                        Return Nothing
                    End If

                    'MasterdocShape aus MasterPage ermitteln
                    Dim arrRelation() As String = RelationString.Split("|")

                    Dim DokMasterSHape As clsShape

                    ' The page and shape IDs are looked up in the project's master document, not
                    ' in this shape's own document.
                    DokMasterSHape = oShape.oDoc.oProject.oMasterDoc.colPages.GetPage(CInt(arrRelation(0))).colShapes.GetShape(CInt(arrRelation(1)))
                    If DokMasterSHape Is Nothing Then ' Relationshape wurde noch nicht übertragen
                        Return Nothing
                    End If

                    ' Takes the related shape's field named by strRelatedField, which may differ
                    ' from this field's own name.
                    Dim MasterShapeField As clsShapeField = DokMasterSHape.colShapeFields.Item(oShapeTypeField.strRelatedField)

                    ' Resolution is recursive. It follows relations until a field whose case
                    ' returns Me.
                    Return MasterShapeField.MasterField

                Catch ex As Exception
                    oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler 2 beim Ermitteln des MasterShapes; Feld: " & oShapeTypeField.strXMLFieldName & "  " & strPageXMLVersion & vbNewLine & ex.Message, "")
                    Return Nothing
                End Try

            Case "UNDREP10", "UNDREP11", "UNDSTD10", "STDSTD10", "REPSTD10" 'SpatialRelations, WithMasterRelation
                'Spatial relations
                Try

                    If xnoFieldLangNode Is Nothing Then
                        Return Nothing
                    End If

                    If RelationString.Length < 2 Then
                        Return Nothing
                    End If

                    'ShapeMaster aus RelationsString extrahieren
                    Dim arrRelation() As String = RelationString.Split("|")
                    ' Das Shape eines Standarddokumentes befindet sich als Standard- oder RepliShape
                    ' Das Shape eines Dokumentationsdokumentes befindet sich als DokuShape
                    ' Beim Type Unddocument muss auf Standarddocument verwiesen werden
                    Dim DokMasterSHape As clsShape

                    ' Unlike the REP case, the page and shape IDs are resolved inside this shape's
                    ' own document.
                    DokMasterSHape = oShape.oDoc.colPages.GetPage(CInt(arrRelation(0))).colShapes.GetShape(CInt(arrRelation(1)))
                    If DokMasterSHape Is Nothing Then ' Relationshape wurde noch nicht übertragen
                        Return Nothing
                    End If

                    Dim MasterShapeField As clsShapeField = DokMasterSHape.colShapeFields.Item(oShapeTypeField.strRelatedField)
                    Return MasterShapeField.MasterField

                Catch ex As Exception
                    oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Ermitteln des MasterShapes; Feld: " & oShapeTypeField.strXMLFieldName & "  " & strPageXMLVersion & vbNewLine & ex.Message, "")
                    Return Nothing
                End Try

            Case "UNDSTD01", "UNDSTD11", "STDSTD01", "STDSTD11", "REPSTD11", "REPSTD01" 'NoSpatialrelations, withMasterRelation
                'Kein relation String vorhanden, aber Masterreference möglich
                Try
                    Dim MasterShape As clsShape
                    MasterShape = oShape.ReferencedMaster
                    If MasterShape Is Nothing Then
                        Return Me
                    End If

                    ' Without a relation string, the field of the same XML name on the shape's
                    ' referenced master is used. No master means this field is its own master.
                    Return MasterShape.colShapeFields.Item(Me.oShapeTypeField.strXMLFieldName).MasterField
                Catch ex As Exception
                    MessageBox.Show("Error while searching for master shape" & strPageXMLVersion & vbNewLine & ex.Message)
                    Return Nothing
                End Try
            ' Any unlisted combination is logged and falls through to return Nothing.
            Case Else
                oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "clsSapefield->GetMasterField: Case-String not defined. " & strPageXMLVersion, "")
        End Select

        'Fehler
        Return Nothing
    End Function

    Friend ReadOnly Property xnoFieldLangNodeOfLang(strLangIDTag As String) As Xml.XmlNode
        Get
            Return GetXmlFieldLangNodeOfLang(strLangIDTag)
        End Get
    End Property

    Friend ReadOnly Property xnoFieldNode As Xml.XmlNode
        Get
            ' The node is cached after the first lookup and reset only by RemoveXMLFieldNode.
            If _xnoFieldNode IsNot Nothing Then
                Return _xnoFieldNode
            Else
                _xnoFieldNode = GetXmlFieldNode()
                Return _xnoFieldNode
            End If
        End Get
    End Property

    Friend ReadOnly Property xnoFieldLangNode() As Xml.XmlNode
        Get
            ' The active language is project-wide, so all fields of all shapes follow it.
            Dim strActiveLangId As String = oShape.oDoc.oProject.strActiveLang
            Return GetXmlFieldLangNodeOfLang(strActiveLangId)
        End Get
    End Property

    Friend ReadOnly Property xnoFieldLangNode(strLangTag As String) As Xml.XmlNode
        Get
            Return GetXmlFieldLangNodeOfLang(strLangTag)
        End Get
    End Property

    ''' <summary>
    ''' Even a read creates the missing language child, so looking up a language changes the XML.
    ''' </summary>
    Private Function GetXmlFieldLangNodeOfLang(strLangTag As String) As Xml.XmlNode
        'Liefert den Languagenode des Feldes und falls dieser Nicht vorhanden ist wird er angelegt
        'Callbyfunktion: Class:clsShapeFields@Property: NodeFields(Of LanguageKey) = SET,Get)
        Try
            'Sprachknoten vorhaben:
            If oShapeTypeField.blnMultilingual = False Then
                ' Non-multilingual fields keep their content directly in the field node, so
                ' callers can treat both cases alike.
                Return xnoFieldNode
            End If

            If xnoFieldNode IsNot Nothing Then
                ' The language tag is used as an XPath child name and must be a valid XML element
                ' name.
                Dim xnoField As Xml.XmlNode = xnoFieldNode.SelectSingleNode(strLangTag)
                If xnoField IsNot Nothing Then
                    Return xnoField
                Else
                    'Prüfen ob Feldinhaltsstrutucr des gewählten Typs für die Sprache vorhanden ist
                    xnoField = oShape.xmlDoc.CreateNode(Xml.XmlNodeType.Element, strLangTag, "")
                    xnoFieldNode.AppendChild(xnoField)
                    Return xnoField
                End If
            Else
                Return Nothing
            End If

        Catch ex As Exception
            oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Kann Feld-Sprachknoten nicht anlegen", "")
            Return Nothing
        End Try
    End Function

    Private Function GetXmlFieldNode() As Xml.XmlNode
        'Liefert den Node des Feldes und falls dieser Nicht vorhanden ist wird er angelegt
        'Callbyfunktion: Class:clsShapeFields@Property: xnoFieldNode GET
        Try
            ' The lookup expects the root element to be named Shape. A missing field node is
            ' appended to whatever the root element is.
            Dim strXPath As String = "Shape/" & oShapeTypeField.strXMLFieldName
            Dim xnoField As Xml.XmlNode = oShape.xmlDoc.SelectSingleNode(strXPath)
            If xnoField IsNot Nothing Then
                Return xnoField
            Else
                Dim xnoShape As Xml.XmlNode
                xnoField = oShape.xmlDoc.CreateNode(Xml.XmlNodeType.Element, oShapeTypeField.strXMLFieldName, "")
                xnoShape = oShape.xmlDoc.DocumentElement.AppendChild(xnoField)
                Return xnoShape
            End If
        Catch ex As Exception
            oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Kann Feldknoten nicht anlegen", "")
            Return Nothing
        End Try
    End Function

    Friend Sub RemoveXMLFieldNode()
        Try
            ' Reading xnoFieldNode creates the node first if it is missing. Only the first root
            ' child with that name is removed.
            Dim xnoField As Xml.XmlNode = oShape.xmlDoc.DocumentElement.SelectSingleNode(xnoFieldNode.Name)
            If xnoField Is Nothing = False Then
                oShape.xmlDoc.DocumentElement.RemoveChild(xnoField)
                _xnoFieldNode = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Error while deleting Node" & vbNewLine & ex.Message)
        End Try
    End Sub

    Friend Sub ClearXMLFieldNode()
        Try
            Dim xnoField As Xml.XmlNode = oShape.xmlDoc.DocumentElement.SelectSingleNode(xnoFieldNode.Name)
            If xnoField Is Nothing = False Then
                ' Setting InnerText to "" drops every child node, including all language nodes,
                ' but keeps attributes such as Relation.
                xnoField.InnerText = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Error while clearing Node" & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the slash-separated path from the document root, creating each missing element under
    ''' the last found or created one.
    ''' </summary>
    Sub CreateXMLNode(ByRef XMLStructure As Xml.XmlDocument, ByVal strNode As String)
        Dim arrNodes() As String = strNode.Split("/")

        Dim strActPath As String = ""
        Dim xnoResult As Xml.XmlNode

        Dim xnActParentNode As Xml.XmlNode = XMLStructure
        For i As Integer = 0 To arrNodes.Length - 1
            strActPath = strActPath & "/" & arrNodes(i)
            ' An invalid XPath for a segment is ignored rather than raised.
            On Error Resume Next
            xnoResult = XMLStructure.SelectSingleNode(strActPath)
            On Error GoTo 0
            If xnoResult Is Nothing Then
                'Knoten in xnoParentNode anlegen
                Dim xnoNewNode = XMLStructure.CreateNode(Xml.XmlNodeType.Element, arrNodes(i), "")
                Select Case i       'Vor dem letzten Knoten kann ein Kommentar aufgenommen werden
                    Case arrNodes.Length - 1
                    Case Else
                End Select
                xnActParentNode.AppendChild(xnoNewNode)
                xnActParentNode = xnoNewNode
            Else
                xnActParentNode = xnoResult
            End If
        Next
    End Sub
    Friend Sub SetAutoValue()
        'Diese Funktion setzt den Wert des Feldes auf eine laufende Nummer
        If mySet.blnAutoConsecutNumber = False Then Exit Sub
        If oShapeTypeField.blnAutoValue Then
            If oShapeTypeField.strGroupBy <> "" Then
                'gruppiertes Feld mit Gruppierungsfeld
                'getMasterField des gruppenfeldes,
                'durchsuche Seite nach Shapes mit dem gleichen Master/dem gleichen Type
                'wenn Masterfield des shapes gleich ist, ermittle Feldwert
                'Feldwert = größter Wert
                'Feldwert auf n*increment runden + increment 
                'Aus Performanceercahtungen wird das Customfeld nicht auf Char überprüft
                xnoFieldLangNode.InnerText = intNextAutoValue(oShapeTypeField.strGroupBy).ToString
            Else
                'untergeordnetes Feld, Wert einsetzen
                xnoFieldLangNode.InnerText = intNextAutoValue().ToString
            End If
            UpdateShapeText()
        End If
    End Sub

    Private Function intNextAutoValue() As Integer
        'Diese Funktion wird eingesetzt, wenn ein Feld nicht von einem anderen abhängig ist
        'Der Wert wird durch die gesamte Seite ermittelt
        'Diserfunktion wird nur bei der ersten Seite verwendet
        Dim intMaxValue As Integer = 0
        For Each shpOtherShape As clsShape In oShape.oPage.colShapes.Values
            If shpOtherShape IsNot oShape AndAlso shpOtherShape.oShapetype Is oShape.oShapetype Then
                'Der Wert von shpOtherShape kann ermittelt werden.
                Dim clsOtherField As clsShapeField = shpOtherShape.colShapeFields.Item(oShapeTypeField.strXMLFieldName)
                Try
                    ' Empty or non-numeric text makes CInt throw. Such shapes are skipped and do
                    ' not affect the maximum.
                    If CInt(clsOtherField.xnoFieldLangNode.InnerText) > intMaxValue Then
                        intMaxValue = CInt(clsOtherField.xnoFieldLangNode.InnerText)
                    End If
                Catch ex As Exception
                    'Beende try - String kann nicht int sein.
                End Try

            End If
        Next

        'Feldwert = größter Wert
        'Feldwert auf n*increment runden + increment 
        'Aus Performanceercahtungen wird das Customfeld nicht auf Char überprüft
        Return (CInt(Math.Round(intMaxValue / oShapeTypeField.intIncrement, 0)) + 1) * oShapeTypeField.intIncrement
    End Function

    Private Function intNextAutoValue(GroupByFieldname As String) As Integer
        'Wenn ein AutoValueFeld von anderen Feldern ahngig ist (Bsp Arbeitspakete) wird die Nummer nur noch für einen Teil der Seite vergebenn
        'muss der Fall auftreten, dass das Gruppierungsfeld leer ist
        If oShape.colShapeFields.GetShapeField(GroupByFieldname) Is Nothing Then Return 10
        Dim intMaxValue As Integer = 0
        For Each shpOtherShape As clsShape In oShape.oPage.colShapes.Values
            If shpOtherShape IsNot oShape AndAlso shpOtherShape.oShapetype Is oShape.oShapetype Then
                'Seite auf gleiche Gruppierung überprüfen. Wenn das Shape ohne Type ist, ist es nicht das re
                If shpOtherShape.colShapeFields.GetShapeField(GroupByFieldname).MasterField Is oShape.colShapeFields.GetShapeField(GroupByFieldname).MasterField Then
                    Dim clsOtherField As clsShapeField = shpOtherShape.colShapeFields.Item(oShapeTypeField.strXMLFieldName)
                    Try
                        If CInt(clsOtherField.xnoFieldLangNode.InnerText) > intMaxValue Then
                            intMaxValue = CInt(clsOtherField.xnoFieldLangNode.InnerText)
                        End If
                    Catch ex As Exception

                    End Try
                End If

            End If
        Next

        'Feldwert = größter Wert
        'Feldwert auf n*increment runden + increment 
        'Aus Performanceercahtungen wird das Customfeld nicht auf Char überprüft
        Return (CInt(Math.Round(intMaxValue / oShapeTypeField.intIncrement, 0)) + 1) * oShapeTypeField.intIncrement
    End Function

    Friend Sub Delete_Language(strLangID As String)
        'Wird vom Language-manger verwendet, um Sprachen zu löschen.
        If oShapeTypeField.blnMultilingual = False Then Return

        Dim xFieldLang As Xml.XmlNode = xnoFieldNode.SelectSingleNode(strLangID)
        If xFieldLang Is Nothing = False Then
            xFieldLang.ParentNode.RemoveChild(xFieldLang)
        End If
    End Sub

    Friend Sub CreateExportField()
        If oShapeTypeField.blnVisibleInHtml = False Then Exit Sub
        Dim strExportfield As String = "Prop." & oShapeTypeField.strXMLFieldName
        ' The Shape Data row "Prop.<field name>" is created once and initialised to a quoted
        ' space, so the cell holds a string literal.
        If oShape.shaVisShape.CellExists(strExportfield, 0) = 0 Then
            oShape.shaVisShape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, oShapeTypeField.strXMLFieldName, 0)
            oShape.shaVisShape.Cells(strExportfield).Formula = Chr(34) & " " & Chr(34)
        End If

        Try
            ' Fixed-content fields export their caption text instead of the stored value.
            If oShapeTypeField.blnFixedContent Then
                oShape.shaVisShape.Cells(strExportfield).Formula = Chr(34) & GetShapeCaption(oShapeTypeField.strText) & Chr(34)
            Else
                oShape.shaVisShape.Cells(strExportfield).Formula = Chr(34) & Html_Decode(Value).Replace(Chr(34), Chr(34) & Chr(34)) & Chr(34)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts plain text line breaks for HTML. LF becomes "&lt;br&gt;&lt;br&gt;" and CR is
    ''' dropped, so "a" CR LF "b" becomes "a&lt;br&gt;&lt;br&gt;b". A tab becomes six &amp;nbsp;.
    ''' </summary>
    Function Html_Decode(Text As String) As String
        Text = Text.Replace(Chr(10), "<br><br>")
        Text = Text.Replace(Chr(13), "")
        Text = Text.Replace(Chr(9), "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;")
        Return Text
    End Function

End Class
