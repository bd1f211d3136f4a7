' The stop signal for a worker thread: a Command item with subtype "AbortThreadCommand" that
' ProcessInputs matches on. Clone returns a new instance because the item holds no state.
Namespace IxtaTo.Threading.Core.Classes

    Friend Class qItem_AbortThreadCommand
        Implements IisQItem

        Friend Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            QItemType = Q_ItemType.Command
        End Function

        Friend Function QItemSubType() As String Implements IisQItem.QItemSubType
            QItemSubType = "AbortThreadCommand"
        End Function

        Friend Function Clone() As Object Implements System.ICloneable.Clone
            Clone = New qItem_AbortThreadCommand
        End Function
    End Class
End Namespace
