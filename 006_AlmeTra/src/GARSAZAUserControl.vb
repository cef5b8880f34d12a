' Base user control with two jobs. It holds phrase and message maps keyed by a numeric ID scaled
' into a Long. It also records the delegates it attaches to form events by reflection, each keyed
' as "windowKey|eventName". Each form event gets one recorded delegate, which can be detached one
' at a time or in bulk, or moved under a new window key when a form's key changes. LoadDictionary
' rebuilds the maps through the overridable BuildPhraseMap.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection

Partial Public Class GARSAZAUserControl
  Inherits System.Windows.Forms.UserControl
  Implements IUSIUserControl

#Region "Constants, Variables and Properties"
  Protected mstrControlID As String
  Protected mobjControlType As IUSIUserControl.Type = IUSIUserControl.Type.DefaultControl
  Protected mblnDisposing As Boolean

  ' This class is used to maintain event handlers bewteen
  ' the form that the control has been dropped on and
  ' handlers set up by the control.
  Private Class DelegateItem
    ''' <summary>
    ''' Window key under which the delegate was recorded; RemoveEventHandler uses it to find the
    ''' form again through WindowManager.
    ''' </summary>
    Public mstrWindowKey As String
    Public mstrEventName As String
    Public mobjDelegate As [Delegate]
  End Class

  ''' <summary>
  ''' Maps "windowKey|eventName" to DelegateItem, for example "W1|DateSelected".
  ''' </summary>
  Private mobjEventHandlers As New SortedList


  Private mobjPhraseMap As Hashtable
  Private mobjMsgMap As Hashtable

  ''' <summary>
  ''' Integer IDs are multiplied by this Long, so the keys are boxed Longs, for example ID 5 becomes
  ''' 5000000000000. A lookup must use the same multiplication, because a boxed Integer 5 would not
  ''' match.
  ''' </summary>
  Private Const lngMultiplier As Long = 1000000000000

#End Region

#Region "Constructor"
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    mobjPhraseMap = New Hashtable
    mobjMsgMap = New Hashtable
  End Sub
#End Region

#Region "Interface Implementation"
  <Browsable(False)> _
  Public ReadOnly Property Messages() As Hashtable Implements IUSIUserControl.Messages
    Get
      Return mobjMsgMap
    End Get
  End Property
  Public Property ControlID() As String Implements IUSIUserControl.ControlID
    Get
      Return mstrControlID
    End Get
    Set(ByVal Value As String)
      ' In VB, Nothing compares equal to String.Empty, so the first assignment is accepted and
      ' later ones are ignored.
      If mstrControlID = String.Empty Then
        mstrControlID = Value
      End If
    End Set
  End Property
  <Browsable(False)> _
  Public ReadOnly Property ControlMap() As Hashtable Implements IUSIUserControl.ControlMap
    Get
      Return mobjPhraseMap
    End Get
  End Property
  Public Property ControlType() As IUSIUserControl.Type Implements IUSIUserControl.ControlType
    Get
      Return mobjControlType
    End Get
    Set(ByVal Value As IUSIUserControl.Type)
      mobjControlType = Value
    End Set
  End Property
  Public Overridable Sub BuildPhraseMap() Implements IUSIUserControl.BuildPhraseMap
  End Sub
  Public Sub ChangeHandlerKeys(ByVal astrOldKey As String, _
                               ByVal astrNewKey As String)
    Dim objRemList As New ArrayList
    Dim objNewHandlerList As New Hashtable
    Dim objDelegateItem As DelegateItem
    Dim objDictEnum As IDictionaryEnumerator

    objDictEnum = mobjEventHandlers.GetEnumerator
    Do While objDictEnum.MoveNext
      objDelegateItem = CType(objDictEnum.Value, DelegateItem)
      ' Matching entries are first collected and only removed after enumeration, since a
      ' SortedList cannot be changed while it is being enumerated. Example: old key "A" turns
      ' "A|Click" into "B|Click".
      If objDelegateItem.mstrWindowKey = astrOldKey Then
        objRemList.Add(CType(objDictEnum.Key, String))

        objDelegateItem.mstrWindowKey = astrNewKey

        objNewHandlerList.Item(objDelegateItem.mstrWindowKey & "|" & _
                                objDelegateItem.mstrEventName) = objDelegateItem
      End If
    Loop

    Dim strK As String

    If objRemList.Count > 0 Then
      For Each strK In objRemList
        mobjEventHandlers.Remove(strK)
      Next

      objDictEnum = objNewHandlerList.GetEnumerator
      Do While objDictEnum.MoveNext
        ' Item assignment overwrites any entry already stored under the new key.
        mobjEventHandlers.Item(CType(objDictEnum.Key, String)) = CType(objDictEnum.Value, DelegateItem)
      Loop
    End If
  End Sub
  Public Overridable Sub LoadDictionary() Implements IUSIUserControl.LoadDictionary

    ' Both maps are cleared before rebuilding, because MapMenuControl and MapToolbarButton use Add
    ' and would throw on a duplicate ID.
    If Not mstrControlID Is Nothing Then
      mobjPhraseMap.Clear()
      mobjMsgMap.Clear()
      BuildPhraseMap()
    End If

  End Sub
#End Region

#Region "Protected Methods"
  Protected Sub AddEventHandler(ByRef aobjForm As GARSAZAExcelBaseForm, _
                                ByRef astrEventName As String, _
                                ByRef aobjDelegate As [Delegate])
    Dim objDeleg As New DelegateItem
    Dim objInfo As EventInfo
    Dim strK As String = aobjForm.WindowKey & "|" & astrEventName

    objDeleg.mstrEventName = astrEventName
    objDeleg.mstrWindowKey = aobjForm.WindowKey
    objDeleg.mobjDelegate = aobjDelegate

    ' Looked up by name through reflection; the name must match a public event on the form's
    ' runtime type.
    objInfo = aobjForm.GetType.GetEvent(astrEventName)

    ' The new delegate is attached before the old one is detached, so the event always has a
    ' handler. Afterwards only the latest delegate for the key remains attached and recorded.
    objInfo.AddEventHandler(aobjForm, aobjDelegate)

    If mobjEventHandlers.ContainsKey(strK) Then
      objInfo.RemoveEventHandler(aobjForm, CType(mobjEventHandlers.Item(strK), DelegateItem).mobjDelegate)
      mobjEventHandlers.Item(strK) = objDeleg
    Else
      mobjEventHandlers.Add(strK, objDeleg)
    End If
  End Sub

  Protected Sub RemoveEventHandler(ByRef astrWindowKey As String, _
                                   ByRef astrEventName As String)
    Dim strK As String = astrWindowKey & "|" & astrEventName
    Dim objForm As GARSAZAExcelBaseForm = WindowManager.Ref.AppWindows(astrWindowKey)
    Dim objInfo As EventInfo
    Dim objDeleg As [Delegate]

    ' If the window is no longer registered, only the record is dropped.
    If Not objForm Is Nothing Then
      objInfo = objForm.GetType.GetEvent(astrEventName)
      objDeleg = CType(mobjEventHandlers.Item(strK), DelegateItem).mobjDelegate
      objInfo.RemoveEventHandler(objForm, objDeleg)
    End If

    mobjEventHandlers.Remove(strK)
  End Sub

  Protected Sub ClearEventHandlers()
    Dim objHandlerInfo As DelegateItem
    Dim intI As Integer

    For intI = 0 To mobjEventHandlers.Count - 1
      ' Always reads the first entry, because each RemoveEventHandler call removes that entry and
      ' shifts the rest down; the loop count is fixed at the starting size.
      objHandlerInfo = CType(mobjEventHandlers.Item(mobjEventHandlers.GetKey(0)), DelegateItem)
      RemoveEventHandler(objHandlerInfo.mstrWindowKey, objHandlerInfo.mstrEventName)
    Next
  End Sub

  Protected Sub MapMenuControl(ByVal aintID As Integer, _
                               ByVal aobjMenuItem As MenuItem)
    mobjPhraseMap.Add((lngMultiplier * aintID), aobjMenuItem)
  End Sub
  Protected Sub MapToolbarButton(ByVal aintID As Integer, _
                                 ByVal aobjButton As ToolBarButton)
    mobjPhraseMap.Add((lngMultiplier * aintID), aobjButton)
  End Sub
  Protected Friend Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String) Implements IUSIUserControl.MapMessage
    ' Unlike the menu and toolbar mappings, this uses Item, so re-mapping an ID overwrites its
    ' message.
    mobjMsgMap.Item((lngMultiplier * aintID)) = astrMessage
  End Sub
  Protected Function LookupMessage(ByVal aintPhraseID As Integer) As String
    Dim strText As String = CType(mobjMsgMap.Item(lngMultiplier * aintPhraseID), String)
    ' A missing ID yields String.Empty rather than Nothing.
    If strText Is Nothing Then
      Return String.Empty
    Else
      Return strText
    End If
  End Function
#End Region

End Class
