''' <summary>
''' Thirteen handler signatures, one for each selection notification plus one for a saved order,
''' each taking the raising object and the argument class of matching name. A handler must accept
''' exactly that class, so changing a signature here breaks every subscriber and every raising site.
''' </summary>
Public Delegate Sub AccountSelectedEventHandler(ByVal sender As Object, ByVal e As AccountSelectedEventArgs)
Public Delegate Sub AssetSelectedEventHandler(ByVal sender As Object, ByVal e As AssetSelectedEventArgs)
Public Delegate Sub AssignSelectedEventHandler(ByVal sender As Object, ByVal e As AssignSelectedEventArgs)
Public Delegate Sub ConfigurationInfoSelectedEventHandler(ByVal sender As Object, ByVal e As ConfigurationInfoSelectedEventArgs)
Public Delegate Sub ConfigurationTypeSelectedEventHandler(ByVal sender As Object, ByVal e As ConfigurationTypeSelectedEventArgs)
Public Delegate Sub ContractSelectedEventHandler(ByVal sender As Object, ByVal e As ContractSelectedEventArgs)
Public Delegate Sub EmailNamesSelectedEventHandler(ByVal sender As Object, ByVal e As EmailNamesSelectedEventArgs)
Public Delegate Sub EventSelectedEventHandler(ByVal sender As Object, ByVal e As EventSelectedEventArgs)
Public Delegate Sub FunctionSelectedEventHandler(ByVal sender As Object, ByVal e As FunctionSelectedEventArgs)
Public Delegate Sub GLAccountSelectedEventHandler(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
''' <summary>
''' The only delegate here tied to a save rather than a selection.
''' </summary>
Public Delegate Sub OrderSavedEventHandler(ByVal sender As Object, ByVal e As OrderSavedEventArgs)
Public Delegate Sub ResourceSelectedEventHandler(ByVal sender As Object, ByVal e As ResourceSelectedEventArgs)
Public Delegate Sub TraceRecipientsSelectedEventHandler(ByVal sender As Object, ByVal e As TraceRecipientsSelectedEventArgs)
