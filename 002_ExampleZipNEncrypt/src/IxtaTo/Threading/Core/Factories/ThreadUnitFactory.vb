' Owns the thread units, keyed by id. CreateThreadUnit builds a task from a class name, a worker
' holding it and an unstarted thread that runs the worker's ProcessInputs. Callers then add queues
' through the unit and call Start. Stopping is either cooperative, by queueing an abort command
' and polling IsAlive, or forced with Thread.Abort; the cooperative route falls back to forcing
' once the polling limit is reached.
Namespace IxtaTo.Threading.Core.Factories

    Public Class ThreadUnitFactory
        Private _colThreadUnits As Collection

        Default Friend ReadOnly Property _
        ThreadUnit(ByVal IdKey As String) As Classes.baseThreadUnit
            Get
                ThreadUnit = DirectCast(_colThreadUnits(IdKey), Classes.baseThreadUnit)
            End Get
        End Property

        Default Friend ReadOnly Property _
        ThreadUnit(ByVal Index As Integer) As Classes.baseThreadUnit
            Get
                ThreadUnit = DirectCast(_colThreadUnits(Index), Classes.baseThreadUnit)
            End Get
        End Property

        Friend ReadOnly Property Count() As Integer
            Get
                Count = _colThreadUnits.Count
            End Get
        End Property

        Public Sub New()
            _colThreadUnits = New Collection
        End Sub

        ''' <summary>
        ''' Builds task, worker and thread under IdKey and returns the unit unstarted, so the caller
        ''' can add its queues before Start. A unit under IdKey that has ended is replaced; a live
        ''' one is refused by the collection as a duplicate key.
        ''' </summary>
        Friend Function CreateThreadUnit(ByVal IdKey As String, _
                                         ByVal FullyQualifiedTaskClassName As String, _
                                         ByVal GuiControl As System.Windows.Forms.Control) As Classes.baseThreadUnit
            Dim objWorker As Classes.baseThreadWorker
            Dim objItem As Classes.baseThreadUnit

            If _colThreadUnits.Contains(IdKey) Then
                If Not ThreadUnit(IdKey).IsAlive Then
                    _colThreadUnits.Remove(IdKey)
                End If
            End If

            ' The worker and the unit get the same IdKey. When IdKey is empty, each of them
            ' generates its own random id, and the unit's id becomes the collection key.
            objWorker = New Classes.baseThreadWorker(IdKey)
            objWorker.Task = ThreadTaskFactory.CreateTask(FullyQualifiedTaskClassName)
            ' Must come after Task is set, because the setter turns a missing task into an
            ' ArgumentException.
            objWorker.TaskGuiControl = GuiControl

            objItem = New Classes.baseThreadUnit(New System.Threading.Thread(AddressOf objWorker.ProcessInputs), objWorker, IdKey)
            _colThreadUnits.Add(objItem, objItem.IdKey)

            CreateThreadUnit = objItem
        End Function

        Friend Sub abortAllThreadUnits(ByVal bStopCleanly As Boolean)
            Dim iThreadCheckCount As Integer = 0
            Dim bHasStopped As Boolean = False
            Dim objItem As Classes.baseThreadUnit

            If bStopCleanly Then
                For Each objItem In _colThreadUnits
                    If objItem.IsAlive Then
                        objItem.IssueAbortRequest()
                    End If
                Next

                ' Each check sleeps 200 ms, even when everything has already stopped. The loop
                ' ends once the count passes 20, so there are at most 21 sleeps, about 4.2
                ' seconds.
                Do
                    bHasStopped = True

                    For Each objItem In _colThreadUnits
                        If objItem.IsAlive Then
                            bHasStopped = False
                        End If
                    Next

                    iThreadCheckCount += 1

                    System.Threading.Thread.Sleep(200)
                Loop Until bHasStopped Or iThreadCheckCount > 20
            End If

            ' Units still alive after polling, or all live units when bStopCleanly is False, are
            ' aborted and then finished. Units that stopped by themselves are not finished here.
            For Each objItem In _colThreadUnits
                If objItem.IsAlive Then
                    objItem.forceThreadStop()
                    objItem.Finish()
                End If
            Next
        End Sub

        Friend Sub abortAThreadUnit(ByVal IdKey As String, ByVal bStopCleanly As Boolean)
            Dim iThreadCheckCount As Integer = 0
            Dim bHasStopped As Boolean = False
            Dim objItem As Classes.baseThreadUnit

            ' An unknown IdKey makes this Collection lookup throw.
            objItem = DirectCast(_colThreadUnits.Item(IdKey), Classes.baseThreadUnit)

            If bStopCleanly Then
                If objItem.IsAlive Then
                    objItem.IssueAbortRequest()
                End If

                Do
                    bHasStopped = True

                    If objItem.IsAlive Then
                        bHasStopped = False
                    End If

                    iThreadCheckCount += 1

                    System.Threading.Thread.Sleep(200)
                Loop Until bHasStopped Or iThreadCheckCount > 20
            End If

            If objItem.IsAlive Then
                objItem.forceThreadStop()
                objItem.Finish()
            End If
        End Sub

        Friend Function IsAnyAlive() As Boolean
            Dim bAlive As Boolean = False
            Dim objItem As Classes.baseThreadUnit

            ' Stops at the first live unit; an empty collection gives False.
            For Each objItem In _colThreadUnits
                If objItem.IsAlive Then
                    bAlive = True
                    Exit For
                End If
            Next

            IsAnyAlive = bAlive
        End Function

        Friend Overridable Sub Finish()
        End Sub
    End Class
End Namespace
