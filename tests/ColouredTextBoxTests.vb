Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Classes
Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Factories
Imports ExampleColouredTextBox.exampleClasses

''' <summary>
''' Jobs 1-3 of 001, wired as Form1 wires them, and the rules of 001's library they rest on.
''' </summary>
Public Class ColouredTextBoxTests
    ''' <summary>
    ''' ThreadTaskFactory resolves task classes by full type name only from assemblies added here,
    ''' and xUnit builds a new instance for each test, so this runs before every test.
    ''' </summary>
    Public Sub New()
        ThreadTaskFactory.addAssembly("ExampleColouredTextBox")
    End Sub

    <Fact>
    Public Sub CreateEnqueueAndCleanAbortCycleTheTextBoxColour()
        Dim facThreadUnit As New ThreadUnitFactory
        Dim facQ As New QFactory
        Dim box As TextBox = GuiHost.Host(New TextBox)
        Dim seen As New List(Of Color)
        ' A colour set off the GUI thread is recorded as Empty, which the sequence below refuses.
        AddHandler box.BackColorChanged, Sub() seen.Add(If(box.InvokeRequired, Color.Empty, box.BackColor))

        facQ.Add(New baseQ_Wrapper("ColourQ"), "")
        Dim unit As baseThreadUnit = facThreadUnit.CreateThreadUnit("taskColour1", "ExampleColouredTextBox.exampleClasses.taskColour", box)
        unit.addQ(facQ("ColourQ"), Q_Priority.Low, Q_Direction.InBound, -1)
        unit.addQ(facQ("ColourQ"), Q_Priority.Low, Q_Direction.OutBound, 100)
        unit.Start()
        facQ("ColourQ").Enqueue(New dataCurrentColour(Color.Red))

        ' Count is read on the GUI thread, where the handler adds to the list, and WaitFor polls
        ' for at most its default 20 seconds.
        Assert.True(WaitFor(Function() OnGui(Function() seen.Count) >= 4))
        facThreadUnit.abortAThreadUnit("taskColour1", True)

        Assert.False(unit.IsAlive)
        ' Only the first four colours are compared, because more changes can be recorded before
        ' the unit stops.
        Assert.Equal({Color.Red, Color.Green, Color.Blue, Color.Red}, OnGui(Function() seen.Take(4).ToArray()))
    End Sub

    <Fact>
    Public Sub GuiThreadCanReadTheControlWhileTheTaskWaitsToColourIt()
        Dim box As TextBox = GuiHost.Host(New TextBox)
        Dim task As New taskColour
        task.GuiControl = box

        ' The GUI thread sleeps, then reads GuiControl while a worker thread calls
        ' PerformGuiUpdate. The worker must finish within five seconds, and afterwards the box
        ' must show Green.
        Assert.True(UpdatesWhileGuiReads(Function() task.GuiControl, Sub() task.PerformGuiUpdate(Color.Green)))
        Assert.Equal(Color.Green, OnGui(Function() box.BackColor))
    End Sub
End Class

''' <summary>
''' A task of the tests' own that records the items it performs; a Tag may carry a step to run
''' while it is performed.
''' </summary>
Friend Class RecordingTask
    Inherits baseTask
    Friend ReadOnly Performed As New List(Of String)

    ''' <summary>
    ''' Any item that is not a Tag makes the cast fail. Then runs after the name is recorded, so an
    ''' item it enqueues is recorded later.
    ''' </summary>
    Friend Overrides Sub Perform(ByRef Item As IisQItem)
        Performed.Add(CType(Item, Tag).Name)
        If CType(Item, Tag).Then IsNot Nothing Then CType(Item, Tag).Then()
    End Sub
End Class

''' <summary>
''' A data item that carries only a name and an optional action, which the tests use to see the
''' order in which items are performed.
''' </summary>
Friend Class Tag
    Implements IisQItem
    Friend ReadOnly Name As String
    Friend ReadOnly [Then] As Action

    Friend Sub New(ByVal name As String, Optional ByVal [then] As Action = Nothing)
        Me.Name = name
        Me.Then = [then]
    End Sub

    Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
        Return Q_ItemType.Data
    End Function

    Public Function QItemSubType() As String Implements IisQItem.QItemSubType
        Return "Tag"
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Return New Tag(Name, [Then])
    End Function
End Class

Public Class ColouredTextBoxLibraryTests
    ''' <summary>
    ''' inputs alternate a queue and its priority, and each queue is added as an inbound queue with
    ''' -1. An odd count makes inputs(i + 1) throw IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Worker(ByVal task As RecordingTask, ByVal ParamArray inputs() As Object) As baseThreadWorker
        Dim w As New baseThreadWorker
        w.Task = task
        For i As Integer = 0 To inputs.Length - 1 Step 2
            w.addQ(CType(inputs(i), baseQ_Wrapper), CType(inputs(i + 1), Q_Priority), Q_Direction.InBound, -1)
        Next
        Return w
    End Function

    <Fact>
    Public Sub HighQueuesAreDrainedBeforeEachSingleLowItem()
        Dim a As New baseQ_Wrapper("A"), b As New baseQ_Wrapper("B"), low As New baseQ_Wrapper("L")
        Dim task As New RecordingTask
        Dim w As baseThreadWorker = Worker(task, a, Q_Priority.High, b, Q_Priority.High, low, Q_Priority.Low)
        a.Enqueue(New Tag("a1"))
        a.Enqueue(New Tag("a2"))
        b.Enqueue(New Tag("b1"))
        ' Performing l1 puts b2 on the high queue B, so b2 must be taken before l2.
        low.Enqueue(New Tag("l1", Sub() b.Enqueue(New Tag("b2"))))
        low.Enqueue(New Tag("l2"))
        low.Enqueue(New qItem_AbortThreadCommand)

        w.ProcessInputs()

        ' Traced: A gives a1 and a2, and B gives b1, before the first low item l1. Then b2,
        ' enqueued while l1 ran, comes before l2, and the abort command after l2 makes
        ' ProcessInputs return.
        Assert.Equal({"a1", "a2", "b1", "l1", "b2", "l2"}, task.Performed)
    End Sub

    <Fact>
    Public Sub AbortRequestIsReadBehindTheItemsWaitingInTheFirstInputQueue()
        Dim high As New baseQ_Wrapper("H"), low As New baseQ_Wrapper("L")
        Dim task As New RecordingTask
        Dim w As baseThreadWorker = Worker(task, high, Q_Priority.High, low, Q_Priority.Low)
        high.Enqueue(New Tag("h1"))
        high.Enqueue(New Tag("h2"))
        low.Enqueue(New Tag("l1"))

        ' With the request issued first, ProcessInputs still takes h1 and h2 from the high queue,
        ' then stops without reading l1.
        w.IssueAbortRequest()
        w.ProcessInputs()

        Assert.Equal({"h1", "h2"}, task.Performed)
        Assert.Equal(1, low.Count)
        ' A worker without any input queue throws on IssueAbortRequest.
        Assert.Throws(Of Exception)(Sub() Worker(New RecordingTask).IssueAbortRequest())
    End Sub

    <Fact>
    Public Sub SynchronisedWrapperRefusesAnItemPastItsCapacity()
        Dim q As baseQ_Wrapper = New baseQ_Wrapper("Q").getSynchronisedWrapper(Q_Direction.InBound, Q_Priority.Low, 2)
        q.Enqueue(New Tag("1"))
        q.Enqueue(New Tag("2"))

        ' With capacity 2, the third Enqueue throws and the queue keeps its two items.
        Assert.Throws(Of Exception)(Function() q.Enqueue(New Tag("3")))
        Assert.Equal(2, q.Count)
    End Sub

    <Fact>
    Public Sub SendToOutQGivesEachQueueItsOwnClone()
        Dim task As New RecordingTask
        Dim a As New baseQ_Wrapper("a"), b As New baseQ_Wrapper("b"), c As New baseQ_Wrapper("c")
        For Each q As baseQ_Wrapper In {a, b, c}
            task.addQ(q)
        Next
        Dim item As IisQItem = New Tag("x")

        ' With False and an empty name, the item goes to none of the three queues.
        task.SendToOutQ(item, False, "")
        Assert.Equal({0, 0, 0}, {a.Count, b.Count, c.Count})

        task.SendToOutQ(item, False, "b")
        Assert.Equal({0, 1, 0}, {a.Count, b.Count, c.Count})

        ' True sends to all three queues, and b gets its second item. Both a and c get their own
        ' clone, which is neither the original nor the same object as each other.
        task.SendToOutQ(item, True, "b")
        Assert.Equal({1, 2, 1}, {a.Count, b.Count, c.Count})
        Assert.NotSame(item, a.Peek)
        Assert.NotSame(a.Peek, c.Peek)
    End Sub

    <Fact>
    Public Sub CreateTaskRefusesUnknownUnconstructableAndNonTaskTypes()
        ThreadTaskFactory.addAssembly("ExampleColouredTextBox")
        ' A name that matches no type, and types the factory cannot use as a task, all raise
        ' ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() ThreadTaskFactory.CreateTask("ExampleColouredTextBox.NoSuchTask"))
        Assert.Throws(Of ArgumentException)(Function() ThreadTaskFactory.CreateTask("ExampleColouredTextBox.exampleClasses.dataCurrentColour"))
        Assert.Throws(Of ArgumentException)(Function() ThreadTaskFactory.CreateTask("ExampleColouredTextBox.IxtaTo.Threading.Core.Classes.baseId"))
    End Sub

    <Fact>
    Public Sub CreateThreadUnitReplacesAnEndedUnitAndRefusesALiveOne()
        ThreadTaskFactory.addAssembly("ExampleColouredTextBox")
        Dim fac As New ThreadUnitFactory
        Dim first As baseThreadUnit = fac.CreateThreadUnit("u", "ExampleColouredTextBox.exampleClasses.taskColour", Nothing)
        Dim second As baseThreadUnit = fac.CreateThreadUnit("u", "ExampleColouredTextBox.exampleClasses.taskColour", Nothing)
        ' A second unit under a name whose first unit was never started replaces it, leaving one
        ' entry that holds the second unit.
        Assert.Equal(1, fac.Count)
        Assert.Same(second, fac("u"))

        second.addQ(New baseQ_Wrapper("in"), Q_Priority.Low, Q_Direction.InBound, -1)
        second.Start()
        ' Once started, the unit is alive and the same name is refused.
        Assert.Throws(Of ArgumentException)(Function() fac.CreateThreadUnit("u", "ExampleColouredTextBox.exampleClasses.taskColour", Nothing))
        fac.abortAllThreadUnits(True)
        Assert.False(fac.IsAnyAlive)
    End Sub
End Class
