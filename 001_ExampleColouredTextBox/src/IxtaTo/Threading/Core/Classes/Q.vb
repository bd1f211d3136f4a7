Imports System.Threading
Imports System.Collections
Imports System.Collections.Queue
Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Classes
Namespace IxtaTo.Threading.Core.Classes

    ''' <summary>
    ''' Wrapper for the standard Q.
    ''' Tools to broadcast to a group of Q's and to be thread safe.
    ''' </summary>
    ''' <remarks>This allows the Q to be thread safe - implementing a 'lock'/'commit'.</remarks>
    Friend Class baseQ_Wrapper

        Protected _q As Queue
        Private _baseId As baseId

        Private _Id As String
        Friend ReadOnly Property IdKey() As String
            Get
                Return _Id
            End Get
        End Property

        Friend Overridable ReadOnly Property Count() As Integer
            Get
                Return _q.Count
            End Get
        End Property

        Friend Sub New(ByVal IdKey As String)
            MyBase.New()
            _baseId = New baseId
            ' An empty key gets a generated 30-character id. Any other key is used exactly as
            ' given.
            If IdKey = "" Then _Id = _baseId.getFakeId Else _Id = IdKey
            'the internal Q - passed as pointers around.
            _q = New Queue
        End Sub

        ''' <summary>
        ''' Each call returns a new wrapper over the same internal queue with the same id, so items
        ''' enqueued through one wrapper are seen by all of them.
        ''' </summary>
        Friend Function getSynchronisedWrapper(ByVal Direction As Q_Direction, ByVal Priority As Q_Priority, ByVal Capacity As Integer) As baseQSynchronised_Wrapper
            'The internal Q - passed as pointers around.
            Return New baseQSynchronised_Wrapper(_q, _Id, Priority, Direction, Capacity)
        End Function

        ''' <summary>
        ''' Syncronised deque of a que.
        ''' </summary>
        Friend Overridable Function Dequeue() As IisQItem
            ' Dequeue throws InvalidOperationException when the queue is empty.
            SyncLock _q.SyncRoot
                Return _q.Dequeue
            End SyncLock
        End Function

        ''' <summary>
        ''' Syncronised enque to a que.
        ''' </summary>
        Friend Overridable Function Enqueue(ByVal obj As IisQItem) As Boolean
            SyncLock _q.SyncRoot
                _q.Enqueue(obj)

            End SyncLock
            Return True
        End Function

        ''' <summary>
        ''' Syncronised peek to a que.
        ''' </summary>
        Friend Function Peek() As IisQItem
            ' Peek throws InvalidOperationException when the queue is empty, just like Dequeue.
            SyncLock _q.SyncRoot
                Return _q.Peek
            End SyncLock
        End Function

    End Class

    Friend Class baseQSynchronised_Wrapper
        Inherits baseQ_Wrapper

        Private _Direction As Q_Direction
        Private _Capacity As Integer
        Private _Priority As Q_Priority

        Friend Overrides ReadOnly Property Count() As Integer
            Get
                SyncLock _q.SyncRoot
                    Return _q.Count
                End SyncLock
            End Get
        End Property

        Friend Sub New(ByRef Q As Queue, ByVal IdKey As String, ByVal Priority As Q_Priority, ByVal Direction As Q_Direction, ByVal Capacity As Integer)
            MyBase.New(IdKey)
            _Priority = Priority
            ' This replaces the queue the base constructor created, so this wrapper shares the
            ' underlying queue of the wrapper that built it.
            _q = Queue.Synchronized(Q)
            _Capacity = Capacity
            _Direction = Direction
        End Sub

        Friend Overloads Overrides Function Enqueue(ByVal obj As IisQItem) As Boolean
            Dim _blnEnqueued As Boolean = False
            ' -1 means no limit. Otherwise an item is accepted only while Count is below Capacity;
            ' with Capacity 100, the item arriving at Count 99 is accepted and the next is
            ' refused. Count is checked under the lock that the enqueue takes, so two producers
            ' cannot both take the last place.
            SyncLock _q.SyncRoot
                If _Capacity = -1 Or _q.Count < _Capacity Then
                    _blnEnqueued = True
                    _q.Enqueue(obj)
                Else
                    ' A full queue raises here instead of returning False, so a value that is returned
                    ' is always True.
                    Throw New Exception("Capacity is curently exceeded - data is not enqueued")
                End If
            End SyncLock
            Return _blnEnqueued
        End Function

    End Class

End Namespace
