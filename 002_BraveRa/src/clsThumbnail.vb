Partial Public Class clsOutputItems
    Partial Friend Class clsThumbnail
        ''' <summary>
        ''' The parent item supplies the shape whose picture is exported.
        ''' </summary>
        Friend Sub New(ByRef oReport As clsReport, ByRef xnoNode As System.Xml.XmlNode, ByRef oParentItem As clsReportItem)
            MyBase.New(oReport, xnoNode)
            _oReportItem = oParentItem
            oReport.oOutputApplication.HandleCommands(Me)
        End Sub
    End Class
End Class
