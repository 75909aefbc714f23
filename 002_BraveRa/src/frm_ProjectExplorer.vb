' Lists the project's connected documents in a grid where the user can activate or open them, and
' binds project metadata fields to elements of the project settings XML. The grid is rebuilt from
' the project's connected-document collection whenever the project raises its document activated,
' added or removed events. A custom button column paints an icon chosen by the code stored in each
' row's first cell. clsMetadataFields creates one clsMetadataField per field definition in the
' application settings. Each field finds or creates its own element under a metadata section of
' the project XML, and the section is also found or created on first use. Option Compare Text
' makes the = and Select Case string comparisons in this file case-insensitive.
Option Compare Text
Imports System.Windows.Forms.VisualStyles

Public Class frm_ProjectExplorer

#Region "DataGridView Columns Classes"

    ''' <summary>
    ''' Uses the image button cell as template; the fixed width of 22 fits the 16x16 icon plus its
    ''' 2-pixel offset.
    ''' </summary>
    Public Class DataGridViewImageButtonColumn
        Inherits DataGridViewButtonColumn
        Public Sub New()
            MyBase.New()
            Dim cell As New DataGridViewImageButtonCell()
            Me.CellTemplate = cell
            Me.Width = 22
            Me.Resizable = DataGridViewTriState.[False]
        End Sub
    End Class

    Public Class DataGridViewImageButtonCell
        Inherits DataGridViewButtonCell
        ''' <summary>
        ''' Pixels from the inner top-left corner of the cell to the icon, applied to both X and Y.
        ''' </summary>
        Private _buttonImageOffset As Integer = 2

        ''' <summary>
        ''' Lets the base class paint first, then draws a button with the icon over the cell bounds
        ''' adjusted by the border widths. For example, with a right and bottom border of 1 each, a
        ''' cell at (0,0,22,22) gives a button at (0,0,21,21) and an icon at (2,2,16,16).
        ''' </summary>
        Protected Overrides Sub Paint(graphics As System.Drawing.Graphics, clipBounds As System.Drawing.Rectangle, cellBounds As System.Drawing.Rectangle, _
         rowIndex As Integer, elementState As DataGridViewElementStates, value As Object, formattedValue As Object, _
         errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, _
                errorText, cellStyle, advancedBorderStyle, paintParts)
            ' Any error while measuring or drawing skips that statement, so painting never throws
            ' out of the grid.
            On Error Resume Next
            Dim borderWidthValues As Rectangle = Me.BorderWidths(advancedBorderStyle)
            Dim offsetCellBounds As Rectangle = cellBounds
            offsetCellBounds.X += borderWidthValues.X
            offsetCellBounds.Y += borderWidthValues.Y
            offsetCellBounds.Height -= borderWidthValues.Height
            offsetCellBounds.Width -= borderWidthValues.Width

            Dim offsetImageBounds As New Rectangle(offsetCellBounds.X + _buttonImageOffset, offsetCellBounds.Y + _buttonImageOffset, 16, 16)
            ButtonRenderer.DrawButton(graphics, offsetCellBounds, ButtonImage, offsetImageBounds, False, PushButtonState.Default)
        End Sub

        Public ReadOnly Property ButtonImage() As Image
            Get
                ' The codes are the ones Refresh_GridRows writes: "1" for the master document, "2"
                ' for an opened one, and every other value gets the plain file icon.
                Select Case CStr(Value)
                    Case "1"
                        Return My.Resources.folder_yel
                    Case "2"
                        Return My.Resources.file_edit
                    Case Else
                        Return My.Resources.file_gr
                End Select
            End Get
        End Property
    End Class

#End Region


    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below receive the project's document events.
    ''' </summary>
    Dim WithEvents oProject As clsProject
    Dim oLORMEFENApp As clsApplication

    Friend Sub New(ByVal Doc As clsDocument)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        oDoc = Doc
        oLORMEFENApp = oDoc.oLORMEFENApp
        ' The fields are assigned before Initialize runs, so the base initialization already sees
        ' the document, application and project.
        oProject = oDoc.oProject
        Initialize()
    End Sub

    Friend Overrides Sub Initialize()
        MyBase.Initialize()

    End Sub

    Friend Overrides Sub Localize()
        LocalizeForm(Me)
    End Sub

    ''' <summary>
    ''' The columns must stay in this order, because Refresh_GridRows writes the type code to index
    ''' 0 and the file name to index 1. The name column fills whatever width the icon column leaves.
    ''' </summary>
    Private Sub InitDataGridView()
        On Error Resume Next
        Dim oImageColumn As New DataGridViewImageButtonColumn
        Dim oFilenameColumn As New DataGridViewTextBoxColumn
        Dim oTypeColumn As New DataGridViewTextBoxColumn

        With oFilenameColumn
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

        With oImageColumn
            .Name = "Open"
            .HeaderText = ""
        End With

        With oFilenameColumn
            .Name = "Text"
            .Width = 175
        End With

        With oTypeColumn
            .Name = "Type"
            .Visible = False
        End With

        DataGridView1.Columns.Add(oImageColumn)
        DataGridView1.Columns.Add(oFilenameColumn)
        DataGridView1.Columns.Add(oTypeColumn)

        With DataGridView1
            .RowHeadersVisible = False
        End With
    End Sub

    Private Sub FormLevelKeyHandle(o As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every row from scratch. The checks run in priority order, so a master document that
    ''' is also opened still gets "1". Rows that are neither master nor opened are greyed out, and
    ''' the active document's name is shown in bold.
    ''' </summary>
    Friend Sub Refresh_GridRows()
        DataGridView1.Rows.Clear()

        Dim strType = ""

        For Each OCDoc As clsConnectedDocument In oDoc.oProject.colConnectedDocuments.Values
            strType = ""
            ' The new row is addressed as RowCount - 1, which only holds because sorting is
            ' deferred until after the loop.
            DataGridView1.Rows.Add()
            If OCDoc.blnIsMasterDoc Then
                strType = "1"
            ElseIf OCDoc.blnIsOpened Then
                strType = "2"
            Else
                strType = "3"
            End If

            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(0).Value = strType
            DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1).Value = OCDoc.oFile.Name

            Select Case strType
                ' Master and opened rows keep the grid's default colours.
                Case "1", "2"

                Case Else
                    With DataGridView1.Rows(DataGridView1.RowCount - 1)
                        .DefaultCellStyle.BackColor = Color.LightGray
                        .DefaultCellStyle.ForeColor = Color.DarkGray
                    End With
            End Select

            If OCDoc.blnIsActive Then DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(1).Style.Font = New Font("Arial", 9, FontStyle.Bold)

        Next

        ' The codes are compared as strings, so "1" sorts before "2" and "3": the master comes
        ' first, then opened documents, then the rest.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Any change to the project's documents triggers a full rebuild instead of an update of a
    ''' single row.
    ''' </summary>
    Private Sub oProject_event_DocumentActivated(ByRef Doc As clsDocument) Handles oProject.event_DocumentActivated
        Refresh_GridRows()
    End Sub

    Private Sub DataGridView1_Click(sender As Object, e As EventArgs) Handles DataGridView1.Click
        Dim oGridView = DirectCast(sender, DataGridView)
        On Error Resume Next
        ' If there is no current row or its name cell is empty, the error skips this line and oDoc
        ' stays Nothing, so nothing is activated.
        Dim oDoc = oProject.colDocuments.GetDocumentByName(oGridView.CurrentRow.Cells(1).Value.ToString)
        If oDoc IsNot Nothing Then
            oDoc.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Activates an already loaded document with the row's name. Otherwise it falls back to the
    ''' connected-document entry of that name and opens it.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Dim oGridView = DirectCast(sender, DataGridView)
        On Error Resume Next
        Dim oDoc = oProject.colDocuments.GetDocumentByName(oGridView.CurrentRow.Cells(1).Value.ToString)
        If oDoc IsNot Nothing Then
            oDoc.Activate()
        Else
            Dim ocDocs = oProject.colConnectedDocuments.GetEnumerator
            Dim ConDoc = oProject.colConnectedDocuments.GetDocumentByName(oGridView.CurrentRow.Cells(1).Value.ToString)
            If ConDoc IsNot Nothing Then
                ConDoc.Open()
            End If
        End If
    End Sub

    Private Sub oProject_event_DocumentRemoved() Handles oProject.event_DocumentRemoved
        Refresh_GridRows()
    End Sub

    Private Sub oProject_event_DocumentAdded(ByRef Doc As clsDocument) Handles oProject.event_DocumentAdded
        Refresh_GridRows()
    End Sub

    Private Sub frm_ProjectExplorer_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Assigning Nothing to a WithEvents variable detaches its Handles handlers, so a disposed
        ' form no longer reacts to project events.
        oProject = Nothing
    End Sub

End Class

''' <summary>
''' Pairs one field definition with its XML element, reached through the owning collection.
''' </summary>
Class clsMetadataField

    Dim oFieldCollection As clsMetadataFields
    Friend oMetadataFieldDef As clsMetadataFieldDef

    Sub New(ByRef FieldCollection As clsMetadataFields, ByRef MetadataFieldDef As clsMetadataFieldDef)
        oFieldCollection = FieldCollection
        oMetadataFieldDef = MetadataFieldDef
    End Sub

    ''' <summary>
    ''' Reading the text also creates the element if it is missing, so even a read can change the
    ''' project XML.
    ''' </summary>
    Friend Property Text As String
        Get
            Return xnoNode.InnerText
        End Get
        Set(value As String)
            xnoNode.InnerText = value
        End Set
    End Property

    Dim _xnoMetadataNode As Xml.XmlNode
    ''' <summary>
    ''' The node is looked up or created once and then reused for every later Text access.
    ''' </summary>
    Friend ReadOnly Property xnoNode As Xml.XmlNode
        Get
            If _xnoMetadataNode IsNot Nothing Then
                Return _xnoMetadataNode
            Else
                _xnoMetadataNode = GetMetadataNode()
                Return _xnoMetadataNode
            End If
        End Get
    End Property

    ''' <summary>
    ''' The element is named after the definition's strName and is searched only among the direct
    ''' children of the metadata section. A missing element is created empty, without a namespace,
    ''' and appended there.
    ''' </summary>
    Private Function GetMetadataNode() As Xml.XmlNode
        Dim strNodeName = oMetadataFieldDef.strName
        Dim xnoMetadataNode As Xml.XmlNode
        Dim oDoc = oFieldCollection.oProjectSettings.xmlProjectDoc

        xnoMetadataNode = Me.oFieldCollection.xnoMetadataSectionNode.SelectSingleNode(strNodeName)
        If xnoMetadataNode IsNot Nothing Then
            Return xnoMetadataNode
        Else
            xnoMetadataNode = oDoc.CreateNode(Xml.XmlNodeType.Element, strNodeName, "")
            Me.oFieldCollection.xnoMetadataSectionNode.AppendChild(xnoMetadataNode)
            Return xnoMetadataNode
        End If

    End Function

End Class

''' <summary>
''' A Hashtable keyed by definition name and filled once in the constructor. Key lookups use the
''' default case-sensitive comparison, and Hashtable.Add throws if two definitions share a name.
''' </summary>
Class clsMetadataFields
    Inherits Hashtable

    Friend oProjectSettings As clsProjectProperties

    Sub New(ByRef ProjectSettings As clsProjectProperties)
        oProjectSettings = ProjectSettings
        AddMetadataFields()
    End Sub

    Private Sub AddMetadataFields()
        Dim oMFieldDefs As clsMetadataFieldDefs
        Dim oMFieldDef As clsMetadataFieldDef
        Dim oMField As clsMetadataField

        oMFieldDefs = oProjectSettings.oProject.oAppSettings.oProjectMetadatadefs

        For Each oMFieldDef In oMFieldDefs.Values
            oMField = New clsMetadataField(Me, oMFieldDef)
            Me.Add(oMFieldDef.strName, oMField)
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for names that have no definition.
    ''' </summary>
    Friend Function GetMetaField(strFieldName As String) As clsMetadataField
        If Me.Contains(strFieldName) Then
            Return CType(Me.Item(strFieldName), clsMetadataField)
        Else
            Return Nothing
        End If
    End Function

    Dim _xnoMetadataSectionNode As Xml.XmlNode
    ''' <summary>
    ''' The section node is resolved once and cached for all fields of this collection.
    ''' </summary>
    Friend ReadOnly Property xnoMetadataSectionNode As Xml.XmlNode
        Get
            If _xnoMetadataSectionNode IsNot Nothing Then
                Return _xnoMetadataSectionNode
            Else
                _xnoMetadataSectionNode = GetMetadataSectionNode()
                MessageBox.Show("Metadata_Sektion:  " & Environment.NewLine & _xnoMetadataSectionNode.OuterXml)
                Return _xnoMetadataSectionNode
            End If

        End Get
    End Property

    Private Function GetMetadataSectionNode() As Xml.XmlNode
        Dim strNodeName = "metadata"

        Dim xnoMetadataSectionNode As Xml.XmlNode = Nothing
        ' Any exception during the lookup is treated the same as a missing section.
        Try
            xnoMetadataSectionNode = oProjectSettings.xmlProjectDoc.DocumentElement.SelectSingleNode(strNodeName)
        Catch ex As Exception

        End Try

        If xnoMetadataSectionNode IsNot Nothing Then
            Return xnoMetadataSectionNode
        Else
            ' Creates the "metadata" element as a direct child of the document's root element.
            xnoMetadataSectionNode = oProjectSettings.xmlProjectDoc.CreateNode(Xml.XmlNodeType.Element, strNodeName, "")
            oProjectSettings.xmlProjectDoc.DocumentElement.AppendChild(xnoMetadataSectionNode)
            Return xnoMetadataSectionNode
        End If

    End Function

End Class
