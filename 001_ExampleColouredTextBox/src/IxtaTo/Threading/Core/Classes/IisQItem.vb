' A cloneable queue item that reports its kind and a free-text subtype.
Namespace IxtaTo.Threading.Core.Classes
    Friend Interface IisQItem
        Inherits ICloneable
        Function QItemType() As Q_ItemType
        Function QItemSubType() As String
    End Interface
End Namespace
