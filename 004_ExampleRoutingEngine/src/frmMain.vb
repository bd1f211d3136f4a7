' Wires up a message-routing demo across a shared queue factory and thread-unit factory. The start
' button creates ten named queues and starts a routing unit that reads RouteQ and writes to the
' other nine. It then enqueues a routing map on RouteQ and starts one handler unit per remaining
' queue, each reading its own queue and writing to RouteQ. The send button fills RouteQ with
' random color and shape objects, and the stop button aborts the units, finishes them and clears
' the queues. RouteQ is only created by the start button, so sending relies on start having run
' first.
Imports IxtaTo.Threading.Core.Factories
Imports IxtaTo.Threading.Core.Classes

Public Class frmMain
    ''' <summary>
    ''' Holds every thread unit made at start, so the stop button can abort, poll and finish all of
    ''' them through one object.
    ''' </summary>
    Private facThreadUnit As New ThreadUnitFactory
    ''' <summary>
    ''' Shared by the start, send and stop handlers; queues are fetched with Item by the same names
    ''' given to their wrappers.
    ''' </summary>
    Private facQ As New QFactory

    ''' <summary>
    ''' Shows the trackbar value, which is how many shapes one click of Button1 enqueues.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        Label2.Text = Str(TrackBar1.Value)
    End Sub
    Private Sub btnStartThreadUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartThreadUnits.Click
        ' The previous cursor is kept so it can be restored once every queue and unit has been set
        ' up.
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor


        '******************* setup message class q's *****************
        facQ.Add(New baseQ_Wrapper("RouteQ"), "")

        ' Each shape, color and Shape queue becomes an outbound queue of the routing engine and
        ' the inbound queue of exactly one handler unit below.
        facQ.Add(New baseQ_Wrapper("SquareQ"), "")
        facQ.Add(New baseQ_Wrapper("CircleQ"), "")
        facQ.Add(New baseQ_Wrapper("LineQ"), "")
        facQ.Add(New baseQ_Wrapper("TriangleQ"), "")

        facQ.Add(New baseQ_Wrapper("RedQ"), "")
        facQ.Add(New baseQ_Wrapper("YellowQ"), "")
        facQ.Add(New baseQ_Wrapper("GreenQ"), "")
        facQ.Add(New baseQ_Wrapper("BlueQ"), "")

        facQ.Add(New baseQ_Wrapper("ShapeQ"), "")


        '******************* setup Q and routing TU *****************
        Dim tuRoutingEngine As baseThreadUnit = facThreadUnit.CreateThreadUnit("RoutingEngine", "ExampleRoutingEngine.taskRoutingEngine", Nothing)

        ' The routing engine reads only RouteQ and may write to all nine other queues; it is given
        ' Nothing where each handler below is given its own display label.
        tuRoutingEngine.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.InBound, -1)
        tuRoutingEngine.addQ(facQ.Item("SquareQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("CircleQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("LineQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("TriangleQ"), Q_Priority.Low, Q_Direction.OutBound, -1)

        tuRoutingEngine.addQ(facQ.Item("RedQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("YellowQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("BlueQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRoutingEngine.addQ(facQ.Item("GreenQ"), Q_Priority.Low, Q_Direction.OutBound, -1)

        tuRoutingEngine.addQ(facQ.Item("ShapeQ"), Q_Priority.Low, Q_Direction.OutBound, -1)

        tuRoutingEngine.Start()



        '******************* setup routing map *****************
        Dim dmRouting As New dataRoutingEntryMapping(facQ)

        ' Keys are the same color and shape strings Button1 puts into dataRandomShape, each
        ' pointing at a queue name added above. The map is enqueued on RouteQ before any shape,
        ' since shapes are only sent from Button1.
        With dmRouting
            .addRoutingEntry("Square", "SquareQ")
            .addRoutingEntry("Circle", "CircleQ")
            .addRoutingEntry("Line", "LineQ")
            .addRoutingEntry("Triangle", "TriangleQ")

            .addRoutingEntry("Red", "RedQ")
            .addRoutingEntry("Yellow", "YellowQ")
            .addRoutingEntry("Blue", "BlueQ")
            .addRoutingEntry("Green", "GreenQ")

            .addRoutingEntry("Shape", "ShapeQ")
        End With
        'add to first q
        facQ.Item("RouteQ").Enqueue(dmRouting)


        '******************* setup shape TU *****************
        Dim tuSquareHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("SquareTU", "ExampleRoutingEngine.taskShapeHandler", lblSquare)

        ' Each handler follows one pattern: RouteQ is outbound so it can send work back through
        ' the routing engine, and its own queue is inbound.
        tuSquareHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuSquareHandler.addQ(facQ.Item("SquareQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuSquareHandler.Start()


        Dim tuCircleHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("CircleTU", "ExampleRoutingEngine.taskShapeHandler", lblCircle)

        tuCircleHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuCircleHandler.addQ(facQ.Item("CircleQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuCircleHandler.Start()


        Dim tuLineHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("LineTU", "ExampleRoutingEngine.taskShapeHandler", lblLine)

        tuLineHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuLineHandler.addQ(facQ.Item("LineQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuLineHandler.Start()


        Dim tuTriangleHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("TriangleTU", "ExampleRoutingEngine.taskShapeHandler", lblTriangle)

        tuTriangleHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuTriangleHandler.addQ(facQ.Item("TriangleQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuTriangleHandler.Start()


        Dim tuRedHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("RedTU", "ExampleRoutingEngine.taskShapeHandler", lblRed)

        tuRedHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuRedHandler.addQ(facQ.Item("RedQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuRedHandler.Start()


        Dim tuYellowHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("YellowTU", "ExampleRoutingEngine.taskShapeHandler", lblYellow)

        tuYellowHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuYellowHandler.addQ(facQ.Item("YellowQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuYellowHandler.Start()

        Dim tuBlueHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("BlueTU", "ExampleRoutingEngine.taskShapeHandler", lblBlue)

        tuBlueHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuBlueHandler.addQ(facQ.Item("BlueQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuBlueHandler.Start()


        Dim tuGreenHandler As baseThreadUnit = facThreadUnit.CreateThreadUnit("GreenTU", "ExampleRoutingEngine.taskShapeHandler", lblGreen)

        tuGreenHandler.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuGreenHandler.addQ(facQ.Item("GreenQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuGreenHandler.Start()


        ' Runs the same taskShapeHandler class as the other handlers, differing only in its unit
        ' name, inbound queue and label.
        Dim tuShapeRecord As baseThreadUnit = facThreadUnit.CreateThreadUnit("shapeTU", "ExampleRoutingEngine.taskShapeHandler", lblShape)

        tuShapeRecord.addQ(facQ.Item("RouteQ"), Q_Priority.Low, Q_Direction.OutBound, -1)
        tuShapeRecord.addQ(facQ.Item("ShapeQ"), Q_Priority.Low, Q_Direction.InBound, -1)

        tuShapeRecord.Start()


        Cursor.Current = oldCursor
        MsgBox("Started")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'select a random shape - add to Q
        Dim myRandom As New Random()
        Dim newColor As String = ""
        Dim newShape As String = ""
        Dim newShapeObj As dataRandomShape

        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        For i As Integer = 1 To TrackBar1.Value
            ' Next(1, 5) returns 1 through 4 because its upper bound is exclusive, so each of the
            ' four colors comes up about one time in four.
            Select Case myRandom.Next(1, 5)
                Case 1
                    newColor = "Red"
                Case 2
                    newColor = "Green"
                Case 3
                    newColor = "Yellow"
                Case 4, 5
                    newColor = "Blue"
            End Select

            ' A separate draw from the same generator picks the shape, giving sixteen color and
            ' shape pairs, each about equally likely.
            Select Case myRandom.Next(1, 5)
                Case 1
                    newShape = "Square"
                Case 2
                    newShape = "Triangle"
                Case 3
                    newShape = "Line"
                Case 4, 5
                    newShape = "Circle"
            End Select

            ' RouteQ is the routing engine's only inbound queue, so every new shape enters the
            ' system through that unit.
            newShapeObj = New dataRandomShape(newColor, newShape, False)
            facQ.Item("RouteQ").Enqueue(newShapeObj)
        Next

        ' Keeps a running total of shapes sent: Str adds a leading space for positive numbers,
        ' which Val skips when reading back, so " 10" plus a trackbar value of 5 becomes " 15".
        Label4.Text = Str(Val(Label4.Text) + TrackBar1.Value)

        Cursor.Current = oldCursor
    End Sub

    Private Sub btnStopThreadUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopThreadUnits.Click
        Dim i As Integer = 1
        Dim oldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' Passes True to the factory's abort; the loop below then polls IsAnyAlive until no unit
        ' is alive or the check limit is reached.
        facThreadUnit.abortAllThreadUnits(True)
        ' Gives up after 1000 checks 10 ms apart even if some thread unit is still alive, so Finish
        ' always runs and the form never hangs here.
        Do Until facThreadUnit.IsAnyAlive() = False Or i > 1000
            System.Threading.Thread.Sleep(10)
            i += 1
        Loop
        ' Finish is called after the wait, and the queues are cleared only after it, so they are
        ' emptied once the units have been told to stop.
        facThreadUnit.Finish()

        ' Clearing the factory drops every named queue, so RouteQ and the rest exist again only
        ' after the start button runs.
        facQ.Clear()
        Cursor.Current = oldCursor

        MsgBox("All the thread units have now closed")
    End Sub

End Class
