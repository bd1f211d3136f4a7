Imports IxtaTo.Threading.Core.Classes

''' <summary>
''' 002's taskEncryptFile, whose GUI status items go as queue items to the control's queue instead of
''' updating the control here.
''' </summary>
Friend Class taskEncryptFile
    Inherits GUIUpdateInTask.taskEncryptFile

    Friend Overrides Sub PerformGuiUpdate(ByVal GUIUpdObj As Object)
        SendToOutQ(DirectCast(GUIUpdObj, IisQItem), False, GuiQueueName(GUIUpdObj))
    End Sub
End Class
