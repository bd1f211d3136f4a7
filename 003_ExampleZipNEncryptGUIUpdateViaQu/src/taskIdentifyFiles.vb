Imports IxtaTo.Threading.Core.Classes

''' <summary>
''' 002's taskIdentifyFiles, whose GUI status items go as queue items to the control's queue instead of
''' updating the control here.
''' </summary>
Friend Class taskIdentifyFiles
    Inherits GUIUpdateInTask.taskIdentifyFiles

    Friend Overrides Sub PerformGuiUpdate(ByVal GUIUpdObj As Object)
        SendToOutQ(DirectCast(GUIUpdObj, IisQItem), False, GuiQueueName(GUIUpdObj))
    End Sub
End Class
