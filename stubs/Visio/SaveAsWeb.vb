' Stand-in for the host's SaveAsWeb library (Visio): writes a plain web page of a drawing - the page
' (TargetPath), its frameset script, one blank image per drawing page and the shapes' data as XML -
' all beside the page and named after it, as with StoreInFolder = 0.
Imports System.Text
Imports System.Xml

Namespace Microsoft.Office.Interop.Visio.SaveAsWeb

    Public Class VisWebPageSettings
        Public Property TargetPath As String = ""
        Public Property StoreInFolder As Integer = 1
        Public Property QuietMode As Integer
        Public Property PriFormat As String = "PNG"
        Public Property SecFormat As String = ""
        Public Property PanAndZoom As Integer
        Public Property NavBar As Integer
        Public Property Search As Integer
        Public Property PropControl As Integer
        Public Property AltFormat As Integer
        Public Property OpenBrowser As Integer
    End Class

    Public Class VisSaveAsWeb
        Private oDocument As Document
        Public ReadOnly Property WebPageSettings As Object = New VisWebPageSettings()

        Public Sub AttachToVisioDoc(doc As Object)
            oDocument = CType(doc, Document)
        End Sub

        Public Sub CreatePages()
            If oDocument Is Nothing Then Throw New InvalidOperationException("No document attached.")
            Dim oSettings As VisWebPageSettings = CType(WebPageSettings, VisWebPageSettings)
            Dim strTarget As String = IO.Path.GetFullPath(Document.LocalPath(oSettings.TargetPath))
            Dim strDir As String = IO.Path.GetDirectoryName(strTarget)
            Dim strBase As String = IO.Path.GetFileNameWithoutExtension(strTarget)
            IO.Directory.CreateDirectory(strDir)

            Dim sbEntries As New StringBuilder
            Dim xml As New XmlDocument
            xml.AppendChild(xml.CreateElement("VisioDocument"))
            xml.DocumentElement.SetAttribute("Name", oDocument.Name)
            Dim intNo As Integer = 0
            For Each oPage As Page In oDocument.Pages
                intNo += 1
                Dim strImage As String = strBase & "_" & intNo & ".png"
                WriteBlankImage(oPage, IO.Path.Combine(strDir, strImage))
                If sbEntries.Length > 0 Then sbEntries.AppendLine(",")
                sbEntries.Append("new FileEntry(""" & strImage & """, """ & JsText(oPage.Name) & """, " & oPage.ID & ")")
                xml.DocumentElement.AppendChild(PageData(xml, oPage))
            Next
            xml.Save(IO.Path.Combine(strDir, strBase & "_data.xml"))

            IO.File.WriteAllText(strTarget,
                "<!DOCTYPE html>" & vbLf &
                "<html><head><meta charset=""utf-8""><title>" & Net.WebUtility.HtmlEncode(oDocument.Name) & "</title>" & vbLf &
                "<script type=""text/javascript"" src=""" & strBase & "_frameset.js""></script>" & vbLf &
                "<script type=""text/javascript"">" & vbLf &
                "var g_FileList = new Array(" & vbLf & sbEntries.ToString & vbLf & ");" & vbLf &
                "var xmlData = XMLData(""" & strBase & "_data.xml"");" & vbLf &
                "</script></head>" & vbLf &
                "<body onload=""ShowPageList(); GoToPage(0);"">" & vbLf &
                "<div id=""pages""></div><img id=""drawing"" alt=""""><div id=""props""></div>" & vbLf &
                "</body></html>" & vbLf, New UTF8Encoding(False))
            IO.File.WriteAllText(IO.Path.Combine(strDir, strBase & "_frameset.js"), FramesetScript, New UTF8Encoding(False))
        End Sub

        Private Shared Function JsText(str As String) As String
            Return str.Replace("\", "\\").Replace("""", "\""")
        End Function

        ''' <summary>A page's shapes with their text and shape data (Prop rows).</summary>
        Private Shared Function PageData(xml As XmlDocument, oPage As Page) As XmlElement
            Dim xePage As XmlElement = xml.CreateElement("Page")
            xePage.SetAttribute("ID", oPage.ID.ToString)
            xePage.SetAttribute("Name", oPage.Name)
            For Each oShape As Shape In oPage.Shapes
                Dim xeShape As XmlElement = xml.CreateElement("Shape")
                xeShape.SetAttribute("ID", oShape.ID.ToString)
                xeShape.SetAttribute("Name", oShape.Name)
                xeShape.SetAttribute("Text", oShape.Text)
                If oShape.colSections.ContainsKey(VisSectionIndices.visSectionProp) Then
                    For Each oRow As Row In oShape.colSections(VisSectionIndices.visSectionProp)
                        Dim xeProp As XmlElement = xml.CreateElement("Prop")
                        xeProp.SetAttribute("Name", oRow.Name)
                        xeProp.SetAttribute("Label", oRow("Label").ResultStr(VisUnitCodes.visNoCast))
                        xeProp.SetAttribute("Value", oRow("Value").ResultStr(VisUnitCodes.visNoCast))
                        xeShape.AppendChild(xeProp)
                    Next
                End If
                xePage.AppendChild(xeShape)
            Next
            Return xePage
        End Function

        Private Shared Sub WriteBlankImage(oPage As Page, strFile As String)
            Dim intWidth As Integer = Math.Max(1, CInt(oPage.PageSheet.Cells("PageWidth").ResultIU * 48))
            Dim intHeight As Integer = Math.Max(1, CInt(oPage.PageSheet.Cells("PageHeight").ResultIU * 48))
            Using bmp As New System.Drawing.Bitmap(intWidth, intHeight)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.White)
                End Using
                bmp.Save(strFile, System.Drawing.Imaging.ImageFormat.Png)
            End Using
        End Sub

        ''' <summary>The page's script: file list entries, page switching, the shape data and the escape functions.</summary>
        Private Const FramesetScript As String =
"function FileEntry(PriImage, PageName, PageID)
{
    this.PriImage = PriImage;
    this.PageName = PageName;
    this.PageID = PageID;
}

function XMLData(Filename)
{
    var request = new XMLHttpRequest();
    try {
        request.open('GET', Filename, false);
        request.send(null);
        return request.responseXML;
    } catch (e) {
        return null;
    }
}

function ShowPageList()
{
    var html = '';
    for (var i = 0; i < g_FileList.length; i++) {
        html += '<a href=""javascript:GoToPage(' + i + ')"">' + HTMLEscape(g_FileList[i].PageName) + '</a> ';
    }
    document.getElementById('pages').innerHTML = html;
}

function GoToPage(index)
{
    document.getElementById('drawing').src = g_FileList[index].PriImage;
    ShowProps(g_FileList[index].PageID);
}

function ShowProps(PageID)
{
    var html = '';
    if (xmlData) {
        var pages = xmlData.getElementsByTagName('Page');
        for (var p = 0; p < pages.length; p++) {
            if (pages[p].getAttribute('ID') != String(PageID)) continue;
            var shapes = pages[p].getElementsByTagName('Shape');
            for (var s = 0; s < shapes.length; s++) {
                html += '<h3>' + HTMLEscape(shapes[s].getAttribute('Text')) + '</h3>';
                var props = shapes[s].getElementsByTagName('Prop');
                for (var r = 0; r < props.length; r++) {
                    html += '<p>' + HTMLEscape(props[r].getAttribute('Label')) + ' ' + HTMLEscape(props[r].getAttribute('Value')) + '</p>';
                }
            }
        }
    }
    document.getElementById('props').innerHTML = html;
}

function EscapeString (str)
{
    var strResult = '';
    for (var i = 0; i < str.length; i++) {
        strResult += escape(str.charAt(i));
    }
    return strResult;
}

function HTMLEscape (str)
{
    var strResult = '';
    for (var i = 0; i < str.length; i++) {
        var c = str.charAt(i);
        if (c == '<') strResult += '&lt;';
        else if (c == '>') strResult += '&gt;';
        else if (c == '&') strResult += '&amp;';
        else if (c == '""') strResult += '&quot;';
        else strResult += c;
    }
    return strResult;
}
"
    End Class

End Namespace
