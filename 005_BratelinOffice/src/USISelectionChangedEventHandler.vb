''' <summary>
''' A delegate to define the signature of the event handler used to 
''' handle the USISelectionChanged.
''' </summary>
Public Delegate Sub USISelectionChangedEventHandler(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs)
