''' <summary>
''' Handler signature receiving the sender and an OptionsChangedEventArgs instance.
''' </summary>
Public Delegate Sub OptionsChangedEventHandler(ByVal sender As Object, ByVal e As OptionsChangedEventArgs)
