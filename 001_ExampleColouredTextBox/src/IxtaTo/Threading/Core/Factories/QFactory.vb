' Holds base queue wrappers in a keyed VB Collection, retrievable by key or by position.
Imports ExampleColouredTextBox.IxtaTo.Threading.Core.Classes

Namespace IxtaTo.Threading.Core.Factories
    Public Class QFactory
        Private _colQ As New Collection
        ''' <summary>
        ''' Keys the wrapper by its own IdKey unless a non-empty key is given; the Collection throws
        ''' on a duplicate key, so each key can be added only once.
        ''' </summary>
        Friend Sub Add(ByVal Q As baseQ_Wrapper, Optional ByVal IdKey As String = "")
            If IdKey = "" Then
                _colQ.Add(Q, Q.IdKey)
            Else
                _colQ.Add(Q, IdKey)
            End If

        End Sub
        Friend Sub Clear()
            _colQ.Clear()
        End Sub
        Default Friend ReadOnly Property Q(ByVal idKey As String) As baseQ_Wrapper
            Get
                Return _colQ(idKey)
            End Get
        End Property

        ''' <summary>
        ''' The position is one-based, as in the VB Collection; an integer argument selects this
        ''' overload rather than the string key.
        ''' </summary>
        Default Friend ReadOnly Property Q(ByVal iIndex As Integer) As baseQ_Wrapper
            Get
                Return _colQ(iIndex)
            End Get
        End Property

        Friend ReadOnly Property Count() As Integer
            Get
                Return _colQ.Count
            End Get
        End Property

    End Class
End Namespace
