Imports System.Security.Cryptography

Namespace Encryption
''' <summary>
''' Symmetric encryption of Data with a key given as Data. With the default initialization vector
''' the same input and key always give the same output.
''' </summary>
Friend Class Symmetric
    Friend Enum Provider
        Rijndael
    End Enum

    Private ReadOnly _algorithm As SymmetricAlgorithm

    Friend Sub New(ByVal eProvider As Provider, ByVal useDefaultInitializationVector As Boolean)
        _algorithm = New RijndaelManaged()
        If useDefaultInitializationVector Then _algorithm.IV = New Byte(_algorithm.BlockSize \ 8 - 1) {}
    End Sub

    Friend Function Encrypt(ByVal d As Data, ByVal key As Data) As Data
        Return Transform(d, _algorithm.CreateEncryptor(FitKey(key), _algorithm.IV))
    End Function

    ''' <summary>
    ''' Throws CryptographicException when the data was not encrypted with this key.
    ''' </summary>
    Friend Function Decrypt(ByVal encryptedData As Data, ByVal key As Data) As Data
        Return Transform(encryptedData, _algorithm.CreateDecryptor(FitKey(key), _algorithm.IV))
    End Function

    ''' <summary>
    ''' Cuts the key to the largest legal key size it reaches, or pads it with zeros to the
    ''' smallest, so a 17-character passphrase works like its first 16 characters.
    ''' </summary>
    Private Function FitKey(ByVal key As Data) As Byte()
        Dim intSize As Integer = 16
        For Each intLegal As Integer In New Integer() {16, 24, 32}
            If key.Bytes.Length >= intLegal Then intSize = intLegal
        Next
        Dim arrKey(intSize - 1) As Byte
        Array.Copy(key.Bytes, arrKey, Math.Min(intSize, key.Bytes.Length))
        Return arrKey
    End Function

    Private Shared Function Transform(ByVal d As Data, ByVal oTransform As ICryptoTransform) As Data
        Using oTransform
            Return New Data With {.Bytes = oTransform.TransformFinalBlock(d.Bytes, 0, d.Bytes.Length)}
        End Using
    End Function
End Class
End Namespace
