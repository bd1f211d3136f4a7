Imports IxtaTo.Threading.Core.Classes
Namespace ExampleZipNEncrypt.GUIUpdateInTask
    ' This class is a subclass of an IisQItem
    ' It represents an extra forms CONTROL Q-Feed - 
    ' designed to be passed from one task to another
    ' in a daisychain manner (each task "copying it" 
    ' ability to enable / disable triggers back to the
    ' GUI
    Friend Class dataExtraGUIControl
        Implements ICloneable
        Implements IisQItem
        ' Container Variables
        Dim _ctrl As Control
        ''' <summary>
        ''' The key is the name the receiving task files the control under. Adding a second control
        ''' with the same key to one task throws.
        ''' </summary>
        Dim _Key As String


        ' Yield the key (used in subscribed events back to userinterface)
        Friend ReadOnly Property Key() As String
            Get
                Return _Key
            End Get
        End Property

        ' Yield the control
        Friend ReadOnly Property Control() As Control
            Get
                Return _ctrl
            End Get
        End Property


        ' String Identifier (Unique) as to the type of QItem
        Friend Function QItemSubType() As String Implements IisQItem.QItemSubType
            Return ("xtraControl")
        End Function
        ' Return the type of QItem as mandated by interface protocol
        Friend Function QItemType() As IxtaTo.Threading.Core.Classes.Q_ItemType Implements IisQItem.QItemType
            Return (Q_ItemType.Data)
        End Function

        ' Implement Clone method (self-replicate) required for BroadcastToOutQ in the Task class
        Friend Function Clone() As Object Implements System.ICloneable.Clone

            ' Only the reference is copied, so every task given a clone drives the same form
            ' control rather than a new one.
            Return (New dataExtraGUIControl(_ctrl, _Key))
        End Function

        ' And constructor to enable Control to be set up 
        Friend Sub New(ByVal ctrl As Control, ByVal key As String)
            ' Set Up Container variables
            _ctrl = ctrl
            _Key = key

        End Sub



    End Class

End Namespace
