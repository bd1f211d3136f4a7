Namespace ExampleZipNEncrypt.GUIUpdateInTask
Friend Class taskUpdateGui
    Inherits IxtaTo.Threading.Core.Classes.baseTask
    Friend Overrides Sub Perform(ByRef Item As IxtaTo.Threading.Core.Classes.IisQItem)
        ' Any other item type aborts with ArgumentException, so PerformGuiUpdate only ever
        ' receives items that the DirectCast in UpdateGui accepts.
        If TypeOf Item IsNot IisGuiStatusChg Then Throw New ArgumentException("An invalid object has been placed on the input Q of a taskUpdateGui Instance - process aborted")
        PerformGuiUpdate(Item)
    End Sub


    Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
        ' The status item applies its change to _GuiControl, which this class does not declare.
        DirectCast(GUIUpdObj, IisGuiStatusChg).UpdateControl(_GuiControl)
    End Sub


End Class

End Namespace
