' Provides a text box field on the add-on's main form whose value lives in the master field's
' language node and which can also fill itself from an XML template. SetControl builds and stacks
' the control once, and SetContent loads its text. The focus and button events write changes back
' through SaveControl and, for shape-text fields, into the Visio shape. GetAutoContent and
' ProceedItems read the auto-content template, which mixes literal text, line breaks and tabs with
' field values of same-type shapes on the page, sorted by a chosen field. Option Compare Text
' makes the string comparisons here case-insensitive.
Option Compare Text

Imports Visio = Microsoft.Office.Interop.Visio
Imports System.Xml
Imports System.Windows.Forms.Layout

Friend Class clsShapeFieldAutoTextbox
	Inherits clsShapeField

	Friend WithEvents FieldControl As clsUserMainTextboxUpdate

	Public Sub New(ByRef Shape As clsShape, ByRef ShapeTypeField As clsShapeTypeField)
		oShape = Shape
        oShapeTypeField = ShapeTypeField
		' A missing shape type is only reported as a debug message; the object is still built.
		If oShapeTypeField Is Nothing Then
			oShape.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Shapefield ohne Shapetype!", "")
		End If
	End Sub

    Friend Overrides Property Value As String
        Get
            Try
                ' Reads go through MasterField, so every field tied to one master shows the same
                ' text; any failure, such as a missing master, yields an empty string.
                Return MasterField.xnoFieldLangNode.InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                MasterField.xnoFieldLangNode.InnerText = value
            Catch ex As Exception
                MessageBox.Show("Error while writing ShapeFieldValue" & System.Environment.NewLine & ex.Message)
            End Try
        End Set
    End Property

    Friend Overrides Property ValueOfLang(strLangID As String) As String
        Get
            Try
                ' Works like Value, but uses the language node selected by strLangID.
                Return MasterField.xnoFieldLangNodeOfLang(strLangID).InnerText
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                MasterField.xnoFieldLangNodeOfLang(strLangID).InnerText = value
            Catch ex As Exception
                MessageBox.Show("Error while writing ShapeFieldValue" & System.Environment.NewLine & ex.Message)
            End Try
        End Set
    End Property

    Friend Overrides Sub SetControl()
		' The control is built only once; later calls leave the existing control and the stacking
		' position unchanged.
		If FieldControl Is Nothing Then
            FieldControl = New clsUserMainTextboxUpdate
            FieldControl.Top = oShape.intControlPosition
            ' Settings are applied before the width is computed, because the width depends on the
            ' Left margin set there.
            SetControlSettings()

            FieldControl.Width = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Width - FieldControl.Left - oShape.oDoc.oProject.oAppSettings.intMarginRight
            If oShapeTypeField.blnAutoHeight Then
                ' With auto height the box fills the panel down to the bottom margin and is
                ' anchored on all sides so that it grows with the form; otherwise it keeps the
                ' height taken from the field type.
                FieldControl.Height = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Height - FieldControl.Top - oShape.oDoc.oProject.oAppSettings.intMarginBottom
                FieldControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            Else
                FieldControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            End If
            oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls.Add(FieldControl)
            FieldControl.Caption = oShapeTypeField.Caption.strCaptText

            ' This advances the shape's running position so that the next field's control is
            ' placed below this one; for example, Top 40, Height 60 and span 5 give 105.
            oShape.intControlPosition = FieldControl.Top + FieldControl.Height + oShape.oDoc.oProject.oAppSettings.intSpan
            FieldControl.ResizeMe()
        End If
    End Sub

    Friend Overrides Sub SetControlSettings()
        If Not FieldControl Is Nothing Then
            With FieldControl
                .Left = oShape.oDoc.oProject.oAppSettings.intMarginLeft
                .multiline = oShapeTypeField.blnMultiline
                .Height = oShapeTypeField.intHeight
                .CaptionPos = oShapeTypeField.Caption.CaptionPos
                .BorderColor = oShape.oDoc.oProject.oAppSettings.colBorderColor
                If oShapeTypeField.blnFixedContent Then
                    ' Fixed-content fields show their text but cannot be edited.
                    FieldControl.Enabled = False

                End If
            End With
        End If
    End Sub

    Friend Overrides Sub SetContent()
        Dim oMasterField As clsShapeField
        ' Any error below is skipped and execution resumes at the next statement, so a failing
        ' lookup still reaches the flag resets at the end.
        On Error Resume Next
        oMasterField = Me.MasterField

        If Not oShapeTypeField.blnFixedContent Then
            If Not oMasterField Is Nothing Then
                FieldControl.Text = oMasterField.Value
            Else
                ' Without a master, the placeholder from GetText is shown and nothing is read from
                ' the XML.
                FieldControl.Text = GetText(4)
            End If
        Else
            ' Fixed content comes from the field type's text through GetShapeCaption, not from the
            ' XML.
            FieldControl.Text = GetShapeCaption(oShapeTypeField.strText)
        End If

        SetContentRelatedControlSettings()
        ' The flags are reset after the text is set, so a change flag raised while loading does
        ' not count as an edit and does not trigger a save on lost focus.
        blnContentChanged = False
        FieldControl.blnInitInProgress = False
    End Sub

    Friend Sub SetContentRelatedControlSettings()
        If MasterField() Is Nothing Then
            FieldControl.ConnectedMasterShape = Nothing
        Else
            ' A field that is its own master leaves ConnectedMasterShape as it was; only a
            ' dependent field links to the master's shape.
            If Not Me Is MasterField() Then
                FieldControl.ConnectedMasterShape = MasterField.oShape
            End If
        End If
    End Sub

    Friend Overrides Sub Refresh()
        SetContent()
    End Sub

    Friend Sub SaveControl()
        Dim oMasterField As clsShapeField
        If Not oShapeTypeField.blnFixedContent Then
            oMasterField = Me.MasterField
            If Not oMasterField Is Nothing Then
                ' The text is written into the master, which is the only place Value reads from.
                oMasterField.Value = FieldControl.Text
            End If
        End If
        blnContentChanged = False
    End Sub


    Friend Overrides Sub DisposeControl()
        If Not FieldControl Is Nothing Then
            FieldControl.Dispose()
            FieldControl = Nothing
        End If
    End Sub

    Friend Overrides Sub ChangeActiveLanguage()
        ' Only shape-text fields react, by redrawing the Visio text; the control's own content is
        ' not reloaded here.
        If oShapeTypeField.blnIsShapeText Then
            UpdateShapeText()
        End If
    End Sub

    Friend Overrides Sub AdaptXMLStructure()
        If oShapeTypeField.blnWithMasterRelation Then
            If Not Me Is Me.MasterField() Then
                If xnoFieldNode.InnerText.Length > 0 Then
                    ' A dependent field's value is read from its master, so a non-empty node of
                    ' its own is removed.
                    RemoveXMLFieldNode()
                End If
            End If
        End If


        If oShapeTypeField.blnMultilingual Then
            If Me.IsMaster Then
                Dim strXMLText As String
                ' Text stored directly in the field node is moved into the language node through
                ' Value. For example, a node holding only the text Pump is emptied and Pump
                ' becomes this master's value. A node with other children is moved only while the
                ' current value is empty.
                If IsOnlyTextNode(Me.xnoFieldNode) Then
                    strXMLText = Me.xnoFieldNode.InnerText
                    xnoFieldNode.InnerText = ""
                    Me.Value = strXMLText
                Else
                    If Me.Value.Length = 0 Then
                        strXMLText = Me.xnoFieldNode.InnerText
                        xnoFieldNode.InnerText = ""
                        Me.Value = strXMLText
                    End If
                End If
            End If
        End If
    End Sub

    Friend Overrides Sub UpdateShapeText()
        If oShapeTypeField.blnIsShapeText Then
            If Not (oShapeTypeField.blnCheckSpatialRelations) Then
                ' Text editing is unlocked first so that the Visio text can be set.
                If oShape.shaVisShape.CellsU("LockTextEdit").Formula = "1" Then
                    oShape.shaVisShape.CellsU("LockTextEdit").Formula = "0"
                End If
                Try
                    ' Errors while setting the text are ignored, so the XML value stays saved even
                    ' when the shape text is not updated.
                    oShape.shaVisShape.Text = MasterField.Value
                Catch
                End Try
            End If
        End If
    End Sub

    Private Sub FieldControl_event_ButtonClick(sender As Object, e As EventArgs) Handles FieldControl.event_ButtonClick
        Dim strAutoString As String = GetAutoContent()
        FieldControl.Text = strAutoString
        blnContentChanged = True
        ' The master's shape, if there is one, and this shape are marked as changed.
        If Not MasterField Is Nothing Then
            oShape.colChangedShapes.AddShape(MasterField.oShape)
        End If
        oShape.colChangedShapes.AddShape(oShape)

        ' The flag was set just above, so every click saves and updates the shape text in the same
        ' way as a lost focus after an edit.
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
    End Sub

    Private Sub FieldControl_event_GotFocus(sender As Object, e As EventArgs) Handles FieldControl.event_GotFocus
        ' Registers this field as the form's active field until lost focus clears it.
        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Me
    End Sub

    Private Sub FieldControl_event_TextChanged(sender As Object, e As EventArgs) Handles FieldControl.event_TextChanged
        ' Resume Next lets the field's own shape still be marked when MasterField is Nothing and
        ' the first AddShape throws.
        On Error Resume Next
        blnContentChanged = True
        oShape.colChangedShapes.AddShape(MasterField.oShape)
        oShape.colChangedShapes.AddShape(oShape)
    End Sub

    Private Sub FieldControl_event_LostFocus(sender As Object, e As EventArgs) Handles FieldControl.event_LostFocus
        ' Only edited content is saved, so tabbing through a field without typing writes nothing.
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
        ' The active field is cleared whether or not anything was saved.
        oShape.oDoc.oAddonMainForm.oActiveFieldObject = Nothing
    End Sub

    Friend Function GetAutoContent() As String

        Dim strContent As String = ""
        Dim NxmlAutoNode As XmlNode
        ' Without a template node the result is an empty string.
        If Not oShapeTypeField.NxmlAutoContentPropertyNode Is Nothing Then
            For Each NxmlAutoNode In oShapeTypeField.NxmlAutoContentPropertyNode.ChildNodes
                Dim strNodeName As String = NxmlAutoNode.Name
                Select Case strNodeName
                    Case "items"
                        ' A top-level items block has no target shape, so its field-value items
                        ' add nothing; only its text and command items produce output.
                        ProceedItems(strContent, NxmlAutoNode)
                    Case "select"
                        Dim NxmlSubNode As XmlNode
                        Dim xmlOrderNode As XmlNode
                        Dim strOrderField As String = ""
                        For Each NxmlSubNode In NxmlAutoNode.ChildNodes
                            If NxmlSubNode.Name = "orderby" Then
                                ' If there are several orderby children, the last one sets the
                                ' sort field.
                                strOrderField = NxmlSubNode.Attributes.GetNamedItem("field").Value
                            End If
                        Next
                        ' Equal sort values never compare as equal, so each shape keeps its entry.
                        Dim sl As New SortedList(Comparer(Of Object).Create(Function(a, b) If(Comparer.Default.Compare(a, b) > 0, 1, -1)))
                        Dim oShapetype As clsShapeType
                        Dim xmlSType As String
                        Dim strSortvalue As String
                        Try
                            ' A missing stype attribute or an unknown type lands in the catch and
                            ' leaves the list empty, so this select adds nothing.
                            xmlSType = NxmlAutoNode.Attributes.GetNamedItem("stype").Value.ToString
                            oShapetype = oShape.oDoc.oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(xmlSType)

                        Catch ex As Exception
                            oShapetype = Nothing
                        End Try

                        If Not oShapetype Is Nothing Then
                            ' Collects each shape on this page whose shape type object is the
                            ' selected one.
                            For Each oOneShape As clsShape In oShape.oPage.colShapes.Values
                                If oOneShape.oShapetype Is oShapetype Then
                                    Try

                                        strSortvalue = ""
                                        If oOneShape.colShapeFields.GetShapeField(strOrderField).oShapeTypeField.blnNumeric Then
                                            ' Numeric order fields pass through LeadingZero with
                                            ' width 15 before they are used as a text key; other
                                            ' fields use their value as it stands. Compared as
                                            ' plain text, 12 would sort before 7.
                                            strSortvalue = LeadingZero(oOneShape.colShapeFields.GetShapeField(strOrderField).Value, 15)
                                        Else
                                            strSortvalue = oOneShape.colShapeFields.GetShapeField(strOrderField).Value
                                        End If
                                        ' A shape that lacks the order field is skipped by the
                                        ' catch.
                                        sl.Add(strSortvalue, oOneShape)
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                        End If

                        ' Each items child of the select is expanded once per collected shape, in
                        ' ascending key order; with shapes keyed B and A, A's text comes first.
                        For Each xmlOrderNode In NxmlAutoNode.ChildNodes
                            If xmlOrderNode.Name = "items" Then
                                For Each oTargetShape As clsShape In sl.Values
                                    ProceedItems(strContent, xmlOrderNode, oTargetShape)
                                Next
                            End If
                        Next
                End Select

            Next
        End If

        Return strContent
    End Function


    ''' <summary>
    ''' strContent is ByRef, so each item appends to the caller's running text; oOneShape is the
    ''' shape whose fields the field items read.
    ''' </summary>
    Private Sub ProceedItems(ByRef strContent As String, NxmlItemsNode As XmlNode, Optional oOneShape As clsShape = Nothing)
        Dim NxmlFieldItemNode As XmlNode
        For Each NxmlFieldItemNode In NxmlItemsNode.ChildNodes
            Dim xmlFieldType As XmlAttribute
            ' Element names and type values are lowercased, so Field, FIELD and field all match;
            ' unknown names and types are ignored.
            Select Case NxmlFieldItemNode.Name.ToLower
                Case "field"
                    xmlFieldType = NxmlFieldItemNode.Attributes.GetNamedItem("type")
                    If Not xmlFieldType Is Nothing Then
                        Select Case xmlFieldType.Value.ToLower
                            Case "text"
                                Dim strText As String = GetStringAttributByName(NxmlFieldItemNode, "value")
                                If Not strText = "" Then
                                    ' The value attribute is passed through the app settings'
                                    ' GetText, and that result is appended.
                                    strContent = strContent & oShape.oDoc.oProject.oAppSettings.GetText(strText)
                                End If
                            Case "field"
                                Dim xmlFieldName As XmlAttribute = NxmlFieldItemNode.Attributes.GetNamedItem("name")
                                Dim strFieldName As String = ""
                                Dim oFieldValueObject As clsShapeField
                                If Not xmlFieldName Is Nothing Then
                                    strFieldName = xmlFieldName.Value
                                End If
                                ' Field values need a target shape; without one, or when the shape
                                ' has no field of that name, nothing is appended.
                                If Not oOneShape Is Nothing Then
                                    oFieldValueObject = oOneShape.colShapeFields.GetShapeField(strFieldName)
                                    If Not oFieldValueObject Is Nothing Then
                                        strContent = strContent & oFieldValueObject.Value
                                    End If
                                End If
                        End Select
                    End If
                ' For example, a text item A, a tab command and a field item Name on a shape whose
                ' Name is Pump produce the GetText result for A, then a tab, then Pump.
                Case "command"
                    xmlFieldType = NxmlFieldItemNode.Attributes.GetNamedItem("type")
                    If Not xmlFieldType Is Nothing Then
                        Select Case xmlFieldType.Value.ToLower
                            Case "crlf"
                                strContent = strContent & System.Environment.NewLine
                            Case "tab"
                                strContent = strContent & Chr(9)
                        End Select
                    End If
            End Select
        Next
    End Sub

End Class
