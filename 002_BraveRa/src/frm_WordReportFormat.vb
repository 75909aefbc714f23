''' <summary>
''' Fills two tree views for choosing report fields. In the first tree, each shape type of the
''' active project with no entries in colRelationsTo becomes a top-level node. AddChilds then
''' recursively adds a royal-blue node for every type in colRelationsFrom, descending through each
''' of them in turn. The top-level type's own fields are added afterwards as small italic nodes, so
''' they follow its child types and are not added for the nested types. The second tree holds fixed
''' group nodes with fixed entries for extra fields, user attributes and commands.
''' </summary>
Public Class frm_WordReportFormat

    Dim oLORMEFENApp As clsApplication

    Friend Sub New(ByRef vApp As clsApplication)
        MyBase.new()
        InitializeComponent()
        oLORMEFENApp = vApp
    End Sub

    Private Sub frm_Wordreport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oneShapeType As clsShapeType
        Dim oneField As clsShapeTypeField

        ' Erste Ansicht
        Dim oneNode As TreeNode
        For Each oneShapeType In oLORMEFENApp.oActiveProject.oAppSettings.colLORMEFENShapeTypes.Values
            If oneShapeType.colRelationsTo.Count = 0 Then
                oneNode = TreeView1.Nodes.Add(GetShapeCaption(oneShapeType.strName))
                Call AddChilds(oneNode, oneShapeType)
                For Each oneField In oneShapeType.colFields.Values
                    oneNode.Nodes.Add(oneField.strXMLFieldName).NodeFont = New System.Drawing.Font("Microsoft Sans Serif", 7, FontStyle.Italic)
                Next
            End If
        Next

        ' Zweite Ansicht
        oneNode = TreeView2.Nodes.Add("Zusatzfelder")
        oneNode.Nodes.Add("Caption")

        oneNode = TreeView2.Nodes.Add("User Attribute")
        oneNode.Nodes.Add("Username")

        oneNode = TreeView2.Nodes.Add("Befehle")
        oneNode.Nodes.Add("Seitenumbruch")
        oneNode.Nodes.Add("Zeilenbruch")
        oneNode.Nodes.Add("Tabulator")


    End Sub

    Private Sub AddChilds(ByRef oneNode As TreeNode, ByRef Shapetype As clsShapeType)
        Dim oneShapeType As clsShapeType
        Dim newNode As TreeNode

        If Shapetype.colRelationsFrom.Count > 0 Then
            For Each oneShapeType In Shapetype.colRelationsFrom
                newNode = oneNode.Nodes.Add(GetShapeCaption(oneShapeType.strName))
                newNode.ForeColor = Color.RoyalBlue
                Call AddChilds(newNode, oneShapeType)
            Next
        End If

    End Sub
End Class
