''' <summary>
''' Dialog that renumbers the auto-fields of shapes on the active page for one chosen shape type. On
''' load it lists every configured shape type that has auto-fields and keeps their internal names in
''' strShapetypes at the same index as the combo items. Choosing a type decides whether start and
''' increment boxes are shown, which happens only for types with at most one auto-field, and
''' prefills them. OK passes either the typed values or 9999999 for both to
''' colShapes.RenumAllAutoFields. The window position is stored through mySet and myXml on OK and on
''' every close.
''' </summary>
Public Class frm_Renumber
    Private _blnAllowUserToInputValues As Boolean = True                  'merken, ob der Form die Eingabe von Index und Increment erlaubt oder nicht
    Private oProject As clsProject
    ''' <summary>
    ''' Internal shape type names, one per combo item, so strShapetypes(SelectedIndex) turns a
    ''' displayed caption back into a name for GetShapeType. It is Nothing until the form's Load
    ''' handler fills it.
    ''' </summary>
    Private strShapetypes() As String

    Public Sub New(ByRef Project As clsProject)

        InitializeComponent()
        Me.oProject = Project
        LocalizeForm(Me)
        ' Running the setter here makes the controls' visibility match the default input mode
        ' before the form is shown.
        blnAllowUserToInputValues = True
        ' lblOptions takes lblInitialValue's place, since the setter below shows only one of the
        ' two at a time.
        lblOptions.Top = lblInitialValue.Top
        lblOptions.Left = lblInitialValue.Left

    End Sub

    ''' <summary>
    ''' True shows the start and increment inputs and hides lblOptions; False does the reverse. btOK
    ''' reads this to choose which values to pass.
    ''' </summary>
    Friend Property blnAllowUserToInputValues() As Boolean
        Get
            Return Me._blnAllowUserToInputValues
        End Get
        Set(ByVal Value As Boolean)
            Me._blnAllowUserToInputValues = Value

            If Value Then

                lblOptions.Visible = False
                txtIncrement.Visible = True
                txtInitialValue.Visible = True
                lblIncrement.Visible = True
                lblInitialValue.Visible = True

            Else

                lblOptions.Visible = True
                txtIncrement.Visible = False
                txtInitialValue.Visible = False
                lblIncrement.Visible = False
                lblInitialValue.Visible = False

            End If
        End Set
    End Property

    Private Sub txtStartValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInitialValue.KeyPress

        ' Only digits and Backspace get through, so the box never holds a sign or separator.
        Dim intKeyChar As Integer = Convert.ToInt32(e.KeyChar)
        If (intKeyChar < Asc("0")) OrElse (intKeyChar > Asc("9")) Then
            If intKeyChar <> Keys.Back Then
                e.Handled = True
            End If
        End If
        ' Six characters cap the value at 999999, well inside Integer. Once "123456" is in the
        ' box, a further "7" is rejected, but Backspace still works.
        If txtInitialValue.Text.Length >= 6 AndAlso intKeyChar <> Keys.Back Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Uses the same digit-only and six-character rules as the start value box.
    ''' </summary>
    Private Sub txtIncrement_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIncrement.KeyPress

        Dim intKeyChar As Integer = Convert.ToInt32(e.KeyChar)
        If (intKeyChar < Asc("0")) OrElse (intKeyChar > Asc("9")) Then
            If intKeyChar <> Keys.Back Then
                e.Handled = True
            End If
        End If
        If txtIncrement.Text.Length >= 6 AndAlso intKeyChar <> Keys.Back Then e.Handled = True

    End Sub

    Private Sub frm_Renumber_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Also runs when OK closes the form, so the location is written on every close path.
        EscSaveSettings()
    End Sub

    Private Sub frm_Renumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim intComboIndex As Integer = 0

        LoadSettings()

        '(1) Combobox füllen
        cmbShapetypes.Items.Clear()
        Dim oShapeType As clsShapeType
        ' intComboIndex grows only when a type is added, which keeps combo items and strShapetypes
        ' aligned.
        For Each oShapeType In oProject.oAppSettings.colLORMEFENShapeTypes.Values
            If oShapeType.blnHasAutoFields Then
                cmbShapetypes.Items.Add(GetShapeCaption(oShapeType.strName))
                ' The array must grow before any selection is set, because selecting raises
                ' SelectedIndexChanged, and that handler reads strShapetypes at the new index.
                ReDim Preserve strShapetypes(intComboIndex)
                strShapetypes(intComboIndex) = oShapeType.strName

                Try 'Fehler abfangen, falls kein Shape selektiert ist
                    ' With nothing selected in Visio, each added item is selected in turn, so the
                    ' last added type ends up selected. With a selection, the last selected
                    ' shape's caption wins.
                    If oProject.oActiveDocument.oVisioWin.Selection.Count = 0 Then
                        cmbShapetypes.SelectedIndex = intComboIndex
                    Else
                        For Each oShape As Microsoft.Office.Interop.Visio.Shape In oProject.oActiveDocument.oVisioWin.Selection
                            Dim oProps As VisShapeProps
                            oProps = GetShapeProperties(oShape)
                            cmbShapetypes.SelectedItem = GetShapeCaption(oProps.strShapeType)
                        Next
                    End If
                Catch ex As Exception
                    ' Any error while reading the Visio selection falls back to selecting the item
                    ' just added.
                    cmbShapetypes.SelectedIndex = intComboIndex
                End Try
                intComboIndex = intComboIndex + 1
            End If
        Next

        oProject.oLORMEFENApp.VisioApp.ActiveWindow.DeselectAll()
    End Sub

    Private Sub cmbShapetypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbShapetypes.SelectedIndexChanged

        Dim oShapeType As clsShapeType
        Dim strShapeType As String
        strShapeType = strShapetypes(cmbShapetypes.SelectedIndex)

        If strShapeType IsNot Nothing Then
            oShapeType = oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(strShapeType)

            'neue änderung
            If oShapeType IsNot Nothing Then

                ' A type with more than one auto-field hides the inputs and skips prefilling.
                If oShapeType.intNumberOfAutoFields > 1 Then
                    blnAllowUserToInputValues = False
                    Exit Sub
                End If
                blnAllowUserToInputValues = True

                Dim oShapeField As clsShapeTypeField
                For Each oShapeField In oShapeType.colFields.Values
                    If oShapeField.blnAutoValue Then
                        'kopiert von frm_Properties

                        txtIncrement.Text = oShapeField.intIncrement.ToString

                        ' The start value is set to the field's increment, so an increment of 10
                        ' prefills both boxes with 10.
                        txtInitialValue.Text = txtIncrement.Text
                    End If
                Next

            End If

        End If

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim oShapeType As clsShapeType
        Dim strShapeType As String

        ' If no type is selected, nothing is renumbered, but the form still saves and closes.
        If Me.cmbShapetypes.SelectedIndex <> -1 Then
            strShapeType = strShapetypes(cmbShapetypes.SelectedIndex)
            oShapeType = Me.oProject.oAppSettings.colLORMEFENShapeTypes.GetShapeType(strShapeType)

            If oShapeType IsNot Nothing Then

                ' When False, both the start and the increment passed are 9999999 rather than user
                ' values.
                If Me.blnAllowUserToInputValues Then
                    'mit eingabe von Index und Increment:
                    Dim intInitialValue As Integer
                    Dim intIncrement As Integer
                    ' An empty or unparseable box leaves the dialog open without renumbering or
                    ' saving.
                    If Not Integer.TryParse(Me.txtInitialValue.Text, intInitialValue) OrElse Not Integer.TryParse(Me.txtIncrement.Text, intIncrement) Then Exit Sub
                    Me.oProject.oActiveDocument.oActivePage.colShapes.RenumAllAutoFields(oShapeType, intInitialValue, intIncrement)
                Else
                    'indiziert nur die letzte shape (so wie früher, oder wie mit "main shape"):
                    Me.oProject.oActiveDocument.oActivePage.colShapes.RenumAllAutoFields(oShapeType, 9999999, 9999999)

                End If

            End If

        End If

        SaveSettings()
        Me.Close()

    End Sub

    Friend Overrides Sub LoadSettings()
        Me.Location = mySet.sdpfrm_RenumberLocation
    End Sub
    Friend Overrides Sub SaveSettings()
        mySet.sdpfrm_RenumberLocation = Me.Location
        myXml.SaveSettings(mySet)
    End Sub
    ''' <summary>
    ''' Does the same as SaveSettings and is called from FormClosing, so Cancel also keeps the
    ''' position.
    ''' </summary>
    Friend Overrides Sub EscSaveSettings()
        mySet.sdpfrm_RenumberLocation = Me.Location
        myXml.SaveSettings(mySet)
    End Sub
End Class
