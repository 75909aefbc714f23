Imports Microsoft.Office.Interop

''' <summary>
''' Combo box field bound to the combo field type's mDV2 view; the chosen text is the field's value in the XML.
''' </summary>
Friend Class clsShapeFieldCombobox
	Inherits clsShapeField

	Friend WithEvents FieldControl As clsUserMainCombobox
    ''' <summary>
    ''' Assigning a clsShapeTypeField of any other kind fails with an invalid cast in the
    ''' constructor.
    ''' </summary>
    Friend oShapeTypeField As clsShapeTypeFieldComboBox

	Public Sub New(ByRef Shape As clsShape, ByRef ShapeTypeField As clsShapeTypeField)
        oShape = Shape
        oShapeTypeField = ShapeTypeField
        MyBase.oShapeTypeField = ShapeTypeField
        If oShapeTypeField Is Nothing Then
            oShape.oDoc.oProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Shapefield ohne Shapetype!", "")
        End If

    End Sub


    Friend Overrides Sub SetControl()
		' A new control is created on every call, so DisposeControl must run before SetControl is
		' called again.
		FieldControl = New clsUserMainCombobox

		FieldControl.Top = oShape.intControlPosition
		FieldControl.Caption = oShapeTypeField.Caption.strCaptText
		Dim cmb As ComboBox = FieldControl.ComboBox
		' Only the rows of the active program language are listed.
		oShapeTypeField.Filter = "Lang = '" & strActiveProgramLanguage & "'"
		cmb.DataSource = oShapeTypeField.mDV2
		' The third column (index 2) of mDT2 supplies the displayed text.
		cmb.DisplayMember = oShapeTypeField.mDT2.Columns(2).ColumnName
		AddHandler cmb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
		' Must run before the width calculation, because it sets Left.
		SetControlSettings()
		FieldControl.Width = oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Width - FieldControl.Left - oShape.oDoc.oProject.oAppSettings.intMarginRight
		FieldControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		oShape.oDoc.oAddonMainForm.tscMainContainer.ContentPanel.Controls.Add(FieldControl)

		oShape.intControlPosition = FieldControl.Top + FieldControl.Height + oShape.oDoc.oProject.oAppSettings.intSpan
	End Sub


    Friend Overrides Sub SetControlSettings()
        If Not FieldControl Is Nothing Then
            With FieldControl
                .Left = oShape.oDoc.oProject.oAppSettings.intMarginLeft
                .Height = oShapeTypeField.intHeight
                .CaptionPos = oShapeTypeField.Caption.CaptionPos
                .BorderColor = oShape.oDoc.oProject.oAppSettings.colBorderColor
            End With
        End If
    End Sub

    Friend Overrides Property Value As String
        Get
            Return xnoFieldLangNode.InnerText
        End Get
        Set(value As String)
            xnoFieldLangNode.InnerText = value
        End Set
    End Property

    Friend Overrides Sub SetContent()
        FieldControl.ComboBox.Text = Value
        FieldControl.blnInitInProgress = False
    End Sub

    Friend Overrides Sub Refresh()
        SetContent()
    End Sub

    ''' <summary>
    ''' The chosen text is no shape text and has no language nodes, so a language switch or an XML
    ''' adaption leaves it as it is.
    ''' </summary>
    Friend Overrides Sub ChangeActiveLanguage()
    End Sub

    Friend Overrides Sub AdaptXMLStructure()
    End Sub

    ''' <summary>
    ''' A choice of the user (not the filling in SetContent) goes into the XML; the shape is stored on deselect.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        If FieldControl Is Nothing OrElse FieldControl.blnInitInProgress Then Exit Sub
        Value = FieldControl.ComboBox.Text
        oShape.colChangedShapes.AddShape(oShape)
    End Sub

    Friend Overrides Sub DisposeControl()
        If Not FieldControl Is Nothing Then
            FieldControl.Dispose()
            FieldControl = Nothing
        End If
    End Sub

End Class
