' Stand-in for the J# runtime's java.io streams, which can't be had here: only the members that
' taskZipFile calls, over System.IO.FileStream.
Namespace java.io

    Public Class FileInputStream
        Private _stream As System.IO.FileStream

        Public Sub New(ByVal name As String)
            _stream = New System.IO.FileStream(name, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        End Sub

        ''' <summary>
        ''' Reads up to len bytes into b from off; returns how many were read, or -1 at the end of
        ''' the file.
        ''' </summary>
        Public Function read(ByVal b As SByte(), ByVal off As Integer, ByVal len As Integer) As Integer
            Dim bytes(len - 1) As Byte
            Dim count As Integer = _stream.Read(bytes, 0, len)
            If count = 0 And len > 0 Then Return -1
            System.Buffer.BlockCopy(bytes, 0, b, off, count)
            Return count
        End Function

        Public Sub close()
            _stream.Close()
        End Sub
    End Class

    Public Class FileOutputStream
        Friend ReadOnly Stream As System.IO.FileStream

        Public Sub New(ByVal name As String)
            Stream = New System.IO.FileStream(name, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        End Sub
    End Class
End Namespace
