''' <summary>
''' Queue data item that carries a colour, a shape and an ordered list of routing keys, which are
''' handed out one at a time by readNextRoutingRequest. The constructor seeds the list with the
''' colour, the shape and "Shape". A 1-based cursor moves past each key that is read. Clone copies
''' only the keys not yet read.
''' </summary>
Class dataRandomShape
    Implements IxtaTo.Threading.Core.Classes.IisQItem, IisRouting


    Private _collRoutings As New Collection
    ''' <summary>
    ''' 1-based, to match Collection indexing; it points at the next key to hand out.
    ''' </summary>
    Private _curr As Integer = 1
    Private _colour As String
    Private _shape As String

    Friend Sub addRoutingRequest(ByVal Request As String) Implements IisRouting.addRoutingRequest
        ' The key doubles as the Collection key, and Collection keys ignore case, so adding a key
        ' already present throws.
        _collRoutings.Add(Request, Request)

    End Sub

    Friend Function readNextRoutingRequest() As String Implements IisRouting.readNextRoutingRequest

        ' Once every key has been read, an empty string signals that there is nothing left to
        ' route.
        If _curr > _collRoutings.Count Then
            Return ""
        Else
            Dim strRoutingEntry As String = CType(_collRoutings(_curr), String)
            _curr = _curr + 1
            Return strRoutingEntry
        End If

    End Function

    Public Function QItemSubType() As String Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemSubType
        Return "Routing"
    End Function

    Public Function QItemType() As IxtaTo.Threading.Core.Classes.Q_ItemType Implements IxtaTo.Threading.Core.Classes.IisQItem.QItemType
        Return IxtaTo.Threading.Core.Classes.Q_ItemType.Data
    End Function

    Public Sub New(ByVal Colour As String, ByVal shape As String, Optional ByVal bIsBeingCloned As Boolean = False)
        MyBase.New()
        _colour = Colour
        _shape = shape
        ' A clone gets its keys from Clone instead, so seeding here would duplicate them.
        If bIsBeingCloned = False Then

            _collRoutings.Add(Colour, Colour)
            _collRoutings.Add(shape, shape)
            _collRoutings.Add("Shape", "Shape")

        End If

    End Sub

    Public Function Clone() As Object Implements IxtaTo.Threading.Core.Classes.IisQItem.Clone

        Dim r As New dataRandomShape(_colour, _shape, True)

        ' With three keys and _curr at 2, the clone receives keys 2 and 3, and its own cursor
        ' starts at 1, so its next read returns key 2.
        For X As Integer = _curr To _collRoutings.Count

            r.addRoutingRequest(CType(_collRoutings(X), String))

        Next

        Return r

    End Function

End Class
