' A small demo that cycles a text box's background colour through red, green and blue on a worker.
' The create button registers a queue named ColourQ, builds the thread unit taskColour1 bound to
' TextBox1, attaches ColourQ to it both inbound and outbound, and starts it. Each enqueue click
' adds a red item. The task paints the box, advances the item's colour and sends the same item
' back to ColourQ, so it keeps circulating. Enqueue looks up ColourQ by name, so it relies on the
' create button having run first.
Imports ExampleColouredTextBox.IxtaTo.Threading

Public Class Form1

    Friend facThreadUnit As New IxtaTo.Threading.Core.Factories.ThreadUnitFactory
    Friend facQ As New IxtaTo.Threading.Core.Factories.QFactory

    Private Sub BtnCreateThreadUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCreateThreadUnits.Click
        facQ.Add(New IxtaTo.Threading.Core.Classes.baseQ_Wrapper("ColourQ"), "")

        With facThreadUnit
            Dim _tu1 As IxtaTo.Threading.Core.Classes.baseThreadUnit = .CreateThreadUnit("taskColour1", "ExampleColouredTextBox.exampleClasses.taskColour", TextBox1)
            ' ColourQ is attached in both directions, so whatever the task sends out on it returns
            ' as its next input; this closes the loop.
            _tu1.addQ(facQ("ColourQ"), IxtaTo.Threading.Core.Classes.Q_Priority.Low, IxtaTo.Threading.Core.Classes.Q_Direction.InBound, -1)
            _tu1.addQ(facQ("ColourQ"), IxtaTo.Threading.Core.Classes.Q_Priority.Low, IxtaTo.Threading.Core.Classes.Q_Direction.OutBound, 100)
            _tu1.Start()
        End With

        MsgBox("Started")
    End Sub

    Private Sub btnEnQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnQueue.Click
        ' Every click starts another item at red, and each item cycles on its own.
        facQ("ColourQ").Enqueue(New exampleClasses.dataCurrentColour(Color.Red))
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Looks the unit up by the name it was created with.
        facThreadUnit.abortAThreadUnit("taskColour1", True)

        MsgBox("Stopped")
    End Sub
End Class

Namespace exampleClasses
    ''' <summary>
    ''' Mutable on purpose: the task changes Colour on the item it received, and that same object is
    ''' then sent on.
    ''' </summary>
    Friend Class dataCurrentColour
        Implements IxtaTo.Threading.Core.Classes.IisQItem
        Private _Colour As Color
        Friend Property Colour() As Color
            Get
                Return _Colour
            End Get
            Set(ByVal value As Color)
                _Colour = value
            End Set
        End Property

        Friend Sub New(ByVal Colour As Color)
            _Colour = Colour
        End Sub

        Public Function QItemSubType() As String Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemSubType
            Return "curentColour"
        End Function

        Public Function QItemType() As IxtaTo.Threading.Core.Classes.Q_ItemType Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemType
            Return IxtaTo.Threading.Core.Classes.Q_ItemType.Data
        End Function

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return New dataCurrentColour(_Colour)
        End Function

    End Class

    Friend Class taskColour
        Inherits IxtaTo.Threading.Core.Classes.baseTask

        ''' <summary>
        ''' Only colour items are painted and advanced; any other item skips the If and is sent on
        ''' unchanged. Example: a Red item paints the box red, becomes Green and goes back to
        ''' ColourQ. A colour outside the three is painted but left as it is.
        ''' </summary>
        Friend Overrides Sub Perform(ByRef Item As IxtaTo.Threading.Core.Classes.IisQItem)
            Dim _item As dataCurrentColour
            If TypeOf (Item) Is dataCurrentColour Then
                _item = Item
                ' Painting comes before the change, so the box shows the colour the item arrived
                ' with.
                PerformGuiUpdate(_item.Colour)
                Dim _curentColour As Color = _item.Colour

                'Choose the next colour in the sequence.
                Select Case _curentColour
                    Case Color.Red
                        _item.Colour = Color.Green
                    Case Color.Green
                        _item.Colour = Color.Blue
                    Case Color.Blue
                        _item.Colour = Color.Red
                End Select

                System.Threading.Thread.Sleep(2)
                ' This clears only the local reference; Item still points to the same object, now
                ' holding the next colour.
                _item = Nothing
            End If

            SendToOutQ(Item, False, "ColourQ")
        End Sub

        ''' <summary>
        ''' GUIUpdObj is the colour handed to PerformGuiUpdate in Perform; nothing happens when no
        ''' control is set.
        ''' </summary>
        Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
            If Not _GuiControl Is Nothing Then
                'This defaults to a control type and not a textbox type.
                'So this must be explicit.
                CType(_GuiControl, TextBox).BackColor = GUIUpdObj

            End If
        End Sub

    End Class
End Namespace
