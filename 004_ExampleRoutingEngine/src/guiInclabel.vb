''' <summary>
''' Adds one to a label's numeric text on each UpdateControl call.
''' </summary>
Class guiInclabel

    Friend Sub New()
        MyBase.New()
    End Sub

    Friend Sub UpdateControl(ByRef GuiControl As Control)
        CType(GuiControl, Label).Text = Str(Val(CType(GuiControl, Label).Text) + 1)
    End Sub

End Class
