' Stand-in for Word's Shapes and Shape: pictures embedded in the document as floating drawings anchored to a
' paragraph, placed and sized in points.
Namespace Microsoft.Office.Interop.Word

    Public Class Shapes
        Private ReadOnly _doc As Document

        Friend Sub New(oDoc As Document)
            _doc = oDoc
        End Sub

        ''' <summary>Embeds the picture file at Left/Top (points, from the anchor paragraph's column and top),
        ''' anchored to the paragraph that holds the Anchor range's start (else the first paragraph). Without
        ''' Width/Height the picture has its natural size.</summary>
        Public Function AddPicture(FileName As String, Optional LinkToFile As Object = Nothing, Optional SaveWithDocument As Object = Nothing,
                                   Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional Width As Object = Nothing,
                                   Optional Height As Object = Nothing, Optional Anchor As Object = Nothing) As Shape
            Dim oMain As MainDocumentPart = _doc.Package.MainDocumentPart
            Dim strExt As String = Path.GetExtension(FileName).TrimStart("."c).ToLowerInvariant()
            Dim oImage As ImagePart = oMain.AddImagePart("image/" & If(strExt = "jpg", "jpeg", strExt))
            Using oFile As FileStream = File.OpenRead(FileName)
                oImage.FeedData(oFile)
            End Using
            Dim sngWidth, sngHeight As Single
            Using oBitmap As System.Drawing.Image = System.Drawing.Image.FromFile(FileName)
                sngWidth = oBitmap.Width * 72.0F / oBitmap.HorizontalResolution
                sngHeight = oBitmap.Height * 72.0F / oBitmap.VerticalResolution
            End Using
            Dim intAt As Integer = If(Anchor Is Nothing, 0, CType(Anchor, Range).Start)
            Dim oPara As W.Paragraph = _doc.ParagraphStarts().Last(Function(p) p.Value <= intAt OrElse p.Value = 0).Key
            Dim oRun As New W.Run()
            Dim oProps As W.ParagraphProperties = oPara.ParagraphProperties
            If oProps Is Nothing Then oPara.PrependChild(oRun) Else oProps.InsertAfterSelf(oRun)
            Dim oShape As New Shape(oRun, oMain.GetIdOfPart(oImage), 1000 + oMain.Document.Descendants(Of W.Drawing)().Count(),
                                    If(Left Is Nothing, 0, CSng(Left)), If(Top Is Nothing, 0, CSng(Top)), sngWidth, sngHeight)
            If Width IsNot Nothing Then oShape.Width = CSng(Width)
            If Height IsNot Nothing Then oShape.Height = CSng(Height)
            _doc.Saved = False
            Return oShape
        End Function
    End Class

    Public Class Shape
        Private ReadOnly _run As W.Run
        Private ReadOnly _relId As String
        Private ReadOnly _id As Integer
        Private ReadOnly _left, _top, _origWidth, _origHeight As Single
        Private _width, _height As Single

        ''' <summary>When set (True), changing one side changes the other in proportion.</summary>
        Public Property LockAspectRatio As Object = False

        Friend Sub New(oRun As W.Run, strRelId As String, intId As Integer, sngLeft As Single, sngTop As Single, sngWidth As Single, sngHeight As Single)
            _run = oRun
            _relId = strRelId
            _id = intId
            _left = sngLeft
            _top = sngTop
            _origWidth = sngWidth
            _origHeight = sngHeight
            Resize(sngWidth, sngHeight)
        End Sub

        Private ReadOnly Property blnLocked As Boolean
            Get
                Return CBool(LockAspectRatio)
            End Get
        End Property

        Public Property Width As Single
            Get
                Return _width
            End Get
            Set(value As Single)
                Resize(value, If(blnLocked, _height * value / _width, _height))
            End Set
        End Property

        Public Property Height As Single
            Get
                Return _height
            End Get
            Set(value As Single)
                Resize(If(blnLocked, _width * value / _height, _width), value)
            End Set
        End Property

        ''' <summary>Scales the width by Factor, of the picture's natural width when RelativeToOriginalSize is
        ''' True, else of the current one. The shape keeps its top left corner.</summary>
        Public Sub ScaleWidth(Factor As Single, RelativeToOriginalSize As Object, Optional Scale As Object = Nothing)
            Width = If(CBool(RelativeToOriginalSize), _origWidth, _width) * Factor
        End Sub

        Public Sub ScaleHeight(Factor As Single, RelativeToOriginalSize As Object, Optional Scale As Object = Nothing)
            Height = If(CBool(RelativeToOriginalSize), _origHeight, _height) * Factor
        End Sub

        ''' <summary>Writes the drawing anew into its run with the new size (points, 12700 EMU each).</summary>
        Private Sub Resize(sngWidth As Single, sngHeight As Single)
            _width = sngWidth
            _height = sngHeight
            Dim lngCx As Long = CLng(sngWidth * 12700), lngCy As Long = CLng(sngHeight * 12700)
            Dim strXml As String = String.Format(
                "<w:drawing xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"" " &
                "xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"" " &
                "xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main"" " &
                "xmlns:pic=""http://schemas.openxmlformats.org/drawingml/2006/picture"" " &
                "xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"">" &
                "<wp:anchor distT=""0"" distB=""0"" distL=""0"" distR=""0"" simplePos=""0"" relativeHeight=""{0}"" behindDoc=""0"" locked=""0"" layoutInCell=""1"" allowOverlap=""1"">" &
                "<wp:simplePos x=""0"" y=""0""/>" &
                "<wp:positionH relativeFrom=""column""><wp:posOffset>{1}</wp:posOffset></wp:positionH>" &
                "<wp:positionV relativeFrom=""paragraph""><wp:posOffset>{2}</wp:posOffset></wp:positionV>" &
                "<wp:extent cx=""{3}"" cy=""{4}""/><wp:wrapSquare wrapText=""bothSides""/>" &
                "<wp:docPr id=""{0}"" name=""Picture {0}""/>" &
                "<a:graphic><a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/picture""><pic:pic>" &
                "<pic:nvPicPr><pic:cNvPr id=""{0}"" name=""Picture {0}""/><pic:cNvPicPr/></pic:nvPicPr>" &
                "<pic:blipFill><a:blip r:embed=""{5}""/><a:stretch><a:fillRect/></a:stretch></pic:blipFill>" &
                "<pic:spPr><a:xfrm><a:off x=""0"" y=""0""/><a:ext cx=""{3}"" cy=""{4}""/></a:xfrm><a:prstGeom prst=""rect""><a:avLst/></a:prstGeom></pic:spPr>" &
                "</pic:pic></a:graphicData></a:graphic></wp:anchor></w:drawing>",
                _id, CLng(_left * 12700), CLng(_top * 12700), lngCx, lngCy, _relId)
            _run.RemoveAllChildren()
            _run.Append(New W.Drawing(strXml))
        End Sub
    End Class

End Namespace
