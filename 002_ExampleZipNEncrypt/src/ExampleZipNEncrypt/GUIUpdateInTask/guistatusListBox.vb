Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' Sub-class Q-Item which represents the information sent back to the user interface
    Friend Class guistatusListBox
        Implements IisGuiStatusChg
        ' Set up required variables
        Protected _Obj As Object


        Protected _Key As String

        Friend ReadOnly Property GUIControlKey() As String Implements IisGuiStatusChg.GUIControlKey
            Get
                Return _Key

            End Get
        End Property

        ' Allows us to set up a GUIListBox message
        ' BE VERY CAREFUL illustrates use of object as a parameter 
        Friend Sub New(ByVal data As Object, ByVal GUIControlKey As String)
            ' Stored as given. The ListBox shows it through its ToString text.
            _Obj = data

            _Key = GUIControlKey
        End Sub

        Friend Sub UpdateControl(ByRef GuiControl As Control) Implements IisGuiStatusChg.UpdateControl
            ' Insert the item at the top of the list box

            With DirectCast(GuiControl, ListBox)
                ' Index 0 keeps the newest message at the top. Nothing here removes items, so the
                ' list grows by one entry per message.
                .Items.Insert(0, _Obj)
            End With

        End Sub

    End Class

End Namespace
