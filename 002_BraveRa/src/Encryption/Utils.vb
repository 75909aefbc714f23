Namespace Encryption
''' <summary>
''' Helper functions for simple encodings (Base64 and Hex)
''' </summary>
Friend Class Utils

#Region "Members: Creation, Utils, Hex and Base64"


    ''' <summary>
    ''' Take an array of byte values and convert to it's Hex representation.
    ''' </summary>
    Friend Shared Function ToHex(ByVal ba() As Byte) As String
        If ba Is Nothing OrElse ba.Length = 0 Then
            Return ""
        Else
            Dim SB As New System.Text.StringBuilder

            For Each b As Byte In ba
                ' Each byte gives two uppercase digits, e.g. {10, 255} becomes "0AFF".
                SB.Append(String.Format("{0:X2}", b))
            Next

            Return SB.ToString
        End If
    End Function

    ''' <summary>
    ''' Take a good Hex encoded input string and conver to the original byte array.
    ''' </summary>
    Friend Shared Function FromHex(ByVal hexEncoded As String) As Byte()
        If hexEncoded Is Nothing OrElse hexEncoded.Length = 0 Then
            ' Empty input gives Nothing, not an empty array, so callers must check for Nothing.
            Return Nothing
        Else
            Try
                ' Length / 2 is a Double that Convert.ToInt32 rounds to the nearest even integer,
                ' e.g. "0AFF" gives 2 bytes {10, 255}.
                Dim l As Int32 = Convert.ToInt32((hexEncoded.Length / 2))         ' should be nice and even
                Dim b(l - 1) As Byte

                For x As Int32 = 0 To l - 1
                    b(x) = Convert.ToByte(hexEncoded.Substring(x * 2, 2), 16)
                Next

                Return b
            Catch ex As Exception
                ' Any unparsable digit or out-of-range read is rethrown as FormatException
                ' carrying the input.
                Throw New System.FormatException("The provided string does not appear to be Hex encoded:" & Environment.NewLine & hexEncoded & Environment.NewLine, ex)
            End Try
        End If
    End Function

#End Region


End Class
End Namespace
