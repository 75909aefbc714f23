Namespace Encryption
''' <summary>
''' Bytes to encrypt or decrypt, read and written as text (UTF-8) or Hex.
''' </summary>
Friend Class Data
    Friend Bytes As Byte() = New Byte() {}

    Friend Sub New()
    End Sub

    Friend Sub New(ByVal strText As String)
        Text = strText
    End Sub

    Friend Property Text As String
        Get
            Return System.Text.Encoding.UTF8.GetString(Bytes)
        End Get
        Set(value As String)
            Bytes = System.Text.Encoding.UTF8.GetBytes(value)
        End Set
    End Property

    Friend Property Hex As String
        Get
            Return Utils.ToHex(Bytes)
        End Get
        Set(value As String)
            Bytes = If(Utils.FromHex(value), New Byte() {})
        End Set
    End Property

    Friend Function ToHex() As String
        Return Hex
    End Function
End Class
End Namespace
