' Queue items can be cloned and report a type plus a subtype string.
Namespace IxtaTo.Threading.Core.Classes

    Friend Interface IisQItem
        Inherits ICloneable
        Function QItemType() As Q_ItemType
        Function QItemSubType() As String
    End Interface
End Namespace
