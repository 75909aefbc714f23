''' <summary>
''' Fills a combo box with the project's languages and raises event_LanguageChanged with the
''' selected language's ID whenever the selection changes. Init stores the project and fills the
''' box. Reload refills it from that same project, so Init must come first. Each fill selects the
''' first entry, which makes listeners hear about that language.
''' </summary>
Public Class clsUserProjectLangCmBox
    Inherits clsUserControl

    Private _oProject As clsProject
    Private strLangArray(,) As String
    Public Event event_LanguageChanged(ByVal strLangTag As String)

    Friend Sub Init(ByRef oProject As clsProject)
        _oProject = oProject
        LoadCombobox()
    End Sub

    Friend Sub Reload()
        LoadCombobox()
    End Sub

    Private Sub LoadCombobox()
        ' Items cannot be cleared while a DataSource is bound, so the binding is removed first.
        Me.cmbLanguage.DataSource = Nothing
        Me.cmbLanguage.Items.Clear()
        Me.cmbLanguage.DataSource = _oProject.oUserDefinedProjSettings.colLanguages
        Me.cmbLanguage.DisplayMember = "strLangName"

        ' Setting index 0 raises SelectedIndexChanged. An empty list leaves no selection.
        If cmbLanguage.Items.Count > 0 Then cmbLanguage.SelectedIndex = 0
    End Sub

    Friend ReadOnly Property SelectedIndex As Integer
        Get
            Return cmbLanguage.SelectedIndex
        End Get
    End Property

    Friend ReadOnly Property SelectedItem As String
        Get
            ' Returns the item's ToString, not its strLangName, and throws when nothing is
            ' selected.
            Return cmbLanguage.SelectedItem.ToString
        End Get
    End Property

    Friend ReadOnly Property SelectedLangTag As String
        Get
            Try
                ' No selection, or an item that is not a clsProjectLang, gives an empty tag.
                Return DirectCast(cmbLanguage.SelectedItem, clsProjectLang).strLangID
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Private Sub cmbLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLanguage.SelectedIndexChanged
        Dim strLangTag As String = ""
        Try
            strLangTag = SelectedLangTag
            ' Listeners get an empty tag whenever no language can be read.
            RaiseEvent event_LanguageChanged(strLangTag)
        Catch ex As Exception
            RaiseEvent event_LanguageChanged("")
        End Try
    End Sub
End Class
