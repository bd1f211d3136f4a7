' Runs one task on a worker thread by polling its input queues. addQ sorts queues by direction:
' inbound queues go into a high-priority or low-priority id list plus a keyed set of synchronised
' wrappers, and outbound queues go to the task. ProcessInputs loops until it dequeues an abort
' command and hands every other item to the task's Perform. IssueAbortRequest is how another
' thread places that command. Task must be set before outbound queues, a GUI control or Finish are
' used, because each of these goes through it.
Imports System.Threading.Thread

Namespace IxtaTo.Threading.Core.Classes

    Friend Class baseThreadWorker
        Private _baseId As baseId
        Private _Id As String
        Private _task As baseTask
        ''' <summary>
        ''' Input queue ids in the order they were added; ProcessInputs scans them in this order and
        ''' looks each one up in _colQWrappers.
        ''' </summary>
        Private _colInputQHighP As Collection
        Private _colInputQLowP As Collection
        ''' <summary>
        ''' Inbound synchronised wrappers keyed by queue id; the task holds the outbound ones.
        ''' </summary>
        Private _colQWrappers As Collection

        Friend Property Task() As baseTask
            Get
                Task = _task
            End Get
            Set(ByVal value As baseTask)
                _task = value
            End Set
        End Property

        Friend Property TaskGuiControl() As System.Windows.Forms.Control
            Get
                TaskGuiControl = _task.GuiControl
            End Get
            Set(ByVal value As System.Windows.Forms.Control)
                ' Any failure while setting the control, such as Task still being Nothing, is
                ' turned into this ArgumentException; the getter has no such guard.
                Try
                    _task.GuiControl = value
                Catch
                    Throw New ArgumentException("The Gui Control cannot be attched to the task - Has the task been added to the threadworker yet?")
                End Try
            End Set
        End Property

        Friend ReadOnly Property canStart() As Boolean
            Get
                ' Returns True or throws; it never yields False, so baseThreadUnit.Start either
                ' starts the thread or passes this exception on.
                canStart = False

                ' Cant start without a Q from which to get input
                If _colInputQHighP.Count = 0 And _
                   _colInputQLowP.Count = 0 Then
                    Throw New Exception("Cant Start Thread - The associated threadworker has no attached input Queue")
                Else
                    canStart = True
                End If
            End Get
        End Property

        Friend Sub New(Optional ByVal IdKey As String = "")
            _baseId = New baseId
            _colInputQHighP = New Collection
            _colInputQLowP = New Collection
            _colQWrappers = New Collection

            If IdKey = "" Then
                _Id = _baseId.getFakeId
            Else
                _Id = IdKey
            End If
        End Sub

        Friend Sub addQ(ByVal Q As baseQ_Wrapper, _
                        ByVal Priority As Q_Priority, _
                        ByVal Direction As Q_Direction, _
                        ByVal Capacity As Integer)
            ' Both paths store a new synchronised wrapper over Q's underlying queue rather than Q
            ' itself, so producers holding Q and this worker share the same items.
            If Direction = Q_Direction.InBound Then
                ' Only input Q's are managed by this class
                ' Output Q's are managed by the Task Class
                If Priority = Q_Priority.High Then
                    _colInputQHighP.Add(Q.IdKey)
                Else
                    _colInputQLowP.Add(Q.IdKey)
                End If

                ' Keyed by the queue id, so a second inbound queue with the same id makes this Add
                ' throw.
                _colQWrappers.Add(Q.getSynchronisedWrapper(Direction, Priority, Capacity), Q.IdKey)
            Else
                ' This path needs Task to be set already.
                _task.addQ(Q.getSynchronisedWrapper(Direction, Priority, Capacity))
            End If
        End Sub

        ''' <summary>
        ''' Runs on the unit's thread until an abort command is dequeued. Each outer pass drains
        ''' every high-priority queue in order, then performs at most one low-priority item, then
        ''' sleeps only if the pass dequeued nothing.
        ''' </summary>
        Friend Sub ProcessInputs()
            Dim iqItem As IisQItem = Nothing
            Dim iQWrapper As baseQSynchronised_Wrapper = Nothing
            ' VB Collections are 1-based, so index scans start at 1.
            Dim iIndex As Integer = 1
            Dim iLastIndex As Integer = 1
            Dim bWorking As Boolean = True
            Dim bFoundAbortRequest As Boolean = False
            Dim bAbortPlease As Object = False
            ' Starts at 0, so the first nine empty passes call Sleep(0) before the 1-second sleeps
            ' begin.
            Dim iTimesToSleepIfNoItemsFound As Integer

            Do
                iqItem = Nothing
                ' Wind the index every time round the outer control
                iIndex = 1
                ' 0 never equals a valid 1-based index, so the first wrapper is always fetched.
                iLastIndex = 0
                iQWrapper = Nothing

                ' High Priority Q checking is done smilarly to
                ' the Low Priority code but switches after checking
                ' every Q once to ensure High priority items get 
                ' some priority.

                Do
                    ' With no high-priority queues this body is skipped, and the condition 1 <= 0
                    ' ends the loop at once.
                    If _colInputQHighP.Count > 0 Then
                        If iLastIndex <> iIndex Then
                            iQWrapper = DirectCast(_colQWrappers.Item(_colInputQHighP.Item(iIndex)), baseQSynchronised_Wrapper)
                        End If

                        ' An empty queue moves the scan to the next index; a non-empty one keeps
                        ' iIndex, so the same queue is dequeued again until it is empty.
                        If iQWrapper.Count = 0 Then
                            iLastIndex = iIndex
                            iIndex += 1
                        Else
                            iqItem = iQWrapper.Dequeue

                            If iqItem.QItemType = Q_ItemType.Command And _
                                iqItem.QItemSubType = "AbortThreadCommand" Then
                                bAbortPlease = True
                                ' Any index past Count ends the inner loop; items still left in
                                ' this queue and in later queues are not processed.
                                iIndex = _colInputQHighP.Count + 5
                            Else
                                _task.Perform(iqItem)
                            End If

                            ' Set after each item so that the next empty pass sleeps exactly 1
                            ' second: 90 + 10 = 100, and Int(100 / 100) = 1.
                            iTimesToSleepIfNoItemsFound = 90
                        End If
                    End If
                Loop While iIndex <= _colInputQHighP.Count

                iIndex = 1
                iLastIndex = 0
                iQWrapper = Nothing

                If bAbortPlease = False Then
                    Do
                        If _colInputQLowP.Count > 0 Then
                            If iLastIndex <> iIndex Then
                                iQWrapper = DirectCast(_colQWrappers.Item(_colInputQLowP.Item(iIndex)), baseQSynchronised_Wrapper)
                            End If

                            If iQWrapper.Count = 0 Then
                                iLastIndex = iIndex
                                iIndex += 1
                            Else
                                iqItem = iQWrapper.Dequeue

                                If iqItem.QItemType = Q_ItemType.Command And _
                                    iqItem.QItemSubType = "AbortThreadCommand" Then
                                    bAbortPlease = True
                                    iIndex = _colInputQLowP.Count + 5
                                Else
                                    _task.Perform(iqItem)
                                    ' Ends the low-priority scan after one item, so control
                                    ' returns to the high-priority queues. For example, with 3
                                    ' items in a low queue and a steady high queue, the high queue
                                    ' is drained between each of the 3.
                                    iIndex = _colInputQLowP.Count + 1
                                    iTimesToSleepIfNoItemsFound = 90
                                End If
                            End If
                        End If
                    Loop While iIndex <= _colInputQLowP.Count
                Else
                    ' An abort was found among the high-priority queues, so the low scan and the
                    ' sleep are skipped and the loop is left.
                    Exit Do
                End If

                ' ****************************************************
                ' The sleeping section ensures we don't maximise
                ' CPU above AbortCommand wheras an item in the Q 
                ' will only sleep once before getting processed 
                ' AND it prevents flooding of slower queue
                ' ****************************************************
                ' ----------------------------------------------------
                If iqItem Is Nothing Then
                    ' iqItem still holds the last item from either scan, so a pass that dequeued
                    ' anything, including the abort command, skips this sleep.
                    iTimesToSleepIfNoItemsFound += 10

                    If iTimesToSleepIfNoItemsFound > 200 Then iTimesToSleepIfNoItemsFound = 200

                    ' Trace: a counter of 10 to 90 gives Int(0.1 to 0.9) = 0 and Sleep(0); 100 to
                    ' 190 gives 1000 ms; the cap of 200 gives 2000 ms, the longest an idle worker
                    ' waits between checks.
                    System.Threading.Thread.Sleep(CInt(1000 * Int((iTimesToSleepIfNoItemsFound / 100))))
                End If
                ' ****************************************************
            Loop While bAbortPlease <> True
        End Sub

        ''' <summary>
        ''' Called from another thread. The command goes to the tail of the first high-priority
        ''' queue, or of the first low-priority queue if there are no high ones, so items already
        ''' ahead of it in that queue are performed first.
        ''' </summary>
        Friend Sub IssueAbortRequest()
            Dim qI As qItem_AbortThreadCommand
            Dim cQ As baseQ_Wrapper = Nothing
            Dim bFailed As Boolean = False

            ' OK - This looks nasty and is a little 
            ' BUT it basically enters the abort command
            ' into the first available inbound Q
            ' High Priority Q are checked first
            qI = New qItem_AbortThreadCommand

            cQ = Nothing
            bFailed = False

            If _colInputQHighP.Count > 0 Then
                If _colQWrappers.Count > 0 Then
                    ' The stored wrapper is the synchronised one, so its capacity-checked Enqueue
                    ' override runs, and a full bounded queue makes this call throw.
                    cQ = DirectCast(_colQWrappers.Item(_colInputQHighP.Item(1)), baseQ_Wrapper)
                Else
                    ' The wrappers were cleared, as after Finish, while the ids are still listed,
                    ' so the request is dropped without an exception.
                    bFailed = True
                End If
            ElseIf _colInputQLowP.Count > 0 Then
                If _colQWrappers.Count > 0 Then
                    cQ = DirectCast(_colQWrappers.Item(_colInputQLowP.Item(1)), baseQ_Wrapper)
                Else
                    bFailed = True
                End If
            End If

            If cQ IsNot Nothing Then
                cQ.Enqueue(qI)
            Else
                If Not bFailed Then
                    ' Reached only when the worker has no input queue of either priority.
                    Throw New Exception("There is no valid Queue in which to enter an abort request")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Clears the task's outbound wrappers and control, then the inbound wrappers; the priority
        ''' id lists are kept.
        ''' </summary>
        Friend Overridable Sub Finish()
            _task.Finish()
            _colQWrappers.Clear()
        End Sub
    End Class
End Namespace
