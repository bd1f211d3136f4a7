' Enumerations that tag queue items by kind and tag queues by direction and priority.
Namespace IxtaTo.Threading.Core.Classes

    Friend Enum Q_ItemType
        Command
        Data
        Other
    End Enum

    Friend Enum Q_Direction
        InBound
        OutBound
    End Enum

    Friend Enum Q_Priority
        High
        Low
    End Enum
End Namespace
