Class taskRoutingEngine
    Inherits IxtaTo.Threading.Core.Classes.baseTask

    Private _Mappings As dataRoutingEntryMapping

    Friend Overrides Sub Perform(ByRef Item As IxtaTo.Threading.Core.Classes.IisQItem)
        ' The first item on the input queue must be a mapping, or nothing can be routed.
        If Not TypeOf Item Is dataRoutingEntryMapping And _Mappings Is Nothing Then
            Throw New ArgumentException("No Routing Mappings have been placed on the input Q of a taskRoutingEngine Instance - process aborted")

        End If

        If TypeOf Item Is dataRoutingEntryMapping Then
            ' A later mapping item replaces the current one.
            _Mappings = CType(Item, dataRoutingEntryMapping)
        End If
        'we currently don;t check is the data item can be routed.
        'The routing info is currently split between the data item and the mapping item.
        'For now look for the IisRouting interface - then we can assume the current Qitem is a Routing item.....
        If TypeOf Item Is IisRouting Then
            Dim strRouting As String = CType(Item, IisRouting).readNextRoutingRequest
            ' Items with no requests left are dropped here. Each pass uses up one request, so an
            ' item moves queue to queue until its list is empty.
            If Not strRouting = "" Then
                _Mappings.routeItem(strRouting, Item)
            End If

        End If

    End Sub

End Class
