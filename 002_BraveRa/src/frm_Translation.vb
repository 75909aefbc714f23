''' <summary>
''' Shows the translation of the currently selected shape field or data-row field, in the language
''' chosen in the program-language combo box, in a locked multiline text box. ActivateShapeField
''' remembers the field and decides whether there is no field, a field that is not multilingual, or
''' a translatable one. SetField then fills the text, header and info message for that case.
''' Changing the language runs ActivateShapeField again with the remembered field.
''' </summary>
Public Class frm_Translation
	Inherits BraveRa.frm_Vfrm_Master
	
	Friend oLORMEFENMain As frm_LORMEFENMain
	
	Dim oProject As clsProject
	' The field last shown, shown again when another language is chosen in the combo box.
	Private oActiveField As Object
	
	''' <summary>
	''' oProject must be set from the add-on main form's document before Initialize runs, because
	''' Initialize reads its border color and passes it to the combo box.
	''' </summary>
	Friend Sub New(ByRef Doc As clsDocument)
		
		' This call is required by the Windows Form Designer.
        InitializeComponent()
		
		' Add any initialization after the InitializeComponent() call.
		
		oDoc = Doc
		oLORMEFENMain = oDoc.oAddonMainForm
		oProject = oLORMEFENMain.oDoc.oProject
		
		Initialize()
		
	End Sub
	Friend Overrides Sub Initialize()
		
		MyBase.Initialize()
		
		txtInfoMessage.BackColor = Me.BackColor
		With utxtTranslationText
			.BackColor = Me.BackColor
			.multiline = True
			.BorderColor = oProject.oAppSettings.colBorderColor
			.locked = True
		End With
		lblTranslationHeader.Text = GetText(13)
		
		ucmbProgramLanguage.Init(oProject)
		
	End Sub
	
	Friend Overrides Sub Localize()
		
        LocalizeForm(Me)
		
	End Sub
	
	
	''' <summary>
	''' A data-row field without a FieldColumn sets no case, so the previous text stays while the
	''' box is made visible.
	''' </summary>
	Friend Sub ActivateShapeField(Optional ByRef oObject As Object = Nothing)
		
		oActiveField = oObject
		Try
			
			If oObject Is Nothing Then
				
				SetField(enmCase.noField)
				
			Else
				
				If TypeOf oObject Is clsShapeField Then
					'Shapefield-->mastershapefield
					Dim oSField As clsShapeField
					oSField = oObject
					If Not oSField.MasterField.oShapeTypeField.blnMultilingual Then
						
						SetField(enmCase.noMultilingualField)
						
					Else
						
						SetField(enmCase.TranslatedField, oSField.ValueOfLang(ucmbProgramLanguage.SelectedLangTag))
						
					End If
					
					
				End If
				
				If TypeOf oObject Is clsDataRowField Then
					Dim oRField As clsDataRowField
					oRField = oObject
					
					If Not oRField.FieldColumn Is Nothing Then
						If Not oRField.FieldColumn.blnMultilingual Then
							
							SetField(enmCase.noMultilingualField)
							
						Else
							
                            SetField(enmCase.TranslatedField, oRField.ValueOfLang(ucmbProgramLanguage.SelectedLangTag))
							
						End If
					End If
					
				End If
				
				
				
				
				utxtTranslationText.Visible = True
				
			End If
			
		Catch ex As Exception
			
			' Any exception raised while reading the field falls back to the empty, no-field
			' display.
			SetField(enmCase.noField)
			
		End Try
		
		
	End Sub
	
	''' <summary>
	''' strText is used only for TranslatedField. noMultilingualField leaves the header as it was,
	''' while the other two cases reset it with GetText(13).
	''' </summary>
	Private Sub SetField(ByVal oCase As enmCase, Optional ByVal strText As String = "")
		
		Select Case oCase
			Case enmCase.noField
				
				utxtTranslationText.Text = ""
				lblTranslationHeader.Text = GetText(13)
				txtInfoMessage.Visible = False
				
			Case enmCase.noMultilingualField
				
				utxtTranslationText.Text = ""
				txtInfoMessage.Text = GetText(14)
				txtInfoMessage.Visible = True
				
			Case enmCase.TranslatedField
				
				utxtTranslationText.Text = strText
				lblTranslationHeader.Text = GetText(13)
				txtInfoMessage.Visible = False
				
		End Select
	End Sub
	
	
	
	
    Friend Sub SaveSettings()
        myXml.SaveSettings(mySet)
	End Sub
	
	
	''' <summary>
	''' The passed tag is not used; ActivateShapeField reads SelectedLangTag itself, and a Nothing
	''' field resets to the no-field state.
	''' </summary>
	Private Sub ucmbProgramLanguage_event_LanguageChanged(ByVal strLangTag As String) Handles ucmbProgramLanguage.event_LanguageChanged
		ActivateShapeField(oActiveField)
	End Sub
	
	Private Sub frm_Translation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		
	End Sub
	
	
	Public Enum enmCase
		noField
		TranslatedField
		noMultilingualField
	End Enum
End Class
