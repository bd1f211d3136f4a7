Namespace IxtaTo.Threading.Core.Classes

    ''' <summary>
    ''' Synchronised view over an existing queue, adding priority, direction and a capacity limit.
    ''' </summary>
    Friend Class baseQSynchronised_Wrapper
        Inherits baseQ_Wrapper
        Private _Direction As Q_Direction
        Private _Capacity As Integer
        Private _Priority As Q_Priority

        Friend Overrides ReadOnly Property Count() As Integer
            Get
                SyncLock _q.SyncRoot
                    Count = _q.Count
                End SyncLock
            End Get
        End Property

        Friend Sub New(ByRef Q As Queue, ByVal IdKey As String, ByVal Priority As Q_Priority, _
                       ByVal Direction As Q_Direction, ByVal Capacity As Integer)
            MyBase.New(IdKey)
            _Priority = Priority

            _q = Queue.Synchronized(Q)

            _Capacity = Capacity

            _Direction = Direction
        End Sub

        Friend Overrides Function Enqueue(ByVal obj As IisQItem) As Boolean
            Enqueue = False

            ' A capacity of -1 means unbounded. Otherwise an item is accepted only while Count is
            ' below Capacity, so a queue of capacity 5 holds at most 5 items. The count is checked
            ' under the same lock as the enqueue, so two producers cannot both take the last place.
            SyncLock _q.SyncRoot
                If _Capacity = -1 Or _q.Count < _Capacity Then
                    Enqueue = True

                    _q.Enqueue(obj)
                Else
                    ' Over capacity this throws rather than returning False.
                    Throw New Exception("Capacity is curently exceeded - data is not enqueued")
                End If
            End SyncLock
        End Function
    End Class
End Namespace
