Imports IxtaTo.Threading.Core.Classes
Imports IxtaTo.Threading.Core.Factories
Imports ExampleRoutingEngine

''' <summary>
''' Jobs 10-13 of 004, wired as frmMain wires them, and the routing rules they rest on.
''' </summary>
Public Class RoutingEngineTests
    Private Shared ReadOnly Colours() As String = {"Red", "Yellow", "Green", "Blue"}
    Private Shared ReadOnly Shapes() As String = {"Square", "Circle", "Line", "Triangle"}
    ''' <summary>
    ''' Nine routes: the four colours, the four shapes and Shape, each with its own queue and
    ''' handler unit.
    ''' </summary>
    Private Shared ReadOnly Routes() As String = Colours.Concat(Shapes).Concat({"Shape"}).ToArray

    Public Sub New()
        ThreadTaskFactory.addAssembly("ExampleRoutingEngine")
    End Sub

    ''' <summary>
    ''' What the Start button does before its message box: RouteQ and a queue per route, the
    ''' RoutingEngine unit with the routing map first on RouteQ, and a taskShapeHandler unit per
    ''' route counting on its label.
    ''' </summary>
    Private Shared Sub StartUnits(ByVal facThreadUnit As ThreadUnitFactory, ByVal facQ As QFactory, ByVal labels As Dictionary(Of String, Label))
        ' RouteQ is the engine's only inbound queue, and every handler also sends into it, so an
        ' item comes back to be routed by its next request.
        facQ.Add(New baseQ_Wrapper("RouteQ"), "")
        For Each route As String In Routes
            facQ.Add(New baseQ_Wrapper(route & "Q"), "")
        Next
        Dim engine As baseThreadUnit = facThreadUnit.CreateThreadUnit("RoutingEngine", "ExampleRoutingEngine.taskRoutingEngine", Nothing)
        engine.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.InBound, -1)
        For Each route As String In Routes
            engine.addQ(facQ.Item(route & "Q"), Q_Priority.Low, Q_Direction.OutBound, -1)
        Next
        engine.Start()
        Dim map As New dataRoutingEntryMapping(facQ)
        For Each route As String In Routes
            map.addRoutingEntry(route, route & "Q")
        Next
        ' The mapping is the first item on RouteQ, so the engine holds it before any shape. A
        ' shape performed before a mapping raises ArgumentException.
        facQ.Item("RouteQ").Enqueue(map)
        For Each route As String In Routes
            ' Each handler counts on its route's label, reads its route queue and writes back to
            ' RouteQ.
            Dim handler As baseThreadUnit = facThreadUnit.CreateThreadUnit(route & "TU", "ExampleRoutingEngine.taskShapeHandler", labels(route))
            handler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
            handler.addQ(facQ.Item(route & "Q"), Q_Priority.Low, Q_Direction.InBound, -1)
            handler.Start()
        Next
    End Sub

    Private Shared Function Count(ByVal label As Label) As Integer
        ' Val takes the number the label's text starts with, and the text is read on the GUI
        ' thread.
        Return CInt(Val(OnGui(Function() label.Text)))
    End Function

    <Fact>
    Public Sub ShapesAreCountedOncePerColourPerShapeAndAsShapesAndStopThenStartWorksAgain()
        Dim facThreadUnit As New ThreadUnitFactory
        Dim facQ As New QFactory
        Dim labels As Dictionary(Of String, Label) = Routes.ToDictionary(Function(r) r, Function(r) GuiHost.Host(New Label With {.Text = "0"}))

        For run As Integer = 1 To 2
            StartUnits(facThreadUnit, facQ, labels)
            For i As Integer = 0 To 31
                ' i Mod 4 cycles the colours and i \ 8 keeps each shape for eight items. For
                ' example, i = 13 gives a Yellow Circle, so each colour and each shape gets 8 of
                ' the 32 items.
                facQ.Item("RouteQ").Enqueue(New dataRandomShape(Colours(i Mod 4), Shapes(i \ 8), False))
            Next
            ' Every shape also passes through the Shape route, so that label reaches 32 per run.
            ' The labels are kept across runs, so the second run expects 64 there and 16 for each
            ' colour and shape.
            Assert.True(WaitFor(Function() Count(labels("Shape")) = 32 * run, 60))
            For Each route As String In Colours.Concat(Shapes)
                Assert.Equal(8 * run, Count(labels(route)))
            Next

            facThreadUnit.abortAllThreadUnits(True)
            Assert.True(WaitFor(Function() Not facThreadUnit.IsAnyAlive, 5))
            ' Finish and Clear come only after every unit has ended, as in the Stop steps, before
            ' StartUnits adds the same names again.
            facThreadUnit.Finish()
            facQ.Clear()
        Next
    End Sub

    <Fact>
    Public Sub TrackBarValueIsShownInLabel2()
        Dim form As ExampleRoutingEngine.frmMain = ShowForm(Of ExampleRoutingEngine.frmMain)()
        OnGui(Sub() form.TrackBar1.Value = 2500)
        ' The label shows the value with a leading space.
        Assert.Equal(" 2500", OnGui(Function() form.Label2.Text))
    End Sub

    <Fact>
    Public Sub CloneKeepsOnlyTheUnreadRoutingRequests()
        Dim shape As New dataRandomShape("Red", "Line", False)
        ' Reading a request consumes it from this item only.
        Assert.Equal("Red", shape.readNextRoutingRequest)

        Dim copy As dataRandomShape = CType(shape.Clone, dataRandomShape)
        ' The clone holds only Line and Shape and then returns "". Reading it leaves the
        ' original's next request at Line.
        Assert.Equal("Line", copy.readNextRoutingRequest)
        Assert.Equal("Shape", copy.readNextRoutingRequest)
        Assert.Equal("", copy.readNextRoutingRequest)
        Assert.Equal("Line", shape.readNextRoutingRequest)
    End Sub

    <Fact>
    Public Sub EngineRefusesAShapeBeforeItsMappingAndAnUnmappedEntryFails()
        Dim shape As IisQItem = New dataRandomShape("Red", "Line", False)
        Assert.Throws(Of ArgumentException)(Sub() Call New taskRoutingEngine().Perform(shape))

        Dim facQ As New QFactory
        facQ.Add(New baseQ_Wrapper("LineQ"), "")
        Dim map As New dataRoutingEntryMapping(facQ)
        map.addRoutingEntry("Line", "LineQ")
        ' routeItem puts the item on the queue mapped to Line. Red has no entry, so routing by it
        ' throws.
        map.routeItem("Line", shape)
        Assert.Equal(1, facQ.Item("LineQ").Count)
        Assert.ThrowsAny(Of Exception)(Sub() map.routeItem("Red", shape))
    End Sub
End Class
