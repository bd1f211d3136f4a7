Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' Sub-class Q-Item which represents the information sent back to the user interface
    Friend Class guistatusListBox
        Implements IisGuiStatusChg
        Implements IisQItem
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

        Public Function QItemType() As Q_ItemType Implements IisQItem.QItemType
            Return Q_ItemType.Data
        End Function

        Public Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return "guistatusListBox"
        End Function

        ' A new instance with the same values, for each GUI queue that receives it
        Public Function Clone() As Object Implements IisQItem.Clone
            Return New guistatusListBox(_Obj, _Key)
        End Function

    End Class

End Namespace
