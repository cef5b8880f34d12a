''' <summary>
''' Handler signature receiving the sender and a GridColumnsChangedEventArgs instance.
''' </summary>
Public Delegate Sub GridColumnsChangedEventHandler(ByVal sender As Object, ByVal e As GridColumnsChangedEventArgs)
