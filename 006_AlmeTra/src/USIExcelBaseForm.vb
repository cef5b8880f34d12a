' Provides a base Windows Forms window that localizes its title and tagged controls through phrase
' and message maps, loads per-user window settings XML and merges it with a master copy, and saves
' it back through a remote spreadsheet data request. A derived form overrides BuildPhraseMap to
' call MapMessage and MapMenuControl, and LoadDictionary then adds the form and its tagged
' controls by walking the control tree. LoadSettings must run before FilterSettings, GridSettings
' or OtherSettings, because it creates the mobjXML document they query; UpdateSettings writes that
' document back. Handlers this form attaches to other windows through AddEventHandler are stored
' under "windowKey|eventName" and all detached in OnClosing. Message boxes go through a separate
' message window when it can be created and through MsgBox otherwise.
Imports System.Xml
Imports System.Reflection
Imports System.Web
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports AddIns.Util
Imports System.Globalization
Imports System.Linq
Imports AddIns
Imports AddIns.DTO
Imports AddInManager


Partial Public Class USIExcelBaseForm

    ''' <summary>
    ''' Creates the handler list and the three ID maps before anything else runs, since
    ''' BuildPhraseMap, MapMessage and AddEventHandler all write into them without null checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mobjEventHandlers = New System.Collections.SortedList()
        mobjPhraseMap = New System.Collections.Hashtable()
        mobjMsgMap = New System.Collections.Hashtable()
        mobjLayoutMap = New System.Collections.Hashtable()

    End Sub

#Region " Global Variables "

#Region " Variables "

    ''' <summary>
    ''' Records one handler this form attached to another window's event, so that RemoveEventHandler
    ''' can later find that window again by key and detach the exact delegate.
    ''' </summary>
    Private Class DelegateItem
        Public mstrWindowKey As String
        Public mstrEventName As String
        Public mobjDelegate As [Delegate]
    End Class

    Private mintWindowMessageID As Integer
    Private mintControlLayoutID As Integer
    Private mintWindowSeqNbr As Integer
    Private mintDefaultViewSeqNbr As Integer
    Private mlngWindowPhraseID As Long
    Private mblnAddMenus As Boolean = True
    Private mlngControlLayoutID As Long
    Protected mstrWindowID As String
    Protected mstrMenuCode As String
    Protected mstrMenuLineCode As String
    Protected mstrMenuItemDesc As String
    Protected mstrOrgCode As String
    ''' <summary>
    ''' Holds the working window settings XML (root WindowSettings, with Grid and Options children);
    ''' it is built in UpgradeSettings and serialized in UpdateSettings.
    ''' </summary>
    Protected mobjXML As XmlDocument
    Protected mobjLayoutXML As XmlDocument
    ''' <summary>
    ''' Shared by every instance, so once any form has fetched the version, LoadDictionary on other
    ''' forms skips GetEBMSVersion.
    ''' </summary>
    Protected Shared mstrEBMSVersion As String
    Friend mstrWindowKey As String
    Friend mstrFavoriteKey As String
    Private mblnIsPanel As Boolean
    Private mblnOnVisibleChanged As Boolean
    Private mblnFixing As Boolean
    Private mstrSettingsVersion As String
    ''' <summary>
    ''' Holds DelegateItem values keyed by "windowKey|eventName", so each target window and event
    ''' pair holds at most one handler from this form.
    ''' </summary>
    Private mobjEventHandlers As SortedList
    Private mobjFormData As SortedList
    Private mobjPhraseMap As Hashtable
    Private mobjLayoutMap As Hashtable
    Private mobjMsgMap As Hashtable
    Private mobjFieldInActives As ArrayList
    Private mblnShowOrgInTitle As Boolean = True
    Private mtblFieldSecurity As DataTable
    ''' <summary>
    ''' Written by MessageBoxResultSent while the message window is open, and returned by
    ''' DisplayError after OpenWindow comes back.
    ''' </summary>
    Private mobjMessageBoxResult As MsgBoxResult
    Private mobjHelpProcess As System.Diagnostics.Process
    Private mblnViewsEnabled As Boolean
    Private mtblViews As DataTable
    ''' <summary>
    ''' The settings row last read from the data service; when it is Nothing, UpdateSettings inserts
    ''' a new row instead of updating one.
    ''' </summary>
    Private mrowWindowSettings As DataRow
#End Region

    ''' <summary>
    ''' Scales phrase and message IDs so they occupy the top level of the control key space: ID 5 is
    ''' stored under 5,000,000,000,000, which is also 5 × 1000^4, the key a top-level control tagged
    ''' with ID 5 gets in BuildControlPhraseMap.
    ''' </summary>
    Private Const lngMultiplier As Long = 1000000000000
    Public Event BeforeSaveSettings As USIEventHandler
    Public Event AfterSaveSettings As USIEventHandler
    Public Event AfterSaveAsFavorite As USIEventHandler
    Public Event SetExitParms As SetExitParmEventHandler
    Public Event WindowExitError As WindowExitErrorEventHandler
    Public Event SettingsChanged As USIEventHandler
    ''' <summary>
    ''' Joins the four desktop-bounds fractions that UpdateSettings stores in the DesktopBounds
    ''' option.
    ''' </summary>
    Private Const StringSeparator As String = "?*?"

#End Region

#Region " Public Properties "

    Public Property AddMenus() As Boolean
        Get
            Return mblnAddMenus
        End Get
        Set(ByVal value As Boolean)
            mblnAddMenus = value
        End Set
    End Property

    Public Property IsPanel() As Boolean
        Get
            Return mblnIsPanel
        End Get
        Set(ByVal Value As Boolean)
            mblnIsPanel = Value
        End Set
    End Property

    Public Property ShowOrgInTitle() As Boolean
        Get
            Return mblnShowOrgInTitle
        End Get
        Set(ByVal value As Boolean)
            mblnShowOrgInTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Every title assignment, including those from MapMessage and LoadDictionary, passes through
    ''' this setter, which adds the organization name and the version prefix.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            Dim strTextTemp As String
            Dim strOrgName As String
            Dim strVersionString As String = mstrEBMSVersion & " - "
            Dim strTitleStarter As String = mstrWindowID & ": "
            If Me.ShowOrgInTitle = True AndAlso mstrOrgCode IsNot Nothing AndAlso mstrOrgCode <> String.Empty Then
                strOrgName = AddInUtil.GetOrganizationName(mstrOrgCode)
                ' Appends ": OrgName" only when the text does not already end with it, so setting
                ' the title repeatedly does not stack the suffix.
                strTextTemp = Value + CStr(IIf(Value.EndsWith(": " + strOrgName), String.Empty, ": " + strOrgName))
            Else
                strTextTemp = Value
            End If
            ' When the window ID is W1 and the version is V, a value of "W1 - Orders" becomes "W1:
            ' V - Orders"; text that already starts with "W1: V - " is left alone. Replace
            ' rewrites every occurrence of "W1 - " in the text, not only the leading one.
            If Not mstrEBMSVersion Is Nothing AndAlso Not strTextTemp.StartsWith(strTitleStarter + strVersionString) Then
                If strTextTemp.StartsWith(mstrWindowID & " - ") Then
                    strTextTemp = strTextTemp.Replace(mstrWindowID & " - ", strTitleStarter + strVersionString)
                End If
            End If

            MyBase.Text = strTextTemp
        End Set
    End Property

    Public Property ViewsEnabled() As Boolean
        Get
            Return mblnViewsEnabled
        End Get
        Set(ByVal Value As Boolean)
            mblnViewsEnabled = Value
        End Set
    End Property

#End Region

#Region " Public Properties - Read Only "

    <Browsable(False)> Public ReadOnly Property Messages() As Hashtable
        Get
            Return mobjMsgMap
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property ControlMap() As Hashtable
        Get
            Return mobjPhraseMap
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property WindowID() As String
        Get
            Return mstrWindowID
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property WindowKey() As String
        Get
            Return mstrWindowKey
        End Get
    End Property

    <Browsable(False), _
     DefaultValue(0)> _
    Public Property WindowMessageID() As Integer
        Get
            Return mintWindowMessageID
        End Get
        Set(ByVal Value As Integer)
            mintWindowMessageID = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ControlLayoutID() As Integer
        Get
            Return mintControlLayoutID
        End Get
        Set(ByVal Value As Integer)
            mintControlLayoutID = Value
        End Set
    End Property

    <Browsable(False), _
     DefaultValue(0)> _
    Public ReadOnly Property WindowPhraseID() As Long
        Get
            Return mlngWindowPhraseID
        End Get
    End Property

    Public ReadOnly Property ControlLayoutPhraseID() As Long
        Get
            Return mlngControlLayoutID
        End Get
    End Property

    Public ReadOnly Property OrgCode() As String
        Get
            Return mstrOrgCode
        End Get
    End Property

    <Browsable(False)> Public Property FavoriteKey() As String
        Get
            Return mstrFavoriteKey
        End Get
        Set(ByVal value As String)
            mstrFavoriteKey = value
        End Set
    End Property

    Public ReadOnly Property MenuLineCode() As String
        Get
            Return mstrMenuLineCode
        End Get
    End Property

#End Region

#Region " Public Functions "

    Public Overridable Sub BuildLayoutMap()
        'Derived Form must supply xml representation of control layout
    End Sub

    Public Overridable Sub BuildPhraseMap()
        'Derived Form must build the phrase mapping
    End Sub

    Public Overridable Sub AddDynamicControls()
    End Sub

    ''' <summary>
    ''' Accepts the call only while no window ID is set; VB's = treats a Nothing string as equal to
    ''' String.Empty, so an unset ID passes too. Once an ID is in place, any further call throws.
    ''' </summary>
    Public Sub BuildDictionary(ByVal astrWindowID As String)
        'NOTE: This method is ONLY for use by the dictionary utility.
        If mstrWindowID = String.Empty Then
            mstrWindowID = astrWindowID
            BuildPhraseMap()
        Else
            Throw New System.Exception("This method is only for use by the dictionary utility.")
        End If
    End Sub

    ''' <summary>
    ''' Moves every handler registered under the old window key to the new key. The matching keys
    ''' are collected first and changed afterwards, because a SortedList cannot be modified while it
    ''' is being enumerated.
    ''' </summary>
    Public Sub ChangeHandlerKey(ByVal astrOldKey As String, ByVal astrNewKey As String)
        Dim objItems As New System.Collections.ArrayList
        Dim objDictionary As New System.Collections.Hashtable
        Dim objEnumerator As System.Collections.IDictionaryEnumerator = mobjEventHandlers.GetEnumerator()
        Dim objDelegateItem As DelegateItem
        While objEnumerator.MoveNext()
            objDelegateItem = CType(objEnumerator.Value, DelegateItem)
            If objDelegateItem.mstrWindowKey = astrOldKey Then
                objItems.Add(CStr(objEnumerator.Key))
                ' The DelegateItem is updated in place, so the object re-added below carries the
                ' new key in both its fields and its list key.
                objDelegateItem.mstrWindowKey = astrNewKey
                objDictionary.Item(objDelegateItem.mstrWindowKey + "|" + objDelegateItem.mstrEventName) = objDelegateItem
            End If
        End While
        If objItems.Count > 0 Then

            Dim strKey As String
            ' Removes all of the old entries before re-adding, so an old and a new entry never
            ' coexist for the same event.
            For Each strKey In objItems
                mobjEventHandlers.Remove(strKey)
            Next
            objEnumerator = objDictionary.GetEnumerator()
            While objEnumerator.MoveNext()
                mobjEventHandlers.Item(CStr(objEnumerator.Key)) = CType(objEnumerator.Value, DelegateItem)
            End While

        End If
        ' Also rekeys handlers held by nested USIUserControls, which keep their own handler lists.
        ChangeControlKeys(astrOldKey, astrNewKey, Me)
    End Sub

    Public Overridable Sub Initialize()
        'Derived Form should override to do any additional initialization outside of the constructor.
    End Sub

    Public Overridable Sub SetFormData(ByVal objData As SortedList)
        'Derived Form should override to pass anything inside objData into the proper form variables.
        'This routine gets called immediately after the Form loads, but BEFORE setting the control focus or opening a dataset.
    End Sub

    Public Overridable Sub AddFormData(ByVal objData As SortedList)
        'Derived Form should override to add anything inside objData to the proper form variables.
        'This routine gets called immediately after the Form loads **and ALSO after SetFormData is called**.
        'Use this routine to dynamically add additional data to the Form by the parent Form.
    End Sub

    Public Overridable Function GetFormData() As SortedList
        'Derived Form should override to place additional information in objData to pass back to the parent form upon exit.
        Return New SortedList()
    End Function

    ''' <summary>
    ''' Shows the general text, a blank line and the exception message in a standard message box
    ''' titled with the given heading.
    ''' </summary>
    Public Sub DisplayError(ByVal aex As Exception, ByVal astrGeneralErrHdg As String, ByVal astrGeneralErrTxt As String)
        MessageBox.Show(astrGeneralErrTxt & System.Environment.NewLine & System.Environment.NewLine & aex.Message, astrGeneralErrHdg)
    End Sub

    ''' <summary>
    ''' Builds the prefix as window ID, then title ID, then body ID, each included only when above
    ''' zero: window W1, title 10 and body 25 give "W1-10-25: ". Both texts come from the message
    ''' map, and a missing ID yields empty text.
    ''' </summary>
    Public Function DisplayError(ByVal aintBodyMsgID As Integer, ByVal aobjMsgBoxStyle As VB.MsgBoxStyle, ByVal aintTitleMsgID As Integer) As VB.MsgBoxResult
        Dim strPrefix As String = mstrWindowID
        If aintTitleMsgID > 0 Then strPrefix &= "-" & aintTitleMsgID.ToString
        If aintBodyMsgID > 0 Then strPrefix &= "-" & aintBodyMsgID.ToString
        strPrefix &= ": "

        Return Me.DisplayError(Me.LookupMessage(aintBodyMsgID), aobjMsgBoxStyle, Me.LookupMessage(aintTitleMsgID), strPrefix)
    End Function

    ''' <summary>
    ''' Appends message IDs to the window ID until it reaches the first zero: [10, 25, 0, 40] gives
    ''' "W1-10-25: ". When the array is Nothing, no prefix is built and the title is shown without
    ''' one.
    ''' </summary>
    Public Function DisplayError(ByVal astrBody As String, ByVal aobjMsgBoxStyle As VB.MsgBoxStyle, ByVal astrTitle As String, ByVal aintMsgIDs() As Integer) As VB.MsgBoxResult
        Dim strPrefix As String
        If Not aintMsgIDs Is Nothing Then
            strPrefix = mstrWindowID
            Dim intCount As Integer
            For intCount = 0 To aintMsgIDs.Length - 1
                Dim strMsgID As String = StdFuncs.DenullString(aintMsgIDs(intCount))
                If strMsgID = String.Empty OrElse strMsgID = "0" Then
                    Exit For
                Else
                    strPrefix &= "-" & strMsgID
                End If
            Next
            strPrefix = strPrefix & ": "
        End If
        Return DisplayError(astrBody, aobjMsgBoxStyle, astrTitle, strPrefix)
    End Function

    ''' <summary>
    ''' For the four button styles listed, the answer comes from the custom message window. Any
    ''' other style is shown through MsgBox, always with Yes and No buttons.
    ''' </summary>
    Private Function DisplayError(ByVal astrBody As String, ByVal aobjMsgBoxStyle As VB.MsgBoxStyle, ByVal astrTitle As String, ByVal astrMessagePrefix As String) As VB.MsgBoxResult
        Select Case aobjMsgBoxStyle
            Case MsgBoxStyle.OkOnly, MsgBoxStyle.OkCancel, MsgBoxStyle.YesNoCancel, MsgBoxStyle.YesNo
                Dim objMBArgs As New SortedList()
                Dim blnExists As Boolean
                Dim frmTemp As USIExcelBaseForm
                ' Resets the stored answer so that an answer from an earlier box cannot be
                ' returned if this window never reports one.
                mobjMessageBoxResult = 0
                objMBArgs.Add("Title", astrTitle)
                objMBArgs.Add("Body", astrBody)
                objMBArgs.Add("MessagePrefix", astrMessagePrefix)
                objMBArgs.Add("MessageStyle", aobjMsgBoxStyle)
                ' Asks the window manager to create the message window from its assembly and
                ' passes title, body, prefix and style as form data; blnExists is set by
                ' reference.
                frmTemp = WindowManager.Ref.CreateForm(EBMSGlobalVariables.gstrNamespace & "wdUSIMessageBox", _
                                EBMSGlobalVariables.gstrAppStartUp & EBMSGlobalVariables.gstrAssemblyFolder & "USIUIS05.dll", _
                                objMBArgs, blnExists, False, Nothing)
                ' Falls back to a plain MsgBox when the message window already exists or could not
                ' be created, using the prefix followed by the title as the caption.
                If blnExists OrElse frmTemp Is Nothing Then
                    Return MsgBox(astrBody, aobjMsgBoxStyle, astrMessagePrefix & astrTitle)
                Else
                    ' The message window reports the chosen button through SendMessageBoxResult,
                    ' which MessageBoxResultSent stores in mobjMessageBoxResult.
                    AddEventHandler(frmTemp, "SendMessageBoxResult", New USIEventHandler(AddressOf MessageBoxResultSent))
                    WindowManager.Ref.OpenWindow(frmTemp, True)
                    ' Returns whatever MessageBoxResultSent stored by the time OpenWindow returns.
                    Return mobjMessageBoxResult
                End If
            Case Else
                Return MsgBox(astrBody, MsgBoxStyle.YesNo, astrMessagePrefix & astrTitle)
        End Select
    End Function

    ''' <summary>
    ''' Keeps one QuickSearch element per column and operand pair under the filter node: a non-empty
    ''' value adds or updates its Value attribute, and an empty value removes the element if
    ''' present.
    ''' </summary>
    Public Sub SetQuickSearch(ByVal astrColumn As String, ByVal astrOperand As String, ByVal astrValue As String, ByVal aobjFilter As XmlNode)
        Dim objElem As XmlElement
        Dim objExisting As XmlElement = aobjFilter.SelectSingleNode("QuickSearch[. = """ & astrColumn & """ and @Operand = """ & astrOperand & """]")
        If objExisting Is Nothing Then
            If astrValue.Length > 0 Then
                objElem = aobjFilter.OwnerDocument.CreateElement("QuickSearch")
                objElem.InnerText = astrColumn
                objElem.SetAttribute("Operand", astrOperand)
                objElem.SetAttribute("Value", astrValue)
                aobjFilter.AppendChild(objElem)
            End If
        Else
            If astrValue.Length > 0 Then
                objExisting.SetAttribute("Value", astrValue)
            Else
                aobjFilter.RemoveChild(objExisting)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads back the value SetQuickSearch stored for the column and operand pair, or empty text
    ''' when no such element exists.
    ''' </summary>
    Public Function GetQuickSearchValue(ByVal astrColumn As String, ByVal astrOperand As String, ByVal aobjFilter As XmlNode) As String
        Dim objQuickSearchNode As XmlElement = aobjFilter.SelectSingleNode("QuickSearch[. = """ & astrColumn & """ and @Operand = """ & astrOperand & """]")
        If IsNothing(objQuickSearchNode) Then
            Return String.Empty
        Else
            Return objQuickSearchNode.GetAttribute("Value")
        End If
    End Function

    Public Overridable Function CheckSecurity() As Boolean
        Return True
    End Function

    Public Overridable Sub SetFavoriteTitle(ByVal astrNewTitle As String)
    End Sub

    ''' <summary>
    ''' Opens help for this window's own ID; the overload below takes an explicit file name.
    ''' </summary>
    Public Sub ShowHelp()
        Me.OpenWebHelp(Me.WindowID)
    End Sub

    Public Sub ShowHelp(ByVal astrFile As String)
        Me.OpenWebHelp(astrFile)
    End Sub
#End Region

#Region " Protected Subs "

    ''' <summary>
    ''' Attaches the delegate to the named event on the other form through reflection and records it
    ''' under "windowKey|eventName". If an entry already exists, the new delegate is attached first,
    ''' then the previous one is detached and replaced, so one handler per key stays attached.
    ''' </summary>
    Public Sub AddEventHandler(ByRef aobjForm As USIExcelBaseForm, ByRef astrEventName As String, ByRef aobjDelegate As [Delegate])
        Dim objUSIDelegate As New DelegateItem()
        Dim strKey As String = aobjForm.WindowKey + "|" + astrEventName
        objUSIDelegate.mstrEventName = astrEventName
        objUSIDelegate.mstrWindowKey = aobjForm.WindowKey
        objUSIDelegate.mobjDelegate = aobjDelegate
        aobjForm.GetType().GetEvent(astrEventName).AddEventHandler(aobjForm, aobjDelegate)
        If mobjEventHandlers.ContainsKey(strKey) Then
            aobjForm.GetType().GetEvent(astrEventName).RemoveEventHandler(aobjForm, CType(mobjEventHandlers.Item(strKey), DelegateItem).mobjDelegate)
            mobjEventHandlers.Item(strKey) = objUSIDelegate
        Else
            mobjEventHandlers.Add(strKey, objUSIDelegate)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key format as AddEventHandler, so it reports only handlers registered through
    ''' this form.
    ''' </summary>
    Public Function HasEventHandler(ByVal aobjForm As USIExcelBaseForm, ByVal astrEventName As String) As Boolean
        Return mobjEventHandlers.ContainsKey(aobjForm.WindowKey + "|" + astrEventName)
    End Function

    ''' <summary>
    ''' Walks the control tree and passes the key change to each USIUserControl, which handles its
    ''' own children, so the walk descends only into other container controls.
    ''' </summary>
    Protected Sub ChangeControlKeys(ByVal astrOldKey As String, ByVal astrNewKey As String, ByVal aobjControl As System.Windows.Forms.Control)
        Dim objControl As System.Windows.Forms.Control
        If aobjControl.Controls.Count <> 0 Then
            For Each objControl In aobjControl.Controls
                If TypeOf (objControl) Is USIUserControl Then
                    CType(objControl, USIUserControl).ChangeHandlerKeys(astrOldKey, astrNewKey)
                ElseIf objControl.Controls.Count > 0 Then
                    ChangeControlKeys(astrOldKey, astrNewKey, objControl)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Strips the "WindowID: version - " prefix before reloading, because LoadDictionary prepends
    ''' it again and would otherwise stack it.
    ''' </summary>
    Protected Overridable Sub RefreshDictionary()
        Me.Text = Me.Text.Replace(Me.WindowID & ": " & USIExcelBaseForm.mstrEBMSVersion & " - ", String.Empty)
        Me.LoadDictionary()
    End Sub

    ''' <summary>
    ''' Always takes the first key, because RemoveEventHandler deletes that entry and shifts the
    ''' rest forward. The loop runs the number of times the list held entries at the start.
    ''' </summary>
    Protected Sub ClearEventHandlers()
        Dim intCount As Integer
        Dim objDelegateItem As DelegateItem
        For intCount = 0 To mobjEventHandlers.Count - 1
            objDelegateItem = CType(mobjEventHandlers.Item(mobjEventHandlers.GetKey(0)), DelegateItem)
            RemoveEventHandler(objDelegateItem.mstrWindowKey, objDelegateItem.mstrEventName)
        Next
    End Sub

    ''' <summary>
    ''' Works depth-first: children are processed before their parent, context menus are cleared and
    ''' disposed, and only USIUserControl instances are disposed directly.
    ''' </summary>
    Private Sub DisposeControls(ByVal objControl As System.Windows.Forms.Control)
        Dim objChildControl As System.Windows.Forms.Control
        For Each objChildControl In objControl.Controls
            If Not objChildControl Is Nothing Then
                If objChildControl.Controls.Count > 0 Then
                    Me.DisposeControls(objChildControl)
                End If
                If Not objChildControl.ContextMenu Is Nothing Then
                    objChildControl.ContextMenu.MenuItems.Clear()
                    objChildControl.ContextMenu.Dispose()
                End If
                If TypeOf objChildControl Is USIUserControl Then
                    objChildControl.Dispose()
                End If
            End If
            objChildControl = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Returns the Filter node of the Grid whose Tag attribute matches, or Nothing; mobjXML must
    ''' already be loaded by LoadSettings.
    ''' </summary>
    Protected Function FilterSettings(ByVal astrTag As String) As XmlNode
        Return mobjXML.SelectSingleNode("WindowSettings/Grid[@Tag=""" & astrTag & """]/Filter")
    End Function

    Protected Function GridSettings(ByVal astrTag As String) As XmlNode
        Return mobjXML.SelectSingleNode("WindowSettings/Grid[@Tag=""" & astrTag & """]/Columns")
    End Function

    Public Function EBMSSpreadSheetGridSettings(ByVal astrTag As String) As XmlNode
        Return mobjXML.SelectSingleNode("WindowSettings/Grid[@Tag=""" & astrTag & """]/Columns")
    End Function

    ''' <summary>
    ''' Loads settings under this form's own window ID; the overload below can load them under a
    ''' different ID.
    ''' </summary>
    Protected Sub LoadSettings()
        LoadSettings(mstrWindowID)
    End Sub

    ''' <summary>
    ''' The order matters: GetSettings fetches the stored row, UpgradeSettings builds mobjXML from
    ''' that row or from the master copy, and when views are enabled and no row exists,
    ''' UpdateSettings inserts one right away.
    ''' </summary>
    Protected Sub LoadSettings(ByVal astrWindowID As String)
        GetSettings(astrWindowID)
        UpgradeSettings(astrWindowID)
        If Me.mblnViewsEnabled = True AndAlso mrowWindowSettings Is Nothing Then
            UpdateSettings()
        End If
    End Sub

    ''' <summary>
    ''' Fetches the standard settings row only when views are disabled; with views enabled,
    ''' mrowWindowSettings is left as it is.
    ''' </summary>
    Private Sub GetSettings(ByVal astrWindowId As String)
        If Me.mblnViewsEnabled = False Then
            InsertAndGetStandardWindowSettings(astrWindowId)
        End If
    End Sub

    ''' <summary>
    ''' Fills the arguments for an insert from this form's org, user and menu codes and from the
    ''' row's settings XML and version; missing values become empty text.
    ''' </summary>
    Private Sub GetSettingArgs(ByRef aobjSettingArgs As SettingArgs, ByVal arowSettings As DataRow)
        With aobjSettingArgs
            .Mode = SettingArgs.ChangeType.Insert
            .OrgCode = StdFuncs.DenullString(mstrOrgCode)
            .UserId = StdFuncs.DenullString(USIOffice.UserID)
            .MenuCode = StdFuncs.DenullString(mstrMenuCode)
            .MenuLineCode = StdFuncs.DenullString(mstrMenuLineCode)
            .Settings = StdFuncs.DenullString(arowSettings.Item("MM482_SETTINGS"))
            .Version = StdFuncs.DenullString(arowSettings.Item("MM482_REL_VERSION"))
        End With
    End Sub

    ''' <summary>
    ''' Sends the window ID, user, menu codes and org code to the data service's
    ''' GetStandardWindowSettings request and keeps the first returned row.
    ''' </summary>
    Private Sub InsertAndGetStandardWindowSettings(ByVal astrWindowId As String)
        Dim objDataModel As AddIns.DTO.EBMSSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel()
        Dim queryParams As New System.Collections.Generic.Dictionary(Of String, String)
        queryParams.Add("astrWindowId", astrWindowId)
        queryParams.Add("UserID", USIOffice.UserID)
        queryParams.Add("mstrMenuCode", mstrMenuCode)
        queryParams.Add("mstrMenuLineCode", mstrMenuLineCode)
        queryParams.Add("mstrOrgCode", mstrOrgCode)
        objDataModel.strMethodName = "GetStandardWindowSettings"
        objDataModel.objQueryParams = queryParams
        objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)
        ' When the service returns nothing or no rows, mrowWindowSettings keeps its previous value
        ' rather than being cleared.
        If Not objDataModel Is Nothing AndAlso Not objDataModel.tblReturnDataTable Is Nothing AndAlso objDataModel.tblReturnDataTable.Rows.Count > 0 Then
            mrowWindowSettings = objDataModel.tblReturnDataTable.Rows(0)
        End If

        ' Remembers the row's sequence number; UpdateSettings reads the sequence number from the
        ' row itself.
        If Not mrowWindowSettings Is Nothing Then mintWindowSeqNbr = CInt(mrowWindowSettings.Item("MM482_SEQ_NBR"))


    End Sub

    ''' <summary>
    ''' Chooses which settings XML and version to use, normalizes both version strings, loads
    ''' mobjXML, and merges in the master layout when the stored version compares lower.
    ''' </summary>
    Private Sub UpgradeSettings(ByVal astrWindowId As String)

        Dim strWindowSettings As String
        Dim strVersion As String
        Dim strMasterXML As String
        Dim strMasterVersion As String
        Dim objMasterDocument As New System.Xml.XmlDocument
        Dim objOptionsNodes As System.Xml.XmlNodeList
        Dim objOptionsNode As System.Xml.XmlNode
        Dim strMasterVersionDate As String
        Dim strVersionFirstFourDigits As String

        ' With views enabled, the view columns of the row are read; otherwise the standard columns
        ' are read.
        If Not mrowWindowSettings Is Nothing Then
            If Me.mblnViewsEnabled = True Then
                strWindowSettings = CStr(mrowWindowSettings("MM481_SETTINGS"))
                strVersion = CStr(mrowWindowSettings("MM481_REL_VERSION"))
            Else
                strWindowSettings = CStr(mrowWindowSettings("MM482_SETTINGS"))
                strVersion = CStr(mrowWindowSettings("MM482_REL_VERSION"))
            End If
        End If

        ' The master settings come from the initialization table row for this window ID; if there
        ' is no such row, indexing row 0 throws.
        Dim objWindowSettingRow As DataRow() = USIOffice.EBMSInitializationModel.tblWindowSettingsDataTable.Select("MM482_WINDOW_ID = '" & astrWindowId & "'")
        Dim blnHasOptionsNode As Boolean

        strMasterXML = objWindowSettingRow(0).Item("MM482_SETTINGS").ToString()
        strMasterVersion = objWindowSettingRow(0).Item("MM482_REL_VERSION").ToString()

        If strMasterXML = String.Empty Then
            Throw New Exception("Window Settings are invalid or missing")
        End If

        ' A stored layout with any Grid whose Columns element is empty counts as incomplete.
        If strWindowSettings <> String.Empty Then
            objMasterDocument.LoadXml(strWindowSettings)
            objOptionsNodes = objMasterDocument.SelectNodes("WindowSettings/Grid")
            For Each objOptionsNode In objOptionsNodes
                If objOptionsNode("Columns").InnerXml = String.Empty Then
                    blnHasOptionsNode = True
                    Exit For
                End If
            Next

        End If

        ' Falls back to the master XML and master version when the user has no stored settings or
        ' has an incomplete grid.
        If strWindowSettings = String.Empty OrElse blnHasOptionsNode Then
            strWindowSettings = strMasterXML
            strVersion = strMasterVersion
        End If

        ' Both of the version rewrites below depend on the last six characters of the chosen user
        ' version, compared as text against a fixed value.
        strMasterVersionDate = Microsoft.VisualBasic.Right(strVersion, 6)
        strVersionFirstFourDigits = Mid(strVersion, 1, 4)

        ' Below that value, one of two fixed four-character prefixes is swapped for another, and
        ' the rest of the version is kept from character 5 onward.
        If strMasterVersionDate < "040109" Then
            If strVersionFirstFourDigits = "1321" Then
                strVersionFirstFourDigits = "1312"
                strVersion = strVersionFirstFourDigits + Mid(strVersion, 5)
            ElseIf strVersionFirstFourDigits = "1302" Then
                strVersionFirstFourDigits = "1320"
                strVersion = strVersionFirstFourDigits + Mid(strVersion, 5)
            End If
        End If

        ' Applies the same prefix swap to the master version, still gated by the user version's
        ' last six characters.
        strVersionFirstFourDigits = Mid(strMasterVersion, 1, 4)

        If strMasterVersionDate < "040109" Then
            If strVersionFirstFourDigits = "1321" Then
                strVersionFirstFourDigits = "1312"
                strMasterVersion = strVersionFirstFourDigits + Mid(strMasterVersion, 5)
            ElseIf strVersionFirstFourDigits = "1302" Then
                strVersionFirstFourDigits = "1320"
                strMasterVersion = strVersionFirstFourDigits + Mid(strMasterVersion, 5)
            End If
        End If

        ' mobjXML is always rebuilt here from the chosen XML, so settings loaded earlier are
        ' discarded.
        mobjXML = New System.Xml.XmlDocument
        mobjXML.LoadXml(strWindowSettings)
        ' Versions are compared as text, character by character. When the user version compares
        ' lower, the master layout is merged in and the master version is recorded for the next
        ' save.
        If strVersion < strMasterVersion Then
            mstrSettingsVersion = strMasterVersion
            UpgradeWindowSettings(strMasterXML)
        Else
            mstrSettingsVersion = strVersion
        End If
    End Sub

    ''' <summary>
    ''' With no path, returns the Options node or Nothing. With a path, returns
    ''' WindowSettings/Options/path, creating an empty child element first if it is missing; this
    ''' requires the Options node to exist.
    ''' </summary>
    Protected Function OtherSettings(Optional ByVal astrPath As String = "") As XmlNode
        Dim strXMLPath As String = "WindowSettings/Options"
        Dim objNode As XmlNode
        If astrPath.Length > 0 Then
            strXMLPath &= "/" & astrPath
        End If
        objNode = mobjXML.SelectSingleNode(strXMLPath)
        If objNode Is Nothing AndAlso astrPath.Length > 0 Then
            Dim objElem As XmlElement
            objElem = mobjXML.CreateElement(astrPath)
            mobjXML.SelectSingleNode("WindowSettings/Options").AppendChild(objElem)
            Return mobjXML.SelectSingleNode(strXMLPath)
        Else
            Return objNode
        End If
    End Function

    ''' <summary>
    ''' Detaches the delegate from the target window only if the window manager still knows that
    ''' window; the entry is removed either way, so entries for closed windows are dropped too.
    ''' </summary>
    Protected Sub RemoveEventHandler(ByRef astrWindowKey As String, ByRef astrEventName As String)
        Dim strKey1 As String = astrWindowKey + "|" + astrEventName
        If mobjEventHandlers.Contains(strKey1) Then
            Dim frmTarget As USIExcelBaseForm = WindowManager.Ref().AppWindows(astrWindowKey)
            If Not frmTarget Is Nothing Then
                Dim objEvent As EventInfo = frmTarget.GetType().GetEvent(astrEventName)
                Dim objDelegate As [Delegate] = CType(mobjEventHandlers.Item(strKey1), DelegateItem).mobjDelegate
                objEvent.RemoveEventHandler(frmTarget, objDelegate)
            End If
            mobjEventHandlers.Remove(strKey1)
        End If
    End Sub

    ''' <summary>
    ''' Keys menu items by ID times the multiplier; Hashtable.Add throws if the same ID is mapped
    ''' twice in one load.
    ''' </summary>
    Protected Sub MapMenuControl(ByVal aintID As Integer, ByVal aobjMenuItem As MenuItem)
        mobjPhraseMap.Add(lngMultiplier * aintID, aobjMenuItem)
    End Sub

    Protected Sub MapMenuControl(ByVal aintID As Integer, ByVal aobjMenuItem As ToolStripMenuItem)
        mobjPhraseMap.Add(lngMultiplier * aintID, aobjMenuItem)
    End Sub

    Protected Sub MapToolbarButton(ByVal aintID As Integer, ByVal aobjButton As ToolBarButton)
        mobjPhraseMap.Add(lngMultiplier * aintID, aobjButton)
    End Sub

    ''' <summary>
    ''' Stores the message under its scaled ID. WindowMessageID and ControlLayoutID must be set
    ''' before BuildPhraseMap runs for the two checks below to match.
    ''' </summary>
    Protected Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String)
        mobjMsgMap.Add(lngMultiplier * aintID, astrMessage)
        'Add messages that are dependent upon WindowID
        If aintID = mintWindowMessageID Then
            ' The window's own message becomes the title, and the title setter adds the org name
            ' and version prefix.
            mlngWindowPhraseID = lngMultiplier * aintID
            Me.Text = astrMessage
        ElseIf aintID = mintControlLayoutID Then
            mlngControlLayoutID = lngMultiplier * aintID
        End If
    End Sub

    ''' <summary>
    ''' Returns empty text for an unmapped ID, because CStr of the missing Hashtable item is
    ''' Nothing.
    ''' </summary>
    Protected Function LookupMessage(ByVal aintPhraseID As Integer) As String
        Dim strMessage As String
        strMessage = CStr(mobjMsgMap.Item(lngMultiplier * aintPhraseID))
        If strMessage Is Nothing Then
            Return String.Empty
        Else
            Return strMessage
        End If
    End Function

    ''' <summary>
    ''' Rebuilds both maps from scratch, so IDs from an earlier load cannot cause duplicate-key
    ''' errors on Add.
    ''' </summary>
    Public Overridable Sub LoadDictionary()
        mobjPhraseMap.Clear()
        mobjMsgMap.Clear()
        ' The derived form's messages and menu items are mapped first; tagged controls are added
        ' only when a window ID is set.
        BuildPhraseMap()
        If Not (mstrWindowID Is Nothing Or mstrWindowID = String.Empty) _
                Then
            'Add in the form itself
            If MyBase.Tag Is Nothing = False Then
                Dim strTagString As String = MyBase.Tag.ToString
                If strTagString.Length > 2 Then
                    ' The form's Tag follows the same format as control tags, two letter
                    ' characters followed by digits; the digits become the form's ID scaled by the
                    ' multiplier. The control walk that follows starts at level 4, so top-level
                    ' controls use the same scale.
                    Dim lngControlID As Long = CLng(strTagString.Substring(2, strTagString.Length - 2))
                    mobjPhraseMap.Add(lngControlID * lngMultiplier, (CType(Me, Control)))
                End If
            End If

            'Add to the mapping keys to all controls
            BuildControlPhraseMap(CType(Me, Control), 4, 0)

            If mstrEBMSVersion Is Nothing Then
                GetEBMSVersion()
            End If
            ' Prefixes the title with the window ID and version; RefreshDictionary removes this
            ' prefix before loading again.
            Me.Text = mstrWindowID & ": " & mstrEBMSVersion & " - " & Me.Text
        End If
    End Sub

    ''' <summary>
    ''' Records window placement in the Options node and sends the whole settings XML to the data
    ''' service as an insert or update.
    ''' </summary>
    Protected Sub UpdateSettings()

        Dim dblOldLeft As Double
        Dim dblOldTop As Double
        Dim dblOldWidth As Double
        Dim dblOldHeight As Double
        Dim strBounds As String
        Dim objElem As XmlElement
        ' Uses a fixed en-US number format so the stored fractions always use a period decimal
        ' separator, whatever the user's culture.
        Dim objNumFmt As System.Globalization.NumberFormatInfo = New System.Globalization.CultureInfo("en-US", False).NumberFormat
        Dim objDataModel As EBMSSpreadsheetDataModel = New EBMSSpreadsheetDataModel
        Dim objQueryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)

        ' Creates the Options element as the first child of the root when it is missing, since
        ' every OtherSettings call below depends on it.
        If OtherSettings() Is Nothing Then
            objElem = mobjXML.CreateElement("Options")
            mobjXML.DocumentElement.PrependChild(objElem)
        End If

        ' A standalone window stores its bounds as fractions of the primary screen: X = 192 on a
        ' 1920-pixel-wide screen gives 0.1.
        If Me.MdiParent Is Nothing Then
            Dim objScreenSize As Rectangle = Screen.PrimaryScreen.Bounds
            dblOldLeft = CDbl(Me.DesktopBounds.X) / CDbl(objScreenSize.Width)
            dblOldTop = CDbl(Me.DesktopBounds.Y) / CDbl(objScreenSize.Height)
            dblOldWidth = CDbl(Me.DesktopBounds.Width) / CDbl(objScreenSize.Width)
            dblOldHeight = CDbl(Me.DesktopBounds.Height) / CDbl(objScreenSize.Height)

            strBounds = dblOldLeft.ToString(objNumFmt) & StringSeparator & _
                        dblOldTop.ToString(objNumFmt) & StringSeparator & _
                        dblOldWidth.ToString(objNumFmt) & StringSeparator & _
                        dblOldHeight.ToString(objNumFmt)
            If OtherSettings()("DesktopBounds") Is Nothing Then
                objElem = OtherSettings().OwnerDocument.CreateElement("DesktopBounds")
                OtherSettings().AppendChild(objElem)
            End If
            OtherSettings()("DesktopBounds").InnerText = strBounds
            If OtherSettings()("WindowState") Is Nothing Then
                objElem = OtherSettings().OwnerDocument.CreateElement("WindowState")
                OtherSettings().AppendChild(objElem)
            End If
            ' Stores the window state read back through Enum.Parse from its name.
            OtherSettings()("WindowState").InnerText = CStr([Enum].Parse(GetType(FormWindowState), Me.WindowState.ToString))
        Else

            ' An MDI child stores no bounds; only an empty FavBarPosition element is ensured.
            If OtherSettings()("FavBarPosition") Is Nothing Then
                objElem = OtherSettings().OwnerDocument.CreateElement("FavBarPosition")
                OtherSettings().AppendChild(objElem)
            End If
        End If

        objQueryParams.Add("mblnViewsEnabled", mblnViewsEnabled.ToString)
        objQueryParams.Add("mstrWindowID", mstrWindowID)
        objQueryParams.Add("UserID", USIOffice.UserID)
        objQueryParams.Add("mstrMenuCode", mstrMenuCode)
        objQueryParams.Add("mstrMenuLineCode", mstrMenuLineCode)
        objQueryParams.Add("mobjXML.OuterXml", mobjXML.OuterXml)
        objQueryParams.Add("mstrSettingsVersion", mstrSettingsVersion)

        Dim objSettingsArgs As New SettingArgs()

        ' Without a stored row, the settings are inserted with sequence number 0. With a row, they
        ' are updated using that row's sequence number.
        If mrowWindowSettings Is Nothing Then
            objQueryParams.Add("Mode", SettingArgs.ChangeType.Insert.ToString)
            objQueryParams.Add("SeqNbr", "0")
        Else
            objQueryParams.Add("Mode", SettingArgs.ChangeType.Update.ToString)
            ' With views enabled, the mode switches to UpdateViewInfo and the view sequence,
            ' description and default flag are copied from the row.
            If mblnViewsEnabled Then
                objQueryParams.Add("SeqNbr", CStr(StdFuncs.DenullInteger(mrowWindowSettings("MM481_SEQ_NBR"))))
                objQueryParams("Mode") = SettingArgs.ChangeType.UpdateViewInfo.ToString
                objQueryParams.Add("ViewSeq", CInt(mrowWindowSettings("MM481_VIEW_SEQ")).ToString)
                objQueryParams.Add("ViewDescription", CStr(mrowWindowSettings("MM481_VIEW_DESC")))
                objQueryParams.Add("ViewDefault", CStr(mrowWindowSettings("MM481_VIEW_DEFAULT")))
            Else
                objQueryParams.Add("SeqNbr", CStr(StdFuncs.DenullInteger(mrowWindowSettings("MM482_SEQ_NBR"))))
            End If
        End If

        ' A missing org code is sent as the fixed code "99".
        If mstrOrgCode Is Nothing OrElse mstrOrgCode = String.Empty Then
            objQueryParams.Add("mstrOrgCode", "99")
        Else
            objQueryParams.Add("mstrOrgCode", mstrOrgCode)
        End If
        objDataModel.objQueryParams = objQueryParams
        objDataModel.strMethodName = "UpdateWindowSettings"
        objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)
    End Sub

    ''' <summary>
    ''' Closes the window registered under the key, if the window manager still has it; a Nothing
    ''' key is ignored.
    ''' </summary>
    Protected Sub CloseChild(ByVal astrWindowKey As String)
        Dim frmExisting As USIExcelBaseForm
        If Not astrWindowKey Is Nothing Then
            frmExisting = WindowManager.Ref().AppWindows(astrWindowKey)
            If Not frmExisting Is Nothing Then
                frmExisting.Close()
            End If
        End If
    End Sub

#End Region

#Region " Protected Functions "

    ''' <summary>
    ''' Sets the flag that lets USIBaseForm_LocationChanged start docking a panel form. Nothing here
    ''' resets it, so docking stays enabled after the first visibility change.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.SuspendLayout()
        mblnOnVisibleChanged = True
        MyBase.ResumeLayout()
        MyBase.OnVisibleChanged(e)
    End Sub
    ''' <summary>
    ''' This method and the two that follow recurse through nested Panel, GroupBox and TabControl
    ''' containers. TabPage derives from Panel, so a tab control's pages are followed through the
    ''' Panel branch.
    ''' </summary>
    Private Sub SearchGroupBox(ByVal aobjGroupBox As GroupBox, ByRef aobjGrids As SortedList)
        Dim objCon As System.Windows.Forms.Control
        For Each objCon In aobjGroupBox.Controls
            If TypeOf (objCon) Is Panel Then
                SearchPanel(DirectCast(objCon, Panel), aobjGrids)
            ElseIf TypeOf (objCon) Is GroupBox Then
                SearchGroupBox(DirectCast(objCon, GroupBox), aobjGrids)
            ElseIf TypeOf (objCon) Is TabControl Then
                SearchTab(DirectCast(objCon, TabControl), aobjGrids)
            End If
        Next
    End Sub
    Private Sub SearchPanel(ByVal aobjPanel As Panel, ByRef aobjGrids As SortedList)
        Dim objCon As Control
        For Each objCon In aobjPanel.Controls
            If TypeOf (objCon) Is Panel Then
                SearchPanel(DirectCast(objCon, Panel), aobjGrids)
            ElseIf TypeOf (objCon) Is GroupBox Then
                SearchGroupBox(DirectCast(objCon, GroupBox), aobjGrids)
            ElseIf TypeOf (objCon) Is TabControl Then
                SearchTab(DirectCast(objCon, TabControl), aobjGrids)
            End If
        Next
    End Sub
    Private Sub SearchTab(ByVal aobjTab As TabControl, ByRef aobjGrids As SortedList)
        Dim objCon As System.Windows.Forms.Control
        For Each objCon In aobjTab.Controls
            If TypeOf (objCon) Is Panel Then
                SearchPanel(DirectCast(objCon, Panel), aobjGrids)
            ElseIf TypeOf (objCon) Is GroupBox Then
                SearchGroupBox(DirectCast(objCon, GroupBox), aobjGrids)
            ElseIf TypeOf (objCon) Is TabControl Then
                SearchTab(DirectCast(objCon, TabControl), aobjGrids)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Derived forms that own a toolbar override this; the base returns Nothing.
    ''' </summary>
    Protected Friend Overridable Function Toolbar() As ToolBar
        Return Nothing
    End Function

    ''' <summary>
    ''' Detaches every handler this form attached to other windows, so a closed form is not kept
    ''' reachable from their events.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ClearEventHandlers()
        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' Font replacement runs only at run time, not in the designer.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Not Me.DesignMode Then
            Dim objCtl As Control
            Dim objNewTahoma As Font
            ' Missing user font settings fall back to Tahoma at 8.25, the font the controls are
            ' built with.
            Dim strUserFontFamily As String = CStr(IIf(EBMSGlobalVariables.UserFontFamily Is Nothing, "Tahoma", EBMSGlobalVariables.UserFontFamily))
            Dim sglUserFontSize As Single = CSng(IIf(EBMSGlobalVariables.UserFontSize = 0, 8.25!, EBMSGlobalVariables.UserFontSize))


            ' Only when the user font differs from that default are controls still using Tahoma
            ' 8.25 switched; controls given other fonts keep them.
            If (strUserFontFamily <> "Tahoma") Or (sglUserFontSize <> 8.25) Then
                objNewTahoma = New Font(strUserFontFamily, sglUserFontSize)
                For Each objCtl In Me.Controls
                    ChangeFont(objCtl, objNewTahoma)
                Next
            End If

        End If
        MyBase.OnLoad(e)
    End Sub

#End Region

#Region " Private Subs "

    ''' <summary>
    ''' Builds a help redirect address that carries the URL-encoded search address and this form's
    ''' window ID; any exception is reported through the exception overload of DisplayError.
    ''' </summary>
    Private Sub OpenWebHelp(ByVal astrWindowID As String)
        Dim strURL As String
        Try
            strURL = "http://help.example/display/SEARCH/Results"
            strURL = "http://portal.example/whp/whp_p1_redirect.aspx?URL=" & HttpUtility.UrlEncode(strURL) & "&wdwid=" & Me.mstrWindowID

        Catch ex As Exception
            DisplayError(ex, "Web Help", "There was a problem launching help")
        End Try

    End Sub

    ''' <summary>
    ''' Changes children first, then the control itself, and replaces only fonts that are exactly
    ''' Tahoma 8.25.
    ''' </summary>
    Private Sub ChangeFont(ByVal actl As Control, ByVal aobjFont As Font)

        For Each objCtrl As Control In actl.Controls
            With objCtrl
                If .Controls.Count > 0 Then
                    ChangeFont(objCtrl, aobjFont)
                End If
                If .Font.Name = "Tahoma" AndAlso .Font.Size = 8.25 Then
                    .Font = aobjFont
                    ChangeHeight(objCtrl)
                End If
            End With
        Next

        With actl
            If .Font.Name = "Tahoma" AndAlso .Font.Size = 8.25 Then
                .Font = aobjFont
                ChangeHeight(actl)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies only to labels. When the user font family setting is the text "10", labels at most
    ''' 23 pixels tall whose preferred height exceeds 18 are set to 18; when it is "9", the limit is
    ''' 16.
    ''' </summary>
    Private Sub ChangeHeight(ByVal actl As Control)
        Dim objLabel As Label
        Dim strUserFontSetting As String

        If TypeOf (actl) Is Label Then
            objLabel = CType(actl, Label)
            strUserFontSetting = EBMSGlobalVariables.UserFontFamily
            Select Case strUserFontSetting
                Case CStr(10)
                    If objLabel.Height <= 23 Then
                        If objLabel.PreferredHeight > 18 Then
                            objLabel.Height = 18
                        End If
                    End If
                Case CStr(9)
                    If objLabel.Height <= 23 Then
                        If objLabel.PreferredHeight > 16 Then
                            objLabel.Height = 16
                        End If
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Starts from the master layout and replaces each master grid with the user's grid that has
    ''' the same Tag, so user grids whose Tag is not in the master are dropped and new master grids
    ''' are added.
    ''' </summary>
    Private Sub UpgradeWindowSettings(ByVal astrMasterXML As String)
        Dim objMasterDocument As New System.Xml.XmlDocument
        Dim objCurrentGrids As XmlNodeList
        Dim objCurrentGrid As XmlElement
        Dim strID As String
        Dim strTag As String
        Dim objTempGridSettings As XmlNode
        Dim objNodeToReplace As XmlNode

        objMasterDocument.LoadXml(astrMasterXML)
        objCurrentGrids = objMasterDocument.SelectNodes("WindowSettings/Grid")

        ' Copies the live node list into a List first, because ReplaceChild during the loop would
        ' change the list being enumerated.
        For Each objCurrentGrid In objCurrentGrids.Cast(Of XmlElement)().ToList()
            strTag = objCurrentGrid.GetAttribute("Tag")
            strID = objCurrentGrid.GetAttribute("ID")

            'Get grid from previous xml
            objTempGridSettings = mobjXML.SelectSingleNode("WindowSettings/Grid[@Tag=""" & strTag & """]")
            ' The user's grid is imported into the master document, is given a Filter element if
            ' it lacks one, and keeps the master grid's ID attribute.
            If Not IsNothing(objTempGridSettings) Then
                objNodeToReplace = objMasterDocument.ImportNode(objTempGridSettings, True)
                If objNodeToReplace("Filter") Is Nothing Then objNodeToReplace.AppendChild(objMasterDocument.CreateElement("Filter"))
                objCurrentGrid.ParentNode.ReplaceChild(objNodeToReplace, objCurrentGrid)
                CType(objNodeToReplace, XmlElement).SetAttribute("ID", strID)
            Else
                ' A master grid with no user counterpart also gets an empty Filter, so
                ' FilterSettings finds a node for every grid.
                If objCurrentGrid("Filter") Is Nothing Then objCurrentGrid.AppendChild(objMasterDocument.CreateElement("Filter"))
            End If
        Next

        ' The user's Options replace the master's Options, or are placed first under the root when
        ' the master has none.
        If Not IsNothing(mobjXML.SelectSingleNode("WindowSettings/Options")) Then
            objNodeToReplace = objMasterDocument.ImportNode(mobjXML.SelectSingleNode("WindowSettings/Options"), True)
            objTempGridSettings = objMasterDocument.SelectSingleNode("WindowSettings/Options")
            If objTempGridSettings Is Nothing Then
                objMasterDocument.DocumentElement.PrependChild(objNodeToReplace)
            Else
                objTempGridSettings.ParentNode.ReplaceChild(objNodeToReplace, objTempGridSettings)
            End If
        End If
        ' The merged master document becomes the working settings.
        mobjXML = objMasterDocument
    End Sub

    ''' <summary>
    ''' Assigns each tagged control the key base + ID × 1000^level. Starting at level 4, tag "UB3"
    ''' gives 3×10^12, and "LB7" inside it, at level 3, gives 3,007,000,000,000.
    ''' </summary>
    Private Sub BuildControlPhraseMap(ByRef aobjControl As Control, ByVal aintLevel As Integer, ByVal alngControlID As Long)
        Dim objControl As Control
        Dim strTagString As String
        Dim lngControlKey As Long
        Dim intID As Integer
        Dim strControl As String

        ' A control with no tag or an empty tag adds nothing itself, but its children are searched
        ' at the same level and base.
        For Each objControl In aobjControl.Controls
            If objControl.Tag Is Nothing Then
                If objControl.Controls.Count > 0 Then BuildControlPhraseMap(objControl, aintLevel, alngControlID)
            Else
                strTagString = objControl.Tag.ToString()
                If strTagString.Length = 0 Then
                    If objControl.Controls.Count > 0 Then BuildControlPhraseMap(objControl, aintLevel, alngControlID)
                Else
                    ' Tags of two characters or fewer are skipped, and their children are not
                    ' searched. A non-numeric remainder makes CInt throw.
                    If strTagString.Length > 2 Then
                        strControl = strTagString.Substring(0, 2)
                        intID = CInt(strTagString.Substring(2, strTagString.Length - 2))
                        Select Case strControl
                            ' Tabs are mapped, and their children stay at the same level, so tab
                            ' contents are keyed as if they sat directly on the parent.
                            Case "ST"   'Tab
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                mobjPhraseMap.Add(lngControlKey, objControl)
                                If objControl.Controls.Count > 0 Then BuildControlPhraseMap(objControl, aintLevel, alngControlID)
                            ' Tags with the UG code are recognized but add nothing to the map.
                            Case "UG"

                            ' A user control loads its own dictionary and is not itself added to
                            ' the map. Its key becomes the base for its children, one level lower.
                            Case "UC"   'UserControl with embedded controls
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                With CType(objControl, USIUserControl)
                                    .LoadDictionary()
                                    Select Case .ControlType
                                        Case IUSIUserControl.Type.DefaultControl
                                        Case IUSIUserControl.Type.LayoutControl
                                        Case Else
                                    End Select
                                End With
                                BuildControlPhraseMap(objControl, aintLevel - 1, lngControlKey)
                            ' Containers with this code are not added themselves; combo boxes
                            ' among them load their own dictionaries, and their children are keyed
                            ' one level lower under the container's key.
                            Case "UB"   'GroupBox, Panel with embedded controls
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                If TypeOf objControl Is USIComboBox Then
                                    CType(objControl, USIComboBox).LoadDictionary()
                                ElseIf TypeOf objControl Is USIColorComboBox Then
                                    CType(objControl, USIColorComboBox).LoadDictionary()
                                End If
                                BuildControlPhraseMap(objControl, aintLevel - 1, lngControlKey)
                            ' These leaf codes are mapped without descending; a duplicate key
                            ' under the same parent makes Hashtable.Add throw.
                            Case "FG"
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                mobjPhraseMap.Add(lngControlKey, objControl)
                            Case "LB"
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                mobjPhraseMap.Add(lngControlKey, objControl)
                            Case "CB"
                                lngControlKey = alngControlID + CLng(intID * (1000 ^ aintLevel))
                                mobjPhraseMap.Add(lngControlKey, objControl)
                        End Select
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' As an MDI child, Close asks the window manager to close the whole application; a standalone
    ''' form closes only itself.
    ''' </summary>
    Private Sub mnuBaseMainFileClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBaseMainFileClose.Click
        If Me.IsMdiChild Then
            WindowManager.Ref().CloseEbms()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows a wait cursor while saving and always restores it in Finally, even if saving throws.
    ''' </summary>
    Private Sub mnuBaseMainFileSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBaseMainFileSaveSettings.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim objBeforeArgs As New USIEventArgs()
            RaiseEvent BeforeSaveSettings(Me, objBeforeArgs)
            ' A BeforeSaveSettings handler can cancel the save by setting mobjData to True; when
            ' it is left as Nothing, CBool gives False and the save proceeds. AfterSaveSettings is
            ' raised in both cases.
            If Not CBool(objBeforeArgs.mobjData) Then
                UpdateSettings()
            End If
            RaiseEvent AfterSaveSettings(Me, New USIEventArgs())
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same close rule as the File Close menu handler.
    ''' </summary>
    Private Sub Close_click()
        If Me.IsMdiChild Then
            WindowManager.Ref().CloseEbms()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same before/save/after sequence as the menu handler, through SaveSettings.
    ''' </summary>
    Private Sub SaveSettings_click()
        Try
            Cursor.Current = Cursors.WaitCursor
            SaveSettings(Nothing, Nothing)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' When the favorite was not opened in a new window, this form takes on the favorite's menu
    ''' codes and description, so later saves go under the favorite. Settings are then fetched again
    ''' for the window.
    ''' </summary>
    Private Sub FavoriteAdded(ByVal sender As Object, ByVal e As USIEventArgs)
        Dim objData As SortedList = CType(e.mobjData, SortedList)
        If CBool(objData.Item("NewWindow")) = False Then
            mstrMenuCode = StdFuncs.DenullString(objData.Item("MenuCode"))
            mstrMenuLineCode = StdFuncs.DenullString(objData.Item("MenuLineCode"))
            mstrMenuItemDesc = StdFuncs.DenullString(objData.Item("MenuItemDesc"))
        End If
        RaiseEvent AfterSaveAsFavorite(Me, New USIEventArgs(objData))


        GetSettings(mstrWindowID)

    End Sub

    ''' <summary>
    ''' The cancel rule is the same as in the menu handler: a True mobjData from BeforeSaveSettings
    ''' skips UpdateSettings.
    ''' </summary>
    Private Sub SaveSettings(ByVal sender As Object, ByVal e As USIEventArgs)
        Dim objBeforeArgs As New USIEventArgs()
        RaiseEvent BeforeSaveSettings(Me, objBeforeArgs)
        If Not CBool(objBeforeArgs.mobjData) Then
            UpdateSettings()
        End If
        RaiseEvent AfterSaveSettings(Me, New USIEventArgs())
    End Sub

    ''' <summary>
    ''' Receives the button chosen in the custom message window and stores it for DisplayError to
    ''' return.
    ''' </summary>
    Private Sub MessageBoxResultSent(ByVal sender As Object, ByVal e As USIEventArgs)
        mobjMessageBoxResult = CType(e.mobjData, MsgBoxResult)
    End Sub

#End Region

#Region " Protected Functions "

    ''' <summary>
    ''' Sets the shared version field, so LoadDictionary's Nothing check does not call this again on
    ''' any form.
    ''' </summary>
    Private Sub GetEBMSVersion()
        mstrEBMSVersion = String.Empty
    End Sub

#End Region

#Region " Protected Properties and Functions "

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)


    End Sub

#End Region


    ''' <summary>
    ''' mblnFixing blocks re-entry, because changing Dock moves the form and raises LocationChanged
    ''' again.
    ''' </summary>
    Private Sub USIBaseForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If Not mblnFixing Then
            mblnFixing = True
            SuspendLayout()

            ' A panel form, once it has become visible, docks left when moved to a positive X and
            ' right when moved to a negative X.
            If mblnIsPanel Then
                If Location.X <> 0 AndAlso mblnOnVisibleChanged Then
                    If Location.X > 0 Then
                        Dock = DockStyle.Left
                    Else
                        Dock = DockStyle.Right
                    End If
                End If
            End If
            ' When this form is an MDI container, its active child is kept filling the client
            ' area.
            If Me.MdiParent Is Nothing AndAlso Me.ActiveMdiChild IsNot Nothing Then Me.ActiveMdiChild.Dock = DockStyle.Fill

            ResumeLayout()
            mblnFixing = False
        End If
    End Sub
End Class
