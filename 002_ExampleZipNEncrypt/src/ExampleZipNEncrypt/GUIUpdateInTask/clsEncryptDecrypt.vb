Option Strict On
Option Explicit On 
Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Namespace ExampleZipNEncrypt.GUIUpdateInTask
Friend Class clsEncryptDecrypt
#Region "Members"
    Private _Password As String
    'Key requires 24 chars to make the maximum length key
    'while :
    'IV requires 8 chars just like any orthodox DES implementation
    Private _key As Byte()
    Private _iv As Byte()
    Private _KeySizeBits As Integer
    Private _DESprovider As TripleDESCryptoServiceProvider
    Private _PercentageDone As Integer
#End Region

#Region "Events"

    Friend Event Progress(ByVal sender As Object, ByVal e As clsEncryptEventArgs)


    Protected Overridable Sub OnProgress(ByVal e As clsEncryptEventArgs)

        RaiseEvent Progress(Me, e)
    End Sub

#End Region '############################################# End Event  ######

#Region "Properties"
    Friend Property Passwordkey() As String
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            _Password = Value
            MakeKeyAndIV()
        End Set
    End Property
#End Region

    '##############################################################################
    '############################################################################
    Private Sub MakeKeyAndIV()
        Dim sPWD As String
        Dim theDES As PasswordDeriveBytes
        Dim salt() As Byte

        'Need the password in at least 24 chars otherwise cryptographic exception gets raised
        sPWD = ExpandPassword()

        'Replace with the application's own salt bytes.
        salt = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}


        theDES = New PasswordDeriveBytes(sPWD, Nothing)
        'Get Key 
        _key = theDES.CryptDeriveKey("TripleDES", "SHA1", _KeySizeBits, salt)

        'Get IV Key
        _iv = theDES.CryptDeriveKey("TripleDES", "MD5", _KeySizeBits, salt)
    End Sub

    Friend Sub New()
        'Find highest valid key size
        _KeySizeBits = 0
        Dim iKeySizeBits As Integer

        'Key sizes tested in descending order
        _DESprovider = New TripleDESCryptoServiceProvider
        For iKeySizeBits = 1024 To 1 Step -1
            If _DESprovider.ValidKeySize(iKeySizeBits) Then
                _KeySizeBits = iKeySizeBits
                Exit For
            End If
        Next
    End Sub
    Friend Sub New(ByVal sPassword As String)
        Me.new()
        Me._Password = sPassword
        'Key and Iv Key are set in MakeKeyandIv()
        MakeKeyAndIV()
    End Sub
    'If password or salt is whorter than 24 chars then CryptographicExc gets raised.
    'This requirement is only for TripleDES Class
    Public Function ExpandPassword() As String
        'Expand password to 24+ chars, surely more secure
        Dim ithChar As Integer
        Dim iAsc As Integer
        Dim sExpanded As String
        Dim psh As String = _Password

        ' A password shorter than four characters starts from its last character, and an
        ' empty one is left as it is
        ithChar = Math.Min(3, Len(psh) - 1)

        While Len(psh) < 24 And ithChar >= 0
            iAsc = Asc(psh.Chars(ithChar)) Mod 40 + 65

            sExpanded = Chr(iAsc)
            'iAsc is designed to be less than 128, else exception.
            psh = psh + sExpanded
            ithChar = ithChar - 2
            If ithChar < 0 Then
                ithChar = CInt(Microsoft.VisualBasic.Int(Len(psh) / 3))
                If ithChar = 0 Then
                    ithChar = Len(psh) - 1
                End If
            End If
        End While
        ExpandPassword = psh
    End Function

    ' Encrypts the string to Memory, for Demonstration Purposes
    Public Function EncryptTextToMemory(ByVal Data As String) As String
        Dim mStream As MemoryStream
        Dim cStream As CryptoStream
        Try
            '<Snippet12>
            mStream = New MemoryStream()
            ' The third parameter is the MODE of the Crypto usage (Read, Write)
            cStream = New CryptoStream(mStream, New TripleDESCryptoServiceProvider().CreateEncryptor(_key, _iv), CryptoStreamMode.Write)
            '</Snippet12>

            Dim toEncrypt() As Byte = New UTF8Encoding().GetBytes(Data)

            ' Write the string to the cryptostream
            cStream.Write(toEncrypt, 0, toEncrypt.Length)
            cStream.FlushFinalBlock()
            Dim encrypted() As Byte = mStream.ToArray()
            cStream.Close()
            mStream.Close()

            ' Convert the binary data to base64 string
            Return Convert.ToBase64String(encrypted)

        Catch e As CryptographicException
            Console.WriteLine("A Cryptographic error occurred: {0}", e.Message)
            Return Nothing
        End Try
    End Function


    Public Function DecryptTextFromMemory(ByVal sData As String) As String
        Dim mStream As MemoryStream
        Dim cStream As CryptoStream
        Try
            '<Snippet13>
            ' Convert the base64 string back to binary data
            Dim encrypted() As Byte = Convert.FromBase64String(sData)
            mStream = New MemoryStream(encrypted)

            cStream = New CryptoStream(mStream, New TripleDESCryptoServiceProvider().CreateDecryptor(_key, _iv) _
            , CryptoStreamMode.Read)

            Dim fromEncrypt() As Byte = New Byte(encrypted.Length) {}
            ' Read the data out of the crypto stream.
            Dim bytesRead As Integer = cStream.Read(fromEncrypt, 0, fromEncrypt.Length)

            ' Convert the byte array back into a string.
            DecryptTextFromMemory = New UTF8Encoding().GetString(fromEncrypt, 0, bytesRead)
        Catch e As CryptographicException
            Console.WriteLine("A Cryptographic error occurred: {0}", e.Message)
            DecryptTextFromMemory = Nothing
        End Try
    End Function
    'transform( file , encrypted file , true) , true - Encrypt
    'transform( encrypted file , decrypedfile , false) , false - Decrypt
    '/params encrypt flags the whether encrypt or decrypt 
    'being usied , true to encrypt , false to decrypt.
    Public Function transform(ByVal isrcFile As String, ByVal itrgFile As String,
    ByVal Encrypt As Boolean) As Boolean
        Dim srcFile As FileStream = Nothing
        Dim trgFile As FileStream = Nothing
        Dim cStream As CryptoStream
        Dim ichunk As Integer
        Dim oTransform As ICryptoTransform
        Dim iPercent As Integer
        Dim ArgE As clsEncryptEventArgs = Nothing
        Dim TotalRead As Int64 = 0   'Running total of bytes copied , needed to calculate percentage done
        cStream = Nothing
        Try
            'Open files
            srcFile = New FileStream(isrcFile, FileMode.Open, FileAccess.Read)
            trgFile = New FileStream(itrgFile, FileMode.Create, FileAccess.Write)
            If Encrypt Then
                oTransform = _DESprovider.CreateEncryptor(_key, _iv)
            Else
                oTransform = _DESprovider.CreateDecryptor(_key, _iv)
            End If

            cStream = New CryptoStream(trgFile, oTransform, CryptoStreamMode.Write)
            Dim Bytes(1024) As Byte
            Dim pbytesRead As Integer
            Do
                pbytesRead = srcFile.Read(Bytes, 0, 1024)
                TotalRead += pbytesRead
                If srcFile.Length > 0 Then
                    iPercent = CInt(Int(TotalRead / srcFile.Length * 100))
                Else
                    iPercent = 100
                End If
                If iPercent <> _PercentageDone Then
                    ArgE = New clsEncryptEventArgs(iPercent, srcFile.Length)
                    _PercentageDone = iPercent : OnProgress(ArgE) : ArgE = Nothing
                End If
                If (pbytesRead = 0) Then ' reached end of source file.
                    Return True
                Else
                    cStream.Write(Bytes, 0, pbytesRead)
                End If

            Loop

        Catch ex As Exception 'handle exceptions in your own way.
            Return False 'Unsuccessful
        Finally
            'Properly Clean up Resources.
            If Not cStream Is Nothing Then
                cStream.Close()
            End If

            If Not srcFile Is Nothing Then
                srcFile.Close()
            End If

            If Not trgFile Is Nothing Then
                trgFile.Close()
            End If
        End Try
    End Function
End Class
End Namespace
