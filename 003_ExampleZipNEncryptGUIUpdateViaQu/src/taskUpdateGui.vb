''' <summary>
''' 002's taskUpdateGui: applies each GUI status item from its input queue to its one control.
''' </summary>
Friend Class taskUpdateGui
    Inherits GUIUpdateInTask.taskUpdateGui
End Class
