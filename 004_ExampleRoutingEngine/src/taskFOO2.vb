''' <summary>
''' Ignores the item it is given and posts the counts 1 to 10 as GUI updates. Each count is written
''' only when the bound control is a TextBox.
''' </summary>
Class taskFOO2
    Inherits IxtaTo.Threading.Core.Classes.baseTask

    Friend Overrides Sub Perform(ByRef Item As IxtaTo.Threading.Core.Classes.IisQItem)

        Dim intCtr As Integer = 1

        Do While intCtr <= 10
            ' Str puts a leading space before positive numbers, so 1 is sent as " 1".
            PerformGuiUpdate(Str(intCtr))
            intCtr = intCtr + 1
        Loop


    End Sub

    Friend Overrides Sub UpdateGui(ByVal GUIUpdObj As Object)
        If Not _GuiControl Is Nothing Then
            If TypeOf _GuiControl Is TextBox Then
                CType(_GuiControl, TextBox).Text = GUIUpdObj
            End If
        End If

    End Sub
End Class
