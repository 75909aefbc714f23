' Stand-in for Word's Selection, Font, Range and Paragraphs: the selection is the insertion point at the end of the
' main story, where typed text, paragraph marks and breaks are appended as runs in the selection's font.
Namespace Microsoft.Office.Interop.Word

    Public Class Selection
        Private ReadOnly _doc As Document
        Private ReadOnly _font As Font

        Friend Sub New(oDoc As Document)
            _doc = oDoc
            _font = New Font(oDoc)
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return _font
            End Get
        End Property

        ''' <summary>Moves the insertion point to the end of the story (Unit wdStory), where this stand-in's
        ''' insertion point always stands.</summary>
        Public Function EndKey(Optional Unit As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        ''' <summary>The paragraph that holds the insertion point: the last of the story. One is added when the
        ''' story ends with something else (a table).</summary>
        Private Function CurrentParagraph() As W.Paragraph
            Dim oBody As W.Body = _doc.Body
            Dim oLast As OpenXmlElement = oBody.LastChild
            If TypeOf oLast Is W.SectionProperties Then oLast = oLast.PreviousSibling()
            If TypeOf oLast Is W.Paragraph Then Return CType(oLast, W.Paragraph)
            Dim oPara As New W.Paragraph()
            If oLast Is Nothing Then oBody.PrependChild(oPara) Else oBody.InsertAfter(oPara, oLast)
            Return oPara
        End Function

        Private Sub AppendRun(oContent As OpenXmlElement)
            Dim oRun As New W.Run()
            Dim oProps As W.RunProperties = _font.RunProperties()
            If oProps IsNot Nothing Then oRun.Append(oProps)
            oRun.Append(oContent)
            CurrentParagraph().Append(oRun)
            _doc.Saved = False
        End Sub

        ''' <summary>Types the text: a tab character becomes a tab, a carriage return (or CR LF) a new paragraph,
        ''' a bare line feed a line break.</summary>
        Public Sub TypeText(Text As String)
            Dim oPart As New System.Text.StringBuilder()
            Dim strText As String = Text.Replace(vbCrLf, vbCr)
            For Each chr As Char In strText & vbNullChar
                If chr = vbTab OrElse chr = vbCr OrElse chr = vbLf OrElse chr = vbNullChar Then
                    If oPart.Length > 0 Then AppendRun(New W.Text(oPart.ToString()) With {.Space = SpaceProcessingModeValues.Preserve})
                    oPart.Clear()
                    If chr = vbTab Then AppendRun(New W.TabChar())
                    If chr = vbLf Then AppendRun(New W.Break())
                    If chr = vbCr Then TypeParagraph()
                Else
                    oPart.Append(chr)
                End If
            Next
        End Sub

        ''' <summary>Ends the paragraph: the next text starts a new one with the same paragraph properties.</summary>
        Public Sub TypeParagraph()
            Dim oCurrent As W.Paragraph = CurrentParagraph()
            Dim oNew As New W.Paragraph()
            If oCurrent.ParagraphProperties IsNot Nothing Then oNew.Append(oCurrent.ParagraphProperties.CloneNode(True))
            oCurrent.InsertAfterSelf(oNew)
            _doc.Saved = False
        End Sub

        Public Sub InsertBreak(Optional Type As Object = WdBreakType.wdPageBreak)
            If CInt(Type) <> WdBreakType.wdPageBreak Then Throw New NotSupportedException("Break type " & CInt(Type))
            AppendRun(New W.Break() With {.Type = W.BreakValues.Page})
        End Sub

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return New Paragraphs(_doc, CurrentParagraph())
            End Get
        End Property
    End Class

    ''' <summary>The font of the selection: what is set applies to the text typed afterwards.</summary>
    Public Class Font
        Private ReadOnly _doc As Document
        Private _color As WdColor = WdColor.wdColorAutomatic
        Private _size As Single = 0

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        Public Property Color As WdColor
            Get
                Return _color
            End Get
            Set(value As WdColor)
                _color = value
            End Set
        End Property

        ''' <summary>The size in points; until one is set, the document's own: its default paragraph style's,
        ''' else its defaults', else 10.</summary>
        Public Property Size As Single
            Get
                If _size > 0 Then Return _size
                Dim oStyles As W.Styles = _doc.Package.MainDocumentPart.StyleDefinitionsPart?.Styles
                Dim oSize As W.FontSize = oStyles?.Elements(Of W.Style)().FirstOrDefault(Function(st) st.Default?.Value = True AndAlso st.Type?.Value = W.StyleValues.Paragraph)?.StyleRunProperties?.FontSize
                If oSize Is Nothing Then oSize = oStyles?.DocDefaults?.RunPropertiesDefault?.RunPropertiesBaseStyle?.FontSize
                Return If(oSize Is Nothing, 10.0F, CSng(oSize.Val.Value) / 2)
            End Get
            Set(value As Single)
                _size = value
            End Set
        End Property

        ''' <summary>The run properties for what is set, Nothing when nothing is. A colour value is red + green *
        ''' 256 + blue * 65536.</summary>
        Friend Function RunProperties() As W.RunProperties
            If _color = WdColor.wdColorAutomatic AndAlso _size <= 0 Then Return Nothing
            Dim oProps As New W.RunProperties()
            If _color <> WdColor.wdColorAutomatic Then
                Dim intColor As Integer = CInt(_color) And &HFFFFFF
                oProps.Append(New W.Color() With {.Val = String.Format("{0:X2}{1:X2}{2:X2}", intColor And &HFF, (intColor >> 8) And &HFF, (intColor >> 16) And &HFF)})
            End If
            If _size > 0 Then oProps.Append(New W.FontSize() With {.Val = CInt(Math.Round(_size * 2)).ToString()})
            Return oProps
        End Function
    End Class

    ''' <summary>A stretch of the main story by character positions.</summary>
    Public Class Range
        Public Property Start As Integer
        Public Property [End] As Integer

        Friend Sub New(intStart As Integer, intEnd As Integer)
            Start = intStart
            [End] = intEnd
        End Sub

        Public Sub SetRange(Start As Integer, [End] As Integer)
            Me.Start = Start
            Me.End = [End]
        End Sub

        ''' <summary>Collapses the range to its start.</summary>
        Public Sub Collapse(Optional Direction As Object = Nothing)
            [End] = Start
        End Sub
    End Class

    Public Class Paragraphs
        Private ReadOnly _doc As Document
        Private ReadOnly _paragraph As W.Paragraph

        Friend Sub New(oDoc As Document, oParagraph As W.Paragraph)
            _doc = oDoc
            _paragraph = oParagraph
        End Sub

        ''' <summary>The paragraph of the selection (the selection is an insertion point: it holds one).</summary>
        Default Public ReadOnly Property Item(Index As Integer) As Paragraph
            Get
                If Index <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                Return New Paragraph(_doc, _paragraph)
            End Get
        End Property
    End Class

    Public Class Paragraph
        Private ReadOnly _doc As Document
        Private ReadOnly _paragraph As W.Paragraph

        Friend Sub New(oDoc As Document, oParagraph As W.Paragraph)
            _doc = oDoc
            _paragraph = oParagraph
        End Sub

        Public ReadOnly Property Range As Range
            Get
                Dim intStart As Integer = _doc.ParagraphStarts().First(Function(p) p.Key Is _paragraph).Value
                Return New Range(intStart, intStart + Document.ParagraphLength(_paragraph))
            End Get
        End Property
    End Class

End Namespace
