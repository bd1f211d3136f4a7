Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Classes

Namespace IxtaTo.Threading.Core.Factories
    Public Class ThreadUnitFactory
        Private _colThreadUnits As New Collection
        ' Retrieve threadunit from its collection by Idkey
        Default Friend ReadOnly Property threadUnit(ByVal IdKey As String) As baseThreadUnit
            Get
                Return _colThreadUnits(IdKey)
            End Get
        End Property
        ' Retrieve threadunit from its collection by Slot #
        Default Friend ReadOnly Property threadUnit(ByVal Index As Integer) As baseThreadUnit
            Get
                Return _colThreadUnits(Index)
            End Get
        End Property
        Friend ReadOnly Property Count() As Integer
            Get
                Return _colThreadUnits.Count
            End Get
        End Property
        ' Builds task, worker and thread under IdKey and returns the unit unstarted, so the caller
        ' can add its queues before Start. A unit under IdKey that has ended is replaced; a live one
        ' is refused by the Collection as a duplicate key.
        Friend Function CreateThreadUnit(ByVal IdKey As String, ByVal FullyQualifiedTaskClassName As String, ByVal GuiControl As Windows.Forms.Control) As baseThreadUnit
            If _colThreadUnits.Contains(IdKey) Then
                If Not threadUnit(IdKey).IsAlive Then _colThreadUnits.Remove(IdKey)
            End If
            Dim thisThreadWorker As New baseThreadWorker(IdKey)
            thisThreadWorker.Task = ThreadTaskFactory.CreateTask(FullyQualifiedTaskClassName)
            thisThreadWorker.TaskGuiControl = GuiControl
            Dim thisThreadUnit As New baseThreadUnit(New System.Threading.Thread(AddressOf thisThreadWorker.ProcessInputs), thisThreadWorker, IdKey)
            _colThreadUnits.Add(thisThreadUnit, thisThreadUnit.IdKey)
            Return thisThreadUnit
        End Function
        ' Coupled Methods
        Friend Sub abortAllThreadUnits(ByVal bStopCleanly As Boolean)
            If bStopCleanly Then
                ' Issue an abort to all threads
                For Each thisThreadUnit As baseThreadUnit In _colThreadUnits
                    If thisThreadUnit.IsAlive Then
                        ' This throws if the unit has no input queue, which ends this loop and
                        ' skips the forced stop below.
                        thisThreadUnit.IssueAbortRequest()
                    End If
                Next
                ' Wait for 20% second
                Dim iReps As Integer = 0
                Dim bAllDead As Boolean = False
                Do
                    ' Optimistic loop ( haven't we all done one or two )
                    bAllDead = True
                    For Each thisThreadUnit As baseThreadUnit In _colThreadUnits
                        If thisThreadUnit.IsAlive Then
                            bAllDead = False
                        End If
                    Next
                    iReps += 1
                    ' This polls every 200 ms, and iReps > 20 stops it after 21 checks, about 4.2
                    ' s. The sleep runs even once all are dead, so a clean stop takes at least 200
                    ' ms.
                    System.Threading.Thread.Sleep(200)
                    ' We beware of infinite loops
                Loop Until bAllDead = True Or iReps > 20
            End If
            ' Die and clean up the rest of the threads/Qs..
            For Each thisThreadUnit As baseThreadUnit In _colThreadUnits
                ' Finish is called only for units still alive here, so units that stopped on their
                ' abort request are not finished by this method.
                If thisThreadUnit.IsAlive Then
                    thisThreadUnit.forceThreadStop()
                    thisThreadUnit.Finish()
                End If
            Next
        End Sub

        Friend Sub abortAThreadUnit(ByVal IdKey As String, ByVal bStopCleanly As Boolean)
            ' A missing IdKey throws from the Collection.
            Dim thisThreadUnit As baseThreadUnit = _colThreadUnits(IdKey)
            If bStopCleanly Then
                If thisThreadUnit.IsAlive Then
                    thisThreadUnit.IssueAbortRequest()
                End If
                ' Wait for 20% second
                Dim iReps As Integer = 0
                Dim bAllDead As Boolean = False
                Do

                    bAllDead = True
                    If thisThreadUnit.IsAlive Then
                        bAllDead = False
                    End If

                    iReps += 1
                    ' Same timing as abortAllThreadUnits: up to 21 checks, about 4.2 s.
                    System.Threading.Thread.Sleep(200)
                    ' We beware of infinite loops
                Loop Until bAllDead = True Or iReps > 20
            End If
            ' Die and clean up the rest of the threads/Qs..
            If thisThreadUnit.IsAlive Then
                thisThreadUnit.forceThreadStop()
                thisThreadUnit.Finish()
            End If
        End Sub

        Friend Function IsAnyAlive() As Boolean
            Dim bAnyAlive As Boolean = False
            For Each thisThreadUnit As baseThreadUnit In _colThreadUnits
                If thisThreadUnit.IsAlive Then
                    bAnyAlive = True
                    Exit For
                End If
            Next
            Return bAnyAlive
        End Function
        Friend Overridable Sub Finish()
            ' Placeholder to be overriden in descendants
        End Sub

    End Class
End Namespace
