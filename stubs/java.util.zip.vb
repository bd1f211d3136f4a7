' Stand-in for the J# runtime's java.util.zip classes, which can't be had here: only the members
' that taskZipFile calls, handing the work on to System.IO.Compression's ZipArchive.
Imports System.IO.Compression

Namespace java.util.zip

    Public Class ZipEntry
        Friend ReadOnly Name As String
        Friend Method As Integer = ZipOutputStream.DEFLATED

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Sub setMethod(ByVal method As Integer)
            Me.Method = method
        End Sub
    End Class

    Public Class ZipOutputStream
        Public Const DEFLATED As Integer = 8
        Private _archive As ZipArchive
        Private _entry As System.IO.Stream

        Public Sub New(ByVal out As java.io.FileOutputStream)
            _archive = New ZipArchive(out.Stream, ZipArchiveMode.Create)
        End Sub

        Public Sub putNextEntry(ByVal e As ZipEntry)
            closeEntry()
            _entry = _archive.CreateEntry(e.Name, If(e.Method = DEFLATED, CompressionLevel.Optimal, CompressionLevel.NoCompression)).Open()
        End Sub

        Public Sub write(ByVal b As SByte(), ByVal off As Integer, ByVal len As Integer)
            Dim bytes(len - 1) As Byte
            System.Buffer.BlockCopy(b, off, bytes, 0, len)
            _entry.Write(bytes, 0, len)
        End Sub

        Public Sub closeEntry()
            If _entry IsNot Nothing Then
                _entry.Close()
                _entry = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Writes the archive's central directory and closes the file.
        ''' </summary>
        Public Sub close()
            closeEntry()
            _archive.Dispose()
        End Sub
    End Class
End Namespace
