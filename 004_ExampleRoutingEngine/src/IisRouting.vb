''' <summary>
''' An item that carries its own routing requests, in order; taskRoutingEngine reads the next one
''' to pick the queue the item goes to.
''' </summary>
Interface IisRouting
    Sub addRoutingRequest(ByVal Request As String)
    ''' <summary>
    ''' Returns "" when no request is left.
    ''' </summary>
    Function readNextRoutingRequest() As String
End Interface
