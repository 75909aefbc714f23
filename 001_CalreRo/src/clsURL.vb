Imports System.Xml

Friend Class clsURL


    Private _blnShowSaveAs As Boolean = False
    Private _blnInstProc As Boolean = False
    Private _URL As String
    Private _xnoNode As XmlNode
    Private _strFullTargetName As String

    Sub New(xnoNode As XmlNode)
        _xnoNode = xnoNode
        ' Both flags come from attributes on the file element; a missing or unconvertible
        ' attribute yields False.
        _blnShowSaveAs = blnAttribValue("showsaveas")
        _blnInstProc = blnAttribValue("instproc")

        ' The element's inner content is taken as the download URL.
        _URL = xnoNode.InnerXml
    End Sub

    Friend ReadOnly Property strURL As String
        Get
            Return _URL
        End Get
    End Property

    Friend Property strFullTargetName As String
        Get
            Return _strFullTargetName
        End Get
        Set(value As String)
            _strFullTargetName = value
        End Set
    End Property

    Friend ReadOnly Property blnShowSaveAs As Boolean
        Get
            Return _blnShowSaveAs
        End Get
    End Property

    Friend ReadOnly Property blnInstProc As Boolean
        Get
            Return _blnInstProc
        End Get
    End Property

    Friend Function strAttribValue(strAttribname As String) As String
        Try
            ' A missing attribute makes GetNamedItem return Nothing, and the resulting exception
            ' turns into an empty string.
            Return _xnoNode.Attributes.GetNamedItem(strAttribname).Value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Friend Function blnAttribValue(strAttribname As String) As Boolean
        Try
            ' The attribute text is converted implicitly to Boolean, so "true" or "True" give
            ' True; anything that fails conversion gives False.
            Return _xnoNode.Attributes.GetNamedItem(strAttribname).Value
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public ReadOnly Property BuildFileExtention As String
        Get
            ' The text after the last dot is taken, so .../setup.msi gives ".msi".
            Dim strSplitted() As String = strURL.Split(".")
            Return "." & strSplitted(strSplitted.GetUpperBound(0))
        End Get
    End Property

    Public ReadOnly Property BuildFileName As String
        Get
            Dim strSplitted() As String = strURL.Split("/")
            Return strSplitted(strSplitted.GetUpperBound(0))
        End Get
    End Property
End Class
