' Stand-in for Word's Application, Documents, Document and their enums: a plain text-processing host with no window.
' Documents are real .docx packages held in memory by the Open XML SDK; a template (.dot) is read as a .docx package.
' Making the application visible saves every document to the temp folder and prints where, so that a person can open it.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdUnits
        wdStory = 6
    End Enum

    Public Enum WdColor
        wdColorAutomatic = -16777216
        wdColorRed = 255
    End Enum

    Public Enum WdBreakType
        wdPageBreak = 7
    End Enum

    Public Class Application
        Private ReadOnly _documents As New Documents(Me)
        Private _visible As Boolean

        Public ReadOnly Property Documents As Documents
            Get
                Return _documents
            End Get
        End Property

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return _documents.Active
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return New Window(ActiveDocument)
            End Get
        End Property

        Public Function MillimetersToPoints(Millimeters As Single) As Single
            Return Millimeters * 72.0F / 25.4F
        End Function

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then
                    For Each oDoc As Document In _documents.Items
                        oDoc.Show()
                    Next
                End If
            End Set
        End Property
    End Class

    <System.Runtime.InteropServices.ProgId("Word.Application")>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Window
        Private ReadOnly _doc As Document

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        Public ReadOnly Property Selection As Selection
            Get
                Return _doc.Selection
            End Get
        End Property
    End Class

    Public Class Documents
        Private ReadOnly _app As Application
        Friend ReadOnly Items As New List(Of Document)
        Friend Active As Document

        Friend Sub New(oApp As Application)
            _app = oApp
        End Sub

        ''' <summary>A new document, a copy of the template file when one is named. NewTemplate, DocumentType and
        ''' Visible change nothing here: the stand-in has no windows and makes documents only.</summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing,
                            Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim strTemplate As String = If(Template Is Nothing, "", CStr(Template))
            Dim oStream As New MemoryStream()
            Dim oPackage As WordprocessingDocument
            If strTemplate = "" Then
                oPackage = WordprocessingDocument.Create(oStream, WordprocessingDocumentType.Document)
                oPackage.AddMainDocumentPart().Document = New W.Document(New W.Body(New W.Paragraph()))
            Else
                Dim bytTemplate As Byte() = File.ReadAllBytes(strTemplate)
                oStream.Write(bytTemplate, 0, bytTemplate.Length)
                oPackage = WordprocessingDocument.Open(oStream, True)
                oPackage.ChangeDocumentType(WordprocessingDocumentType.Document)
            End If
            Dim oDoc As New Document(_app, oPackage, oStream, If(strTemplate = "", "Document", Path.GetFileNameWithoutExtension(strTemplate)))
            Items.Add(oDoc)
            Active = oDoc
            Return oDoc
        End Function
    End Class

    Public Class Document
        Private ReadOnly _app As Application
        Friend ReadOnly Package As WordprocessingDocument
        Private ReadOnly _stream As MemoryStream
        Private ReadOnly _baseName As String
        Private _filePath As String = ""
        Friend ReadOnly Selection As Selection
        Public Property Saved As Boolean = True

        Friend Sub New(oApp As Application, oPackage As WordprocessingDocument, oStream As MemoryStream, strBaseName As String)
            _app = oApp
            Package = oPackage
            _stream = oStream
            _baseName = strBaseName
            Selection = New Selection(Me)
        End Sub

        Friend ReadOnly Property Body As W.Body
            Get
                Return Package.MainDocumentPart.Document.Body
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return _app
            End Get
        End Property

        Public Sub Activate()
            _app.Documents.Active = Me
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property Sections As Sections
            Get
                Return New Sections(Me)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        ''' <summary>The paragraphs of the main story in order, with the character position each starts at
        ''' (a paragraph counts its text and its mark).</summary>
        Friend Iterator Function ParagraphStarts() As IEnumerable(Of KeyValuePair(Of W.Paragraph, Integer))
            Dim intPos As Integer = 0
            For Each oPara As W.Paragraph In Body.Descendants(Of W.Paragraph)()
                Yield New KeyValuePair(Of W.Paragraph, Integer)(oPara, intPos)
                intPos += ParagraphLength(oPara)
            Next
        End Function

        ''' <summary>The characters of a paragraph: its text, tabs and breaks, and its mark.</summary>
        Friend Shared Function ParagraphLength(oPara As W.Paragraph) As Integer
            Return oPara.Descendants(Of W.Text)().Sum(Function(t) t.Text.Length) + oPara.Descendants(Of W.TabChar)().Count() +
                oPara.Descendants(Of W.Break)().Count() + 1
        End Function

        ''' <summary>Shows the document: saves it to the temp folder (the same file each time) and says where.</summary>
        Friend Sub Show()
            If _filePath = "" Then
                Dim intNo As Integer = 1
                Do
                    _filePath = Path.Combine(Path.GetTempPath(), _baseName & intNo & ".docx")
                    intNo += 1
                Loop While File.Exists(_filePath)
            End If
            Package.Save()
            File.WriteAllBytes(_filePath, _stream.ToArray())
            Saved = True
            Console.WriteLine("Word stand-in: document saved to " & _filePath)
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly _doc As Document

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        ''' <summary>Fields are worked out by the program that opens the file: the document is marked so that it
        ''' updates them on opening. Returns 0, no field failed.</summary>
        Public Function Update() As Integer
            Dim oMain As MainDocumentPart = _doc.Package.MainDocumentPart
            Dim oPart As DocumentSettingsPart = If(oMain.DocumentSettingsPart, oMain.AddNewPart(Of DocumentSettingsPart)())
            If oPart.Settings Is Nothing Then oPart.Settings = New W.Settings()
            If oPart.Settings.GetFirstChild(Of W.UpdateFieldsOnOpen)() Is Nothing Then
                oPart.Settings.PrependChild(New W.UpdateFieldsOnOpen() With {.Val = True})
            End If
            _doc.Saved = False
            Return 0
        End Function
    End Class

    Public Class Sections
        Private ReadOnly _doc As Document

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        ''' <summary>The last section; this stand-in's documents hold the main story as one section.</summary>
        Public ReadOnly Property Last As Section
            Get
                Return New Section(_doc)
            End Get
        End Property
    End Class

    Public Class Section
        Private ReadOnly _doc As Document

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Dim intEnd As Integer = _doc.ParagraphStarts().Sum(Function(p) Document.ParagraphLength(p.Key))
                Return New Range(0, intEnd)
            End Get
        End Property
    End Class

End Namespace
