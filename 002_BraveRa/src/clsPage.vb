' Wraps one Visio page and keeps a stored page type (a quoted string in a user-defined ShapeSheet
' cell) in step with a locked border rectangle and with its shape collection. A page is built from
' a document wrapper, and then CreateShapeCollection must run before any member that uses
' colShapes. Page events route added shapes and deletions into that collection, and changes to
' layer cells go to the project. The nested layer helper lowers blnPermitLayerEvent while it
' writes layer cells, so that its own edits are not sent on again by the CellChanged handler.
Option Compare Text

Imports System.Windows.Forms
Imports Visio = Microsoft.Office.Interop.Visio

Friend Class clsPage

    ''' <summary>
    ''' Visio's page ID, kept so that ChangeLayerSettings can tell whether a changed cell belongs to
    ''' this page.
    ''' </summary>
    Friend intPageId As Integer
    Friend WithEvents vpaVisPage As Visio.Page
    Friend oDoc As clsDocument
    Friend colShapes As clsShapes
    Friend oLORMEFENApp As clsApplication

    Private _oenmPageType As enmPageType
    ''' <summary>
    ''' Field initializers run before the constructor body, so these helpers receive Me while
    ''' vpaVisPage and oDoc are still Nothing.
    ''' </summary>
    Friend oPageProperties As New clsPageProperties(Me)
    Friend Layers As New clsLayers(Me)
    ''' <summary>
    ''' Lowered by clsLayers while it writes layer cells; vpaVisPage_CellChanged forwards layer
    ''' changes only while this is True.
    ''' </summary>
    Friend blnPermitLayerEvent As Boolean = True

    Sub New(ByRef visPage As Visio.Page, ByRef Doc As clsDocument)
        Try
            'Speichern der Werte
            vpaVisPage = visPage
            intPageId = visPage.ID
            oLORMEFENApp = Doc.oLORMEFENApp
            oDoc = Doc
            ' Reading oenmPageType here reads the page type from the ShapeSheet. A zero result
            ' stores STD through SetPageType, which writes the cell and runs the border and shape
            ' updates.
            If oenmPageType = 0 Then
                'Standardwerte der Seite setzen, falls nicht bekannt.
                oenmPageType = enmPageType.STD
            End If

            ' The wrapper of whichever page is shown in Visio becomes the document's active page.
            If visPage.Application.ActivePage Is visPage Then
                oDoc.oActivePage = Me
            End If

        Catch ex As Exception
            ' Errors are only reported, so a page may come out partly set up.
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Anlegen einer Seite/Page" & Environment.NewLine & ex.Message, "")
        End Try
    End Sub

    Friend Sub CreateShapeCollection()
        colShapes = New clsShapes(Me)
    End Sub

    Friend Sub CreateMasterShapeReference()
        For Each oSha As clsShape In colShapes.Values
            oSha.AddToMasterCollection()
        Next
    End Sub

    Friend Sub DeleteMasterShapeReference()
        For Each oSha As clsShape In colShapes.Values
            oSha.deleteFromMasterCollection()
        Next
    End Sub


    ''' <summary>
    ''' Combines the document ID and the Visio page ID, e.g. document "3" and page 7 give "3.7". Any
    ''' failure shows the exception and returns an empty string.
    ''' </summary>
    Friend ReadOnly Property strID As String
        Get
            Try
                Return oDoc.strID & "." & vpaVisPage.ID.ToString
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The document is activated first so that ActiveWindow belongs to it before the window is
    ''' switched to this page.
    ''' </summary>
    Friend Sub Activate()
        oDoc.Activate()
        oLORMEFENApp.VisioApp.ActiveWindow.Page = vpaVisPage
        oDoc.DeselectAll()
    End Sub

    Friend ReadOnly Property intCount As Integer
        Get
            Return colShapes.Values.Count
        End Get
    End Property

    Friend ReadOnly Property blnContainsShapes As Boolean
        Get
            If colShapes.Values.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Friend Property oenmPageType As enmPageType
        Get
            ' A zero field is treated as not yet read; the type is then loaded from the
            ' User.OBRODORPageType cell and kept.
            If _oenmPageType = 0 Then
                'Ermitteln, falls nicht bereits gemacht.
                _oenmPageType = GetPageTypes()
            End If
            Return _oenmPageType
        End Get
        Set(value As enmPageType)
            SetPageType(value)
        End Set
    End Property

    ''' <summary>
    ''' A missing cell, or text that is not an enum name, gives UND.
    ''' </summary>
    Private Function GetPageTypes() As enmPageType
        Dim enmResult As enmPageType = enmPageType.UND
        If vpaVisPage.PageSheet.CellExists(strUserSectRowName("OBRODORPageType"), 0) Then
            Dim strResult As String = vpaVisPage.PageSheet.Cells(strUserSectRowName("OBRODORPageType")).ResultStr(Visio.VisUnitCodes.visNoCast)
            enmResult = GetPageTypeEnumValue(strResult)
        Else
            enmResult = enmPageType.UND
        End If
        Return enmResult
    End Function

    Private Function GetPageTypeEnumValue(ByVal strName As String) As enmPageType
        Try
            ' Enum.Parse also accepts a numeric string, so a cell holding "2" becomes the value 2
            ' whether or not that value is defined.
            Return CType(CInt([Enum].Parse(GetType(enmPageType), strName)), enmPageType)
        Catch ex As Exception
            Return enmPageType.UND
        End Try
    End Function

    Private Sub SetPageType(ByVal oenmPagetype As enmPageType)
        ' With Resume Next, a failing step is skipped and the rest still run, so the progress bar
        ' is still deactivated.
        On Error Resume Next
        oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.SingleBar)
        oLORMEFENApp.oProgress.SetHeader(GetText(16))
        If vpaVisPage.PageSheet.CellExists(strUserSectRowName("OBRODORPageType"), 0) Then
            ' The name is wrapped in double quotes, so REP is written as the formula "REP" and the
            ' cell holds that text for GetPageTypes to parse.
            vpaVisPage.PageSheet.Cells(strUserSectRowName("OBRODORPageType")).Formula = Convert.ToChar(34) & oenmPagetype.ToString & Convert.ToChar(34)
        Else
            ' Creates the named row in the User section first when the page has never had a type
            ' stored.
            vpaVisPage.PageSheet.AddNamedRow(Visio.VisSectionIndices.visSectionUser, "OBRODORPageType", Visio.VisRowTags.visTagDefault)
            vpaVisPage.PageSheet.Cells(strUserSectRowName("OBRODORPageType")).Formula = Convert.ToChar(34) & oenmPagetype.ToString & Convert.ToChar(34)
        End If

        'Es wurde ein neuer Typ gesetzt, diesen im Speicher aktualisieren.
        _oenmPageType = enmPageType.UND

        'Border setzen/löschen
        UpdateRepBorder()

        'Alle Shapes aktualisieren
        oLORMEFENApp.oProgress.SetProgress(colShapes.Count, 0, "")
        ' Each shape re-evaluates its master reference because the page type decides whether this
        ' is a master (REP) page.
        If colShapes IsNot Nothing Then
            For Each oSha As clsShape In colShapes.Values
                oSha.UpdateMasterReference()
                oLORMEFENApp.oProgress.DoProgress(1, "")
            Next
        End If
        oLORMEFENApp.oProgress.Deactivate()
    End Sub

    ''' <summary>
    ''' Only the REP type counts as master.
    ''' </summary>
    Friend Property IsMaster As Boolean
        Get
            If oenmPageType = enmPageType.REP Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                ' Setting True on a page that is already REP does nothing, which avoids rewriting
                ' the cell and rerunning the shape update; setting False always rewrites the type
                ' as STD.
                If Not IsMaster Then
                    oenmPageType = enmPageType.REP
                End If
            Else
                oenmPageType = enmPageType.STD
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps exactly the page type and the border in step: an REP page gets the named rectangle,
    ''' and any other type has it removed.
    ''' </summary>
    Friend Sub UpdateRepBorder()
        On Error Resume Next
        ' If no shape has that name, the error is ignored and objShape stays Nothing.
        Dim objShape As Visio.Shape = vpaVisPage.Shapes("LORMEFENRepBorder")
        On Error GoTo 0
        If oenmPageType = enmPageType.REP Then
            If objShape Is Nothing Then
                ' A zero-size rectangle is enough, because SetBoarderProperties sizes and places
                ' it by formula.
                objShape = vpaVisPage.DrawRectangle(0, 0, 0, 0)
                objShape.Name = "LORMEFENRepBorder"
            End If
            SetBoarderProperties(objShape)
        Else
            If objShape IsNot Nothing Then
                With objShape
                    ' SetBoarderProperties locks deletion, so the lock is cleared before Delete.
                    .Cells("LockDelete").Formula = "0"
                    .Delete()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each cell write runs under Resume Next, so a cell that fails is skipped and the others are
    ''' still set.
    ''' </summary>
    Friend Sub SetBoarderProperties(ByRef Rectangle As Visio.Shape)
        On Error Resume Next

        With Rectangle
            .Cells("LockTextEdit").Formula = "0"
            .Cells("Angle").Formula = "0"
            ' The size follows the page minus one line weight, centred on the page. For a page 10
            ' in wide the line weight is 0.2 in and the width is 9.8 in, so half of the stroke
            ' (0.1 in) reaches just to each page edge.
            .Cells("Width").Formula = "GUARD(ThePage!PageWidth - LineWeight)"
            .Cells("Height").Formula = "GUARD(ThePage!PageHeight - LineWeight)"
            .Cells("PinX").Formula = "GUARD(ThePage!PageWidth/2)"
            .Cells("PinY").Formula = "GUARD(ThePage!PageHeight/2)"
            .Cells("LocPinX").Formula = "GUARD(Width/2)"
            .Cells("LocPinY").Formula = "GUARD(Height/2)"
            .Cells("FlipX").Formula = "GUARD(0)"
            .Cells("FlipY").Formula = "GUARD(0)"
            .Cells("FillPattern").Formula = "0"
            ' GUARD keeps these formulas from being replaced when the user edits the shape.
            .Cells("LineWeight").Formula = "GUARD(ThePage!PageWidth * 0.02)"
            .Cells("LineColorTrans").Formula = "Guard(45%)"
            .Cells("LineCap").Formula = "2"
            ' The colour setting from the project settings is used directly as a formula.
            .Cells("LineColor").Formula = Me.oDoc.oProject.oAppSettings.strBorderColor
            .Cells("LockWidth").Formula = "1"
            .Cells("LockHeight").Formula = "1"
            .Cells("LockVtxEdit").Formula = "1"
            ' The locks, the hidden handles and NonPrinting make the border a fixed, unprintable
            ' frame that cannot be selected, moved or deleted by hand.
            .Cells("LockSelect").Formula = "1"
            .Cells("LockDelete").Formula = "1"
            .Cells("LockMoveY").Formula = "1"
            .Cells("LockMoveX").Formula = "1"
            .Cells("LockRotate").Formula = "1"
            .Cells("LockFormat").Formula = "1"
            .Cells("NonPrinting").Formula = "TRUE"
            .Cells("NoAlignBox").Formula = "TRUE"
            .Cells("NoObjHandles").Formula = "TRUE"
            .Cells("NoCtlHandles").Formula = "TRUE"
            .Cells("EventDblClick").Formula = "0"
            'Alte Daten löschen
            .Text = ""
            ' Sending it to the back keeps the frame behind every other shape on the page.
            .SendToBack()
        End With
    End Sub

    Friend ReadOnly Property strReportSortValue(ByVal strSortFieldName As String) As String
        Get
            Dim strResult As String = ""
            ' Option Compare Text makes these Case matches ignore case, so "index" also matches.
            ' An unknown field name returns an empty string.
            Select Case strSortFieldName
                Case "Index"
                    strResult = vpaVisPage.Index.ToString
                    ' The page index is passed through LeadingZero with a width of 15, the same as
                    ' the ID below.
                    strResult = LeadingZero(strResult, 15)
                Case "ID"
                    strResult = vpaVisPage.ID.ToString
                    strResult = LeadingZero(strResult, 15)
                Case "Name"
                    strResult = vpaVisPage.Name
                Case Else
            End Select
            Return strResult
        End Get
    End Property

    Friend Sub ChangeActiveLanguage()
        colShapes.ChangeActiveLanguage()
    End Sub

    Friend Sub AdaptXMLStructure()
        colShapes.AdaptXMLStructure()
    End Sub

    Friend Sub AlignGrid(Optional ByVal ShapeType As clsShapeType = Nothing)
        colShapes.AlignGrid(ShapeType)
    End Sub

    ''' <summary>
    ''' After this call colShapes is Nothing, and every member that uses it fails until
    ''' CreateShapeCollection runs again.
    ''' </summary>
    Friend Sub StopRunning()
        colShapes.StopRunning()
        colShapes = Nothing
    End Sub


    Private Sub vpaVisPage_BeforeShapeDelete(ByVal Shape As Visio.Shape) Handles vpaVisPage.BeforeShapeDelete
    End Sub

    ''' <summary>
    ''' Returning True tells Visio to cancel the deletion. The result stays False unless the user
    ''' declines.
    ''' </summary>
    Private Function vpaVisPage_QueryCancelSelectionDelete(ByVal Selection As Visio.Selection) As Boolean Handles vpaVisPage.QueryCancelSelectionDelete
        Dim oSha As Visio.Shape
        Dim oLORMEFENShape As clsShape
        Dim blnIsParent As Boolean = False

        For Each oSha In Selection
            ' Only shapes tracked by the collection are checked; one parent with child shapes is
            ' enough to need the question.
            oLORMEFENShape = Me.colShapes.GetShape(oSha)
            If oLORMEFENShape IsNot Nothing Then
                'Abfrage folgt nur, wenn einer der Shapes einline childs besitzt.
                If oLORMEFENShape.colChildShapes.Count > 0 Then
                    blnIsParent = True
                    Exit For
                End If
            End If
        Next


        If blnIsParent Then
            Dim objResult As DialogResult = clsCustomMessageBox.Show(enmMessageType.DeleteShapesWithChilds, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            ' On Yes, every selected shape is removed from the collection and Visio then deletes
            ' them. On No, the collection is left unchanged.
            If objResult = Windows.Forms.DialogResult.Yes Then
                For Each oSha In Selection
                    Me.colShapes.RemoveShape(oSha)
                Next
            Else
                'Abort deletion only if saying no
                vpaVisPage_QueryCancelSelectionDelete = True
            End If
        Else
            ' With no parent shape, the selection is dropped from the collection without asking.
            For Each oSha In Selection
                Me.colShapes.RemoveShape(oSha)
            Next
        End If

    End Function


    Private Sub vpaVisPage_ShapeAdded(ByVal Shape As Visio.Shape) Handles vpaVisPage.ShapeAdded

        'Benachrichtigung erfolgt auch bei undo, was nach mehr als 20 ergebnissen zu einem Runtimerror führt.
        'Übernahme der Shape in die Kollektion
        'Neue Shape registrieren
        colShapes.AddNewShape(Shape)

    End Sub

    Private Sub vpaVisPage_CellChanged(ByVal Cell As Microsoft.Office.Interop.Visio.Cell) Handles vpaVisPage.CellChanged
        ' Section 241 is the layer-membership section. The check on blnPermitLayerEvent keeps
        ' edits made by clsLayers from being forwarded back to the project.
        If Me.blnPermitLayerEvent AndAlso Cell.Section = 241 Then   '=Layer member

            Me.oDoc.oProject.ChangeLayerSettings(Cell)

        End If

    End Sub


    Friend Sub Delete_Language(ByVal strLangID As String)
        colShapes.Delete_Language(strLangID)
    End Sub

    ''' <summary>
    ''' Drives the second progress bar, labelled with the page name, one step per shape before that
    ''' shape builds its export fields.
    ''' </summary>
    Friend Sub CreateExportFields()
        'Shapes aktualisieren
        Me.oLORMEFENApp.oProgress.SetProgress(enmBarNo.SecondBar, colShapes.Count, 0, vpaVisPage.Name)
        For Each oSha As clsShape In colShapes.Values
            'Fortschritt erhöhen
            Me.oLORMEFENApp.oProgress.DoProgress(enmBarNo.SecondBar, 1, vpaVisPage.Name)
            oSha.CreateExportFields()
        Next
    End Sub

    'Alle Methoden, properties für das behandeln von Layers
    Friend Class clsLayers

        ''' <summary>
        ''' The owning page, which supplies the Visio layers and the event-suppression flag.
        ''' </summary>
        Private oPage As clsPage

        Friend Sub New(ByVal Page As clsPage)
            oPage = Page
        End Sub

        Friend Sub UnlockAll()
            'Alle Layers auf Lock = False stellen.
            On Error Resume Next
            oPage.blnPermitLayerEvent = False
            For Each oLayer As Visio.Layer In oPage.vpaVisPage.Layers
                oLayer.CellsC(Visio.VisCellIndices.visLayerLock).Formula = "0"
            Next
            oPage.blnPermitLayerEvent = True
        End Sub

        Friend Sub RemoveShape(ByVal oOneShape As clsShape)
            'Shape von allen Layers löschen
            On Error Resume Next
            If oOneShape IsNot Nothing Then
                Dim oLayer As Visio.Layer
                For Each oLayer In oPage.vpaVisPage.Layers
                    ' Removes the shape's Visio shape from each layer of the page in turn. Errors
                    ' for layers that do not hold the shape are ignored.
                    oLayer.Remove(oOneShape.shaVisShape, 1)
                Next
            End If
        End Sub

        Friend Function AddGetLayer(ByVal strLayerName As String) As Visio.Layer
            On Error Resume Next
            ' A missing layer makes Item raise an error. Resume Next leaves the result Nothing, so
            ' a new layer with that name is added and returned.
            AddGetLayer = oPage.vpaVisPage.Layers.Item(strLayerName)
            If AddGetLayer Is Nothing Then
                AddGetLayer = oPage.vpaVisPage.Layers.Add(strLayerName)
            Else
                Return AddGetLayer
            End If
            Return AddGetLayer
        End Function


        Friend Sub ChangeLayerSettings(ByVal cell As Visio.Cell)
            ' Only cells from another page are copied here; a change on this page itself leads
            ' only to the flag being reset.
            If oPage.intPageId <> cell.ContainingPageID Then
                oPage.blnPermitLayerEvent = False

                ' Column 0 of the same row in the source page's layer section holds the layer
                ' name, which is used to find the layer with the same name here.
                Dim strLayerName As String = cell.Shape.CellsSRC(Visio.VisSectionIndices.visSectionLayer, cell.Row, 0).ResultStr(Visio.VisUnitCodes.visNoCast)
                Dim visLayer As Visio.Layer
                Try
                    visLayer = oPage.vpaVisPage.Layers(strLayerName)
                Catch ex As Exception
                    visLayer = Nothing
                End Try

                If visLayer IsNot Nothing Then
                    Dim intLayer As Integer = visLayer.Index
                    ' Copies the changed formula into the same column of the matching layer while
                    ' events are suppressed, so this page does not pass the change on again. Pages
                    ' without such a layer are left alone.
                    visLayer.CellsC(cell.Column).Formula = cell.Formula
                End If
            End If
            ' Runs on every path, so the flag is always True again after the call.
            oPage.blnPermitLayerEvent = True
        End Sub

    End Class

End Class
