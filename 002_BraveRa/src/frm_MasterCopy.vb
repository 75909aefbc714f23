' Lets the user pick a source and a target project, and a master page in each, then copies the
' "Prop.data1" formula from every "FCT" shape on the source page to each "FCT" shape on the target
' page whose "Name" field has the same value. The constructor stores the application object, and
' Load reads its project list to fill both project boxes. Selecting a project fills that side's
' page box with master page IDs, and selecting a page shows its name. The Sel* properties look the
' objects up again from the current box selections each time they are read. Option Compare Text
' makes every = and <> string comparison in this file ignore case, including the user name check
' and the shape type and Name matches.
Option Compare Text

Public Class frm_MasterCopy
    ''' <summary>
    ''' Source of every project list and lookup on this form; it must be assigned before Load runs.
    ''' </summary>
    Friend oLORMEFENApp As clsApplication
    Private Sub frm_MasterCopy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failure here, such as an empty or missing project collection, skips the step, so the
        ' form can open with empty boxes.
        On Error Resume Next
        cmbSourceProj.Items.Clear()
        cmbTargetProj.Items.Clear()
        lblSourcePage.Text = ""
        lblSourceProj.Text = ""
        lblTargetPage.Text = ""
        lblTargetProj.Text = ""
        Dim strSection As String
        Dim enuSection As Collections.IEnumerator
        ' Each key is both the text shown in the boxes and the key later passed to GetProject.
        enuSection = oLORMEFENApp.colProjects.Keys.GetEnumerator
        While enuSection.MoveNext
            strSection = enuSection.Current
            cmbSourceProj.Items.Add(strSection)
            ' Only the first assignment changes the index, so the SelectedIndexChanged handler
            ' fills the page list once, for the first project.
            cmbSourceProj.SelectedIndex = 0
            cmbTargetProj.Items.Add(strSection)
            cmbTargetProj.SelectedIndex = 0
        End While
        ' The enumerator is disposed only if it supports IDisposable.
        If TypeOf enuSection Is IDisposable Then
            TryCast(enuSection, IDisposable).Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when no project is selected or when GetProject finds none for the selected
    ''' key.
    ''' </summary>
    Private ReadOnly Property SelSourceProj() As clsProject
        Get
            If cmbSourceProj.SelectedItem Is Nothing Then Return Nothing
            Dim oProj As clsProject = oLORMEFENApp.colProjects.GetProject(cmbSourceProj.SelectedItem.ToString)
            If oProj IsNot Nothing Then
                Return oProj
            Else
                Return Nothing
            End If
        End Get
    End Property
    Private ReadOnly Property SelTargetProj() As clsProject
        Get
            If cmbTargetProj.SelectedItem Is Nothing Then Return Nothing
            Dim oProj As clsProject = oLORMEFENApp.colProjects.GetProject(cmbTargetProj.SelectedItem.ToString)
            If oProj IsNot Nothing Then
                Return oProj
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' If the lookup throws, execution resumes on the next line with oPage still Nothing, so the
    ''' property returns Nothing.
    ''' </summary>
    Private ReadOnly Property SelSourcePage() As clsPage
        Get
            On Error Resume Next
            If SelSourceProj IsNot Nothing Then
                Dim oPage As clsPage = SelSourceProj.oActiveDocument.colPages.GetPage(CInt(cmbSourcePage.SelectedItem))
                If oPage IsNot Nothing Then
                    Return oPage
                End If
            End If
            Return Nothing
        End Get
    End Property
    Private ReadOnly Property SelTargetPage() As clsPage
        Get
            On Error Resume Next
            If SelTargetProj IsNot Nothing Then
                Dim oPage As clsPage = SelTargetProj.oActiveDocument.colPages.GetPage(CInt(cmbTargetPage.SelectedItem))
                If oPage IsNot Nothing Then
                    Return oPage
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' oLORMEFENApp must be set here, because Load reads its project list.
    ''' </summary>
    Public Sub New(ByVal oAppl As clsApplication)
        InitializeComponent()
        ' Assigned before the form loads, so Load can read colProjects.
        oLORMEFENApp = oAppl

    End Sub

    ''' <summary>
    ''' Closes the form without copying anything.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub cmbSourceProj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSourceProj.SelectedIndexChanged
        Dim oProj As clsProject = oLORMEFENApp.colProjects.GetProject(cmbSourceProj.SelectedItem.ToString)
        If oProj IsNot Nothing Then
            lblSourceProj.Text = oProj.oActiveDocument.oVisioDoc.Name
            ' Refilling the page list selects its first entry, which in turn updates the source
            ' page label.
            FillSourcePages(oProj)
        Else
            lblSourceProj.Text = "kein Projekt ausgewählt / vorhanden"
        End If
    End Sub

    Private Sub cmbTargetProj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTargetProj.SelectedIndexChanged
        Dim oProj As clsProject = oLORMEFENApp.colProjects.GetProject(cmbTargetProj.SelectedItem.ToString)
        If oProj IsNot Nothing Then
            lblTargetProj.Text = oProj.oActiveDocument.oVisioDoc.Name
            FillTargetPages(oProj)
        Else
            lblTargetProj.Text = "kein Projekt ausgewählt / vorhanden"
        End If

    End Sub
    ''' <summary>
    ''' Only master pages are listed, by intPageId. SelTargetPage later turns that value back into a
    ''' page with CInt and GetPage.
    ''' </summary>
    Private Sub FillTargetPages(ByVal oProj As clsProject)
        On Error Resume Next
        Dim oPage As clsPage
        cmbTargetPage.Items.Clear()
        Dim enuPage As Collections.IEnumerator = oProj.oActiveDocument.colPages.Values.GetEnumerator
        While enuPage.MoveNext
            oPage = enuPage.Current
            'Wenn es eine MasterSeite ist ,dann übernehmen

            If oPage.IsMaster = True Then
                cmbTargetPage.Items.Add(oPage.intPageId)
            End If
        End While
        If TypeOf enuPage Is IDisposable Then
            TryCast(enuPage, IDisposable).Dispose()
        End If

        ' When no master page exists the list is empty, so this assignment fails silently and the
        ' page label keeps its old text.
        cmbTargetPage.SelectedIndex = 0

    End Sub
    Private Sub FillSourcePages(ByVal oProj As clsProject)
        On Error Resume Next
        Dim oPage As clsPage

        cmbSourcePage.Items.Clear()
        Dim enuPage As Collections.IEnumerator = oProj.oActiveDocument.colPages.Values.GetEnumerator
        While enuPage.MoveNext
            oPage = enuPage.Current
            'Wenn es eine MasterSeite ist ,dann übernehmen
            If oPage.IsMaster = True Then
                cmbSourcePage.Items.Add(oPage.intPageId)
            End If
        End While
        If TypeOf enuPage Is IDisposable Then
            TryCast(enuPage, IDisposable).Dispose()
        End If

        cmbSourcePage.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shows the name of the selected master page. If the lookup finds nothing, the label is left
    ''' unchanged.
    ''' </summary>
    Private Sub cmbSourcePage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSourcePage.SelectedIndexChanged
        If SelSourceProj IsNot Nothing Then
            Dim oPage As clsPage = SelSourceProj.oActiveDocument.colPages.GetPage(CInt(cmbSourcePage.SelectedItem))
            If oPage IsNot Nothing Then
                lblSourcePage.Text = oPage.vpaVisPage.Name
            End If
        End If
    End Sub
    Private Sub cmbTargetPage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTargetPage.SelectedIndexChanged
        If SelTargetProj IsNot Nothing Then
            Dim oPage As clsPage = SelTargetProj.oActiveDocument.colPages.GetPage(CInt(cmbTargetPage.SelectedItem))
            If oPage IsNot Nothing Then
                lblTargetPage.Text = oPage.vpaVisPage.Name
            End If
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' The copy runs only for one account name, and the comparison ignores case because of
        ' Option Compare Text.
        If System.Environment.UserName <> "mmuster" Then
            MessageBox.Show("Diese Funktion kann nur durch mmuster ausgeführt werden")
            Exit Sub
        End If
        ' The bar is shown before the checks, so it stays visible after any check fails.
        ProgressBar1.Visible = True
        If SelSourceProj Is Nothing Then
            MessageBox.Show("Kein QuellProjekt")
            Exit Sub
        End If
        If SelTargetProj Is Nothing Then
            MessageBox.Show("Kein ZielProjekt")
            Exit Sub
        End If
        If SelSourcePage Is Nothing Then
            MessageBox.Show("Keine QuellSeite")
            Exit Sub
        End If
        If SelTargetPage Is Nothing Then
            MessageBox.Show("Keine Zielseite")
            Exit Sub
        End If
        ' This is a reference comparison, so picking the same project on both sides is rejected.
        If SelSourceProj Is SelTargetProj Then
            MessageBox.Show("Sie haben das selbe Projekt ausgwhählt!")
            Exit Sub
        End If
        If SelSourcePage Is SelTargetPage Then
            MessageBox.Show("Sie haben die selben Seiten ausgewählt!")
            Exit Sub
        End If
        ' One progress step per source shape, whatever its type.
        ProgressBar1.Maximum = SelSourcePage.colShapes.Count
        ProgressBar1.Value = 0
        Dim shSource, shtarget As clsShape
        Dim fctSource, FctTarget As clsShapeFieldTextBox
        ' Every FCT source shape is compared with every FCT target shape. For example, 20 source
        ' and 30 target FCT shapes make 600 comparisons.
        For Each shSource In SelSourcePage.colShapes.Values
            ProgressBar1.Value += 1
            If shSource.oShapetype.strName = "FCT" Then
                fctSource = shSource.colShapeFields.GetShapeField("Name")

                For Each shtarget In SelTargetPage.colShapes.Values
                    If shtarget.oShapetype.strName = "FCT" Then
                        FctTarget = shtarget.colShapeFields.GetShapeField("Name")

                        ' Several target shapes with the same Name all receive the formula.
                        If fctSource.Value = FctTarget.Value Then
                            ' The cell formula is copied as text, not the value it evaluates to.
                            shtarget.shaVisShape("Prop.data1").Formula = shSource.shaVisShape("Prop.data1").Formula
                            ' xdoShapeDoc is cleared first, so UpdateMasterReference runs with it
                            ' set to Nothing.
                            shtarget.xdoShapeDoc = Nothing
                            shtarget.UpdateMasterReference()

                        End If

                    End If

                Next
            End If
        Next

    End Sub
End Class
