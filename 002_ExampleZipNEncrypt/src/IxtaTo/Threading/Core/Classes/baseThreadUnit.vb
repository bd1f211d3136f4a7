' Pairs a Thread with the baseThreadWorker whose ProcessInputs it runs, under a string id, and
' forwards queue setup, abort and finish calls to that worker. Queues must be added before Start,
' because the worker's start check needs at least one input queue. The thread is started as a
' background thread, so it does not keep the process alive.
Namespace IxtaTo.Threading.Core.Classes

    Friend Class baseThreadUnit
        Private _baseId As baseId
        Private _Thread As System.Threading.Thread
        Friend _Id As String
        Friend _ThreadWorker As baseThreadWorker

        Friend ReadOnly Property IsAlive() As Boolean
            Get
                IsAlive = _Thread.IsAlive
            End Get
        End Property

        Friend ReadOnly Property IdKey() As String
            Get
                IdKey = _Id
            End Get
        End Property

        Friend Sub New(ByRef Thread As System.Threading.Thread, _
                       ByRef Threadworker As baseThreadWorker, _
                       Optional ByVal IdKey As String = "")
            _baseId = New baseId
            _Thread = Thread
            _ThreadWorker = Threadworker

            If IdKey = "" Then
                _Id = _baseId.getFakeId
            Else
                _Id = IdKey
            End If
        End Sub

        Friend Sub Start()
            ' canStart never returns False: it either returns True or throws when no input queue
            ' is attached, so an unconfigured unit fails here instead of starting.
            If _ThreadWorker.canStart Then
                _Thread.IsBackground = True
                _Thread.Start()
            End If
        End Sub

        Friend Sub addQ(ByVal Q As baseQ_Wrapper, _
                       ByVal Priority As Q_Priority, _
                       ByVal Direction As Q_Direction, _
                       ByVal Capacity As Integer)
            _ThreadWorker.addQ(Q, Priority, Direction, Capacity)
        End Sub

        Friend Overridable Sub Finish()
            _ThreadWorker.Finish()
        End Sub

        Friend Sub IssueAbortRequest()
            _ThreadWorker.IssueAbortRequest()
        End Sub

        ''' <summary>
        ''' Hard stop. IssueAbortRequest is the cooperative route, which lets ProcessInputs leave
        ''' its loop by itself.
        ''' </summary>
        Friend Sub forceThreadStop()
            _Thread.Abort()
        End Sub
    End Class
End Namespace
