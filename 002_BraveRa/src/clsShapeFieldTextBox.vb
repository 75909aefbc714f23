' Binds one text-type shape field to a text box on the add-on main form and keeps the two in step.
' SetControl builds the box and stacks it below the shape's previous field controls, and
' SetContent fills it from the master field's value or from a fixed caption. When the box loses
' focus with a changed text, that text is written back to the master field's language node and,
' for shape-text fields, to the drawing shape. All reads and writes go through MasterField, so
' several shapes can show one stored value. GetAutoContent builds text from an XML template on the
' shape type field and can gather and sort same-type shapes on the page. Option Compare Text makes
' this file's string comparisons, including the Select Case matches on node names,
' case-insensitive.
Option Compare Text

Friend Class clsShapeFieldTextBox
    Inherits clsShapeField

    ''' <summary>
    ''' Only stores the two references. A missing shape type field is reported as a debug error
    ''' message, but the object is still created.
    ''' </summary>
    Public Sub New(ByRef Shape As clsShape, ByRef ShapeTypeField As clsShapeTypeField)
        oShape = Shape
        oShapeTypeField = ShapeTypeField

        If oShapeTypeField Is Nothing Then
            oShape.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Shapefield ohne Shapetype! ", "")
        End If

    End Sub

    ''' <summary>
    ''' Reads and writes the master field's language node, not this field's own node. Any exception
    ''' on read, such as from a missing master, yields "". On write it shows a message box and the
    ''' value is not stored.
    ''' </summary>
    Friend Overrides Property Value As String
        Get

            Try
                Return MasterField.xnoFieldLangNode.InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Get

        Set(value As String)
            Try
                MasterField.xnoFieldLangNode.InnerText = value

            Catch ex As Exception
                MessageBox.Show("Error while writing ShapeFieldValue" & Environment.NewLine & ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same as Value, but works on the master's node for the language given by strLangID. Because
    ''' it is Default, callers can write field(langID).
    ''' </summary>
    Default Friend Overrides Property ValueOfLang(strLangID As String) As String
        'Daten in einer bestimmten Sprachebene auslesen
        Get
            Try
                Return MasterField.xnoFieldLangNodeOfLang(strLangID).InnerText
            Catch ex As Exception
                Return ""
            End Try

        End Get

        Set(value As String)
            Try
                MasterField.xnoFieldLangNodeOfLang(strLangID).InnerText = value
            Catch ex As Exception
                MessageBox.Show("Error while writing ShapeFieldValue" & Environment.NewLine & ex.Message)
            End Try
        End Set
    End Property

#Region "Control"
    ''' <summary>
    ''' WithEvents wires the handlers in the Event Handler region to this control. DisposeControl
    ''' sets it back to Nothing.
    ''' </summary>
    Friend WithEvents FieldControl As clsUserMainTextbox

    ''' <summary>
    ''' Builds the control only once. Its Top comes from oShape.intControlPosition, which works as a
    ''' vertical cursor shared by all fields of the shape. SetControlSettings must run before the
    ''' width is computed, because the width uses the Left it sets. Example: panel width 400, Left =
    ''' left margin 10, right margin 10 gives width 380.
    ''' </summary>
    Friend Overrides Sub SetControl()
        'Feld-Control erstellen
        If FieldControl Is Nothing Then
            FieldControl = New clsUserMainTextbox

            FieldControl.Top = oShape.intControlPosition

            SetControlSettings()

            FieldControl.Width = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Width - FieldControl.Left - oShape.oDoc.oProject.oAppSettings.intMarginRight

            If oShapeTypeField.blnAutoHeight Then
                ' Auto height stretches the control to the panel bottom minus the bottom margin,
                ' which overrides the intHeight set in SetControlSettings. Anchoring all four
                ' sides lets it resize with the form.
                FieldControl.Height = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Height - FieldControl.Top - oShape.oDoc.oProject.oAppSettings.intMarginBottom
                FieldControl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Else
                FieldControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            End If

            oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls.Add(FieldControl)
            ' After the control is added, the shared cursor moves past it by the configured span.
            ' Example: Top 50, Height 20, span 5 puts the next field at 75.
            FieldControl.Caption = oShapeTypeField.Caption.strCaptText

            'strControlPosition neu setzen
            oShape.intControlPosition = FieldControl.Top + FieldControl.Height + oShape.oDoc.oProject.oAppSettings.intSpan
        End If


    End Sub

    ''' <summary>
    ''' Can also be reapplied to an existing control. A fixed-content field is disabled here, but
    ''' nothing re-enables a control.
    ''' </summary>
    Friend Overrides Sub SetControlSettings()
        If Not FieldControl Is Nothing Then
            With FieldControl
                .Left = oShape.oDoc.oProject.oAppSettings.intMarginLeft
                .multiline = oShapeTypeField.blnMultiline
                .Height = oShapeTypeField.intHeight
                .CaptionPos = oShapeTypeField.Caption.CaptionPos
                .BorderColor = oShape.oDoc.oProject.oAppSettings.colBorderColor

                If oShapeTypeField.blnFixedContent Then
                    'Feste Texte immer disabled
                    FieldControl.Enabled = False
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, a failing statement is skipped silently, for example when
    ''' FieldControl is Nothing.
    ''' </summary>
    Friend Overrides Sub SetContent()
        'Feldinhalt im Control einstellen
        'Workaround wegen colShapeFieldsOfMaster
        On Error Resume Next
        Dim oContentMaster As clsShapeField = MasterField()

        ' Editable fields show the master's value, or the "lostMaster" caption when no master is
        ' found. Fixed-content fields show the caption looked up by strText.
        If Not oShapeTypeField.blnFixedContent Then
            If Not oContentMaster Is Nothing Then
                FieldControl.Text = oContentMaster.Value
            Else
                FieldControl.Text = GetCaption("lostMaster")
            End If

        Else
            'FeldText = PlaceholderMaster --> Muss beim initialen Befüllen bzw. beim Unlink der Felder gesetzt worden sein
            FieldControl.Text = GetShapeCaption(oShapeTypeField.strText)
        End If

        SetContentRelatedControlSettings()

        ' Reset after the text is filled in, so loading the control is not treated by LostFocus as
        ' a pending edit to save.
        blnContentChanged = False
        FieldControl.blnInitInProgress = False
    End Sub

    ''' <summary>
    ''' Three cases: with no master, the link is cleared; when this field is its own master, the
    ''' link is left as it is; otherwise the control is linked to the master's shape.
    ''' </summary>
    Friend Sub SetContentRelatedControlSettings()
        'Link Feld-Master <--> Shape-Control
        If MasterField() Is Nothing Then
            FieldControl.ConnectedMasterShape = Nothing
            Exit Sub
        End If

        If MasterField() Is Me Then
            Exit Sub
        End If

        'Set ConnectTextBoard >> Hiermit erfolgt das Einfärben des Shapes
        FieldControl.ConnectedMasterShape = MasterField.oShape

    End Sub

    Friend Overrides Sub Refresh()
        Me.SetContent()
    End Sub

    ''' <summary>
    ''' Writes only to the master field and never for fixed-content fields. The changed flag is
    ''' cleared even when nothing was written.
    ''' </summary>
    Friend Sub SaveControl()
        'Save named range
        If Not oShapeTypeField.blnFixedContent Then
            Dim oMaster As clsShapeField = MasterField()
            If Not oMaster Is Nothing Then
                oMaster.Value = FieldControl.Text
            End If
        End If

        blnContentChanged = False
    End Sub

    Friend Overrides Sub DisposeControl()
        If Not FieldControl Is Nothing Then
            'Disposing the Control
            FieldControl.Dispose()
            FieldControl = Nothing
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Only shape-text fields react to a language change, by pushing the master's value to the
    ''' drawing shape. The control itself is not refreshed here.
    ''' </summary>
    Friend Overrides Sub ChangeActiveLanguage()
        'VisioText eintragen
        'Control aktualisieren
        If oShapeTypeField.blnIsShapeText Then
            UpdateShapeText()
        End If

    End Sub

    ''' <summary>
    ''' First pass: a field that has a master relation but is not the master clears its own XML
    ''' field node if it holds text, since the value lives in the master. Second pass: for a
    ''' multilingual master, plain text held directly in the field node is saved, cleared and stored
    ''' again through Value, which writes it into the master's language node.
    ''' </summary>
    Friend Overrides Sub AdaptXMLStructure()

        'Shapefields löschen, die einen Master haben, aber keine Masterfelder sind
        If oShapeTypeField.blnWithMasterRelation AndAlso Not MasterField() Is Me Then
            If Me.xnoFieldNode.InnerText.Length > 0 Then
                RemoveXMLFieldNode()
            End If
        End If

        If oShapeTypeField.blnMultilingual AndAlso IsMaster Then
            Dim oldValue As String
            'XML-Struktur anpassen


            If IsOnlyTextNode(xnoFieldNode) Then
                'wenn noch einfache textknoten (alt) dann vereinfachen
                oldValue = xnoFieldNode.InnerText
                xnoFieldNode.InnerText = ""
                Me.Value = oldValue

            Else
                'wenn multilingual, aber kein langnode vorhanden

                If xnoFieldNode.SelectSingleNode("*") Is Nothing AndAlso Me.Value.Length = 0 Then
                    oldValue = xnoFieldNode.InnerText
                    xnoFieldNode.InnerText = ""
                    Me.Value = oldValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fields that check spatial relations are skipped. A LockTextEdit cell of "1" is set to "0" so
    ''' the text can be written, and it is not set back. Any error while reading the master's value
    ''' or setting the text is ignored.
    ''' </summary>
    Friend Overrides Sub UpdateShapeText()
        If oShapeTypeField.blnIsShapeText AndAlso Not oShapeTypeField.blnCheckSpatialRelations Then
            If oShape.shaVisShape("LockTextEdit").Formula = "1" Then
                oShape.shaVisShape("LockTextEdit").Formula = "0"
            End If

            Try
                oShape.shaVisShape.Text = MasterField.Value
            Catch
            End Try
        End If
    End Sub

#Region "Event Handler"
    ''' <summary>
    ''' Registers this field as the main form's active field object; LostFocus clears it.
    ''' </summary>
    Private Sub FieldControl_event_GotFocus(sender As Object, e As System.EventArgs) Handles FieldControl.event_GotFocus
        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Me
    End Sub

    ''' <summary>
    ''' If MasterField is Nothing, the first AddShape throws and On Error Resume Next skips it, so
    ''' the field's own shape is still added.
    ''' </summary>
    Private Sub FieldControl_event_TextChanged(sender As Object, e As System.EventArgs) Handles FieldControl.event_TextChanged
        On Error Resume Next

        blnContentChanged = True
        'True, da der Text erst bei LostFocus des Controls Übertragen wird und erst dann für Updateprozesse Relevant

        'Add Shape to ChangedShapes Collection
        oShape.colChangedShapes.AddShape(MasterField.oShape)
        oShape.colChangedShapes.AddShape(oShape)
    End Sub

    ''' <summary>
    ''' Saves only if the text changed since the last load or save. Shape-text fields then update
    ''' the drawing shape and the referenced master's visible text, ignoring errors. The active
    ''' field object is cleared in every case.
    ''' </summary>
    Private Sub FieldControl_event_LostFocus(sender As Object, e As System.EventArgs) Handles FieldControl.event_LostFocus
        'Inhalte speichern, Update-Text

        If blnContentChanged Then
            oShape.oDoc.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Lost Focus Neuer Event - Shape:  " & oShape.ID.ToString & "  Feld:  " & oShapeTypeField.strXMLFieldName, "")

            SaveControl()
            If oShapeTypeField.blnIsShapeText Then
                UpdateShapeText()
                Try
                    oShape.ReferencedMaster.UpdateVisibleShapeText(True)
                Catch ex As Exception

                End Try

            End If
        End If

        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Nothing

    End Sub

    ''' <summary>
    ''' F5 replaces the whole control text with the generated auto content.
    ''' </summary>
    Private Sub FieldControl_event_KeyDown(sender As Object, e As KeyEventArgs) Handles FieldControl.event_KeyDown
        If e.KeyCode = Keys.F5 Then
            Dim strText As String = GetAutoContent()
            FieldControl.Text = strText

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Walks the template's children in document order and appends to one string. An "items" node
    ''' runs with no shape, so its "field" entries add nothing and only text and commands appear. A
    ''' "select" node gathers shapes and runs its own "items" once per shape.
    ''' </summary>
    Friend Function GetAutoContent() As String

        Dim strAutoContent As String = ""

        If Not Me.oShapeTypeField.NxmlAutoContentPropertyNode Is Nothing Then
            For Each nxmlChild As Xml.XmlNode In Me.oShapeTypeField.NxmlAutoContentPropertyNode.ChildNodes
                Select Case nxmlChild.Name
                    Case "items"
                        Me.ProceedItems(strAutoContent, nxmlChild)
                    Case "select"
                        'Daten sammeln und SelectProzess starten und danach items abhandeln
                        Dim strOrderByField As String = ""
                        For Each nxmlSelectChild As Xml.XmlNode In nxmlChild.ChildNodes
                            If nxmlSelectChild.Name = "orderby" Then
                                ' If several orderby children exist, the last one's field name is
                                ' used.
                                strOrderByField = nxmlSelectChild.Attributes.GetNamedItem("field").Value
                            End If
                        Next

                        ' Keyed by each shape's orderby field value, so the items below come out
                        ' in ascending key order, not page order. Equal values never compare as
                        ' equal, so each shape keeps its entry.
                        Dim colSelectedShapes As New SortedList(Comparer(Of Object).Create(Function(a, b) If(Comparer.Default.Compare(a, b) > 0, 1, -1)))

                        Dim strShapeTypeName As String
                        Dim oSelectedShapeType As BraveRa.clsShapeType
                        ' A missing stype attribute or an unknown type leaves the type as Nothing.
                        ' No shapes are then gathered, and the items loop below appends nothing.
                        Try
                            strShapeTypeName = nxmlChild.Attributes.GetNamedItem("stype").Value.ToString
                            oSelectedShapeType = Me.oShape.oDoc.oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(strShapeTypeName)

                        Catch ex As Exception
                            oSelectedShapeType = Nothing
                        End Try

                        'SAMMELN!
                        If Not oSelectedShapeType Is Nothing Then
                            ' Only shapes on this shape's page are considered, and only when their
                            ' type is the same object as the selected type.
                            For Each oOneShape As clsShape In Me.oShape.oPage.colShapes.Values
                                If oOneShape.oShapetype Is oSelectedShapeType Then
                                    Try
                                        ' A shape that lacks the orderby field is dropped by the
                                        ' empty Catch.
                                        colSelectedShapes.Add(oOneShape.colShapeFields.GetShapeField(strOrderByField).Value, oOneShape)
                                    Catch ex As Exception
                                        'Fehler => OrderBy ist bei Multilingual ungeklärt!!!
                                    End Try

                                End If
                            Next
                        End If

                        'ITEMS ABARBEITEN
                        For Each nxmlSelectChild As Xml.XmlNode In nxmlChild.ChildNodes
                            If nxmlSelectChild.Name = "items" Then
                                ' Example: shapes whose orderby values are "B" and "A", with items
                                ' holding a name field and a crlf command, give "A's name", a
                                ' newline, "B's name" and a newline.
                                For Each oOneShape As clsShape In colSelectedShapes.Values
                                    Me.ProceedItems(strAutoContent, nxmlSelectChild, oOneShape)
                                Next
                            End If
                        Next

                End Select
            Next

        End If

        Return strAutoContent

    End Function

    ''' <summary>
    ''' strContent is ByRef and is only appended to. Tag and type names are lowercased before
    ''' matching; unknown tags and types are ignored.
    ''' </summary>
    Private Sub ProceedItems(ByRef strContent As String, NxmlItemsNode As Xml.XmlNode, Optional oOneShape As clsShape = Nothing)
        For Each nxmlChild As Xml.XmlNode In NxmlItemsNode.ChildNodes
            Select Case nxmlChild.Name.ToLower
                Case "field"
                    'Felder einsammeln
                    Dim nxaType As Xml.XmlAttribute = nxmlChild.Attributes.GetNamedItem("type")
                    If Not nxaType Is Nothing Then

                        Select Case nxaType.Value.ToLower
                            Case "text"
                                'Value wird als caption gesehen und zur Lang-Zeit abgerufen
                                Dim strValue As String = GetStringAttributByName(nxmlChild, "value")
                                If strValue <> "" Then
                                    strContent &= GetText(strValue)
                                End If

                            Case "field"
                                Dim nxaName As Xml.XmlAttribute = nxmlChild.Attributes.GetNamedItem("name")
                                Dim strFieldName As String = ""

                                If Not nxaName Is Nothing Then
                                    strFieldName = nxaName.Value
                                End If


                                ' A field entry contributes only when a shape is given and that
                                ' shape has a field with this name. A missing name attribute is
                                ' looked up as "".
                                If Not oOneShape Is Nothing Then
                                    Dim oShapeField As clsShapeField = oOneShape.colShapeFields.GetShapeField(strFieldName)
                                    If Not oShapeField Is Nothing Then
                                        strContent &= oShapeField.Value
                                    End If

                                End If


                        End Select
                    End If

                Case "command"
                    'Commands, z.B. Tab oder CRLF
                    Dim nxaType As Xml.XmlAttribute = nxmlChild.Attributes.GetNamedItem("type")
                    If Not nxaType Is Nothing Then

                        Select Case nxaType.Value.ToLower
                            Case "crlf"
                                strContent &= Environment.NewLine

                            Case "tab"
                                ' Chr(9) is the tab character.
                                strContent &= Chr(9)

                        End Select
                    End If

            End Select

        Next
    End Sub

End Class
