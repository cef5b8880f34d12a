''' <summary>
''' Handler signature receiving the sender and a FilterChangedEventArgs instance.
''' </summary>
Public Delegate Sub FilterChangedEventHandler(ByVal sender As Object, ByVal e As FilterChangedEventArgs)
