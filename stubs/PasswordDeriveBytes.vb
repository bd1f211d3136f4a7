' Stand-in for System.Security.Cryptography.PasswordDeriveBytes, whose CryptDeriveKey needs
' Windows' CryptoAPI and is refused by Mono. It lies in the global namespace, so Visual Basic finds
' it before the imported one and clsEncryptDecrypt stays as it is. Only the members that class calls.
Imports System.Security.Cryptography

Public Class PasswordDeriveBytes
    Private _password As String

    Public Sub New(ByVal strPassword As String, ByVal rgbSalt As Byte())
        _password = strPassword
    End Sub

    ''' <summary>
    ''' Derives a key as CryptoAPI documents CryptDeriveKey for a key longer than the hash: the
    ''' password's hash is xored into 64 bytes of 0x36 and into 64 bytes of 0x5C, each is hashed
    ''' again, and the first keySize / 8 bytes of the two joined are the key.
    ''' </summary>
    Public Function CryptDeriveKey(ByVal algname As String, ByVal alghashname As String, ByVal keySize As Integer, ByVal rgbIV As Byte()) As Byte()
        Dim hash As HashAlgorithm = HashAlgorithm.Create(alghashname)
        Dim baseHash As Byte() = hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(_password))
        Dim inner(63) As Byte
        Dim outer(63) As Byte
        For i As Integer = 0 To 63
            inner(i) = &H36
            outer(i) = &H5C
            If i < baseHash.Length Then
                inner(i) = inner(i) Xor baseHash(i)
                outer(i) = outer(i) Xor baseHash(i)
            End If
        Next
        Return hash.ComputeHash(inner).Concat(hash.ComputeHash(outer)).Take(keySize \ 8).ToArray()
    End Function
End Class
