' Keyed store of queue wrappers that can be looked up by string key or by 1-based position. Add
' uses the wrapper's own IdKey unless another key is passed, so a wrapper may be stored under a
' name other than its id. A repeated key makes the underlying Collection throw.
Namespace IxtaTo.Threading.Core.Factories
    Public Class QFactory
        Private _colQ As Collection

        Public Sub New()
            _colQ = New Collection
        End Sub

        Friend Sub Add(ByVal Q As Classes.baseQ_Wrapper, _
                       Optional ByVal IdKey As String = "")
            If IdKey = "" Then
                _colQ.Add(Q, Q.IdKey)
            Else
                _colQ.Add(Q, IdKey)
            End If
        End Sub

        Friend Sub Clear()
            _colQ.Clear()
        End Sub

        Default Friend ReadOnly Property _
        Item(ByVal idKey As String) As Classes.baseQ_Wrapper
            Get
                Item = DirectCast(_colQ(idKey), Classes.baseQ_Wrapper)
            End Get
        End Property

        Default Friend ReadOnly Property _
        Item(ByVal iIndex As Integer) As Classes.baseQ_Wrapper
            Get
                Item = DirectCast(_colQ(iIndex), Classes.baseQ_Wrapper)
            End Get
        End Property

        Friend ReadOnly Property Count() As Integer
            Get
                Count = _colQ.Count
            End Get
        End Property
    End Class
End Namespace
