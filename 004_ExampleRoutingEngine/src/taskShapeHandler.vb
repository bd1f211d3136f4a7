Class taskShapeHandler
    Inherits IxtaTo.Threading.Core.Classes.baseTask

    Friend Overrides Sub Perform(ByRef Item As IxtaTo.Threading.Core.Classes.IisQItem)
        'Basically random if ther is any object anything on the Q, then send an update event, sent it on to the RouteQ.....
        If TypeOf Item Is dataRandomShape Then
            PerformGuiUpdate(New guiInclabel)
            SendToOutQ(Item, False, "RouteQ")
            System.Threading.Thread.Sleep(3)
        End If

    End Sub

    Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
        If Not _GuiControl Is Nothing Then
            ' GUIUpdObj must be a guiInclabel.
            CType(GUIUpdObj, guiInclabel).UpdateControl(_GuiControl)

        End If
        ' DoEvents lets the form repaint the changed label before this returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
