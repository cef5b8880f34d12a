''' <summary>
''' Handler shapes for row selection, tooltips, exit and phrase changes.
''' </summary>
Public Delegate Sub SelectContractResEventHandler(ByVal sender As Object, ByVal e As SelectContractResEventArgs)
''' <summary>
''' Each delegate from here down keeps the sender-plus-typed-arguments pattern, so any method with a
''' matching signature can be attached to an event declared with it.
''' </summary>
Public Delegate Sub SelectRowEventHandler(ByVal sender As Object, ByVal e As SelectRowEventArgs)
Public Delegate Sub SetExitParmEventHandler(ByVal sender As Object, ByVal e As ExitParmEventArgs)
Public Delegate Sub SetToolTipEventHandler(ByVal sender As Object, ByVal e As ToolTipEventArgs)
Public Delegate Sub RowAddedEventHandler(ByVal sender As Object, ByVal e As RowAddedEventArgs)
''' <summary>
''' This name and the two after it drop the Event part of the suffix but keep the same two-parameter
''' shape.
''' </summary>
Public Delegate Sub PhrasesChangedHandler(ByVal sender As Object, ByVal e As PhrasesChangedEventArgs)
Public Delegate Sub ExitEbmsHandler(ByVal sender As Object, ByVal e As EbmsExitEventArgs)
Public Delegate Sub EventBlockInfoHandler(ByVal sender As Object, ByVal e As EventBlockInfoEventArgs)
