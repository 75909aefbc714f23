' Converts the shapes of all documents in a project back to older type codes and Visio Shape Data
' names. The start button walks documents, pages and shapes while updating a shared progress form,
' and passes each shape to ShapeConvertBack. ShapeConvertBack looks up the shape's type in the
' pairs of strTypeConvertion, which the constructor fills, writes the old type to a User cell and
' copies matching field values into older Prop cells, creating rows as needed. Grid text is turned
' into markup with <br> breaks and &nbsp; tabs, and double quotes become single quotes so values
' fit inside quoted Visio formulas. Option Compare Text makes every = string comparison and Select
' Case here case-insensitive.
Option Compare Text

Imports Visio = Microsoft.Office.Interop.Visio


''' <summary>
''' Dialog that writes every shape of every document in oProject back to the older type codes,
''' User.OBRODORShapeTyp cell and Prop names, using the pairs in strTypeConvertion.
''' </summary>
Public Class frm_TurnBack
    ''' <summary>
    ''' Project whose colDocuments are all converted, not only the active document whose name is
    ''' shown in the text box.
    ''' </summary>
    Friend oProject As clsProject
    ''' <summary>
    ''' Set from the project's active document in the constructor and used only to show its Visio
    ''' name.
    ''' </summary>
    Friend oDoc As clsDocument
    ''' <summary>
    ''' One progress form is created with the dialog and shared by SetProgressBar and
    ''' unload_progress, which toggle its visibility instead of creating a new one per run.
    ''' </summary>
    Friend ofrmProgress As New frm_Progress
    ''' <summary>
    ''' Row 0 holds old type codes and row 1 the matching new ones, one column per type. For the
    ''' type in column i, rows 2i+2 and 2i+3 hold old and new field names, so the field names for
    ''' column 1 (FGRP/FUN) live in rows 4 and 5. It is declared with one column and widened by
    ''' InitConvertionTables.
    ''' </summary>
    Friend strTypeConvertion(12, 0) As String
    ''' <summary>
    ''' Also bounds both loops in ShapeConvertBack (columns 0 to 4) and is the upper bound of the
    ''' table's last dimension, so column 5 is never filled.
    ''' </summary>
    Friend cintDimension As Integer = 5     'is Number of Conversion Strings

    ''' <summary>
    ''' Must run before btStart is used, because it fills the table that ShapeConvertBack reads.
    ''' </summary>
    Public Sub New(ByRef Project As clsProject)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungscode nach dem InitializeComponent()-Aufruf hinzu.
        oProject = Project
        ' The project needs an active document with its oVisioDoc set, or the name lookup fails
        ' here.
        oDoc = oProject.oActiveDocument
        TextBox1.Text = oDoc.oVisioDoc.Name

        'Tabelle mit Text-Umwandlungen initialisieren
        Call InitConvertionTables()
    End Sub


    ''' <summary>
    ''' ReDim Preserve may change only the last dimension of a two-dimensional array, so the 13 rows
    ''' fixed at declaration stay and only the columns grow to 0..cintDimension. Row 12 is never
    ''' filled.
    ''' </summary>
    Private Sub InitConvertionTables()
        'Tabelle mit Text-Umwandlungen initialisieren
        ReDim Preserve strTypeConvertion(12, cintDimension)   ' definiere das Array neu

        ' Each column pairs an old type code in row 0 with a new one in row 1; ShapeConvertBack
        ' matches the shape's type against row 1 and writes row 0.
        strTypeConvertion(0, 0) = "HGRP"
        strTypeConvertion(1, 0) = "MUN"
        strTypeConvertion(0, 1) = "FGRP"
        strTypeConvertion(1, 1) = "FUN"
        strTypeConvertion(0, 2) = "FKT"
        strTypeConvertion(1, 2) = "FCT"
        strTypeConvertion(0, 3) = "STEP"
        strTypeConvertion(1, 3) = "PST"
        strTypeConvertion(0, 4) = "Datenfluss"
        strTypeConvertion(1, 4) = "DFL"

        ' Field names for MUN shapes (column 0): row 3 holds the new XML field name matched on the
        ' field and row 2 the old Prop name written, so a ShortName field goes to Prop.HGRP.
        strTypeConvertion(2, 0) = "Index"
        strTypeConvertion(3, 0) = "Index"
        strTypeConvertion(2, 1) = "HGRP"
        strTypeConvertion(3, 1) = "ShortName"
        strTypeConvertion(2, 2) = "Bezeichnung"
        strTypeConvertion(3, 2) = "Name"

        ' Field names for FUN shapes (column 1): old names in row 4, new names in row 5.
        strTypeConvertion(4, 0) = "Index"
        strTypeConvertion(5, 0) = "Index"
        strTypeConvertion(4, 1) = "FGRP"
        strTypeConvertion(5, 1) = "ShortName"
        strTypeConvertion(4, 2) = "HGRP"
        strTypeConvertion(5, 2) = "MUN"
        strTypeConvertion(4, 3) = "Bezeichnung"
        strTypeConvertion(5, 3) = "Name"

        ' Rows 6 and 7 belong to FCT shapes (column 2).
        strTypeConvertion(6, 0) = "Index"
        strTypeConvertion(7, 0) = "Index"
        strTypeConvertion(6, 1) = "Bezeichnung"
        strTypeConvertion(7, 1) = "Name"
        strTypeConvertion(6, 2) = "Beschreibung"
        strTypeConvertion(7, 2) = "Descriptions"
        strTypeConvertion(6, 3) = "HGRP"
        strTypeConvertion(7, 3) = "MUN"
        strTypeConvertion(6, 4) = "FGRP"
        strTypeConvertion(7, 4) = "FUN"

        ' Rows 8 and 9 belong to PST shapes (column 3); their FCT field gets the NameID treatment
        ' in ShapeConvertBack.
        strTypeConvertion(8, 0) = "Index"
        strTypeConvertion(9, 0) = "Index"
        strTypeConvertion(8, 1) = "Bezeichnung"
        strTypeConvertion(9, 1) = "Name"
        strTypeConvertion(8, 2) = "Beschreibung"
        strTypeConvertion(9, 2) = "Descriptions"
        strTypeConvertion(8, 3) = "FKT"
        strTypeConvertion(9, 3) = "FCT"

        ' Rows 10 and 11 belong to DFL shapes (column 4), with only two name pairs.
        strTypeConvertion(10, 0) = "Bezeichnung"
        strTypeConvertion(11, 0) = "Name"
        strTypeConvertion(10, 1) = "Beschreibung"
        strTypeConvertion(11, 1) = "Description"
    End Sub

    Private Sub frm_TurnBack_Load(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The conversion runs synchronously on the UI thread between showing and hiding the progress
    ''' form, and the dialog stays open afterward.
    ''' </summary>
    Private Sub btStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStart.Click
        ofrmProgress.Visible = True
        Call Shapes_konvertieren_nach_LORMEFENOld()
        Call unload_progress()
    End Sub

    ' ---------------------------------------------------------------------------
    ' Methode SetProgressBar
    Friend Sub SetProgressBar(ByVal intMaxValue As Integer, ByVal intValue As Integer, Optional ByVal msg As String = "")
        ' Maximum is set before Value so the value fits the range for the current page's shape
        ' count. Refresh forces a repaint because the conversion loop keeps the UI thread busy.
        With ofrmProgress
            .Visible = True
            .ProgressBar1.Maximum = intMaxValue
            .ProgressBar1.Value = intValue
            .lblProgress.Text = msg
            .Refresh()
        End With
    End Sub   ' Methode SetProgressBar

    ' ---------------------------------------------------------------------------
    ' Methode unload_progress
    Friend Sub unload_progress()
        ' Hides rather than disposes, so the same progress form can be shown again on a later
        ' start.
        ofrmProgress.Visible = False
        ofrmProgress.Refresh()
    End Sub   ' Methode unload_progress

    ' In dieser Funktion werden alle Shapes rückgängig gemacht
    Public Sub Shapes_konvertieren_nach_LORMEFENOld()
        ' Visits every shape of every page of every document, in the order of each collection's
        ' Values.
        Dim aDoc As clsDocument
        Dim aShape As clsShape
        Dim aPage As clsPage
        Dim numShape As Integer = 0

        For Each aDoc In oProject.colDocuments.Values
            ' alle Seiten in allen Dokumenten bearbeiten
            For Each aPage In aDoc.colPages.Values
                ' The counter restarts per page, so the bar shows progress within the current
                ' page. It is passed before incrementing, so a page with 4 shapes shows 0, 1, 2
                ' and 3 of 4.
                numShape = 0

                For Each aShape In aPage.colShapes.Values
                    Call SetProgressBar(aPage.colShapes.Count, numShape, "Page: " + aPage.vpaVisPage.Name)
                    numShape += 1
                    Call ShapeConvertBack(aShape)
                Next aShape
            Next aPage
        Next aDoc

    End Sub

    ''' <summary>
    ''' For the matching type column i, writes the old type to User.OBRODORShapeTyp. It then copies
    ''' each field whose XML name appears in row 2i+3 to the Prop cell named in row 2i+2. For
    ''' example, a FUN shape (i=1) uses rows 5 and 4, so its MUN field is written to Prop.HGRP.
    ''' Shapes whose type matches no row-1 entry are left unchanged.
    ''' </summary>
    Friend Sub ShapeConvertBack(ByRef oneShape As clsShape)
        Dim i As Integer
        Dim oneField As clsShapeField

        Dim Shape As Microsoft.Office.Interop.Visio.Shape
        Shape = oneShape.shaVisShape

        Dim intQSIndex_tmp As Integer = 0
        Dim intNewIndex_tmp As Integer = 0


        For i = 0 To cintDimension - 1
            If oneShape.oShapetype.strName = strTypeConvertion(1, i) Then
                ' For i=2 (FCT) this gives new-name row 7 and old-name row 6.
                intNewIndex_tmp = i * 2 + 3
                intQSIndex_tmp = i * 2 + 2
                ' The type cell is written only when it is missing; an existing User.OBRODORShapeTyp
                ' keeps its value.
                UpdateUserSection(oneShape.shaVisShape, strTypeConvertion(0, i))
                For Each oneField In oneShape.colShapeFields.Values

                    ' Scans columns 0 to 4 of the new-name row for the field's XML name; each
                    ' match writes one Prop cell.
                    For j As Integer = 0 To cintDimension - 1
                        If oneField.oShapeTypeField.strXMLFieldName = strTypeConvertion(intNewIndex_tmp, j) Then                      ' wenn Feldname in einem der XML-Feldname vorhanden
                            Dim sFormelString_tmp As String
                            Dim sCellName_tmp As String
                            ' The target cell is Prop plus the old name, e.g. Prop.Bezeichnung for
                            ' a field named Name.
                            sFormelString_tmp = "Prop." + strTypeConvertion(intQSIndex_tmp, j)
                            ' Existing Prop rows keep their definition and only get a new formula
                            ' below; missing rows are created first so the cell assignment has a
                            ' target.
                            If Shape.CellExists(sFormelString_tmp, Visio.VisExistsFlags.visExistsAnywhere) Then
                                'Variable exists
                            Else
                                'Variable doesn't exist
                                Shape.AddNamedRow(Visio.VisSectionIndices.visSectionProp, strTypeConvertion(intQSIndex_tmp, j), Visio.VisRowIndices.visRowProp)
                                'Here new Cells are set to compatibility
                                If sFormelString_tmp = "Prop.Index" Then
                                    ' A newly created Index row gets Type 2, which Visio Shape
                                    ' Data treats as a number, matching the bare numeric formula
                                    ' written below.
                                    sCellName_tmp = sFormelString_tmp + ".Type"
                                    Shape.CellsU(sCellName_tmp).Formula = "2"
                                End If
                            End If

                            ' Fields of other types still get their Prop row created, but no value
                            ' is written.
                            Select Case oneField.oShapeTypeField.strFieldType
                                Case "TextBox"
                                    ' Once executed, this stays active for the rest of the call,
                                    ' so later errors in any field or case of this shape are
                                    ' skipped. For example, a non-numeric Index value makes CInt
                                    ' fail and the cell keeps its previous formula.
                                    On Error Resume Next
                                    If sFormelString_tmp = "Prop.Index" Then
                                        Shape("Prop.Index").Formula = CInt(oneField.MasterField.Value)
                                    Else
                                        ' The value is wrapped in double quotes to form a Visio
                                        ' string literal; ReplQMarks turns embedded double quotes
                                        ' into single quotes so they cannot end the literal early.
                                        Shape(sFormelString_tmp).Formula = Convert.ToChar(34) + ReplQMarks(CType(oneField, clsShapeFieldTextBox).MasterField.Value) + Convert.ToChar(34)

                                        ' For PST shapes the FCT field is overwritten with the
                                        ' NameID of the shape that owns the master field,
                                        ' replacing the text written just above.
                                        If oneField.oShape.oShapetype.strName = "PST" Then
                                            If oneField.oShapeTypeField.strXMLFieldName = "FCT" Then
                                                'Here the IDName shall become updated.
                                                Shape(sFormelString_tmp).Formula = Convert.ToChar(34) + ReplQMarks(CType(oneField, clsShapeFieldTextBox).MasterField.oShape.shaVisShape.NameID) + Convert.ToChar(34)
                                            End If
                                        End If

                                    End If
                                Case "EditableGrid"
                                    Dim strCaptionForReplace_tmp As String = ""
                                    ' Text goes through XML_Encode then Format_Enumeration: "a",
                                    ' LF, "-b" becomes "a<br><br>-b" and then "a<br>-b" before
                                    ' quoting.
                                    strCaptionForReplace_tmp = Format_Enumeration(XML_Encode(oneField.Value))
                                    Shape(sFormelString_tmp).Formula = Convert.ToChar(34) + ReplQMarks(strCaptionForReplace_tmp) + Convert.ToChar(34)
                                ' Uses the same conversion as EditableGrid, reading the field's
                                ' own Value.
                                Case "SelectableEditableGrid"
                                    Dim strCaptionForReplace_tmp As String = ""
                                    strCaptionForReplace_tmp = Format_Enumeration(XML_Encode(oneField.Value))
                                    Shape(sFormelString_tmp).Formula = Convert.ToChar(34) + ReplQMarks(strCaptionForReplace_tmp) + Convert.ToChar(34)
                            End Select
                        End If
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds one text from the child nodes of xmlFieldnode, ordered by their Sort attribute or by
    ''' their position when it is absent, and joined with &lt;br&gt; markers. On any exception it
    ''' shows the error in a message box and returns an empty string.
    ''' </summary>
    Friend Function JoinGridTags(ByRef xmlFieldnode As Xml.XmlNode) As String
        ' Row 0 holds the sort keys, stored as strings, and row 1 the texts; the array grows by
        ' one column per child node.
        Dim arrBuffer(1, 0) As String
        Dim intCount As Integer = 0
        Dim intIndex As Integer
        Dim intSortOrder As Integer
        Dim strAdd As String
        Dim xmlRowNode As Xml.XmlNode
        Dim xmlSortAttr As Xml.XmlAttribute
        Dim strret As String

        Try
            'read in FieldData and insert row like need by sortorder
            For Each xmlRowNode In xmlFieldnode.ChildNodes
                ReDim Preserve arrBuffer(1, intCount)
                xmlSortAttr = xmlRowNode.Attributes.GetNamedItem("Sort")
                If xmlSortAttr IsNot Nothing Then
                    ' A Sort value that is not a number fails this conversion and ends in the
                    ' Catch block.
                    intSortOrder = xmlSortAttr.Value.ToString
                Else
                    intSortOrder = intCount
                End If
                strAdd = xmlRowNode.InnerText

                ' Insertion step: walks down from the new last slot, shifting entries with a
                ' larger key up one place and putting the new text in the freed slot. Equal keys
                ' keep document order because only a strictly larger key moves. Keys 3, 1, 2 give
                ' [3], then [1,3], then [1,2,3].
                For intIndex = intCount To 0 Step -1
                    If intCount = 0 Then
                        arrBuffer(0, intIndex) = intSortOrder
                        arrBuffer(1, intIndex) = strAdd
                    ElseIf intIndex = 0 Then
                        arrBuffer(0, intIndex) = intSortOrder
                        arrBuffer(1, intIndex) = strAdd
                    Else
                        If arrBuffer(0, intIndex - 1) > intSortOrder Then
                            arrBuffer(0, intIndex) = arrBuffer(0, intIndex - 1)
                            arrBuffer(1, intIndex) = arrBuffer(1, intIndex - 1)
                            arrBuffer(0, intIndex - 1) = intSortOrder
                            arrBuffer(1, intIndex - 1) = strAdd
                        Else
                            arrBuffer(0, intIndex) = intSortOrder
                            arrBuffer(1, intIndex) = strAdd
                            Exit For
                        End If
                    End If
                Next

                intCount += 1
            Next

            strret = ""
            ' Separators go only between entries, and entries of one character or less get none.
            ' For example, "Goal:", "-a1", "-b2" and "Text" join to
            ' "Goal:<br>-a1<br>-b2<br><br>Text".
            For intIndex = 0 To intCount - 1
                strret = strret & arrBuffer(1, intIndex)
                If intIndex <> intCount - 1 AndAlso arrBuffer(1, intIndex).Length > 1 Then
                    If Strings.Right(arrBuffer(1, intIndex), 1) = ":" Then
                        'Wenn eine Zeile mit ":" endet neue Zeile ohne Einrückung (z.B. factor target:)
                        strret = strret & "<br>"
                    ElseIf Strings.Left(arrBuffer(1, intIndex), 1) = "-" Then
                        If intIndex <> intCount - 1 Then
                            If Strings.Left(arrBuffer(1, intIndex + 1), 1) = "-" Then
                                'Wenn eine Zeile mit "-" beginnt und die folgende Zeile auch mit "-" beginnt, neue Zeile ohne Einrückung (z.B. factor input)
                                strret = strret & "<br>"
                            Else
                                'Wenn eine Zeile mit "-" beginnt und folgender nicht nach einer doppelten Einrückung nochmal eine für neuen Absatz (Aufzählung von z.B. Folgen)
                                strret = strret & "<br><br>"
                            End If
                        End If
                    Else
                        'Wenn eine Zeile mit nichts anderem beginnt als "-" oder höher als 1 Einrückung muss (> 1 heisst im Enum den Zeilenbeginn mit 3 Leerzeichen) eine doppelte Einrückung und neuer Absatz erfolgen (z.B. factor)
                        strret = strret & "<br><br>"
                    End If
                End If
            Next

            Return strret

        Catch vException As Exception
            MessageBox.Show("Fehler:   " + vException.ToString())
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Orders and joins like JoinGridTags, but rows come from the master editable grid and only
    ''' those also present in the field's own selection grid are kept. The text comes from each
    ''' row's Description node and the key from its intSortOrder.
    ''' </summary>
    Friend Function JoinSelGridTags(Optional ByRef oneField As clsShapeField = Nothing) As String
        Dim arrBuffer(1, 0) As String
        Dim intCount As Integer = 0
        Dim intIndex As Integer
        Dim intSortOrder As Integer
        Dim strAdd As String
        Dim strret As String = ""

        If oneField Is Nothing Then
            Return ""
        End If

        Try
            Dim oGrid As clsShapeFieldEditableGrid
            Dim oSelGrid As clsShapeFieldSelEditableGrid
            Dim oRow As clsEditableDataRow


            ' A master field of Nothing yields Nothing here and an empty result; a field of
            ' another type throws and ends in the Catch block.
            oGrid = CType(oneField.MasterField, clsShapeFieldEditableGrid)                   'change oSelEditableGrid of oneField to type clsShapeFieldEditableGrid
            oSelGrid = CType(oneField, clsShapeFieldSelEditableGrid)

            If oGrid Is Nothing Then
                Return ""
            Else
                'read in FieldData and insert row like need by sortorder
                For Each oRow In oGrid.DataRows.Values
                    ' A master row is kept only when the selection grid's DataRows lookup by its
                    ' strUniqueId yields a row.
                    If CType(oSelGrid.DataRows(oRow.strUniqueId), clsSelEditableDataRow) IsNot Nothing Then

                        ReDim Preserve arrBuffer(1, intCount)
                        ' Each kept row needs a Description child node; otherwise this throws and
                        ' the whole call returns an empty string.
                        strAdd = oRow.xmlRowNode.SelectSingleNode("Description").InnerText
                        intSortOrder = oRow.intSortOrder

                        For intIndex = intCount To 0 Step -1
                            If intCount = 0 Then
                                arrBuffer(0, intIndex) = intSortOrder
                                arrBuffer(1, intIndex) = strAdd
                            ElseIf intIndex = 0 Then
                                arrBuffer(0, intIndex) = intSortOrder
                                arrBuffer(1, intIndex) = strAdd
                            Else
                                If arrBuffer(0, intIndex - 1) > intSortOrder Then
                                    arrBuffer(0, intIndex) = arrBuffer(0, intIndex - 1)
                                    arrBuffer(1, intIndex) = arrBuffer(1, intIndex - 1)
                                    arrBuffer(0, intIndex - 1) = intSortOrder
                                    arrBuffer(1, intIndex - 1) = strAdd
                                Else
                                    arrBuffer(0, intIndex) = intSortOrder
                                    arrBuffer(1, intIndex) = strAdd
                                    Exit For
                                End If
                            End If
                        Next

                        intCount += 1
                    End If
                Next

                ' With no selected rows the loop does nothing and the result is an empty string.
                For intIndex = 0 To intCount - 1
                    strret = strret & arrBuffer(1, intIndex)
                    If intIndex <> intCount - 1 AndAlso arrBuffer(1, intIndex).Length > 1 Then
                        If Strings.Right(arrBuffer(1, intIndex), 1) = ":" Then
                            'Wenn eine Zeile mit ":" endet neue Zeile ohne Einrückung (z.B. factor target:)
                            strret = strret & "<br>"
                        ElseIf Strings.Left(arrBuffer(1, intIndex), 1) = "-" Then
                            If intIndex <> intCount - 1 Then
                                If Strings.Left(arrBuffer(1, intIndex + 1), 1) = "-" Then
                                    'Wenn eine Zeile mit "-" beginnt und die folgende Zeile auch mit "-" beginnt, neue Zeile ohne Einrückung (z.B. factor input)
                                    strret = strret & "<br>"
                                Else
                                    'Wenn eine Zeile mit "-" beginnt und folgender nicht nach einer doppelten Einrückung nochmal eine für neuen Absatz (Aufzählung von z.B. Folgen)
                                    strret = strret & "<br><br>"
                                End If
                            End If
                        Else
                            'Wenn eine Zeile mit nichts anderem beginnt als "-" oder höher als 1 Einrückung muss (> 1 heisst im Enum den Zeilenbeginn mit 3 Leerzeichen) eine doppelte Einrückung und neuer Absatz erfolgen (z.B. factor)
                            strret = strret & "<br><br>"
                        End If
                    End If
                Next

                Return strret
            End If

        Catch vException As Exception
            MessageBox.Show("Fehler:   " + vException.ToString())
            Return ""
        End Try

    End Function

    ' ---------------------------------------------------------------------------
    ' Methode UpdateUserSection für Funktion-/Funktionsgruppen-Shapes aktualisieren oder UserSection anlegen
    ' -- nur einen OBRODORShapeTyp eintragen
    Private Sub UpdateUserSection(ByRef einShape As Visio.Shape, ByVal strShapeTyp As String)

        ' nur einen OBRODORShapeTyp eintragen
        If einShape.CellExists("User.OBRODORShapeTyp", Visio.VisExistsFlags.visExistsAnywhere) Then
            'Variable exists
        Else
            'Variable doesn't exist
            einShape.AddNamedRow(Visio.VisSectionIndices.visSectionUser, "OBRODORShapeTyp", Visio.VisRowIndices.visRowFirst)

            ' The new row goes first in the User section and holds the old type code as a quoted
            ' string, e.g. HGRP for a MUN shape.
            einShape("User.OBRODORShapeTyp").Formula = Convert.ToChar(34) + strShapeTyp + Convert.ToChar(34)
        End If
    End Sub   ' Methode Update UserSection

    ''' <summary>
    ''' Used for every quoted value written in ShapeConvertBack.
    ''' </summary>
    Public Function ReplQMarks(ByVal sString As String) As String

        On Error Resume Next

        ReplQMarks = Replace(sString, Convert.ToChar(34), Convert.ToChar(39))

        Exit Function
    End Function   ' Funktion ReplQMarks

    ''' <summary>
    ''' Each LF becomes &lt;br&gt;&lt;br&gt;, each CR is dropped and each Tab becomes six
    ''' &amp;nbsp;. LF is handled before CR, so a CRLF pair yields a single &lt;br&gt;&lt;br&gt;.
    ''' </summary>
    Public Function XML_Encode(ByVal Text As String) As String
        Text = Replace(Text, vbLf, "<br><br>", , , vbTextCompare)      'Replace Enter with XML Enter
        Text = Replace(Text, vbCr, "", , , vbTextCompare)      'Replace Return with Nothing
        Text = Replace(Text, vbTab, "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;", , , vbTextCompare)      'Replace Tab with XML Multispaces
        XML_Encode = Text
    End Function

    ' ---------------------------------------------------------------------------
    ' Methode Format_Enumeration Korrektur des Einzugs beim Enumeration
    Public Function Format_Enumeration(ByVal Text As String) As String
        ' Pulls a line that starts with "-" up by a single <br>, so list items split by XML_Encode
        ' are not separated by empty lines; "x<br><br>-y" becomes "x<br>-y".
        Text = Replace(Text, "<br><br>-", "<br>-", , , vbTextCompare)
        Format_Enumeration = Text
    End Function   ' Methode Format_Enumeration

    ''' <summary>
    ''' Closes the dialog without converting anything.
    ''' </summary>
    Private Sub btCanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCanel.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each of the three buttons opens frm_Macro modally with a different Macro mode string:
        ' old, new or parallel.
        Dim frmNew As New frm_Macro
        frmNew.Macro = "old"
        frmNew.ShowDialog()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim frmNew As New frm_Macro
        frmNew.Macro = "new"
        frmNew.ShowDialog()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frmNew As New frm_Macro
        frmNew.Macro = "parallel"
        frmNew.ShowDialog()
    End Sub

End Class
