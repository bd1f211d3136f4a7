Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' This class is a subclass of an IisQItem
    ' It represents source and destination directory names (i.e. Data to act on)
    Friend Class dataDirectory
        Implements IisQItem
        ''' <summary>
        ''' One folder job for the identify task: the folder to scan, an optional output folder, and
        ''' whether its subfolders are queued as jobs too.
        ''' </summary>
        Dim _srcPath As String
        Dim _trgPath As String
        Dim _bProcessSubDir As Boolean
        ' Return a process sub directory enabler

        Friend ReadOnly Property ProcessSubDir() As Boolean

            Get
                Return _bProcessSubDir
            End Get
        End Property
        ' Yield the Source Path
        Friend ReadOnly Property SourcePath() As String
            Get
                Return _srcPath
            End Get
        End Property
        ' Yield the Target Path
        Friend ReadOnly Property TargetPath() As String
            Get
                Return _trgPath
            End Get
        End Property

        ' And constructor to enable > Source Path and File Name > Destination Path and File Name to be set
        Friend Sub New(ByVal srcPath As String, ByVal ProcessSubDir As Boolean, Optional ByVal trgPath As String = "")
            _srcPath = srcPath
            ' Empty, the default, means no output folder, and taskIdentifyFiles then writes
            ' outputs beside the source files.
            _trgPath = trgPath
            _bProcessSubDir = ProcessSubDir

        End Sub
        ' Return a String Identifier (Unique) as to the type of QItem
        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return ("DirectoryName")
        End Function
        ' Return the type of QItem as mandated by interface protocol
        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return (Q_ItemType.Data)
        End Function
        ' Implement Clone method (self-replicate) required for BroadcastToOutQ in the Task class
        Public Function Clone() As Object Implements IisQItem.Clone
            ' Builds a new instance from the same three values, so each queue that receives it
            ' holds its own item.
            Return (New dataDirectory(_srcPath, _bProcessSubDir, _trgPath))
        End Function

    End Class

End Namespace
