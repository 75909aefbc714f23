' Walks the output section of an XML report template and turns it into calls on the report's
' output handler, one template node at a time. StartPrinting checks the first "rec" node, sets the
' maximum of the second progress bar and builds a clsProjectNode. Each node class does all of its
' work in its constructor, so creating a node is what walks the template. Record nodes loop over
' report items and call ProceedCildNodes for each one, which creates the node class for each child
' element and so recurses down the template. Leaf classes (fields, columns, texts, commands) pass
' themselves to oReport.oOutputApplication.HandleCommands, and the handler reads their values back
' through the properties declared here.
Option Compare Text
Option Strict Off
Option Explicit On 
''' <summary>
''' Entry object for one output run; it holds the report, its XML template and its item collection,
''' and builds the progress type list.
''' </summary>
Public Class clsOutputItems
    ''' <summary>
    ''' Report being generated; its progress bar, template, items and StopReporting are reached
    ''' through it.
    ''' </summary>
    Friend oReport As clsReport
    ''' <summary>
    ''' Template document whose root element must contain an "output" element and may contain a
    ''' "layouts" element.
    ''' </summary>
    Friend xdoXMLTemplate As System.Xml.XmlDocument
    ''' <summary>
    ''' Report items copied from the report when this object is built.
    ''' </summary>
    Friend oReportItems As clsReportTypeItems
    ''' <summary>
    ''' Built from the first "rec" node in StartPrinting; its entries are read as strings naming
    ''' item types when the progress maximum is counted.
    ''' </summary>
    Friend oProgressShapeTypes As clsProgressShapeTypes

    ''' <summary>
    ''' The report's template and items are copied here, so both must be set on the report before
    ''' this object is created.
    ''' </summary>
    Friend Sub New(ByRef Report As clsReport)
        oReport = Report
        xdoXMLTemplate = oReport.xdoXMLTemplate
        oReportItems = oReport.oReportItems
    End Sub
    ''' <summary>
    ''' Validates the top of the output section, then starts the recursive walk; each failed check
    ''' shows a message box and stops reporting.
    ''' </summary>
    Friend Sub StartPrinting()
        ' The second bar is reset before the walk because every shape record advances it by one.
        With oReport.oProcProject.oLORMEFENApp.oProgress
            .Reset(enmBarNo.SecondBar)
            .SetHeader("Generating ...")
        End With
        Dim xnoOutput As System.Xml.XmlNode
        Dim xnoBaseNode As System.Xml.XmlNode
        ' Only the first "output" child of the root element is used; any later ones are ignored.
        xnoOutput = xdoXMLTemplate.DocumentElement.SelectSingleNode("output")

        If Not xnoOutput Is Nothing Then
            ' SelectSingleNode("rec") returns the first "rec" child, which becomes the root of the
            ' whole walk.
            xnoBaseNode = xnoOutput.SelectSingleNode("rec")
            If Not xnoBaseNode Is Nothing Then
                ' Only the presence of a "source" attribute is checked here; its value is looked
                ' up as a type later in clsProjectNode.
                If Not (TryCast(xnoBaseNode.Attributes.GetNamedItem("source"), System.Xml.XmlAttribute) Is Nothing) Then
                    ' The type list has to exist before SetProgressMaxValue runs, because that
                    ' method iterates it.
                    oProgressShapeTypes = New clsProgressShapeTypes(xnoBaseNode)
                    Call SetProgressMaxValue()
                    ' The constructor runs the entire output walk; the local variable is not used
                    ' afterwards.
                    Dim oProject As New clsOutputItems.clsProjectNode(oReport, xnoBaseNode)
                Else
                    MessageBox.Show("Fehler in den Output-Definitionen" & System.Environment.NewLine & "Der erste Knoten in der Output-Section muss ein ""rec""-Knoten vom Typ ""Project"" sein.", "Error", MessageBoxButtons.OK)
                    oReport.StopReporting()
                End If
            Else
                MessageBox.Show("Fehler in den Output-Definitionen" & System.Environment.NewLine & "Der erste Knoten in der Output-Section muss ein ""rec""-Knoten sein.", "Error", MessageBoxButtons.OK)
                oReport.StopReporting()
            End If
        Else
            MessageBox.Show("Fehler in den Output-Definitionen" & System.Environment.NewLine & "Der Output-Knoten konnte nicht gefunden werden", "Error", MessageBoxButtons.OK)
            oReport.StopReporting()
        End If
    End Sub
    ''' <summary>
    ''' Sets the maximum of the second progress bar to the total number of items of every type in
    ''' oProgressShapeTypes; for example, 12 items of one type and 30 of another give a maximum of
    ''' 42.
    ''' </summary>
    Private Sub SetProgressMaxValue()
        Dim oShapeType As String
        Dim intNumberOfShapes As Integer = 0
        ' Each entry is used as a type name string for CountItemsByType.
        For Each oShapeType In oProgressShapeTypes
            intNumberOfShapes += oReport.oReportItems.CountItemsByType(oShapeType)
        Next
        ' The maximum is set before the walk starts, so the per-record DoProgress calls in
        ' clsShapeRecordNode fit inside it.
        oReport.oProcProject.oLORMEFENApp.oProgress.SetProgress(enmBarNo.SecondBar, intNumberOfShapes, 0, "")
    End Sub
    ''' <summary>
    ''' Base class for every template node; it keeps the node and the report and offers tolerant
    ''' attribute readers that return defaults instead of throwing.
    ''' </summary>
    Friend Class clsOutputItem
        ''' <summary>
        ''' Template node this item reads from; clsLayout replaces it after construction with the
        ''' matching layout definition.
        ''' </summary>
        Friend _xnoNode As System.Xml.XmlNode
        Friend _oReport As clsReport
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode)
            _xnoNode = xnoNode
            _oReport = oReport
        End Sub
        ''' <summary>
        ''' Dispatches each child of this node's "items" list (or "rows" list when "items" is
        ''' absent) to the matching node class, passing the current report item or data row as the
        ''' parent. intNodeCout and intCurrNodeIndex carry the total count and the 1-based position
        ''' of the current record among its siblings; layout, loop and command nodes receive them so
        ''' commands can tell the first record apart from the others.
        ''' </summary>
        Friend Sub ProceedCildNodes(ByRef oParentItem As Object, ByRef intNodeCout As Integer, ByRef intCurrNodeIndex As Integer)
            ' _xnoNode can be Nothing after clsLayout finds no matching layout; in that case
            ' nothing is done.
            If Not _xnoNode Is Nothing Then
                Dim xnoListNode As System.Xml.XmlNode
                ' "items" takes precedence; "rows" is read only when no "items" child exists.
                xnoListNode = _xnoNode.SelectSingleNode("items")
                If xnoListNode Is Nothing Then xnoListNode = _xnoNode.SelectSingleNode("rows")

                If Not xnoListNode Is Nothing Then
                    Dim xnoNode As System.Xml.XmlNode
                    ' Child elements with names that no case below handles, such as comments or
                    ' unknown tags, are skipped silently.
                    For Each xnoNode In xnoListNode.ChildNodes
                        ' The element name is lower-cased here; the nested Select Case on "source"
                        ' is not lower-cased but still matches any casing because of Option
                        ' Compare Text.
                        Select Case xnoNode.Name.ToLower
                            Case "rec"
                                Select Case Me.strRecNodeType(xnoNode)
                                    ' A nested "rec" with source "project" produces no output; the
                                    ' project level is handled only by clsProjectNode.
                                    Case "project"
                                    Case "document"
                                        Dim oDoc As New clsOutputItems.clsDocumentItem(_oReport, xnoNode, oParentItem)
                                    Case "page"
                                        Dim oPage As New clsOutputItems.clsPageItem(_oReport, xnoNode, oParentItem)
                                    ' Any other source value is treated as a shape record type and
                                    ' is resolved by clsShapeRecordNode against the items below
                                    ' the parent.
                                    Case Else
                                        Dim oShapeRecordItem As New clsOutputItems.clsShapeRecordNode(_oReport, xnoNode, oParentItem)
                                End Select

                            ' Thumbnail nodes are handed to clsThumbnail with the current parent
                            ' item.
                            Case "thumbnail"
                                Dim oThumbnail As New clsOutputItems.clsThumbnail(_oReport, xnoNode, oParentItem)

                            ' A layout reference is resolved to a definition under "layouts", and
                            ' that definition's children are processed for the same parent.
                            Case "layout"
                                Dim oLayoutItem As New clsOutputItems.clsLayout(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)

                            ' A loop repeats its own children "count" times for the same parent.
                            Case "loop"
                                Dim oLoop As New clsOutputItems.clsLoop(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)

                            ' A field node with a "type" attribute that matches none of these
                            ' cases is skipped silently.
                            Case "field"
                                ' "field" reads a shape field value, "text" passes literal text to
                                ' the handler, and "grid" iterates the rows of a grid field.
                                Select Case Me.strFieldType(xnoNode).ToLower
                                    Case "field"
                                        Dim oFieldData As New clsOutputItems.clsFieldField(_oReport, xnoNode, oParentItem)

                                    Case "text"
                                        Dim oFieldText As New clsOutputItems.clsFieldText(_oReport, xnoNode, oParentItem)
                                    Case "grid"
                                        Dim oGrid As New clsOutputItems.clsFieldGridField(_oReport, xnoNode, oParentItem)
                                End Select

                            ' Columns are reached under a grid, where the parent is a data row
                            ' rather than a report item.
                            Case "column"
                                Dim oRowColumn As New clsOutputItems.clsRowColumn(_oReport, xnoNode, oParentItem)

                            Case "command"
                                ' A missing "type" attribute gives "" and therefore falls to
                                ' clsUnknown, which passes the raw XML to the handler.
                                Select Case Me.strCommandType(xnoNode).ToLower
                                    Case "newline"
                                        Dim oNewLine As New clsOutputItems.clsFieldCommand.clsNewLine(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "tab"
                                        Dim oTab As New clsOutputItems.clsFieldCommand.clsTab(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "wdformat"
                                        Dim oFormat As New clsOutputItems.clsFieldCommand.clsFormat(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "pagebreak"
                                        Dim oPageBreak As New clsOutputItems.clsFieldCommand.clsPageBreak(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "column"
                                        Dim oGotoColumn As New clsOutputItems.clsFieldCommand.clsGotoColumn(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "row"
                                        Dim oGotoRow As New clsOutputItems.clsFieldCommand.clsGotoRow(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "cell"
                                        Dim oGotoCell As New clsOutputItems.clsFieldCommand.clsGotoCell(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "autofit"
                                        Dim oAutoFit As New clsOutputItems.clsFieldCommand.clsAutoFit(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "rowoffset"
                                        Dim oRowOffset As New clsOutputItems.clsFieldCommand.clsRowOffset(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "columnoffset"
                                        Dim oColumnOffset As New clsOutputItems.clsFieldCommand.clsColumnOffset(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "style"
                                        Dim oStyle As New clsOutputItems.clsFieldCommand.clsStyle(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "groupbegin"
                                        Dim oGroupBegin As New clsOutputItems.clsFieldCommand.clsGroupBegin(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    Case "groupend"
                                        Dim oGroupEnd As New clsOutputItems.clsFieldCommand.clsGroupEnd(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                    ' Unrecognised command types are still handed to the output
                                    ' handler, together with their full XML.
                                    Case Else
                                        Dim oUnknown As New clsOutputItems.clsFieldCommand.clsUnknown(_oReport, xnoNode, oParentItem, intNodeCout, intCurrNodeIndex)
                                End Select
                        End Select
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Returns the "source" attribute of this item's own node, or "" when the node or the
        ''' attribute is missing.
        ''' </summary>
        Friend Function strRecNodeType() As String
            Try
                strRecNodeType = _xnoNode.Attributes.GetNamedItem("source").Value
            Catch ex As Exception
                strRecNodeType = ""
            End Try
        End Function

        ''' <summary>
        ''' Overload that reads the "source" attribute of any given node; ProceedCildNodes uses it
        ''' to classify child "rec" nodes.
        ''' </summary>
        Friend Function strRecNodeType(ByVal xnoOneNode As System.Xml.XmlNode) As String
            Try
                strRecNodeType = xnoOneNode.Attributes.GetNamedItem("source").Value
            Catch ex As Exception
                strRecNodeType = ""
            End Try
        End Function
        ''' <summary>
        ''' Command type of a child node, taken from its "type" attribute; "" when the attribute is
        ''' missing.
        ''' </summary>
        Private ReadOnly Property strCommandType(ByVal xnoOneNode As System.Xml.XmlNode) As String
            Get
                Try
                    strCommandType = xnoOneNode.Attributes.GetNamedItem("type").Value
                Catch ex As Exception
                    strCommandType = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Field type of a child node, also taken from the "type" attribute; "" when the attribute
        ''' is missing.
        ''' </summary>
        Private ReadOnly Property strFieldType(ByVal xnoOneNode As System.Xml.XmlNode) As String
            Get
                Try
                    strFieldType = xnoOneNode.Attributes.GetNamedItem("type").Value
                Catch ex As Exception
                    strFieldType = ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' True only when the "onempty" attribute reads "true"; with Option Compare Text any casing
        ''' matches, and any other value, including a layout name, gives False.
        ''' </summary>
        Friend ReadOnly Property blnPrintOnEmpty() As Boolean
            Get
                Select Case Me.strOnEmpty
                    Case "True", "true"
                        blnPrintOnEmpty = True
                    Case Else
                        blnPrintOnEmpty = False
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Raw "onempty" attribute value, or "" when the attribute is missing; clsLayout uses a
        ''' non-boolean value as the name of a substitute layout.
        ''' </summary>
        Friend ReadOnly Property strOnEmpty() As String
            Get
                Dim oOnEmptyAttr As System.Xml.XmlAttribute
                Try
                    oOnEmptyAttr = _xnoNode.Attributes.GetNamedItem("onempty")
                    If Not oOnEmptyAttr Is Nothing Then
                        strOnEmpty = oOnEmptyAttr.Value
                    Else
                        strOnEmpty = ""
                    End If
                Catch ex As Exception
                    strOnEmpty = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Integer value of the "count" attribute; Option Strict Off converts the string
        ''' implicitly, and a missing or non-numeric value falls back to 1. For example, count="3"
        ''' gives 3.
        ''' </summary>
        Friend ReadOnly Property intCount() As Integer
            Get
                Try
                    intCount = _xnoNode.Attributes.GetNamedItem("count").Value
                Catch ex As Exception
                    intCount = 1
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads the "name" attribute, which field, column and grid nodes use as a field name; ""
        ''' when it is missing.
        ''' </summary>
        Friend ReadOnly Property strFieldNameAttribut() As String
            Get
                Try
                    strFieldNameAttribut = _xnoNode.Attributes.GetNamedItem("name").Value
                Catch ex As Exception
                    strFieldNameAttribut = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Reads the "column" attribute, or "" when it is missing.
        ''' </summary>
        Friend ReadOnly Property strColumnNameAttribut() As String
            Get
                Try
                    strColumnNameAttribut = _xnoNode.Attributes.GetNamedItem("column").Value
                Catch ex As Exception
                    strColumnNameAttribut = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Reads the same "name" attribute as strFieldNameAttribut; "" when it is missing.
        ''' </summary>
        Friend ReadOnly Property strTextAttribut() As String
            Get
                Try
                    strTextAttribut = _xnoNode.Attributes.GetNamedItem("name").Value
                Catch ex As Exception
                    strTextAttribut = ""
                End Try
            End Get
        End Property

        ''' <summary>
        ''' True only when the node carries the named attribute; a missing node also gives False.
        ''' </summary>
        Friend ReadOnly Property blnContainsAttrib(ByVal strAttribName As String) As Boolean
            Get
                Try
                    If Not (TryCast(_xnoNode.Attributes.GetNamedItem(strAttribName), System.Xml.XmlAttribute) Is Nothing) Then
                        blnContainsAttrib = True
                    Else
                        blnContainsAttrib = False
                    End If
                Catch ex As Exception
                    blnContainsAttrib = False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Converts the named attribute to Boolean through Option Strict Off, so a value such as
        ''' "true" gives True; a missing or unconvertible value gives False.
        ''' </summary>
        Friend ReadOnly Property blnAttribValue(ByVal strAttribName As String) As Boolean
            Get
                Try
                    blnAttribValue = _xnoNode.Attributes.GetNamedItem(strAttribName).Value
                Catch ex As Exception
                    blnAttribValue = False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' String value of the named attribute, or "" when it is missing.
        ''' </summary>
        Friend ReadOnly Property strAttribValue(ByVal strAttribName As String) As String
            Get
                Try
                    strAttribValue = _xnoNode.Attributes.GetNamedItem(strAttribName).Value
                Catch ex As Exception
                    strAttribValue = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Integer value of the named attribute; a missing or non-numeric value gives 0.
        ''' </summary>
        Friend ReadOnly Property intAttribValue(ByVal strAttribName As String) As Integer
            Get
                Try
                    intAttribValue = _xnoNode.Attributes.GetNamedItem(strAttribName).Value
                Catch ex As Exception
                    intAttribValue = 0
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Removes each hyphen that is followed by a character whose code is above 96, such as a
        ''' lower-case letter, and keeps all other characters. For example, "Ab-cd" becomes "Abcd",
        ''' while "AB-CD" and "12-3" stay unchanged.
        ''' </summary>
        Friend Function ClearHyphen(Optional ByVal Text As String = "") As String
            Dim intIndex As Integer
            Dim oChar As Char = ""
            Dim oNextChar As Char = ""
            Dim strReturn As String = ""
            ' An empty Text makes the loop run zero times, so "" is returned.
            For intIndex = 0 To Text.Length - 1
                oChar = Text.Substring(intIndex, 1)
                ' At the last character, Substring past the end throws and the next character
                ' becomes Nothing, which has code 0, so a trailing hyphen is kept.
                Try
                    oNextChar = Text.Substring(intIndex + 1, 1)
                Catch ex As Exception
                    oNextChar = Nothing
                End Try

                ' Comparing against "-" matches only the hyphen itself; other dash characters pass
                ' through unchanged.
                If oChar = "-" Then
                    ' Convert.ToInt32 on a Char returns its numeric code, so digits, upper-case
                    ' letters, spaces and punctuation up to code 96 keep the hyphen before them.
                    If Convert.ToInt32(oNextChar) <= 96 Then
                        strReturn = strReturn & oChar
                    End If
                Else
                    strReturn = strReturn & oChar
                End If
            Next
            ClearHyphen = strReturn
        End Function
    End Class
    ''' <summary>
    ''' Root of the walk; it iterates every report item of the type named by the first "rec" node's
    ''' "source" attribute.
    ''' </summary>
    Friend Class clsProjectNode
        Inherits clsOutputItems.clsOutputItem
        ''' <summary>
        ''' The walk starts from the constructor, so the whole output for the project is produced
        ''' before New returns.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode)
            MyBase.New(oReport, xnoNode)
            HandleNode()
        End Sub
        ''' <summary>
        ''' Gives each item of the type a 1-based index and the total count, and processes the rec
        ''' node's children once per item.
        ''' </summary>
        Private Sub HandleNode()
            Dim oTypeItem As clsReportTypeItem
            Dim oReportItem As clsReportItem
            Dim intNumberOfItems As Integer = 0
            Dim intItemCount As Integer = 0
            ' Uses the parameterless strRecNodeType, which reads this node's own "source"
            ' attribute.
            oTypeItem = _oReport.oReportItems.GetTypeItemByString(strRecNodeType)
            If Not oTypeItem Is Nothing Then
                ' The total count is taken before the loop so that every child knows the number of
                ' its siblings.
                intNumberOfItems = oTypeItem.Count
                For Each oReportItem In oTypeItem.Values
                    intItemCount = intItemCount + 1
                    ' The item is passed as the parent, so nested records look up their items
                    ' below it.
                    Call ProceedCildNodes(oReportItem, intNumberOfItems, intItemCount)
                Next
            Else
                ' An unknown project type stops reporting and produces no output.
                MessageBox.Show("Projekt-Item konnte nicht gefunden werden", "Error", MessageBoxButtons.OK)
                _oReport.StopReporting()
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Document-level record: processes its children once for each item of its source type found
    ''' below the parent item.
    ''' </summary>
    Friend Class clsDocumentItem
        Inherits clsOutputItems.clsOutputItem
        ''' <summary>
        ''' oParentItem is the report item of the enclosing record; the items listed here are
        ''' searched relative to it.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oParentItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            Dim intNumberOfItems As Integer = 0
            Dim intItemCount As Integer = 0
            ' No ordering field is passed for documents; "asc" and "below" are passed as fixed
            ' arguments to GetItemsByType.
            Dim aryTypeItem As ArrayList = _oReport.oReportItems.GetItemsByType(strRecNodeType, oParentItem, "", "asc", "below")
            Dim oReportItem As clsReportItem
            Dim i As Integer
            ' An empty result list means the children are never processed for this parent.
            intNumberOfItems = aryTypeItem.Count
            For i = 0 To aryTypeItem.Count - 1
                intItemCount = intItemCount + 1
                oReportItem = aryTypeItem.Item(i)
                Call ProceedCildNodes(oReportItem, intNumberOfItems, intItemCount)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Page-level record: like clsDocumentItem, but it can sort the items by an "orderby" field and
    ''' advances the main progress bar once per page.
    ''' </summary>
    Friend Class clsPageItem
        Inherits clsOutputItems.clsOutputItem
        ''' <summary>
        ''' Each item returned for a page type must hold a clsPage in _oObject, because it is cast
        ''' to clsPage for the progress text.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oParentItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            Dim intNumberOfItems As Integer = 0
            Dim intItemCount As Integer = 0
            ' The ordering field is read from the child "orderby" element's "field" attribute; ""
            ' when it is absent.
            Dim aryTypeItem As ArrayList = oReport.oReportItems.GetItemsByType(strRecNodeType, oParentItem, strOrderBy, "asc", "below")
            Dim oReportItem As clsReportItem
            Dim i As Integer
            intNumberOfItems = aryTypeItem.Count
            For i = 0 To aryTypeItem.Count - 1
                intItemCount = intItemCount + 1
                oReportItem = aryTypeItem.Item(i)
                Dim oPage As clsPage = oReportItem._oObject
                ' The main bar, not the second bar, counts pages, so its range is separate from
                ' the shape total set in SetProgressMaxValue.
                oReport.oProcProject.oLORMEFENApp.oProgress.DoProgress(enmBarNo.MainBar, 1, "Page: " & oPage.vpaVisPage.Name)
                Call ProceedCildNodes(oReportItem, intNumberOfItems, intItemCount)
            Next
        End Sub
        ''' <summary>
        ''' Field name from &lt;orderby field="..."&gt;; a missing element or attribute gives "".
        ''' </summary>
        Private ReadOnly Property strOrderBy() As String
            Get
                Try
                    strOrderBy = _xnoNode.SelectSingleNode("orderby").Attributes.GetNamedItem("field").Value
                Catch ex As Exception
                    strOrderBy = ""
                End Try
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Shape-level record: iterates the items of its source type below the parent, advances the
    ''' second progress bar for each one, and can skip empty placeholder items.
    ''' </summary>
    Friend Class clsShapeRecordNode
        Inherits clsOutputItems.clsOutputItem
        Private _oPage As clsPage
        ''' <summary>
        ''' The second bar is advanced once for every listed item, including skipped empty items,
        ''' which keeps it in step with the maximum counted in SetProgressMaxValue.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oParentItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            Dim intNumberOfItems As Integer = 0
            Dim intItemCount As Integer = 0
            ' The sort field comes from the child "orderby" element, as in clsPageItem.
            Dim aryTypeItem As ArrayList = _oReport.oReportItems.GetItemsByType(strRecNodeType, oParentItem, strOrderBy, "asc", "below")
            Dim oReportItem As clsReportItem
            Dim i As Integer
            intNumberOfItems = aryTypeItem.Count
            For i = 0 To aryTypeItem.Count - 1
                oReportItem = aryTypeItem.Item(i)
                intItemCount = intItemCount + 1
                ' Only shape items carry a clsShape whose name can be shown; other items advance
                ' the bar with a blank text.
                If TypeOf (oReportItem) Is clsReportItem.clsReportShapeItem Then
                    Dim oShape As clsShape = oReportItem._oObject
                    oReport.oProcProject.oLORMEFENApp.oProgress.DoProgress(enmBarNo.SecondBar, 1, "Shape: " & oShape.shaVisShape.Name)
                Else
                    oReport.oProcProject.oLORMEFENApp.oProgress.DoProgress(enmBarNo.SecondBar, 1, " ")
                End If
                ' With <onempty print="false"> an item of type clsReportEmptyItem produces no
                ' output; by default every item, empty or not, is processed.
                If Me.blnPrintRecordOnEmpty Then
                    Me.ProceedCildNodes(oReportItem, intNumberOfItems, intItemCount)
                Else
                    If Not TypeOf (oReportItem) Is clsReportItem.clsReportEmptyItem Then
                        Me.ProceedCildNodes(oReportItem, intNumberOfItems, intItemCount)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Field name from the child "orderby" element's "field" attribute; "" when it is absent.
        ''' </summary>
        Private ReadOnly Property strOrderBy() As String
            Get
                Try
                    strOrderBy = _xnoNode.SelectSingleNode("orderby").Attributes.GetNamedItem("field").Value
                Catch ex As Exception
                    strOrderBy = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Value of &lt;onempty print="..."&gt;, converted to Boolean; a missing element, a missing
        ''' attribute or an unconvertible value gives True.
        ''' </summary>
        Private ReadOnly Property blnPrintRecordOnEmpty() As Boolean
            Get
                Try
                    blnPrintRecordOnEmpty = _xnoNode.SelectSingleNode("onempty").Attributes.GetNamedItem("print").Value
                Catch ex As Exception
                    blnPrintRecordOnEmpty = True
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Value of &lt;onempty pos="..."&gt;, or "above" when the element or the attribute is
        ''' absent.
        ''' </summary>
        Private ReadOnly Property strPositionOfEmpty() As String
            Get
                Try
                    strPositionOfEmpty = _xnoNode.SelectSingleNode("onempty").Attributes.GetNamedItem("pos").Value
                Catch ex As Exception
                    strPositionOfEmpty = "above"
                End Try
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Replaces its own reference node with the named definition under the template's "layouts"
    ''' element, then processes that definition's children for the same parent.
    ''' </summary>
    Friend Class clsLayout
        Inherits clsOutputItems.clsOutputItem
        ''' <summary>
        ''' Parent item that LayoutNode checks, so it must be set before LayoutNode is read.
        ''' </summary>
        Private _oParent As clsReportItem

        ''' <summary>
        ''' The count and index from the enclosing record are passed on unchanged, so commands
        ''' inside the layout see the record's position.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oObject As clsReportItem, ByRef intNodeCount As Integer, ByRef intCurrNodeIndex As Integer)

            MyBase.New(oReport, xnoNode)
            _oParent = oObject
            ' The order matters: _oParent must already be set, and LayoutName still reads the
            ' reference node because _xnoNode is replaced only when this assignment completes.
            _xnoNode = LayoutNode
            ' If no layout matched, _xnoNode is now Nothing and ProceedCildNodes does nothing.
            Call ProceedCildNodes(oObject, intNodeCount, intCurrNodeIndex)
        End Sub
        ''' <summary>
        ''' The "name" attribute of the current node, or "" when it is missing.
        ''' </summary>
        Public ReadOnly Property LayoutName() As String
            Get
                Try
                    LayoutName = (CType(_xnoNode.Attributes.GetNamedItem("name"), System.Xml.XmlAttribute)).Value.ToString
                Catch ex As Exception
                    LayoutName = ""
                End Try

            End Get
        End Property
        ''' <summary>
        ''' Finds the layout to use by comparing the "name" attribute of each child of "layouts"
        ''' with the searched name, case-insensitively; the first match wins.
        ''' </summary>
        Public ReadOnly Property LayoutNode() As System.Xml.XmlNode
            Get
                Dim xnoLayoutList As System.Xml.XmlNode
                Dim xnoLayoutChildNode As System.Xml.XmlNode
                Dim strSearchedLayoutName As String = ""
                ' For an empty parent with onempty="EmptyRow", the layout named "EmptyRow" is
                ' searched; with onempty="true" the normal layout name is used. Without an onempty
                ' attribute the search name is empty.
                If TypeOf _oParent Is clsReportItem.clsReportEmptyItem Then
                    If Me.blnPrintOnEmpty Then
                        strSearchedLayoutName = LayoutName
                    Else
                        strSearchedLayoutName = strOnEmpty
                    End If
                Else
                    strSearchedLayoutName = LayoutName
                End If
                ' Layouts are looked up under the template root, not under the output section, so
                ' one definition can be reused from any place in the output tree.
                xnoLayoutList = _oReport.xdoXMLTemplate.DocumentElement.SelectSingleNode("layouts")
                Try
                    If Not xnoLayoutList Is Nothing Then
                        ' A child without a "name" attribute raises an exception here, which shows
                        ' a message and makes the property return Nothing.
                        For Each xnoLayoutChildNode In xnoLayoutList.ChildNodes
                            If DirectCast(xnoLayoutChildNode.Attributes.GetNamedItem("name"), System.Xml.XmlAttribute).Value = strSearchedLayoutName Then
                                Return xnoLayoutChildNode
                            End If
                        Next
                    Else
                        MessageBox.Show("Gesuchter Knoten konnte nicht gefunden werden: " & LayoutName)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Fehler in der XML Berichtsstruktur")
                    Return Nothing
                End Try
                ' No matching layout name gives Nothing without any message.
                Return Nothing
            End Get
        End Property




    End Class
    ''' <summary>
    ''' Repeats its children "count" times with the same parent, count and index; count="0" produces
    ''' no output, and a missing count gives one pass.
    ''' </summary>
    Friend Class clsLoop
        Inherits clsOutputItems.clsOutputItem
        Private intCurrNode As Integer

        ''' <summary>
        ''' oObject can be a report item or a data row, so it is typed Object.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oObject As Object, ByRef intNodeCount As Integer, ByRef intCurrNodeIndex As Integer)
            MyBase.New(oReport, xnoNode)
            Dim i As Integer
            intCurrNode = intCurrNodeIndex
            ' intCount is read again from the attribute on each loop test, and its value stays the
            ' same between passes.
            For i = 1 To intCount
                Call ProceedCildNodes(oObject, intNodeCount, intCurrNodeIndex)
            Next
        End Sub
    End Class
#Region "Field Items"
    ''' <summary>
    ''' Grid field: processes its children once for each data row of the grid shape field named by
    ''' the "name" attribute, with the row as the parent.
    ''' </summary>
    Friend Class clsFieldGridField
        Inherits clsOutputItems.clsOutputItem
        Friend oRepItem As clsReportItem
        ''' <summary>
        ''' The report item must be set before GetRows runs, because GetRows reads oRepItem.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oReportItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            oRepItem = oReportItem
            Dim oDataRow As clsDataRow
            Dim intNumberOfItems As Integer = 0
            Dim intItemCount As Integer = 0
            ' Nothing here means no editable grid field was found, and no children are processed.
            Dim aryDataRows As ArrayList = Me.GetRows
            Dim i As Integer
            ' Each data row gets a 1-based index and the row total, so commands below can
            ' distinguish the first row.
            If Not aryDataRows Is Nothing Then
                intNumberOfItems = aryDataRows.Count
                For i = 0 To aryDataRows.Count - 1
                    oDataRow = aryDataRows.Item(i)
                    intItemCount = intItemCount + 1
                    Call ProceedCildNodes(oDataRow, intNumberOfItems, intItemCount)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Returns the sorted master rows of the named field when the parent is a shape item and
        ''' the field is one of the two editable grid types; in every other case, or on any
        ''' exception, it returns Nothing.
        ''' </summary>
        Private Function GetRows() As ArrayList
            Try
                ' Only shape items hold a clsShape in _oObject; any other parent gives Nothing.
                If TypeOf oRepItem Is clsReportItem.clsReportShapeItem Then
                    Dim oShape As clsShape = oRepItem._oObject
                    Dim oShapeField As clsShapeField = oShape.colShapeFields.GetShapeField(strFieldNameAttribut)
                    If Not oShapeField Is Nothing Then
                        ' The two grid field types are checked separately because the property is
                        ' reached through each concrete type.
                        If TypeOf oShapeField Is clsShapeFieldEditableGrid Then
                            Return CType(oShapeField, clsShapeFieldEditableGrid).SortedMasterDataRows
                        ElseIf TypeOf oShapeField Is clsShapeFieldSelEditableGrid Then
                            Return CType(oShapeField, clsShapeFieldSelEditableGrid).SortedMasterDataRows
                        End If
                    End If
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class
    ''' <summary>
    ''' One cell of a grid row: the output handler reads its value through strTextValue and can
    ''' write an imported value back through strImportValue.
    ''' </summary>
    Friend Class clsRowColumn
        Inherits clsOutputItems.clsOutputItem
        Friend oRepItem As clsReportItem
        Private _oRowItem As Object
        ''' <summary>
        ''' oRowItem is a data row passed down from clsFieldGridField.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oRowItem As Object)
            MyBase.New(oReport, xnoNode)
            _oRowItem = oRowItem
            ' The handler is called at the end of the constructor, so the row must already be
            ' stored at that point.
            oReport.oOutputApplication.HandleCommands(Me)
        End Sub
        Friend ReadOnly Property strTextValue() As String
            Get
                Return GetFieldValue()
            End Get
        End Property
        ''' <summary>
        ''' Reads the cell named by the "name" attribute from an editable or selection-editable row;
        ''' any other row type, or any exception, gives "".
        ''' </summary>
        Private Function GetFieldValue() As String
            Try
                Dim strFieldName As String = strFieldNameAttribut
                If TypeOf _oRowItem Is clsEditableDataRow Then
                    Return CType(_oRowItem, clsEditableDataRow)(strFieldName).Value
                ElseIf TypeOf _oRowItem Is clsSelEditableDataRow Then
                    Return CType(_oRowItem, clsSelEditableDataRow)(strFieldName).Value
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Function
        ''' <summary>
        ''' Writes an imported value into the cell: editable rows receive it for the report's import
        ''' target language, selection-editable rows receive it as their plain value, and then the
        ''' owning shape stores its XML. Exceptions are swallowed, so the caller gets no error.
        ''' </summary>
        Friend WriteOnly Property strImportValue() As String
            Set(ByVal Value As String)
                Try
                    Dim strFieldName As String = strFieldNameAttribut
                    If TypeOf _oRowItem Is clsEditableDataRow Then
                        ' Only editable rows are written per language; selection-editable rows
                        ' have their single Value replaced.
                        CType(_oRowItem, clsEditableDataRow)(strFieldName).ValueOfLang(_oReport.strImportTargetLanguage) = Value
                    ElseIf TypeOf _oRowItem Is clsSelEditableDataRow Then
                        CType(_oRowItem, clsSelEditableDataRow)(strFieldName).Value = Value
                    End If
                    ' The owning shape is reached from the row through its row collection and
                    ' shape field, so the row has to be a clsDataRow for the shape XML to be
                    ' stored.
                    CType(_oRowItem, clsDataRow).oDataRows.oShapeField.oShape.StoreXML()
                Catch ex As Exception

                End Try
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Shape field output: reads a field from the parent's shape, or from an ancestor item's shape
    ''' when the name is written as "Type.Field", and can write imported values back.
    ''' </summary>
    Friend Class clsFieldField
        Inherits clsOutputItems.clsOutputItem
        Friend oRepItem As clsReportItem
        ''' <summary>
        ''' The field initializer runs after MyBase.New, and clsSource splits the name only when it
        ''' is first read, so _xnoNode is set by then.
        ''' </summary>
        Friend SourceName As New clsFieldField.clsSource(Me)
        ''' <summary>
        ''' The handler runs last, after oRepItem is set, so the handler can read strTextValue.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oReportItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            oRepItem = oReportItem
            ' The handler receives this object and reads or writes its value through the
            ' properties below.
            oReport.oOutputApplication.HandleCommands(Me)
        End Sub

        ''' <summary>
        ''' Returns the shape field value, with hyphens cleaned when clear="true"; a missing field
        ''' or a non-shape parent gives "", and an exception gives "ERROR".
        ''' </summary>
        Friend ReadOnly Property strTextValue() As String
            Get
                Try
                    If TypeOf oRepItem Is clsReportItem.clsReportShapeItem Then
                        'check levels of name
                        If SourceName.Count = 1 Then
                            ' A single-part name such as "Area" is looked up directly on the
                            ' parent item's own shape.
                            Dim oShape As clsShape = oRepItem._oObject
                            Dim oShapeField As clsShapeField
                            oShapeField = oShape.colShapeFields.GetShapeField(strFieldNameAttribut)
                            If Not oShapeField Is Nothing Then
                                If blnAttribValue("clear") Then
                                    Return ClearHyphen(oShapeField.Value)
                                Else
                                    Return oShapeField.Value
                                End If
                            End If
                        Else
                            ' A dotted name such as "Room.Area" climbs to the upper item of type
                            ' "Room" and reads its "Area" field.
                            Dim oReportItem As clsReportItem
                            ' recursive="true" is passed to GetUpperItemByTypeString; a missing
                            ' attribute gives False.
                            Dim blnRecurs As Boolean = blnAttribValue("recursive")
                            oReportItem = oRepItem.GetUpperItemByTypeString(SourceName.strSourceTypeName, blnRecurs)
                            ' A missing ancestor, or one that is not a shape item, gives ""
                            ' instead of an error.
                            If Not oReportItem Is Nothing AndAlso TypeOf oReportItem Is clsReportItem.clsReportShapeItem Then
                                Dim oShape As clsShape = oReportItem._oObject
                                Dim oShapeField As clsShapeField
                                oShapeField = oShape.colShapeFields.GetShapeField(SourceName.strSourceFieldName)
                                If Not oShapeField Is Nothing Then
                                    If blnAttribValue("clear") Then
                                        Return ClearHyphen(oShapeField.Value)
                                    Else
                                        Return oShapeField.Value
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Reached when the parent is not a shape item or the field was not found.
                    Return ""
                Catch ex As Exception
                    ' "ERROR" distinguishes a failed read from an empty field, which returns "".
                    Return "ERROR"
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Writes an imported value for the report's import target language and stores the XML of
        ''' the master field's shape; only single-part names on shape items are written, and
        ''' exceptions are swallowed.
        ''' </summary>
        Friend WriteOnly Property strImportValue() As String
            Set(ByVal Value As String)
                Try
                    If TypeOf oRepItem Is clsReportItem.clsReportShapeItem Then
                        ' Dotted names such as "Room.Area" are not written back.
                        If SourceName.Count = 1 Then
                            Dim oShape As clsShape = oRepItem._oObject
                            Dim oShapeField As clsShapeField
                            oShapeField = oShape.colShapeFields.GetShapeField(strFieldNameAttribut)
                            If Not oShapeField Is Nothing Then
                                oShapeField.ValueOfLang(_oReport.strImportTargetLanguage) = Value
                                ' The XML is stored on the master field's shape, which is reached
                                ' through the field rather than through the parent shape.
                                oShapeField.MasterField.oShape.StoreXML()
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            End Set
        End Property
        ''' <summary>
        ''' Splits the field's "name" attribute on "." and caches the parts, so "Room.Area" gives
        ''' Count 2, type "Room" and field "Area".
        ''' </summary>
        Friend Class clsSource
            Private oFieldField As clsOutputItems.clsFieldField
            ''' <summary>
            ''' Filled on first access to Items; later reads return the cached array.
            ''' </summary>
            Private strSourceNameArray() As String
            Friend Sub New(ByRef OutputItem As clsOutputItems.clsFieldField)
                oFieldField = OutputItem
            End Sub
            ''' <summary>
            ''' Number of name parts; an empty name still splits into one empty part and so gives 1,
            ''' while a failed split gives 0.
            ''' </summary>
            Friend ReadOnly Property Count() As Integer
                Get
                    Try
                        Return Me.Items.Length
                    Catch
                        Return 0
                    End Try

                End Get
            End Property
            ''' <summary>
            ''' Splits lazily so that the node is read only after construction has finished.
            ''' </summary>
            Friend ReadOnly Property Items() As String()
                Get
                    Try
                        If Not Me.strSourceNameArray Is Nothing Then
                            Return strSourceNameArray
                        Else
                            strSourceNameArray = oFieldField.strFieldNameAttribut.Split(".")
                            Return strSourceNameArray
                        End If
                    Catch
                        Return Nothing
                    End Try

                End Get
            End Property
            ''' <summary>
            ''' Type part of a two-part name; any other number of parts gives "".
            ''' </summary>
            Friend ReadOnly Property strSourceTypeName() As String
                Get
                    If Me.Count = 2 Then
                        Return Items(0)
                    Else
                        Return ""
                    End If

                End Get
            End Property
            ''' <summary>
            ''' Field part of a two-part name; otherwise the whole "name" attribute is returned
            ''' unchanged.
            ''' </summary>
            Friend ReadOnly Property strSourceFieldName() As String
                Get
                    If Me.Count = 2 Then
                        Return Items(1)
                    Else
                        Return oFieldField.strFieldNameAttribut
                    End If
                End Get
            End Property
        End Class
    End Class

#End Region

#Region "Command Items"
    ''' <summary>
    ''' Base for command nodes; it stores the record index passed from the enclosing loop so that
    ''' blnPrintParameter can suppress output for the first record. Each subclass only calls the
    ''' handler with itself and, where needed, reads its own "value" attribute.
    ''' </summary>
    Friend MustInherit Class clsFieldCommand
        Inherits clsOutputItems.clsOutputItem
        ''' <summary>
        ''' 1-based position of the enclosing record among its siblings, as passed to the
        ''' constructor.
        ''' </summary>
        Private intCurrNode As Integer = 0
        ''' <summary>
        ''' intNodeCount and oObject are accepted but not stored; only the current index is kept.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oObject As Object, ByRef intNodeCount As Integer, ByRef intCurrNodeIndex As Integer)
            MyBase.New(oReport, xnoNode)
            intCurrNode = intCurrNodeIndex
        End Sub
        ''' <summary>
        ''' With loop="ExceptFirst" this returns False for the first record and True from the second
        ''' onwards; without that attribute it always returns True. For three records, a separator
        ''' command is printed before records 2 and 3 only.
        ''' </summary>
        Friend Function blnPrintParameter() As Boolean
            Try
                ' An index of 0 or 1 counts as the first record.
                If Me.blnExceptFirst Then
                    If intCurrNode > 1 Then Return True Else Return False
                Else
                    Return True
                End If
            Catch
                Return False
            End Try
        End Function
        ''' <summary>
        ''' True only when the "loop" attribute equals "ExceptFirst", compared case-insensitively; a
        ''' missing attribute or any other value gives False.
        ''' </summary>
        Private ReadOnly Property blnExceptFirst() As Boolean
            Get
                Try
                    ' When the value differs, the getter ends without a Return and so yields the
                    ' default False.
                    If _xnoNode.Attributes.GetNamedItem("loop").Value = "ExceptFirst" Then
                        Return True
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Format name taken from the "name" attribute of the command node; "" when it is missing.
        ''' </summary>
        Friend ReadOnly Property strWdFormat() As String
            Get
                Try
                    strWdFormat = _xnoNode.Attributes.GetNamedItem("name").Value
                Catch ex As Exception
                    strWdFormat = ""
                End Try
            End Get
        End Property
        ''' <summary>
        ''' The command subclasses below differ only in their type and in the "value" readers some
        ''' of them add; each one is handed to the output handler as soon as it is built.
        ''' </summary>
        Friend Class clsNewLine
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                ' The handler receives the concrete subclass, so the command type is known from
                ' the object passed.
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsPageBreak
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsTab
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub

        End Class
        Friend Class clsFormat
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub

        End Class
        ''' <summary>
        ''' Fallback for command types that ProceedCildNodes does not recognise, including commands
        ''' without a "type" attribute.
        ''' </summary>
        Friend Class clsUnknown
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
            ''' <summary>
            ''' Full XML of the command node, so the handler can see every attribute of the
            ''' unrecognised command.
            ''' </summary>
            Friend ReadOnly Property strUnknownValue() As String
                Get
                    Return _xnoNode.OuterXml
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Column-jump command; its target comes from the "value" attribute.
        ''' </summary>
        Friend Class clsGotoColumn
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
            ''' <summary>
            ''' Column given in "value", or "A" when the attribute is missing.
            ''' </summary>
            Friend ReadOnly Property strColumn() As String
                Get
                    Try
                        strColumn = _xnoNode.Attributes.GetNamedItem("value").Value
                    Catch ex As Exception
                        strColumn = "A"
                    End Try
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Row-jump command; its target comes from the "value" attribute.
        ''' </summary>
        Friend Class clsGotoRow
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
            ''' <summary>
            ''' Row number from "value"; a missing or non-numeric value gives 0.
            ''' </summary>
            Friend ReadOnly Property intRow() As Integer
                Get
                    Try
                        intRow = _xnoNode.Attributes.GetNamedItem("value").Value
                    Catch ex As Exception
                        intRow = 0
                    End Try

                End Get
            End Property
        End Class
        ''' <summary>
        ''' Cell-jump command; its target comes from the "value" attribute.
        ''' </summary>
        Friend Class clsGotoCell
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
            ''' <summary>
            ''' Cell reference from "value", or "A1" when the attribute is missing.
            ''' </summary>
            Friend ReadOnly Property strCell() As String
                Get
                    Try
                        strCell = _xnoNode.Attributes.GetNamedItem("value").Value
                    Catch ex As Exception
                        strCell = "A1"
                    End Try
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Command with no parameters of its own beyond the common command attributes; the handler
        ''' receives it unchanged.
        ''' </summary>
        Friend Class clsAutoFit
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsRowOffset
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsColumnOffset
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsStyle
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsGroupBegin
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class
        Friend Class clsGroupEnd
            Inherits clsOutputItems.clsFieldCommand
            Friend Sub New(ByRef oReport As clsReport, _
                ByRef xnoNode As System.Xml.XmlNode, _
                ByRef oObject As Object, _
                ByRef intNodeCount As Integer, _
                ByRef intCurrNodeIndex As Integer)
                MyBase.New(oReport, xnoNode, oObject, intNodeCount, intCurrNodeIndex)
                oReport.oOutputApplication.HandleCommands(Me)
            End Sub
        End Class

    End Class
#End Region

#Region "Text Items"
    ''' <summary>
    ''' Literal text node; the handler receives it directly and can read its "name" attribute
    ''' through the base properties.
    ''' </summary>
    Friend Class clsFieldText
        Inherits clsOutputItems.clsOutputItem
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oObject As Object)
            MyBase.New(oReport, xnoNode)
            oReport.oOutputApplication.HandleCommands(Me)
        End Sub

    End Class
    ''' <summary>
    ''' Format node handed straight to the output handler.
    ''' </summary>
    Friend Class clsFieldFormat
        Inherits clsOutputItems.clsOutputItem
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oObject As Object)
            MyBase.New(oReport, xnoNode)

            oReport.oOutputApplication.HandleCommands(Me)
        End Sub
        ''' <summary>
        ''' Unlike the command variant, this reads the format name from a child element, &lt;name
        ''' value="..."&gt;, and returns "" when that element or attribute is missing.
        ''' </summary>
        Private ReadOnly Property strWdFormat() As String
            Get
                Try
                    strWdFormat = _xnoNode.SelectSingleNode("name").Attributes.GetNamedItem("value").Value
                Catch ex As Exception
                    strWdFormat = ""
                End Try
            End Get
        End Property
    End Class
#End Region

#Region "Thumbnail"
    Partial Friend Class clsThumbnail
        Inherits clsOutputItems.clsOutputItem
        Private _oReportItem As clsReportItem
        ''' <summary>
        ''' Exports a shape picture to a fixed file "Thumb.gif" in the temp folder and returns that
        ''' path; every call writes to the same file, and any failure returns "".
        ''' </summary>
        Friend Function strPicturePath() As String
            Try
                ' GetTempPath already ends with a directory separator, so the file name is simply
                ' appended to it.
                Dim strPicName As String = System.IO.Path.GetTempPath().ToString & "Thumb.gif"
                ' An empty "source" exports the parent item's own shape; otherwise the nearest
                ' upper item of that type is used, searched recursively.
                Dim strSource As String = strAttribValue("source")
                'Get Shape
                If strSource = "" Then  'Export the items shape
                    ' The parent item's _oObject must be a clsShape here, or the cast throws and
                    ' the method returns "".
                    Dim oShape As clsShape = (CType(_oReportItem._oObject, clsShape))
                    Call oShape.shaVisShape.Export(strPicName)
                Else 'geht auch über objektsource 
                    ' A missing ancestor raises an exception here, which makes the method return
                    ' "".
                    Dim oShape As clsShape = CType(_oReportItem.GetUpperItemByTypeString(strSource, True)._oObject, clsShape)
                    Call oShape.shaVisShape.Export(strPicName)
                End If
                Return strPicName
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Height from the "height" attribute, converted to Short; missing or unconvertible values
        ''' give 0, and the same rule applies to width, left and top below.
        ''' </summary>
        Friend ReadOnly Property sotHeight() As Short
            Get
                Try
                    sotHeight = _xnoNode.Attributes.GetNamedItem("height").Value
                Catch
                    sotHeight = 0
                End Try
            End Get
        End Property
        Friend ReadOnly Property sotWidth() As Short
            Get
                Try
                    sotWidth = _xnoNode.Attributes.GetNamedItem("width").Value
                Catch
                    sotWidth = 0
                End Try
            End Get
        End Property
        Friend ReadOnly Property sotLeft() As Short
            Get
                Try
                    sotLeft = _xnoNode.Attributes.GetNamedItem("left").Value
                Catch
                    sotLeft = 0
                End Try
            End Get
        End Property
        Friend ReadOnly Property sotTop() As Short
            Get
                Try
                    sotTop = _xnoNode.Attributes.GetNamedItem("top").Value
                Catch
                    sotTop = 0
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Percentage from the "scale" attribute turned into a factor, for example scale="75" gives
        ''' 0.75; a missing or non-numeric value gives 0.
        ''' </summary>
        Friend ReadOnly Property sngScale() As Single
            Get
                Try
                    ' CInt rounds a fractional value before the division, so scale="75.6" gives
                    ' 0.76.
                    sngScale = CInt(_xnoNode.Attributes.GetNamedItem("scale").Value) / 100
                Catch
                    sngScale = 0
                End Try
            End Get
        End Property
    End Class
#End Region
End Class
