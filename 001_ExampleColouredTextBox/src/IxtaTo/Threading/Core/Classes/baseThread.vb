Imports ExampleColouredTextBox.IxtaTo.Util
Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Factories

Namespace IxtaTo.Threading.Core.Classes
    ''' <summary>
    ''' baseThreadWorker - A self looping handler of multiple Q's and their data - created by a ThreadUnit
    '''                The ThreadWorker 'runs' in the threads ( in the ThreadUnit ) Main() method
    '''                and Maintains the QWrappers ( with their synchronisation objects )
    '''                or creates them from the QFactory and passes these to the baseTask
    '''                
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class baseThreadWorker
        Private _baseId As New baseId
        Private _Id As String
        ' Internal _Task object for Executing the loop with QItems
        Private _task As baseTask
        ' InputQ Collections of Qwrappers ( for control of QItem processing )
        Private _colInputQHighP As New Collection
        ''' <summary>
        ''' Like the high list, this holds only IdKey strings. The wrappers are looked up in
        ''' _colQWrappers by that key, and Collection positions start at 1.
        ''' </summary>
        Private _colInputQLowP As New Collection
        ' Our master Collection of Wrapped Q's
        Private _colQWrappers As New Collection

        Friend Property Task() As baseTask
            Get
                Return _task
            End Get
            Set(ByVal value As baseTask)
                _task = value
            End Set
        End Property
        Friend Property TaskGuiControl() As Windows.Forms.Control
            ' Used within baseTask to access the Gui Control
            Get
                ' Need to do it this way as we are two steps removed from baseTask - it would not
                ' be good practice to do a [_Threadworker].[_Task].[_GuiControl](.InvokeRequired ) etc. etc.
                Return _task.GuiControl
            End Get
            Set(ByVal value As Windows.Forms.Control)
                ' The only failure here is _task being Nothing, and it is rethrown as
                ' ArgumentException. The getter raises NullReferenceException in that case.
                Try
                    _task.GuiControl = value
                Catch ex As Exception
                    Throw New ArgumentException("The Gui Control cannot be attched to the task - Has the task been added to the threadworker yet?")
                End Try

            End Set
        End Property
        Friend ReadOnly Property canStart() As Boolean
            Get
                Dim bCanStart As Boolean = False
                ' This never returns False. With no inbound queue in either list it throws, so
                ' Start either starts the thread or raises.
                If _colInputQHighP.Count = 0 And _colInputQLowP.Count = 0 Then
                    Throw New Exception("Cant Start Thread - The associated threadworker has no attached input Queue")
                End If
                bCanStart = True
                Return bCanStart
            End Get
        End Property

        Friend Sub New(Optional ByVal IdKey As String = "")
            If IdKey = "" Then
                _Id = _baseId.getFakeId
            Else
                _Id = IdKey
            End If
        End Sub
        ''' <summary>
        ''' Any direction other than InBound is handed to the task as an output queue, so Task must
        ''' be set before such a call. The task also keys by IdKey and rejects duplicates.
        ''' </summary>
        Friend Sub addQ(ByVal Q As baseQ_Wrapper, ByVal Priority As q_Priority, ByVal Direction As Q_Direction, _
                                                                                ByVal Capacity As Integer)
            ' Get the base Q Wrapper from the QFactory
            ' - Add a synchronised Wrapper to either the _colInq+Low (just the *key* ) the Master _colQWrappers ( with Key )
            ' or directly to the task depending on Direction
            If Direction = Q_Direction.InBound Then
                ' Any priority other than High lands in the low list. The key goes into that list
                ' before the wrapper is stored below, and Collection.Add throws ArgumentException
                ' when the IdKey is already in _colQWrappers.
                If Priority = IxtaTo.Threading.Core.Classes.Q_Priority.High Then
                    _colInputQHighP.Add(Q.IdKey)
                Else
                    _colInputQLowP.Add(Q.IdKey)
                End If
                ' but first check that this is a new Q being added - and die fullstop if we re-add one
                ' If this occurs it is a programming error ( once a synchronised copy of a Q is returned
                ' remove the baseQ from the QFactory - only contains base Q's !
                _colQWrappers.Add(Q.getSynchronisedWrapper(Direction, Priority, Capacity), Q.IdKey)
            Else
                ' We do not need to add these to the master Q list in threadworker,
                ' - They are only a *means to an end* here
                _task.addQ(Q.getSynchronisedWrapper(Direction, Priority, Capacity))
            End If

        End Sub
        ''' <summary>
        ''' Runs on the worker thread until an abort command is dequeued. Each pass drains every
        ''' high-priority queue in list order, then takes at most one low-priority item, then starts
        ''' over. Low items therefore run only after a scan found every high queue empty. An
        ''' exception from Perform leaves this loop.
        ''' </summary>
        Friend Sub ProcessInputs()
            Dim AbortIssued As Object = False
            Dim thisQ As baseQSynchronised_Wrapper
            Dim thisQItem As IisQItem

            ' Starts at 0, is reset to 90 whenever an item is handled, and gains 10 on each idle
            ' pass, capped at 200. The sleep is 1000 * Int(value / 100) ms. The first nine idle
            ' passes after start sleep 0 ms (e.g. 10/100 → 0), an idle pass right after work
            ' sleeps 1 s (100/100 → 1), and long idle periods settle at 2 s.
            Dim iTimesToSleepIfNoItemsFound As Integer
            Dim iTimesQueueCheckedEmpty As Integer
            Dim iIndex As Integer
            Dim bLoop As Boolean = True
            Dim bFoundItems As Boolean = False

            Do

                thisQItem = Nothing

                iIndex = 1
                iTimesQueueCheckedEmpty = 0
                thisQ = Nothing
                ' Scan the Input _colInq for a Q in which we have something to do,
                With _colInputQHighP
                    Do While .Count > 0
                        ' iTimesQueueCheckedEmpty is 0 or one behind iIndex here, so the wrapper
                        ' at iIndex is fetched on every iteration. iIndex only moves on when that
                        ' queue is empty, so each high queue is drained before the next.
                        If Not iTimesQueueCheckedEmpty = iIndex Then
                            thisQ = _colQWrappers(_colInputQHighP(iIndex))
                        End If
                        If thisQ.Count = 0 Then
                            ' Check to see if we have scanned all _Xht Q's with nothing to process
                            ' - Set a 'waiting counter' since the last time there was a kill command issued
                            iTimesQueueCheckedEmpty = iIndex
                            iIndex = iIndex + 1
                        Else
                            ' First remove the item from the Q in question
                            thisQItem = thisQ.Dequeue
                            ' Check for and process command for Q
                            If thisQItem.QItemType = Q_ItemType.Command And thisQItem.QItemSubType = "AbortThreadCommand" Then
                                ' The abort is seen only when it reaches the head of its queue.
                                ' Items ahead of it are performed first, and anything behind it or
                                ' in other queues stays unprocessed.
                                AbortIssued = True
                                ' Count + 5 is only a value above .Count, so the check below
                                ' leaves the scan.
                                iIndex = _colInputQHighP.Count + 5
                            Else
                                _task.Perform(thisQItem)
                            End If
                            ' This is also set for the abort item, which has no effect because the
                            ' abort ends the outer loop before any sleep.
                            iTimesToSleepIfNoItemsFound = 90

                        End If
                        If iIndex > .Count Then Exit Do
                    Loop
                End With
                iIndex = 1
                iTimesQueueCheckedEmpty = 0
                thisQ = Nothing
                ' Scan the Input _colInq for a Q in which we have something to do,
                If AbortIssued = False Then
                    With _colInputQLowP
                        Do While .Count > 0
                            If Not iTimesQueueCheckedEmpty = iIndex Then
                                thisQ = _colQWrappers(_colInputQLowP(iIndex))
                            End If
                            If thisQ.Count = 0 Then
                                ' Check to see if we have scanned all _Xht Q's with nothing to process
                                ' - Set a 'waiting counter' since the last time there was a kill command issued
                                iTimesQueueCheckedEmpty = iIndex
                                iIndex = iIndex + 1
                            Else
                                ' First remove the item from the Q in question
                                thisQItem = thisQ.Dequeue
                                ' Check for and process command for Q
                                If thisQItem.QItemType = Q_ItemType.Command And thisQItem.QItemSubType = "AbortThreadCommand" Then
                                    AbortIssued = True
                                    iIndex = _colInputQLowP.Count + 5
                                Else
                                    _task.Perform(thisQItem)
                                    ' Count + 1 ends the low scan after one item, so the high
                                    ' queues are checked again before the next low item.
                                    iIndex = _colInputQLowP.Count + 1
                                    iTimesToSleepIfNoItemsFound = 90
                                End If
                            End If
                            If iIndex > .Count Then Exit Do
                        Loop
                    End With
                Else
                    ' An abort from a high queue skips the low scan and the idle sleep.
                    Exit Do
                End If
                ' thisQItem is reset at the top of each pass, so this is Nothing only when no
                ' queue yielded an item in this pass.
                If thisQItem Is Nothing Then
                    iTimesToSleepIfNoItemsFound += 10
                    If iTimesToSleepIfNoItemsFound > 200 Then iTimesToSleepIfNoItemsFound = 200
                    System.Threading.Thread.Sleep(1000 * Int(iTimesToSleepIfNoItemsFound / 100))
                End If
            Loop Until AbortIssued = True
        End Sub
        ''' <summary>
        ''' Queues the abort on the first high-priority input queue, or on the first low one when
        ''' there is no high queue, so it is read behind items already waiting there. If input keys
        ''' exist but Finish has emptied _colQWrappers, nothing is queued and no error is raised.
        ''' With no input queue at all it throws.
        ''' </summary>
        Friend Sub IssueAbortRequest()
            ' Issue an empty abort command ( no associated DataQItem )
            Dim qi_Abort As New qItem_AbortThreadCommand
            Dim Q As baseQ_Wrapper = Nothing
            Dim NoInputQExists As Boolean = False
            If _colInputQHighP.Count > 0 Then
                If _colQWrappers.Count > 0 Then
                    Q = _colQWrappers(_colInputQHighP(1))
                Else
                    NoInputQExists = True
                End If
            ElseIf _colInputQLowP.Count > 0 Then
                If _colQWrappers.Count > 0 Then
                    Q = _colQWrappers(_colInputQLowP(1))
                Else
                    NoInputQExists = True
                End If
            End If
            If Not Q Is Nothing Then
                Q.Enqueue(qi_Abort)
            Else
                If Not NoInputQExists Then
                    ' We failed to find any Q at all to give an abortQitem to
                    ' This should be impossible as the thread dies immediatly after 
                    ' finding the abort QItem - otherwise this vector is possible if this 
                    ' workerQList has no input queues !
                    Throw New Exception("There is no valid Queue in which to enter an abort request")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Clears the task's output queues and Gui control, then the wrappers here. The priority
        ''' key lists keep their keys, so lookups by them fail afterwards and IssueAbortRequest does
        ''' nothing.
        ''' </summary>
        Friend Overridable Sub Finish()
            ' Finish up the task
            _task.Finish()
            ' Clear own collection of QWrappers
            _colQWrappers.Clear()

        End Sub
    End Class
    ''' <summary>
    ''' baseThreadUnit is a base class for
    '''     - baseThreadWorker which is the actual class run which processes Q and data items
    '''     - baseTask - which is part of the ThreadWorker and is used as the run series of statements
    '''                  Performs the work on the QItems in the framework
    ''' </summary>
    ''' <remarks>
    ''' This encapsulates the work from the point of view of single class if needed i.e. Thread+Threadworker 
    ''' It has knowledge of both the Thread and the ThreadWorker instance ( baseTask is known within the ThreadWorker)
    ''' </remarks>
    Friend Class baseThreadUnit
        Private _baseId As New baseId
        Private _Thread As System.Threading.Thread
        Friend _ThreadWorker As baseThreadWorker
        Friend _Id As String
        Friend ReadOnly Property IsAlive() As Boolean
            Get
                ' False before Start, and after the worker loop has ended or the thread was
                ' aborted.
                Return _Thread.IsAlive
            End Get
        End Property
        Friend ReadOnly Property IdKey() As String
            Get
                Return _Id
            End Get
        End Property
        Friend Sub New(ByRef Thread As System.Threading.Thread, ByRef Threadworker As baseThreadWorker, Optional ByVal IdKey As String = "")
            _Thread = Thread
            _ThreadWorker = Threadworker
            If IdKey = "" Then
                _Id = _baseId.getFakeId
            Else
                _Id = IdKey
            End If
        End Sub

        Friend Sub Start()
            ' Ensure we have a valid Q assigned first
            If _ThreadWorker.canStart Then
                ' A background thread does not keep the process alive once the foreground threads
                ' end.
                _Thread.IsBackground = True
                ' Thread.Start throws if it is called a second time on the same thread.
                _Thread.Start()
            End If
        End Sub
        Friend Sub addQ(ByVal Q As baseQ_Wrapper, ByVal Priority As q_Priority, ByVal Direction As Q_Direction, _
                                                                                ByVal Capacity As Integer)
            _ThreadWorker.addQ(Q, Priority, Direction, Capacity)
        End Sub
        Friend Overridable Sub Finish()
            _ThreadWorker.Finish()
        End Sub
        Friend Sub IssueAbortRequest()
            _ThreadWorker.IssueAbortRequest()
        End Sub

        Friend Sub forceThreadStop()
            ' Thread.Abort raises ThreadAbortException inside the worker wherever it is, including
            ' in Perform or Sleep, and it does not call Finish.
            _Thread.Abort()
        End Sub

    End Class
    ''' <summary>
    ''' baseTask - holds an internal collection of Q's 
    '''          - Provides Methods to process the QItems in the context of these Q's using the Perform Method
    '''          - Provides a simple means of sending items to Out (ie 'other') Qs via the SendQItem() Function
    '''          - Provides a mehod of marshalling GUI updates back via the FormGUIUpdate() Sub
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class baseTask
        ' Master Collection of BaseQ_Wrapper objects
        Protected _colQWrappers As New Collection
        Protected _GuiControl As Windows.Forms.Control
        Private objLock As New Object
        Friend Property GuiControl() As Windows.Forms.Control
            Get
                SyncLock objLock
                    Return _GuiControl
                End SyncLock
            End Get
            Set(ByVal value As Windows.Forms.Control)
                SyncLock objLock
                    _GuiControl = value
                End SyncLock
            End Set
        End Property
        ''' <summary>
        ''' Returns the field itself, which holds only the output queues added through the worker.
        ''' </summary>
        Friend ReadOnly Property colQWrappers() As Collection
            Get
                Return _colQWrappers
            End Get
        End Property
        Friend Sub New()
        End Sub
#Region "Initialisation"
        Friend Sub addQ(ByVal Q As baseQ_Wrapper)
            ' Keyed by IdKey, so a duplicate key throws ArgumentException from Collection.Add.
            _colQWrappers.Add(Q, Q.IdKey)
        End Sub
        Friend Overridable Sub Finish()
            _colQWrappers.Clear()
            _GuiControl = Nothing
        End Sub
#End Region
#Region "Data Transfer between Qs and to the task"
        ''' <summary>
        ''' Each receiving queue gets its own Clone, and the original item is never enqueued. With
        ''' output queues a, b and c, NamedQ "b" and bToAllOutQueues True give one clone each, while
        ''' NamedQ "" with bToAllOutQueues False sends nothing. An unknown NamedQ is skipped without
        ''' error.
        ''' </summary>
        Friend Overridable Sub SendToOutQ(ByRef QItem As IisQItem, ByVal bToAllOutQueues As Boolean, Optional ByVal NamedQ As String = "")
            ' Send the Q Item to ALL output Q's
            ' Q's are "Out" if they ARENT ouput Queues assigned to a *perform* routine
            ' i.e. not _colInq+[High or Low]P
            ' Else 
            ' Send ONLY to the NamedQ ( useful if you have several output Q's and wish to
            ' use one as a "fanout" or "round robin" type scenario
            ' - combine with bToAllOutQueues = ANYTHING and NamedQ="qname" to send to a nominated Q ( good for
            ' debug or logging )
            Dim workingQWrapper As baseQ_Wrapper
            If Not NamedQ = "" Then
                If _colQWrappers.Contains(NamedQ) Then
                    workingQWrapper = _colQWrappers(NamedQ)
                    ' Enqueueing a cloned copy of the object 
                    workingQWrapper.Enqueue(QItem.Clone)
                End If
            End If
            ' We always send to NamedQ, but only send to the rest of the list if asked
            If bToAllOutQueues = True Then
                For Each Q As baseQ_Wrapper In _colQWrappers
                    ' This skips the named queue so it does not receive a second copy.
                    If Not Q.IdKey = NamedQ Then
                        Q.Enqueue(QItem.Clone)
                    End If
                Next
            End If
        End Sub
#End Region
#Region "Thread Methods - Performng Processing"
        ''' <summary>
        ''' The default does nothing, so an item reaching a plain baseTask is dropped.
        ''' </summary>
        Friend Overridable Sub Perform(ByRef Item As IisQItem)
            '   Here's your *task* code
            '   - Access Qitem with DataContainer.fromByte(qItem.Data)
            '   - Do your processing
            '$$$$  Don't forget to tell this worker where to send the processed item
            '      succinctly and clearly
        End Sub
#End Region
#Region "Thread Methods - Updating back to the Gui"
        Friend Overridable Sub PerformGuiUpdate(ByVal GUIUpdObj As Object)
            ' For use when the OwningForm of the GuiControl Property is known as a reference
            ' from the task or QItem
            ' The control is read once under objLock, which is not held while Invoke blocks until
            ' UpdateGui has run on the GUI thread, so the GUI thread can use GuiControl meanwhile.
            Dim objControl As Windows.Forms.Control = GuiControl
            If objControl Is Nothing Then
                ' Optionally log that a gui update has attempted to be performed
                ' when no Gui Control has been set 
            Else
                ' Marshalling data back to the Gui thread
                If objControl.InvokeRequired Then
                    Dim GuiUpdate As New GUIUpdate(AddressOf UpdateGui)
                    objControl.Invoke(GuiUpdate, New Object() {GUIUpdObj})
                Else
                    UpdateGui(GUIUpdObj)
                End If
            End If
        End Sub
        Protected Delegate Sub GUIUpdate(ByVal Update As Object)
        Friend Overridable Sub UpdateGui(ByVal GUIUpdObj As Object)
        End Sub
#End Region
    End Class
End Namespace
