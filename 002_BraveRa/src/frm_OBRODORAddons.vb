' Provides a tool window of maintenance actions on the active project. The actions are: z-ordering
' and layer assignment by shape type, removing foreign data fields, listing shapes without a
' master reference, selecting master shapes of chosen types, page setup, snapping shapes onto
' their masters, locking theme styling, refreshing master borders, and importing description lines
' into an FCT shape. Each action walks oLORMEFENApp.oActiveProject from documents to pages to
' shapes and works on the Visio objects behind them. A timer polls the active shape into
' oActiveShape, and that decides whether the text box and import button are usable. StartImport
' then writes the text into that shape's Descriptions field. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Imports Visio = Microsoft.Office.Interop.Visio

Public Class frm_OBRODORAddons

    ''' <summary>
    ''' Every action reaches the project through this object. It is set once in the constructor, and
    ''' Disposed uses it to clear the application's reference to this form.
    ''' </summary>
    Private oLORMEFENApp As clsApplication
    ''' <summary>
    ''' Shape last seen by the timer. Each tick compares it by reference, and StartImport uses it as
    ''' the import target. It is Nothing when no shape is active or reading the active shape failed.
    ''' </summary>
    Friend oActiveShape As clsShape
    ''' <summary>
    ''' Set to oActiveShape at the start of each import, before any step that may fail.
    ''' </summary>
    Friend oLastImportShape As clsShape
    ''' <summary>
    ''' Becomes True on the first import and is not reset anywhere in this form.
    ''' </summary>
    Friend blnSave As Boolean = False

    Public Sub New(LORMEFENApp As clsApplication)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Fügen Sie Initialisierungen unterhalb von InitializeComponent() hinzu.

        oLORMEFENApp = LORMEFENApp


        ' Setting the box raises CheckedChanged, so the form starts as TopMost.
        chkOnTop.Checked = True

    End Sub


    Private Sub frm_OBRODORAddons_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Stops polling so no tick runs against a closed form.
        Me.timActiveShape.Enabled = False

    End Sub

    Private Sub frm_OBRODORAddons_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The shape type list is filled before the timer starts polling.
        Me.RenewShapeTypes()

        Me.timActiveShape.Enabled = True
        Me.lblActiveShape.Text = ""

    End Sub

    Private Sub btnArrange_Click(sender As Object, e As EventArgs) Handles btnArrange.Click

        ArrangeShapes()

    End Sub

    ''' <summary>
    ''' Walks the sorted shape type list from its last index down to 0, and for each type sends
    ''' every shape of that type on every page to the back, so each pass lands behind the earlier
    ''' ones. With types A, B, C at indices 0 to 2, the passes run C, B, A and the final
    ''' front-to-back order is C, B, A. On master pages the LORMEFENRepBorder shape is sent back
    ''' after every pass and so ends behind all of them. The whole document walk repeats once per
    ''' type.
    ''' </summary>
    Private Sub ArrangeShapes()
        '** Aufgabe: Ordnet alle ausgewählten Shapes auf der Z-Achse richtig an
        '** Erstellt am: 01.12.2007

        On Error Resume Next

        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oSortList As SortedList
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject

        If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein
            oSortList = oProj.oAppSettings.colLORMEFENShapeTypes.SortedList

            If Not oSortList Is Nothing Then
                For z As Integer = oSortList.Count - 1 To 0 Step -1

                    If Not oSortList Is Nothing Then
                        For Each oDoc In oProj.colDocuments.Values
                            For Each oPage In oDoc.colPages.Values
                                For Each oShape In oPage.colShapes.Values
                                    If oShape.oShapetype Is oSortList.GetByIndex(z) Then
                                        oShape.shaVisShape.SendToBack()
                                    End If
                                Next

                                ' Masterrechtecke immer ganz nach hinten:
                                If oPage.IsMaster Then
                                    Dim shaBorder As Visio.Shape
                                    ' Errors are resumed past, so a master page without this shape
                                    ' does not stop the run.
                                    shaBorder = oPage.vpaVisPage.Shapes.Item("LORMEFENRepBorder")
                                    shaBorder.SendToBack()
                                End If

                            Next

                        Next
                    End If

                Next
            End If
        Else
            MessageBox.Show("Kein aktives Projekt vorhanden!")
        End If

    End Sub

    ''' <summary>
    ''' For every shape type with a standard layer, on every page of every document, unlocks all
    ''' layers, gets or creates that layer, and adds every shape of the type to it. With
    ''' blnDeleteOther the shape is first removed from its other layers. Errors are resumed past.
    ''' </summary>
    Private Sub Layers(Optional blnDeleteOther As Boolean = False)
        ' Erstellt: 27.04.2009

        On Error Resume Next

        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oLayer As Visio.Layer
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject
        Dim strLayer As String = ""
        Dim blnFound As Boolean = False

        If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein

            ' Für jeden Shapetyp ermitteln, welcher Layer:
            For Each oShapetype As clsShapeType In oProj.oAppSettings.colLORMEFENShapeTypes.Values
                strLayer = ""
                strLayer = oShapetype.strStandardLayer
                ' Types without a standard layer are left untouched.
                If strLayer <> "" Then
                    ' soweit in Alle Dokumenten und Seiten fixieren:
                    For Each oDoc In oProj.colDocuments.Values
                        ' The progress bar restarts for each document within each shape type,
                        ' sized to that document's page count, with one step per page.
                        oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
                        oLORMEFENApp.oProgress.Reset()
                        oLORMEFENApp.oProgress.ofrmSingleProgress.SetProgress(oDoc.colPages.Count, 0, "")
                        For Each oPage In oDoc.colPages.Values
                            oLORMEFENApp.oProgress.DoProgress(1, "")

                            ' LayerLock aufheben, wenn vorhanden:
                            oPage.Layers.UnlockAll()

                            ' Layer neu definieren:
                            oLayer = Nothing
                            ' AddGetLayer creates the layer on pages that lack it; Nothing here
                            ' skips the page.
                            oLayer = oPage.Layers.AddGetLayer(strLayer)
                            If Not oLayer Is Nothing Then
                                For Each oShape In oPage.colShapes.Values
                                    If oShape.oShapetype Is oShapetype Then
                                        ' Zuordnen:

                                        ' Wenn gewünscht, alle anderen Layer auf diesem Shape löschen:
                                        If blnDeleteOther Then
                                            oPage.Layers.RemoveShape(oShape)
                                        End If

                                        ' Neuen Layer zuordnen (keine Dopplung):
                                        oLayer.Add(oShape.shaVisShape, 1)

                                    End If
                                Next
                            End If
                        Next
                    Next

                End If
            Next

        End If

        ' Reached even with no active project, and errors are resumed past, so the progress
        ' display is always deactivated.
        oLORMEFENApp.oProgress.Deactivate()

    End Sub

    ''' <summary>
    ''' Lets every shape of the active project drop the data fields and user-defined rows that
    ''' clsShape treats as foreign. There is no error trapping here, so an exception leaves this
    ''' method at once and reaches the button handler.
    ''' </summary>
    Private Sub DeleteUnusedShapeRows()
        '** Aufgabe: Löscht ungenutzte Userdefined Rows auf jedem Shape
        '** Erstellt am: 09.06.2008
        '** Ergänzung zu clsShape

        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject

        If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein

            For Each oDoc In oProj.colDocuments.Values
                For Each oPage In oDoc.colPages.Values
                    For Each oShape In oPage.colShapes.Values

                        ' Prüfen: wenn es i.d. Shape Datenfelder gibt, die nicht mehr im FCT enthalten sind -> löschen!
                        oShape.DeleteForeignPropFields()

                        ' ggf. UserDefined Rows löschen (der Vollständigkeit halber):
                        oShape.DeleteForeignUserFields()

                    Next
                Next
            Next

        Else
            MessageBox.Show("Kein aktives Projekt vorhanden!")
        End If

    End Sub

    ''' <summary>
    ''' Maps the checkbox onto the blnDeleteOther argument of Layers.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Aufgabe: Layerzuordnung bereinigen
        On Error Resume Next

        If Me.chkDeleteOther.Checked Then
            Layers(True)
        Else
            Layers()
        End If


    End Sub

    Private Sub frm_OBRODORAddons_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

        ' Clears the application's reference so it no longer points at this disposed form.
        oLORMEFENApp.frm_OBRODORAddons = Nothing

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub btnClearShapes_Click(sender As Object, e As EventArgs) Handles btnClearShapes.Click

        Call DeleteUnusedShapeRows()


    End Sub

    ''' <summary>
    ''' Runs all maintenance steps in a row. DeleteUnusedShapeRows has no error handling, so an
    ''' exception there skips theme locking and the border update.
    ''' </summary>
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click

        Call ArrangeShapes()
        If Me.chkDeleteOther.Checked Then
            Layers(True)
        Else
            Layers(False)
        End If
        Call DeleteUnusedShapeRows()
        lockThemeEffect()
        UpdateMasterPageBorder()
    End Sub

    Private Sub btnActualize_Click(sender As Object, e As EventArgs) Handles btnActualize.Click

        Call GetShapesWithoutRef()

    End Sub

    ''' <summary>
    ''' Fills ListBox1 with clsShape objects from non-master pages whose type needs a master
    ''' relation but whose ReferencedMaster is Nothing. The list is cleared before the project
    ''' check, so it stays empty when no project is active.
    ''' </summary>
    Private Sub GetShapesWithoutRef()
        ' Aufgabe: AUffüllen der Listbox mit Shapes, die keinen Master referenzieren
        ' Erstellt: 27.04.2009

        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject

        ' Liste leeren:
        Me.ListBox1.Items.Clear()

        If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein

            For Each oDoc In oProj.colDocuments.Values
                For Each oPage In oDoc.colPages.Values
                    ' nur bei Nicht-Master-Seiten:
                    If Not oPage.IsMaster Then
                        For Each oShape In oPage.colShapes.Values
                            If oShape.oShapetype.blnWithMasterRelation Then
                                ' Shape referenziert keinen Master:
                                If oShape.ReferencedMaster Is Nothing Then
                                    Me.ListBox1.Items.Add(oShape)
                                End If
                            End If
                        Next
                    End If

                Next
            Next

        Else
            MessageBox.Show("Kein aktives Projekt vorhanden!")
        End If

    End Sub

    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDoubleClick


    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

        ' Clearing the list raises this event with index -1, and then there is nothing to select.
        If Me.ListBox1.SelectedIndex < 0 Then Exit Sub

        Dim osha = CType(Me.ListBox1.Items(Me.ListBox1.SelectedIndex), clsShape)
        oLORMEFENApp.oActiveProject.SelectShape(osha)

    End Sub

    Private Sub RenewShapeTypes()

        Me.ListBox2.Items.Clear()
        For Each ot As clsShapeType In oLORMEFENApp.oActiveProject.oAppSettings.colLORMEFENShapeTypes.Values
            Me.ListBox2.Items.Add(ot)
        Next
        ' Owner drawing makes ListBox2_DrawItem render each entry in place of the default text.
        ListBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed

    End Sub

    ''' <summary>
    ''' Draws one shape type per row in three columns: the name clipped to the first 50 pixels, the
    ''' name again from pixel 50 to 82 pixels short of the right edge, and GetShapeCaption of the
    ''' name starting 80 pixels from the right edge. For a 300-pixel row that gives 0–50, 50–218 and
    ''' from 220 on.
    ''' </summary>
    Private Sub ListBox2_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox2.DrawItem
        If e.Index >= 0 Then
            Dim ot As clsShapeType = CType(ListBox2.Items(e.Index), clsShapeType)

            ' Borrowed from the list box, so only the brush is disposed below.
            Dim objFont As Font = ListBox2.Font
            Dim objBrush As SolidBrush

            objBrush = New SolidBrush(e.ForeColor)

            ' Anzeige: Eintrag (alles was i.d. Choice steht):
            e.DrawBackground()
            With e.Graphics
                .DrawString(ot.strName, objFont, objBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, 50, e.Bounds.Height))
                .DrawString(ot.strName, objFont, objBrush, New RectangleF(e.Bounds.X + 50, e.Bounds.Y, e.Bounds.Right - e.Bounds.X - 132, e.Bounds.Height))
                .DrawString(GetShapeCaption(ot.strName), objFont, objBrush, e.Bounds.X + e.Bounds.Width - 80, e.Bounds.Y)

            End With
            objBrush.Dispose()

        End If

    End Sub

    Private Sub btnMark_Click(sender As Object, e As EventArgs) Handles btnMark.Click

        SelUnusedMasterShapes()

    End Sub

    ''' <summary>
    ''' Needs at least one shape type selected in ListBox2. It uses the active page when that is a
    ''' master page, otherwise the first master page of the master document. If neither exists,
    ''' nothing is selected and no message is shown.
    ''' </summary>
    Private Sub SelUnusedMasterShapes()
        ' Markieren aller nicht verwendeter selektierter MasterShapes
        'Erstellt: 01.12.2009

        Dim oPage As clsPage

        If Me.ListBox2.SelectedItems.Count = 0 Then
            MessageBox.Show("Bitte selektieren sie zuerst einen oder mehrere Shapetypen")
            Exit Sub
        End If

        ' Festellen: Aus welchem Dokument stammt die Masterdrucksache:
        If oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage.IsMaster Then
            ' Wenn Masterseite aktiv ist, nimmer diese:
            oPage = oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage
            SelUnusedMasterShapes(oPage)
        Else

            ' Ansonsten hmmm ... die erste Masterseite auswählen (sollte, noch festgelegt werden, welche Seite das ist ...)

            For Each oPage In oLORMEFENApp.oActiveProject.oMasterDoc.colPages.Values
                If oPage.IsMaster Then
                    SelUnusedMasterShapes(oPage)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection, then adds to the window's selection every shape without child shapes
    ''' whose type is among the selected types.
    ''' </summary>
    Private Sub SelUnusedMasterShapes(oOnePage As clsPage)
        Dim oShape As clsShape

        ' Activation comes first because the selection is made in the application's active window.
        oOnePage.Activate()
        oOnePage.oDoc.DeselectAll()
        For Each oShape In oOnePage.colShapes.Values
            If oShape.colChildShapes.ShapeCount = 0 Then
                ' Noch einmal vorsichtshalber:
                ' wenn das Shape keine Kinder (Hinweis:im Backend könnten als Child deklarierte Shapes noch
                '                               als einzelne Shapes übrig sein), dann markieren:
                '                                                                    09.01.2013: Fehler: Nun wo das Backend gefixt ist auch SkalierGeometrieShapes

                For Each ot As clsShapeType In Me.ListBox2.SelectedItems
                    If ot Is oShape.oShapetype Then
                        oLORMEFENApp.VisioApp.ActiveWindow.Select(oShape.shaVisShape, Visio.VisSelectArgs.visSelect)
                    End If
                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Overwrites margins and page size of every page in the active document with fixed formulas.
    ''' The cells receive formula text rather than values, so they hold exactly these expressions.
    ''' </summary>
    Sub test()
        Dim shaSheet As Visio.Shape
        For Each oPage As clsPage In oLORMEFENApp.oActiveProject.oActiveDocument.colPages.Values
            shaSheet = oPage.vpaVisPage.PageSheet
            shaSheet.Cells("PageLeftMargin").Formula = "30 mm"
            shaSheet.Cells("PageRightMargin").Formula = "30 mm"
            shaSheet.Cells("PageTopMargin").Formula = "30 mm"
            shaSheet.Cells("PageBottomMargin").Formula = "30 mm"
            shaSheet.Cells("PageWidth").Formula = "1219,2 mm"
            shaSheet.Cells("PageHeight").Formula = "914,4 mm"
        Next
    End Sub

    Private Sub btnPageSettings_Click(sender As Object, e As EventArgs) Handles btnPageSettings.Click
        Call test()
    End Sub

    Private Sub btnAlginShapes_Click(sender As Object, e As EventArgs) Handles btnAlginShapes.Click

        Try
            Dim intToleranz As Integer
            ' Non-numeric text makes CInt throw, and the catch reports it. The value is a
            ' tolerance in millimetres.
            intToleranz = CInt(Me.txtToleranz.Text)
            AdjustShapes(intToleranz)
        Catch ex As Exception
            MessageBox.Show("Es ist ein Fehler aufgetreten, versuchen sie es noch einmal.")
        End Try

    End Sub

    ''' <summary>
    ''' Only the active page is handled, although all documents are walked to find it. Every shape
    ''' whose type needs a master relation and that has a referenced master is moved onto the
    ''' master's pin when CheckDiffToAlgin accepts the offset; shapes too far away stay put. Any
    ''' error ends the whole run with one message.
    ''' </summary>
    Private Sub AdjustShapes(Optional intToleranz As Integer = 10)
        ' Ausrichten aller Shapes innerhalb einer verträglichen Toleranz
        ' Erstelt: 07.12.2011
        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject
        Try
            If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein
                For Each oDoc In oProj.colDocuments.Values
                    For Each oPage In oDoc.colPages.Values
                        If Not oPage.IsMaster Then
                            If oPage Is oProj.oActiveDocument.oActivePage Then
                                For Each oShape In oPage.colShapes.Values
                                    If oShape.oShapetype.blnWithMasterRelation Then     ' nur Objekte mit Master
                                        If Not oShape.ReferencedMaster Is Nothing Then
                                            If CheckDiffToAlgin(oShape, oShape.ReferencedMaster, intToleranz) Then
                                                ' Ausrichten
                                                oShape.shaVisShape.Cells("PinY")(Visio.VisUnitCodes.visMillimeters) = oShape.ReferencedMaster.shaVisShape.Cells("PinY")(Visio.VisUnitCodes.visMillimeters)
                                                ' Both coordinates are read from the master in
                                                ' millimetres, so the shape's pin ends exactly on
                                                ' the master's pin.
                                                oShape.shaVisShape.Cells("PinX")(Visio.VisUnitCodes.visMillimeters) = oShape.ReferencedMaster.shaVisShape.Cells("PinX")(Visio.VisUnitCodes.visMillimeters)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            Else
                MessageBox.Show("Kein aktives Projekt vorhanden!")
            End If
        Catch ex As Exception
            MessageBox.Show("Fehler im Ausrichtungsprogramm")
        End Try
    End Sub

    ''' <summary>
    ''' Compares pin positions in whole millimetres, rounding each coordinate with CInt before
    ''' subtracting, so 10.4 and 0.6 give a difference of 10 - 1 = 9. With tolerance 10, offsets of
    ''' 15 and 3 pass through the sum rule (18 ≤ 20), while offsets of 25 and 0 fail (25 &gt; 20).
    ''' </summary>
    Private Function CheckDiffToAlgin(oShape As clsShape, oMaster As clsShape, Optional intToleranz As Integer = 10) As Boolean
        ' Prüfen, ob beide x und y nahe beieinander liegen
        Dim intDiffX As Integer = CInt(oShape.shaVisShape.Cells("PinX")(Visio.VisUnitCodes.visMillimeters)) - CInt(oMaster.shaVisShape.Cells("PinX")(Visio.VisUnitCodes.visMillimeters))
        intDiffX = System.Math.Abs(intDiffX)
        Dim intDiffY As Integer = CInt(oShape.shaVisShape.Cells("PinY")(Visio.VisUnitCodes.visMillimeters)) - CInt(oMaster.shaVisShape.Cells("PinY")(Visio.VisUnitCodes.visMillimeters))
        intDiffY = System.Math.Abs(intDiffY)

        ' If both X and Y are within tolerance, True. Otherwise the sum of both differences must be at
        ' most twice the tolerance.
        If intDiffX <= intToleranz AndAlso intDiffY <= intToleranz Then
            Return True
        Else
            If intDiffX + intDiffY = 0 Then
                Return False
            Else
                If intDiffX + intDiffY <= intToleranz * 2 Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

    Private Sub btnLockTheme_Click(sender As Object, e As EventArgs) Handles btnLockTheme.Click
        Call lockThemeEffect()
    End Sub

    ''' <summary>
    ''' Sets LockThemeEffects and LockThemeColors to True on every shape of every page. An error at
    ''' any shape stops the rest of the walk and shows a single message.
    ''' </summary>
    Private Sub lockThemeEffect()
        Dim oProj As clsProject
        Dim oDoc As clsDocument
        Dim oPage As clsPage
        Dim oShape As clsShape

        oProj = oLORMEFENApp.oActiveProject

        Try
            If Not oProj Is Nothing Then ' -> so muss eigentlich immer sein

                For Each oDoc In oProj.colDocuments.Values
                    For Each oPage In oDoc.colPages.Values
                        For Each oShape In oPage.colShapes.Values
                            oShape.shaVisShape.Cells("LockThemeEffects").Formula = "True"
                            oShape.shaVisShape.Cells("LockThemeColors").Formula = "True"
                        Next
                    Next
                Next
            Else
                MessageBox.Show("Kein aktives Projekt vorhanden!")
            End If
        Catch ex As Exception
            MessageBox.Show("Fehler")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the given shape in the label and loads its Descriptions field into the text box.
    ''' Import is enabled only for an FCT shape on a master page whose field can be read. Every
    ''' other case, including no shape, empties the text box and disables the button.
    ''' </summary>
    Private Sub ActivateGridImport(Optional oShape As clsShape = Nothing)

        If Not oShape Is Nothing Then
            oActiveShape = oShape
            Me.lblActiveShape.Text = oActiveShape.oShapetype.strName & ":  " & oActiveShape.shaVisShape.Name

            ' Option Compare Text makes this check ignore case.
            If oActiveShape.oShapetype.strName = "FCT" Then
                If oActiveShape.oPage.IsMaster Then
                    Try
                        ' If reading fails, the text is cleared and the button disabled.
                        Me.txtGridImportContent.Text = oShape.colShapeFields.GetShapeField("Descriptions").Value
                        Me.btnImport.Enabled = True
                    Catch ex As Exception
                        Me.txtGridImportContent.Text = ""
                        Me.btnImport.Enabled = False
                    End Try
                Else
                    Me.txtGridImportContent.Text = ""
                    Me.btnImport.Enabled = False
                End If
            Else
                Me.txtGridImportContent.Text = ""
                Me.btnImport.Enabled = False

            End If
        Else
            oActiveShape = Nothing
            Me.lblActiveShape.Text = ""
            Me.txtGridImportContent.Text = ""
            Me.btnImport.Enabled = False

        End If

    End Sub


    ''' <summary>
    ''' Reloads only when the active shape object changes; otherwise the text box would be refilled
    ''' every tick and typed edits would be lost. Any failure on the way to the active shape, such
    ''' as no open document, resets the import area.
    ''' </summary>
    Private Sub timActiveShape_Tick(sender As Object, e As EventArgs) Handles timActiveShape.Tick

        ' Im Timer:

        Try
            If Not oActiveShape Is oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape Then
                Me.ActivateGridImport(oLORMEFENApp.oActiveProject.oActiveDocument.oActiveShape)
            End If
        Catch ex As Exception
            Me.ActivateGridImport()
        End Try

    End Sub


    ''' <summary>
    ''' Returns the string without its line-feed characters, copying the rest character by
    ''' character; an empty string gives an empty result. If anything throws, a Nothing argument
    ''' included, a message is shown and the input comes back unchanged.
    ''' </summary>
    Private Function TrimString(Optional strString As String = "") As String

        Dim strTemp As String = ""

        Try
            Dim intLength As Integer = strString.Length
            Dim intMyAsc As Integer

            For x As Integer = 1 To intLength
                intMyAsc = Asc(strString.Chars(x - 1))
                If intMyAsc = Keys.LineFeed Then
                    ' nix!
                Else
                    strTemp = strTemp & strString.Chars(x - 1)
                End If
            Next

            TrimString = strTemp

        Catch ex As Exception
            MessageBox.Show("Fehler in TrimString" & Environment.NewLine & strString)
            TrimString = strString
        End Try

    End Function

    ''' <summary>
    ''' Turns each line of the text box into one numbered entry of the Descriptions XML, refreshes
    ''' the grid field and saves the changed shapes. For the lines "a" and "b&amp;c" it builds
    ''' &lt;A1
    ''' Sort="1"&gt;&lt;Description&gt;&lt;l1&gt;a&lt;/l1&gt;&lt;/Description&gt;&lt;/A1&gt;&lt;A2
    ''' Sort="2"&gt;&lt;Description&gt;&lt;l1&gt;b&amp;amp;c&lt;/l1&gt;&lt;/Description&gt;&lt;/A2&gt;.
    ''' Errors are resumed past, so a failing step does not stop the later ones.
    ''' </summary>
    Private Sub StartImport()
        ' Aufgabe: Importieren der Einträge aus der textbox in die Liste des aktive Shape

        Dim arrInput() As String
        Dim strAppendix As String = ""
        Dim intAppendix As Integer = 0

        On Error Resume Next

        ' Letzen gültigen Shapepointer speichern:
        oLastImportShape = oActiveShape

        Me.blnSave = True

        ' Text without line breaks yields one piece, and empty text yields one empty entry.
        arrInput = Me.txtGridImportContent.Text.Split(Environment.NewLine)

        ' Vorgang:
        ' bestehenden Inhalt löschen (XML) des kompletten Feldes
        ' neuen Inhalt erzeugen
        ' Feld lesen und in shape anzeigen

        ' Form: <Descriptions><A1><Description><l1>text</l1>...

        For z As Integer = 0 To arrInput.Length - 1
            ' Entries are numbered from 1, and the number appears both in the element name and in
            ' the Sort attribute.
            intAppendix = z + 1
            strAppendix = strAppendix & "<A" & intAppendix.ToString & " Sort=""" & intAppendix.ToString & """>"
            strAppendix = strAppendix & "<Description>"
            strAppendix = strAppendix & "<l1>" & System.Security.SecurityElement.Escape(TrimString(arrInput(z))) & "</l1>"
            strAppendix = strAppendix & "</Description>"
            strAppendix = strAppendix & "</A" & intAppendix.ToString & ">"
        Next

        ' Replaces the whole content of the Descriptions master field, so earlier entries are
        ' lost. Line text is escaped so it goes in as XML text content.
        Me.oActiveShape.colShapeFields.GetShapeField("Descriptions").MasterField.xnoFieldNode.InnerXml = strAppendix

        ' Feld aktualisieren:
        Dim oGE As clsShapeFieldEditableGrid
        ' The master field is cast to the editable grid type so it can be refreshed from the new
        ' XML and flagged as changed.
        oGE = CType(Me.oActiveShape.colShapeFields.GetShapeField("Descriptions").MasterField, clsShapeFieldEditableGrid)
        oGE.Refresh()
        oGE.blnContentChanged = True

        ' Änderung merken:
        Me.oActiveShape.colChangedShapes.AddShape(oGE.MasterField.oShape)
        oGE = Nothing

        ' Both the shape owning the master field and the active shape are registered before
        ' SaveAll; the active shape then stores its XML.
        Me.oActiveShape.colChangedShapes.AddShape(oActiveShape)
        Me.oActiveShape.colChangedShapes.SaveAll()
        Me.oActiveShape.StoreXML()

    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Call StartImport()
    End Sub

    Private Sub chkOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnTop.CheckedChanged

        If Me.chkOnTop.Checked Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

    End Sub

    Private Sub btnMasterPage_Click(sender As Object, e As EventArgs) Handles btnMasterPage.Click

        Call UpdateMasterPageBorder()

    End Sub

    ''' <summary>
    ''' Calls UpdateRepBorder on every master page of the master document. Errors are resumed past,
    ''' so a failing page does not stop the others.
    ''' </summary>
    Private Sub UpdateMasterPageBorder()

        'aus Sicherheitsgründen
        Dim oPage As clsPage
        On Error Resume Next

        ' Alle Masterseiten durchgehen

        For Each oPage In oLORMEFENApp.oActiveProject.oMasterDoc.colPages.Values
            If oPage.IsMaster Then
                oPage.UpdateRepBorder()
            End If
        Next


    End Sub
End Class
