Imports System.Windows.Forms

Namespace IxtaTo.Threading.Core.Classes

    ''' <summary>
    ''' Base for pluggable tasks. Perform handles each input item on the worker thread, SendToOutQ
    ''' copies results to output queues, and UpdateGui runs on the control's thread.
    ''' </summary>
    Friend Class baseTask
        Protected _colQWrappers As Collection
        Protected _GuiControl As Control
        Private objLock As Object

        Friend Property GuiControl() As Control
            Get
                SyncLock objLock
                    GuiControl = _GuiControl
                End SyncLock
            End Get
            Set(ByVal value As Control)
                SyncLock objLock
                    _GuiControl = value
                End SyncLock
            End Set
        End Property

        Friend ReadOnly Property colQWrappers() As Collection
            Get
                Return _colQWrappers
            End Get
        End Property

        Friend Sub New()
            _colQWrappers = New Collection
            objLock = New Object
        End Sub

        Friend Sub addQ(ByVal Q As baseQ_Wrapper)
            ' Output queues are keyed by IdKey; adding a second queue with the same key throws.
            _colQWrappers.Add(Q, Q.IdKey)
        End Sub

        ''' <summary>
        ''' After this, SendToOutQ reaches no queue and PerformGuiUpdate does nothing.
        ''' </summary>
        Friend Overridable Sub Finish()
            _colQWrappers.Clear()
            _GuiControl = Nothing
        End Sub

        ''' <summary>
        ''' Each target gets its own clone, so queues never share one instance. With a name and
        ''' bToAllOutQueues both given, the loop skips the named queue, so it still gets only one
        ''' copy.
        ''' </summary>
        Friend Overridable Sub SendToOutQ(ByRef QItem As IisQItem, _
                                          ByVal bToAllOutQueues As Boolean, _
                                          Optional ByVal NamedQ As String = "")
            Dim objQ As baseQ_Wrapper

            If NamedQ <> "" Then
                If _colQWrappers.Contains(NamedQ) Then
                    objQ = DirectCast(_colQWrappers(NamedQ), baseQ_Wrapper)
                    objQ.Enqueue(DirectCast(QItem.Clone, IisQItem))
                End If
            End If

            If bToAllOutQueues Then
                For Each objQ In _colQWrappers
                    If objQ.IdKey <> NamedQ Then
                        objQ.Enqueue(DirectCast(QItem.Clone, IisQItem))
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Override to process one input item; it is called on the worker thread.
        ''' </summary>
        Friend Overridable Sub Perform(ByRef Item As IisQItem)
        End Sub

        ''' <summary>
        ''' Does nothing when no control is attached. Invoke is synchronous, so the worker waits
        ''' until UpdateGui has finished on the control's thread. The control is read once under
        ''' the lock, which is not held while the worker waits, so the GUI thread can use the
        ''' GuiControl property meanwhile.
        ''' </summary>
        Friend Overridable Sub PerformGuiUpdate(ByVal GUIUpdObj As Object)
            Dim guiUpd As baseTask.GUIUpdate
            Dim objControl As Control = GuiControl

            If objControl Is Nothing Then
            Else
                ' Invoke runs the update on the control's own thread, so
                ' only that one thread ever updates the GUI Control
                If objControl.InvokeRequired Then
                    ' This is a multi-threaded call - Marshall the
                    ' call to the GUI to perform the update otherwise
                    ' the GUI update will be updated by this thread

                    ' Set up a callback delegate to be performed in
                    ' the main thread to avoid threading violations
                    guiUpd = New baseTask.GUIUpdate(AddressOf UpdateGui)

                    ' start the callback delegate running in the 
                    ' thread of the GuiControl (which is the main
                    ' thread presumably created by the process
                    ' initiator.
                    objControl.Invoke(guiUpd, New Object() {GUIUpdObj})
                Else
                    ' Do the GUI update directly in this thread
                    UpdateGui(GUIUpdObj)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Override to change the control; when reached through PerformGuiUpdate it runs on the
        ''' control's thread.
        ''' </summary>
        Friend Overridable Sub UpdateGui(ByVal GUIUpdObj As Object)
            ' No Default action required
        End Sub

        Protected Delegate Sub GUIUpdate(ByVal Update As Object)
    End Class
End Namespace
