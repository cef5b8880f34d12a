''' <summary>
''' Contract for user controls that carry an ID, a control kind and two Hashtable lookups, and that
''' load and map numbered messages into phrases. It also declares three handler signatures, each
''' receiving the sender and a typed argument object.
''' </summary>
Public Interface IUSIUserControl
    Property ControlID() As String
    Property ControlType() As IUSIUserControl.[Type]
    ReadOnly Property Messages() As System.Collections.Hashtable
    ReadOnly Property ControlMap() As System.Collections.Hashtable
    Sub LoadDictionary()
    Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String)
    Sub BuildPhraseMap()

    Enum [Type]
        DefaultControl = 0
        LayoutControl = 1
    End Enum
End Interface

Public Delegate Sub USIEventHandler(ByVal sender As Object, ByVal e As USIEventArgs)
Public Delegate Sub USIMessageBoxEventHandler(ByVal sender As Object, ByVal e As USIMessageBoxEventArgs)
Public Delegate Sub USISelectionChangedEventHandler(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs)
