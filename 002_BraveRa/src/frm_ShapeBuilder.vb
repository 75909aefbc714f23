' Lists the shape types from the active project's settings and turns the currently selected Visio
' shapes into shapes of the chosen type. The constructor stores the document and its application
' object and then runs Initialize. Initialize fills the list box and a parallel array of type
' names, so a list index maps to a type name. The process button runs ProceedCreation, and only
' when that returns True is the active document's selection-changed handler called on its own
' window.
Imports Visio = Microsoft.Office.Interop.Visio

Public Class frm_ShapeBuilder : Inherits BraveRa.frm_Vfrm_Master

    ' Description
    ' This class defines a form that can be used  to generate new shapes.

#Region "property declarations"
    Private oLORMEFENApp As clsApplication
    Private strShapetypes() As String
#End Region

    Friend Sub New(ByVal Doc As clsDocument)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        oDoc = Doc
        ' This must be set before Initialize, because loadShapeTypes reads oLORMEFENApp.
        oLORMEFENApp = oDoc.oLORMEFENApp

        Call Initialize()
    End Sub

    Friend Overrides Sub Initialize()
        MyBase.Initialize()
        Call loadShapeTypes()
    End Sub

    Private Sub loadShapeTypes()

        Dim oShapetype As clsShapeType
        Dim Index As Integer = 0

        ' Without an active project the list and the array stay empty, so ProceedCreation later
        ' returns False at its first check.
        If oLORMEFENApp.oActiveProject IsNot Nothing Then

            For Each oShapetype In oLORMEFENApp.oActiveProject.oAppSettings.colLORMEFENShapeTypes.Values

                Me.lstShapetypes.Items.Add(GetShapeCaption(oShapetype.strName))

                ' The array grows by one each pass, so strShapetypes(i) holds the raw name behind
                ' list item i while the list shows its caption; three types give indices 0 to 2.
                ReDim Preserve strShapetypes(Index)
                strShapetypes(Index) = oShapetype.strName

                ' Selecting each new item leaves the last loaded type selected once the loop ends.
                Me.lstShapetypes.SelectedIndex = Index

                Index += 1

            Next

        End If

    End Sub

    Friend Overrides Sub Localize()
        LocalizeForm(Me)
    End Sub

    Private Sub btCancel_Click(ByVal sender As Object,
                               ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As Object,
                           ByVal e As EventArgs) Handles btnProzess.Click

        If ProceedCreation() Then

            Try
                ' The handler re-evaluates the selection after the shapes have been converted.
                oLORMEFENApp.oActiveProject.oActiveDocument.oVisioWin_SelectionChanged(oLORMEFENApp.oActiveProject.oActiveDocument.oVisioWin)
            Catch ex As Exception
            End Try


        End If

    End Sub

    Private Function ProceedCreation() As Boolean

        Dim oshape As Visio.Shape
        Dim blnLORMEFENShapeSelected As Boolean = False

        If Me.lstShapetypes.SelectedIndices.Count = 0 Then
            Return False
        End If

        If oLORMEFENApp.oActiveProject.oActiveDocument.oVisioWin.Selection.Count <> 0 Then

            For Each oshape In oLORMEFENApp.oActiveProject.oActiveDocument.oVisioWin.Selection

                ' Shapes that are already marked are left unchanged and only set the flag. Every
                ' other shape has its unused rows removed, gets the selected type and is added to
                ' the active page's shape collection.
                If GetShapeProperties(oshape).blnIsLORMEFENShape Then
                    blnLORMEFENShapeSelected = True
                Else

                    Call DeleteUnusedRows(oshape)
                    Call MakeLORMEFENShape(oshape, strShapetypes(Me.lstShapetypes.SelectedIndex))
                    oLORMEFENApp.oActiveProject.oActiveDocument.oActivePage.colShapes.AddNewShape(oshape)

                End If

            Next

            ' The warning appears once, however many shapes were skipped, and the function still
            ' returns True.
            If blnLORMEFENShapeSelected = True Then
                MessageBox.Show(GetText(31),
                        "",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)
            End If

            Return True
        Else
            ' An empty selection shows a warning and returns False, so the caller skips the
            ' refresh.
            MessageBox.Show(GetText(10),
                    "",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
            Return False
        End If

    End Function

    Private Sub FormLevelKeyHandle(o As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub


    Private Sub frm_ShapeBuilder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
