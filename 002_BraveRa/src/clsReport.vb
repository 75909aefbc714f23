' Base for reports, holding the project, the XML template, the page range text and a stop flag
' shared by derived reports and the range parsing. DocumentSet picks the documents to report and
' PageSet picks the pages of one document. PageSet first calls AnalyzePageRange, which turns
' "all", "current" or an explicit list such as "1-3;5" into intPageRange, then filters the
' document's pages by it. Option Compare Text makes the "all" and "current" tests
' case-insensitive. Range errors set blnStopRecording, which derived reports check before
' continuing.
Option Compare Text

Friend Class clsReport
    Friend oProcProject As clsProject
    Friend xdoXMLTemplate As Xml.XmlDocument
    Friend intPageRange() As Integer
    Friend blnStopRecording As Boolean = False

    Friend oReportItems As clsReportTypeItems
    Friend oSelectionDefinition As clsSelectionItems
    Friend Overridable Property oOutputApplication As clsOutputApplication
    Friend strPageRange As String

#Region "Import"
    Friend Property blnProceedAsImport As Boolean = False
    Friend Property strImportTargetLanguage As String
        Get
            ' Falls back to the project's active language as long as no non-empty value has been
            ' set.
            If String.IsNullOrEmpty(_strLanguage) Then
                Return oProcProject.strActiveLang
            Else
                Return _strLanguage
            End If
        End Get
        Set(value As String)
            _strLanguage = value
        End Set
    End Property
    Friend _strLanguage As String
#End Region
    ''' <summary>
    ''' The template path argument is not kept here; clsExcelReport stores its own copy.
    ''' </summary>
    Sub New(ByVal xmlTemplate As Xml.XmlDocument, ByVal strWordDot As String, ByVal strPageRange As String, ByRef Project As clsProject)
        oProcProject = Project
        xdoXMLTemplate = xmlTemplate
        Me.strPageRange = strPageRange
    End Sub

    Friend Sub AnalyzePageRange(ByVal strPageRange As String, ByVal oDoc As clsDocument)
        Try
            Select Case strPageRange
                Case "all"
                    ' Page indices are collected in the order of the document's page collection.
                    Dim intPos As Integer = 0
                    For Each oPage As clsPage In oDoc.colPages.Values
                        ReDim Preserve intPageRange(intPos)
                        intPageRange(intPos) = oPage.vpaVisPage.Index
                        intPos = intPos + 1
                    Next
                Case "current"
                    ReDim Preserve intPageRange(0)
                    intPageRange(0) = oDoc.oActivePage.vpaVisPage.Index
                Case Else
                    ' Any other text is parsed as a list. A parse failure there shows its own
                    ' message and sets the stop flag rather than reaching the Catch below.
                    intPageRange = SeparatePageRange(strPageRange)
            End Select

        Catch ex As Exception
            oProcProject.oLORMEFENApp.Show_Debugging_Message(enmDebugMessageType.Events, "Fehler beim Analysieren der Seitenbereiche im Word-Report", "")
            blnStopRecording = True
        End Try
    End Sub

    ''' <summary>
    ''' Splits on semicolons and expands each a-b part into every number from a to b; e.g. "1-3;5"
    ''' gives {1,2,3,5}. A part with more than one dash is skipped, and a descending range such as
    ''' 5-3 adds nothing. If nothing is added, the result is the initial {0}.
    ''' </summary>
    Private Function SeparatePageRange(ByVal strRange As String) As Integer()
        Dim strPageNumbers As String()
        strPageNumbers = strRange.Split(";")
        Dim intPos, intRangeStart, intRangeEnd, intArrayPos As Integer
        Dim retInt(0) As Integer
        intArrayPos = 0
        Try
            For intPos = 0 To strPageNumbers.Length - 1
                If strPageNumbers(intPos).Contains("-") Then
                    Dim strRangeNumbers As String() = strPageNumbers(intPos).ToString.Split("-")
                    If strRangeNumbers.Length = 2 Then
                        intRangeStart = CInt(strRangeNumbers(0))
                        intRangeEnd = CInt(strRangeNumbers(1))
                        For intRangeCnt = intRangeStart To intRangeEnd
                            ReDim Preserve retInt(intArrayPos)
                            retInt(intArrayPos) = intRangeCnt
                            intArrayPos = intArrayPos + 1
                        Next
                    End If
                Else
                    ReDim Preserve retInt(intArrayPos)
                    retInt(intArrayPos) = CInt(strPageNumbers(intPos).ToString)
                    intArrayPos = intArrayPos + 1
                End If
            Next intPos
            Return retInt
        Catch ex As Exception
            ' On a non-numeric part, the numbers parsed so far are returned and the stop flag is
            ' set.
            MessageBox.Show("Fehler in den Seitenbereichen", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blnStopRecording = True
            Return retInt
        End Try
    End Function

    Friend Overridable Sub StopReporting()

    End Sub

    ''' <summary>
    ''' Returns pages in the order colPages lists them, not in range order, and each page at most
    ''' once; e.g. range "3;1" yields both pages in collection order. Any error yields an empty
    ''' list.
    ''' </summary>
    Friend Function PageSet(ByRef oneDoc As clsDocument) As List(Of clsPage)
        Dim ColPages As New List(Of clsPage)
        Try
            ColPages.Clear()
            AnalyzePageRange(Me.strPageRange, oneDoc)
            For Each Page As clsPage In oneDoc.colPages.Values ' Iterate over all pages contained within the document and arrange them according to the selection.
                For intSelection As Integer = 0 To intPageRange.Length - 1 ' Iterate over all page range items
                    If intPageRange(intSelection) = Page.vpaVisPage.Index Then
                        ColPages.Add(Page)
                        Exit For
                    End If
                Next intSelection
            Next
            Return ColPages

        Catch ex As Exception
            Return New List(Of clsPage)

        End Try
    End Function
    ''' <summary>
    ''' Only "all" reports every project document; any other range, including an explicit page list,
    ''' applies to the active document alone.
    ''' </summary>
    Friend Function DocumentSet() As List(Of clsDocument)
        Dim docset As New List(Of clsDocument)
        If strPageRange = "all" Then
            For Each doc As clsDocument In oProcProject.colDocuments.Values
                docset.Add(doc)
            Next
        Else
            docset.Add(oProcProject.oActiveDocument)
        End If
        Return docset
    End Function

End Class
