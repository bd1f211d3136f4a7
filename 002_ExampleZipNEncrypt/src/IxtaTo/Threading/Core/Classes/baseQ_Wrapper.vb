' Wraps a Queue of IisQItem objects under a string id, using a random id when none is given.
' Enqueue, Dequeue and Peek each lock the queue's SyncRoot. getSynchronisedWrapper builds a
' capacity-checked wrapper over the same underlying queue, so items enqueued through either
' wrapper are seen by both.
Namespace IxtaTo.Threading.Core.Classes

    Friend Class baseQ_Wrapper
        Protected _q As Queue
        Private _baseId As baseId
        Private _Id As String

        Friend ReadOnly Property IdKey As String
            Get
                IdKey = _Id
            End Get
        End Property

        Friend Overridable ReadOnly Property Count() As Integer
            Get
                Count = _q.Count
            End Get
        End Property

        Friend Sub New(ByVal IdKey As String)
            _baseId = New baseId

            ' An empty key gets a generated id, so a queue added without a name still has a
            ' collection key.
            If IdKey = "" Then
                _Id = _baseId.getFakeId
            Else
                _Id = IdKey
            End If

            _q = New Queue
        End Sub

        Friend Function getSynchronisedWrapper(ByVal Direction As Q_Direction, _
                                            ByVal Priority As Q_Priority, _
                                            ByVal Capacity As Integer) As baseQSynchronised_Wrapper

            ' Passes the same id and the same queue instance; Queue.Synchronized wraps it rather
            ' than copying it.
            Return New baseQSynchronised_Wrapper(_q, _Id, Priority, Direction, Capacity)
        End Function

        ''' <summary>
        ''' Dequeue and Peek throw InvalidOperationException on an empty queue; the worker checks
        ''' Count before it dequeues.
        ''' </summary>
        Friend Overridable Function Dequeue() As IisQItem
            SyncLock _q.SyncRoot
                Dequeue = DirectCast(_q.Dequeue, IisQItem)
            End SyncLock
        End Function

        Friend Overridable Function Enqueue(ByVal obj As IisQItem) As Boolean
            SyncLock _q.SyncRoot
                _q.Enqueue(obj)
                Enqueue = True
            End SyncLock
        End Function

        Friend Function Peek() As IisQItem
            SyncLock _q.SyncRoot
                Peek = DirectCast(_q.Peek, IisQItem)
            End SyncLock
        End Function
    End Class
End Namespace
