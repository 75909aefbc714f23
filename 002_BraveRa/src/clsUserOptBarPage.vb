''' <summary>
''' Option strip of the page options; buttons come from the designer, the base class wires clicks
''' and colours. ulblUserHeader names the page.
''' </summary>
Public Class clsUserOptBarPage


End Class
