' Produces an Excel report, and construction runs the whole pipeline unless stopping was already
' requested. Under a dual progress bar it builds the selection definition and the report items. It
' then opens an Excel workbook from the given template when that file exists, or without one
' otherwise. Next it loads the template's custom colours, prints the output items and finally
' shows the workbook. StopReporting can be called from outside to set the shared stop flag and
' close Excel, and the pipeline checks that flag between its stages.
Option Compare Text

Imports System.Threading
Friend Class clsExcelReport
    Inherits clsReport
    Private strExcelDot As String

    Friend Sub New(ByVal xmlTemplate As Xml.XmlDocument, ByVal ostrExcelDot As String, ByVal strPageRange As String, ByRef Project As clsProject)
        MyBase.New(xmlTemplate, ostrExcelDot, strPageRange, Project)
        strExcelDot = ostrExcelDot
        If Not blnStopRecording Then StartReporting()
    End Sub
    Private Sub StartReporting()
        oProcProject.oLORMEFENApp.oProgress.Activate(clsProgress.enmProgessType.DualBar)
        oSelectionDefinition = New clsSelectionItems(Me)
        ' Get the formal culture
        Dim thr As Thread = Thread.CurrentThread
        Dim cul As Globalization.CultureInfo = thr.CurrentCulture
        ' The thread culture is switched to en-US during item creation and output, so numbers
        ' follow US rules such as a point as decimal separator. The Finally block restores the
        ' saved culture and hides the progress on every exit, including the early Exit Sub and
        ' exceptions.
        Try
            ' Change to US culture
            thr.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            If Not blnStopRecording Then
                oReportItems = New clsReportTypeItems(Me)
                oReportItems.CreateItems()
            End If
            ' Checked again because the flag may be set while the items are created, for instance
            ' by StopReporting; Excel is then never started.
            If blnStopRecording Then Exit Sub
            ' Starte EXCEL
            If IO.File.Exists(strExcelDot) Then
                oOutputApplication = New clsOutputApplication.clsExcelWB(Me, strExcelDot)
            Else
                oOutputApplication = New clsOutputApplication.clsExcelWB(Me, "")
            End If
            SetColors()
            If Not blnStopRecording Then
                Call (New clsOutputItems(Me)).StartPrinting()
            End If
            oOutputApplication.Visible = True
        Catch ex As Exception
            ' A failure after Excel has started closes it so a half-built workbook is not left
            ' open, and the original exception then propagates.
            If oOutputApplication IsNot Nothing Then oOutputApplication.Quit()
            Throw
        Finally
            ' Set frm state to false when finished working...
            oProcProject.oLORMEFENApp.oProgress.Deactivate()
            ' Return to original culture
            thr.CurrentCulture = cul
        End Try
    End Sub

    Friend Overrides Sub StopReporting()
        Try
            ' Setting the flag first makes any later stage of StartReporting skip its work even if
            ' closing Excel fails.
            blnStopRecording = True
            If oOutputApplication IsNot Nothing Then oOutputApplication.Quit()
            oProcProject.oLORMEFENApp.oProgress.Deactivate()
        Catch ex As Exception
            ' wahrscheinlich wurde schon geschlossen
        End Try
    End Sub

    Private Sub SetColors()
        If xdoXMLTemplate IsNot Nothing Then
            ' Expected layout is a colorindices node holding color elements, each with an index
            ' and an rgb attribute; a template without this node changes no colours. Option
            ' Compare Text makes the name test below case-insensitive.
            Dim ColorIndices As Xml.XmlNode = xdoXMLTemplate.DocumentElement.SelectSingleNode("parameter/templates/colorindices")
            If ColorIndices IsNot Nothing Then
                For Each xnoColor As Xml.XmlNode In ColorIndices.ChildNodes
                    If xnoColor.Name = "color" Then
                        Dim strColorCode As String = strRGBString(xnoColor)
                        ' Colour nodes without an rgb attribute are skipped.
                        If strColorCode <> "" Then
                            Dim RGBColor As RGBValue = ColorFromString(strColorCode)
                            oOutputApplication.AddColor(intColorIndex(xnoColor), Color.FromArgb(RGBColor.R, RGBColor.G, RGBColor.B))
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    Private Function intColorIndex(ByVal xnoColorNode As Xml.XmlNode) As Integer

        Try
            ' GetNamedItem gives Nothing for a missing attribute, so .Value throws and ends in the
            ' 0 fallback, as does a non-numeric text for CInt; e.g. index="12" gives 12.
            Return CInt(xnoColorNode.Attributes.GetNamedItem("index").Value)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Private Function strRGBString(ByVal xnoColorNode As Xml.XmlNode) As String

        Try
            Return xnoColorNode.Attributes.GetNamedItem("rgb").Value
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
