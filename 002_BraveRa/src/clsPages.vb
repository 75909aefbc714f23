' Holds the clsPage objects of one clsDocument in a Hashtable keyed by page ID. The constructor
' runs AddPage for every Visio page of the document, and AddPage builds each page's shape
' collection. Most other members pass a document-wide operation on to each page: language change,
' XML restructuring, layer settings, grid alignment and language deletion. Some of them also drive
' the shared progress display. Presence checks and lookups use visPage.ID while AddPage stores
' under oPage.intPageId, so the two values must match for a page to be found again.
Imports System.Linq
Imports Microsoft.Office.Interop

Friend Class clsPages

    Inherits Hashtable

    '----------------------------------Fields
    '--------------------------------- fields for the project-import-export
    Friend oDoc As clsDocument
    Friend oLORMEFENApp As clsApplication


    ''' <summary>
    ''' oLORMEFENApp is copied from the document first because AddPage uses it to report errors.
    ''' </summary>
    Public Sub New(ByRef doc As clsDocument)

        Me.oDoc = doc
        Me.oLORMEFENApp = doc.oLORMEFENApp

        ' With On Error Resume Next, an error in the progress calls or the enumeration moves on to
        ' the next statement instead of ending construction.
        On Error Resume Next
        'Loop thru the pages collection
        Dim visPage As Visio.Page
        Dim intcounter As Integer = 0
        'Visio Pages als clsPage-Object in Collection einfügen
        oLORMEFENApp.oProgress.Reset()
        ' The total is set to the page count here, but the loop itself never advances the progress
        ' position.
        oLORMEFENApp.oProgress.SetProgress(doc.oVisioDoc.Pages.Count, 0, "")
        For Each visPage In doc.oVisioDoc.Pages
            intcounter += 1
            AddPage(visPage)
        Next
    End Sub


    Friend Sub AddPage(ByRef visPage As Visio.Page)

        'add the inducted visio page int the Pages collection 
        Dim oPage As clsPage

        Try
            ' A page that is already present is ignored, so calling AddPage again for the same
            ' Visio page has no effect.
            If ContainsKey(visPage.ID) = False Then
                oPage = New clsPage(visPage, oDoc)
                Add(oPage.intPageId, oPage)
                ' The shape collection is built only after Add succeeded, so a duplicate-key
                ' exception from Add leaves the shapes unbuilt.
                oPage.CreateShapeCollection()
            End If

        Catch ex As Exception
            ' If construction fails, nothing is added. If CreateShapeCollection fails, the page
            ' stays in the collection, possibly without all its shapes.
            oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Errors, "Fehler beim Hinzufügen einer Seite " & Environment.NewLine & ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when the page is unknown.
    ''' </summary>
    Friend Sub RemovePage(ByRef visPage As Visio.Page)
        'remove the page from the package
        'the shapes of the page was automatically       removed from the shape collection
        If ContainsKey(visPage.ID) Then
            Remove(visPage.ID)
        End If
    End Sub


    ''' <summary>
    ''' Returns Nothing for an unknown ID.
    ''' </summary>
    Friend Function GetPage(ByVal intPageId As Integer) As clsPage
        If ContainsKey(intPageId) Then
            Return DirectCast(Item(intPageId), clsPage)
        Else
            Return Nothing
        End If
    End Function

    Friend Function GetPage(ByVal visPage As Visio.Page) As clsPage
        If ContainsKey(visPage.ID) Then
            Return DirectCast(Me.Item(visPage.ID), clsPage)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The page must already be in the collection, because the item is used without a presence
    ''' check.
    ''' </summary>
    Friend Sub UpdateBorder(ByRef visPage As Visio.Page)
        Dim oPage As clsPage
        oPage = DirectCast(Me.Item(visPage.ID), clsPage)
        oPage.UpdateRepBorder()
    End Sub


    ''' <summary>
    ''' Counts master pages. If blnWithActivePage is False, the active page is left out: with three
    ''' masters, one of them active, the result is 2 instead of 3.
    ''' </summary>
    Friend Overloads Function NumberOfMasterPages(Optional ByVal blnWithActivePage As Boolean = True) As Integer
        Dim oPage As clsPage
        Dim i As Integer = 0
        For Each oPage In Values
            If oPage.IsMaster Then
                If blnWithActivePage = False Then
                    If oPage Is oDoc.oActivePage Then
                    Else
                        i += 1
                    End If
                Else
                    i += 1
                End If
            End If
        Next
        Return i
    End Function


    ''' <summary>
    ''' Gives the same result as NumberOfMasterPages(True).
    ''' </summary>
    Public ReadOnly Property intMasterCount() As Integer
        Get
            Dim i As Integer = 0
            For Each oPage As clsPage In Values
                If oPage.IsMaster Then
                    i += 1
                End If
            Next
            Return i
        End Get
    End Property


    Friend Sub ChangeLayerSettings(cell As Visio.Cell)
        For Each oPage As clsPage In Values
            oPage.Layers.ChangeLayerSettings(cell)
        Next

    End Sub

    Friend Sub ChangeActiveLanguage()

        'change the active language for the whole document
        Dim intCounter As Integer = 0

        ' The total is set once to the page count. Each iteration then sets the absolute position
        ' and shows the page name.
        oLORMEFENApp.oProgress.SetProgress(Count, 0, "")
        For Each oPage As clsPage In Values
            intCounter += 1
            oLORMEFENApp.oProgress.SetProgress(0, intCounter, oPage.vpaVisPage.Name)
            oPage.ChangeActiveLanguage()
        Next

    End Sub

    Friend Sub AdaptXMLStructure()

        Dim intCounter As Integer = 0

        oLORMEFENApp.oProgress.SetProgress(Count, 0, "")
        For Each oPage As clsPage In Values
            intCounter += 1
            ' Position intCounter out of Count pages, shown with text GetText(15).
            oLORMEFENApp.oProgress.SetProgress(0, intCounter, GetText(15))

            oPage.AdaptXMLStructure()
        Next


    End Sub

    ''' <summary>
    ''' Any filter other than AllPages limits the run to the active page. A Nothing ShapeType is passed
    ''' on unchanged.
    ''' </summary>
    Friend Sub AlignGrid(Pages As modAppSettings.enmPageFilter,
                         Optional ShapeType As clsShapeType = Nothing)

        'aligns all shapes for all shapetypes at the grid
        For Each oPage As clsPage In Values
            ' Every page is visited either way, but with any other filter only the page that is
            ' oDoc.oActivePage matches.
            If Pages = modAppSettings.enmPageFilter.AllPages Then
                oPage.AlignGrid(ShapeType)
            ElseIf oPage Is oDoc.oActivePage Then
                oPage.AlignGrid(ShapeType)
            End If
        Next
    End Sub


    Friend Sub Delete_Language(strLangID As String)

        For Each oPage As clsPage In Values
            oPage.Delete_Language(strLangID)
        Next
    End Sub

End Class
