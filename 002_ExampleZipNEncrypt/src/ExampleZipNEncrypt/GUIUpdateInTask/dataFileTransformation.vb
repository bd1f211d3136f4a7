Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' This class is a subclass of an IisQItem
    ' It represents source and destination files (i.e. Data to act on)
    ' Note: This class does not maintain the GUI Control to be updated
    ' in the user interface - because you may want many more progress bars !
    Friend Class dataFileTransformation
        Implements IisQItem
        ' Set up required variables to store the source path:file and destination
        ' path:file
        Dim _srcPath As String
        ''' <summary>
        ''' The same class carries both hops: identify to zip ("x" to "x.Zipped" in the output
        ''' folder), then zip to encrypt ("x.Zipped" to "x.Zipped.Encrypted" in that same folder).
        ''' </summary>
        Dim _srcFile As String


        Dim _destPath As String
        Dim _destFile As String
        ' Yield the Source Path
        Friend ReadOnly Property sourcePath() As String
            Get
                Return _srcPath
            End Get
        End Property
        ' Yield the Source File Name
        Friend ReadOnly Property sourceFileName() As String
            Get
                Return _srcFile
            End Get
        End Property
        ' Yield the Source Full Name (Drive:Path:Filename.Ext)
        Friend ReadOnly Property sourceFullName() As String
            Get
                ' Path and name are joined with one backslash, e.g. "D:\data" and "a.txt" give
                ' "D:\data\a.txt", so the path is expected without a trailing separator.
                Return _srcPath & "\" & _srcFile
            End Get
        End Property
        ' Yield the destination path
        Friend ReadOnly Property destinationPath() As String
            Get
                Return _destPath
            End Get
        End Property
        ' Yield the destination file name
        Friend ReadOnly Property destinationFileName() As String
            Get
                Return _destFile
            End Get
        End Property
        ' Yield the destination full name (Drive:Path:Filename.Ext)
        Friend ReadOnly Property destinationFullName() As String
            Get
                Return _destPath & "\" & _destFile
            End Get
        End Property

        ' Set Up  > Source Path and File Name > Destination Path and File Name
        Friend Sub New(ByVal sourcePath As String, ByVal sourceFileName As String, ByVal destinationPath As String, ByVal destinationFileName As String)
            ' No value is checked or normalised here.
            _srcPath = sourcePath
            _srcFile = sourceFileName
            _destPath = destinationPath
            _destFile = destinationFileName
        End Sub
        ' Return a String Identifier (Unique) as to the type of QItem
        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return ("FileSouceAndDestination")
        End Function
        ' Return the type of QItem as mandated by interface protocol
        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return (Q_ItemType.Data)
        End Function
        ' Implement Clone method (self-replicate) required for BroadcastToOutQ in the Task class
        Public Function Clone() As Object Implements IisQItem.Clone
            ' Copies the four strings into a new instance, so each queue that receives it holds
            ' its own item.
            Return (New dataFileTransformation(_srcPath, _srcFile, _destPath, _destFile))
        End Function

    End Class

End Namespace
