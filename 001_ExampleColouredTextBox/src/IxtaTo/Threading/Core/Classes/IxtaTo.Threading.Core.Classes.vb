' Defines a command-type queue item that asks for a thread abort, with Clone giving a fresh
' instance. It also defines a helper that builds random 30-character ids from a new GUID.
Namespace IxtaTo.Threading.Core.Classes

    Friend Class qItem_AbortThreadCommand
        Implements IisQItem

        Friend Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return Q_ItemType.Command
        End Function

        Friend Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return "AbortThreadCommand"
        End Function

        Friend Function Clone() As Object Implements ICloneable.Clone
            Return New qItem_AbortThreadCommand()
        End Function
    End Class

    Friend Class baseId
        Friend Overridable Function getFakeId() As String
            Dim _id As String = System.Guid.NewGuid.ToString
            ' The 36-character GUID string loses its four hyphens, leaving 32 hex digits, and the
            ' first 30 are kept.
            _id = _id.Replace("-", "")
            Return _id.Substring(0, 30)
        End Function
    End Class

End Namespace
