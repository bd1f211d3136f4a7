''' <summary>
''' Queue data item with subtype "Foo" that carries one text value. The value is set in the
''' constructor and then only exposed read-only. Clone builds a new item with the same text.
''' </summary>
Class qitemFOO
    Implements IxtaTo.Threading.Core.Classes.IisQItem

    Private _fooText As String

    Friend ReadOnly Property text() As String
        Get
            Return _fooText

        End Get
    End Property

    Public Function QItemSubType() As String Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemSubType
        Return "Foo"
    End Function

    Friend Sub New(ByVal fooText As String)
        MyBase.New()
        _fooText = fooText
    End Sub

    Public Function QItemType() As IxtaTo.Threading.Core.Classes.Q_ItemType Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemType
        Return IxtaTo.Threading.Core.Classes.Q_ItemType.Data
    End Function

    ''' <summary>
    ''' The text is the item's only state, so this copy carries everything the item holds.
    ''' </summary>
    Public Function Clone() As Object Implements IxtaTo.Threading.Core.Classes.IisQItem.Clone
        Return New qitemFOO(_fooText)
    End Function
End Class
