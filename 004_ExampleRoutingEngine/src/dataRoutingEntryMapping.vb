''' <summary>
''' Holds a table from routing key to queue name. routeItem enqueues an item on the queue that the
''' shared QFactory returns for the mapped name. Clone reuses the same factory and copies each
''' entry.
''' </summary>
Class dataRoutingEntryMapping
    Implements IxtaTo.Threading.Core.Classes.IisQItem

    Private _facQ As IxtaTo.Threading.Core.Factories.QFactory
    Private _coll As New Collection

    Friend Sub New(ByRef QueueFactory As IxtaTo.Threading.Core.Factories.QFactory)
        _facQ = QueueFactory
    End Sub

    Friend Function QItemSubType() As String Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemSubType
        Return "RoutingEntryMapping"
    End Function

    Friend Function QItemType() As IxtaTo.Threading.Core.Classes.Q_ItemType Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemType
        Return IxtaTo.Threading.Core.Classes.Q_ItemType.Data
    End Function

    Friend Function Clone() As Object Implements IxtaTo.Threading.Core.Classes.IisQItem.Clone


        Dim ret As New dataRoutingEntryMapping(_facQ)

        ' Walks the entries in insertion order, so the copy keeps the same keys in the same order.
        For Each R As routingEntryMapping In _coll

            ret.addRoutingEntry(R._routing, R._QueueName)

        Next


        Return ret

    End Function

    Friend Sub routeItem(ByVal RoutingEntry As String, ByVal QItem As IxtaTo.Threading.Core.Classes.IisQItem)
        ' A key with no mapping makes the Collection lookup throw rather than return Nothing.
        Dim R As routingEntryMapping = CType(_coll(RoutingEntry), routingEntryMapping)
        Dim QW As IxtaTo.Threading.Core.Classes.baseQ_Wrapper = _facQ(R._QueueName)
        QW.Enqueue(QItem)
    End Sub

    Friend Sub addRoutingEntry(ByVal RoutingEntry As String, ByVal QueueName As String)

        Dim R As New routingEntryMapping

        R._routing = RoutingEntry
        R._QueueName = QueueName
        ' The routing string is the Collection key, so mapping the same key twice (ignoring case)
        ' throws.
        _coll.Add(R, R._routing)
    End Sub

    Private Class routingEntryMapping
        Friend _routing As String
        Friend _QueueName As String
    End Class
End Class
