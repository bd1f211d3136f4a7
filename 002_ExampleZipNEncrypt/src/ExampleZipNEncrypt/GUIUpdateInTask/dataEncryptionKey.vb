Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' This class is a subclass of an IisQItem
    ' It represents an encrypt / decrypt key
    Friend Class dataEncryptionKey
        Implements IisQItem
        ''' <summary>
        ''' The key travels as a plain string inside the queue item, and every Clone carries the
        ''' same text.
        ''' </summary>
        Dim _Key As String
        ' Provide the encryption key (readonly)
        Friend ReadOnly Property encryptionKey() As Object
            Get
                ' Typed Object although it always holds a String. taskEncryptFile converts it back
                ' with CStr.
                Return _Key
            End Get
        End Property
        Friend Sub New(ByVal encryptionKey As String)
            _Key = encryptionKey
        End Sub
        ' Return a String Identifier (Unique) as to the type of QItem
        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return ("Encryption Key")
        End Function
        ' Return the type of QItem as mandated by interface protocol
        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return (Q_ItemType.Data)
        End Function
        ' Implement Clone method (self-replicate) required for BroadcastToOutQ in Task class
        Public Function Clone() As Object Implements IisQItem.Clone
            Return (New dataEncryptionKey(_Key))
        End Function


    End Class

End Namespace
