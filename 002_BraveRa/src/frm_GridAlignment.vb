' Lets the user align the grid of shapes in the project's active document, either for every shape
' type or for one chosen type, and either on the active page or on all pages. The constructor
' localizes the form and restores its saved location. On Load the combo box is filled with shape
' types whose adjustment is active, and strShapetypes keeps their names at matching indices. The
' align button calls the document's AlignGrid, then saves the location and closes, while cancel
' saves the location through EscSaveSettings and closes.
Partial Public Class frm_GridAlignment
    Inherits frm_Master

    'Align Grid
    Private oProject As clsProject
    Public Sub New(ByRef Project As clsProject)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        oProject = Project
        LocalizeForm(Me)
        LoadSettings()
    End Sub

    Private _blnAllShapeTypes As Boolean
    ''' <summary>
    ''' Disables the shape-type combo while true, so the combo is only usable when a single type is
    ''' to be chosen.
    ''' </summary>
    Friend Property blnAllShapeTypes() As Boolean
        Get
            Return _blnAllShapeTypes
        End Get
        Set(ByVal Value As Boolean)
            _blnAllShapeTypes = Value
            With cmbAlignShapetypes
                If Value = True Then
                    .Enabled = False
                Else
                    .Enabled = True
                End If
            End With
        End Set
    End Property
    ''' <summary>
    ''' Parallel to the combo items: index i holds the internal name whose caption is item i, since
    ''' the combo shows captions rather than names.
    ''' </summary>
    Private strShapetypes() As String

    Private Sub frm_GridAlignment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadShapeTypes()
    End Sub

    Friend Overrides Sub LoadSettings()
        Me.Location = mySet.sdpfrm_AlignGridFormLocation
    End Sub

    Friend Overrides Sub SaveSettings()
        mySet.sdpfrm_AlignGridFormLocation = Me.Location
        myXml.SaveSettings(mySet)
    End Sub

    Friend Overrides Sub EscSaveSettings()

        MyBase.EscSaveSettings()

        mySet.sdpfrm_AlignGridFormLocation = Me.Location
        myXml.SaveSettings(mySet)

    End Sub


    Private Sub btAdjustGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdjustGrid.Click
        AlignGrid()
    End Sub

    Private Sub chkAllShapeTypes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllShapeTypes.CheckedChanged
        'Alle LORMEFEN ShapeTypes Checkedchanged
        Me.blnAllShapeTypes = chkAllShapeTypes.Checked
    End Sub



    Private Sub LoadShapeTypes()
        Dim oSht As clsShapeType
        Dim intCount As Integer = 0

        For Each oSht In oProject.oAppSettings.colLORMEFENShapeTypes.Values
            If oSht.stuAdjustment.Active = True Then
                cmbAlignShapetypes.Items.Add(GetShapeCaption(oSht.strName))
                ' Grows by one per active type, e.g. the third active type gives intCount 2 and an
                ' array of three names.
                ReDim Preserve strShapetypes(intCount)
                strShapetypes(intCount) = oSht.strName
                Try
                    ' Each added item becomes selected, so after loading the last active type is
                    ' preselected.
                    cmbAlignShapetypes.SelectedIndex = intCount
                Catch ex As Exception
                    cmbAlignShapetypes.SelectedIndex = intCount
                End Try
                intCount = intCount + 1
            End If
        Next
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.EscSaveSettings()
        Me.Close()
    End Sub


    Private Sub AlignGrid()
        '****************************************
        'GET THE GRID ALIGNMENT SETTINGS FROM THE FORM
        '*****************************************
        If chkAllShapeTypes.Checked = True Then
            If rbtAlignActivePage.Checked = True Then
                ' Nothing is passed as the shape type when the all-shape-types box is checked.
                oProject.oActiveDocument.AlignGrid(enmPageFilter.ActivePage, Nothing)
            Else
                oProject.oActiveDocument.AlignGrid(enmPageFilter.AllPages, Nothing)
            End If
        Else
            ' With no active types the index stays -1, nothing is aligned, yet settings are still
            ' saved and the form closes.
            If Not cmbAlignShapetypes.SelectedIndex = -1 Then
                Dim strSht As String = strShapetypes(cmbAlignShapetypes.SelectedIndex)
                Dim oSht As clsShapeType = oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(strSht)
                If Not oSht Is Nothing Then
                    If rbtAlignActivePage.Checked = True Then
                        oProject.oActiveDocument.AlignGrid(enmPageFilter.ActivePage, oSht)
                    Else
                        oProject.oActiveDocument.AlignGrid(enmPageFilter.AllPages, oSht)
                    End If
                End If
            End If
        End If


        SaveSettings()
        Me.Close()


    End Sub


End Class
