Option Strict On

''' -----------------------------------------------------------------------------
''' <summary>
''' Combobox bound to a data view that filters its list as the user types.
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class USIComboBox
    Inherits System.Windows.Forms.ComboBox
    Implements IUSIUserControl, ILayoutable

    Private mblnFiltering As Boolean
    Private mblnRequired As Boolean
    Private mblnAddBlankRow As Boolean
    Private mblnAddDeletedValueRow As Boolean
    Private mblnSortDataView As Boolean
    Private mblnShowCodeInParen As Boolean
    ''' <summary>
    ''' True so the first filtering in each focus may pad the list; Filter clears it and OnLeave
    ''' sets it again.
    ''' </summary>
    Private mblnSetSize As Boolean = True
    Private mblnAquaOnDropDown As Boolean = True
    Private mblnUseRequiredFieldColor As Boolean = False
    Private mblnReloading As Boolean
    Private mstrDefaultValue As String
    Private mstrDoSearch As String
    Private mstrDefaultPrev As String
    Private mstrDefaultEnteredUser As String
    Private mstrLastSQLUsed As String
    Private mstrOriginalFilter As String

    Protected mblnNoResults As Boolean
    Protected mstrPrevValue As String
    Protected mstrDefaultFilter As String
    Protected mstrControlID As String
    Protected mobjControlType As IUSIUserControl.Type = IUSIUserControl.Type.DefaultControl
    Protected mblnClearSelection As Boolean
    ''' <summary>
    ''' When False, dropdown and leave leave BackColor alone, and Tab raises SetItemColor
    ''' instead.
    ''' </summary>
    Protected mblnSimpleColor As Boolean = True

    Private mobjEventHandlers As New System.Collections.SortedList
    Private mobjPhraseMap As New System.Collections.Hashtable
    Private mobjMsgMap As New System.Collections.Hashtable

    ''' <summary>
    ''' Message and phrase map keys are the ID times this Long, so ID 100 is stored under
    ''' 100000000000000. MapMessage, MapMenuControl and LookupMessage must all scale the same
    ''' way, or lookups come back empty. IDs beyond about plus or minus 9,223,372 overflow a
    ''' Long.
    ''' </summary>
    Private Const lngMultiplier As Long = 1000000000000
    ''' <summary>
    ''' This is the value of the row AddNoResultsRow inserts. The default filter excludes it,
    ''' and Filter shows only this row when the typed text matches nothing. Real data must not
    ''' use this value, because such an item would be hidden by the same filter, and AddRow
    ''' would not insert the sentinel next to it.
    ''' </summary>
    Private Const NoResults As Integer = -9
    ''' <summary>
    ''' This is the message ID for the Edit Master menu text, stored under 100 times
    ''' lngMultiplier.
    ''' </summary>
    Private MsgMnuPopupEditChoices As Integer = 100

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Basic constructor.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        CausesValidation = True

        ' RowFilter on an unfiltered DataView is an empty string. Starting empty makes the
        ' default filter compare equal to it before any source is set.
        mstrDefaultFilter = String.Empty

    End Sub

    ' Standardized properties needed for Usi User Controls.
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the Message Map object.
    ''' </summary>
    ''' <returns>The message map.</returns>
    ''' <remarks>Must remain public but not browsable.</remarks>
    ''' -----------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Messages() As System.Collections.Hashtable Implements IUSIUserControl.Messages
        Get
            Return mobjMsgMap
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Unique identifier for each USI User Control.
    ''' </summary>
    ''' <remarks>Can only be set once.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Property ControlID() As String Implements IUSIUserControl.ControlID
        Get
            Return mstrControlID
        End Get
        Set(ByVal Value As String)

            ' In VB, Nothing compares equal to String.Empty, so the first assignment on a new
            ' control is accepted and later ones are ignored. InitializeComponent already
            ' assigns an ID during construction, so assignments made afterwards do not change
            ' it.
            If mstrControlID = String.Empty Then
                mstrControlID = Value
            End If

        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a pointer to the Phrase Map object.
    ''' </summary>
    ''' <returns>A pointer to the Phrase Map object.</returns>
    ''' <remarks>Must remain public but not browsable.</remarks>
    ''' -----------------------------------------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ControlMap() As System.Collections.Hashtable Implements IUSIUserControl.ControlMap
        Get
            Return mobjPhraseMap
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Type of the control.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property ControlType() As IUSIUserControl.Type Implements IUSIUserControl.ControlType
        Get
            Return mobjControlType
        End Get
        Set(ByVal Value As IUSIUserControl.Type)
            mobjControlType = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clears and rebuilds the phrase and message maps.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub LoadDictionary() Implements IUSIUserControl.LoadDictionary
        ' Without a ControlID, the maps keep whatever they hold. The phrase map is cleared
        ' here because MapMenuControl uses Add, which throws on an ID that is already present.
        If Not mstrControlID Is Nothing Then
            'Message map is cleared to prevent multiple additions
            mobjPhraseMap.Clear()
            mobjMsgMap.Clear()

            Call BuildPhraseMap()
        End If
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Denotes whether or not the control is required.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <System.ComponentModel.DefaultValue(False)> _
    Public Property Required() As Boolean Implements ILayoutable.Required
        Get
            Return mblnRequired
        End Get
        Set(ByVal Value As Boolean)
            mblnRequired = Value
            If mblnRequired Then
                ' This also sets USIRequiredFieldColor, which OnDropDown and OnLeave use to
                ' reapply the required colour instead of aqua or Window.
                Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
                Me.USIRequiredFieldColor = True
            Else
                Me.BackColor = SystemColors.Window
                Me.USIRequiredFieldColor = False
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Denotes whether or not the control is enabled.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <System.ComponentModel.DefaultValue(True)> Public Shadows Property Enabled() As Boolean Implements ILayoutable.Enabled
        Get
            ' This property shadows the base only to implement ILayoutable.Enabled, and it
            ' forwards both ways.
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)

            MyBase.Enabled = Value

        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Contains the value of the default item in the combo set.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property DefaultValue() As String Implements ILayoutable.DefaultValue
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal Value As String)
            'SET DEFAULT VALUE
            Dim intIndex As Integer

            mstrDefaultValue = Value

            'SET DEFAULT VALUE
            intIndex = FindString(mstrDefaultValue)

            ' FindString matches the start of display text, ignoring case, so text with an
            ' appended " (code)" still matches its name. Set before the list is loaded, or
            ' with no match, the selection stays as it is.
            If intIndex >= 0 Then
                SelectedIndex = intIndex
            End If

        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Used to store DoSearch property from ReportScript.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property DoSearch() As String Implements ILayoutable.DoSearch
        Get
            Return mstrDoSearch
        End Get
        Set(ByVal Value As String)
            mstrDoSearch = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Used to store DefaultPrev property from ReportScript.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property DefaultPrev() As String Implements ILayoutable.DefaultPrev
        Get
            Return mstrDefaultPrev
        End Get
        Set(ByVal Value As String)
            mstrDefaultPrev = Value
        End Set
    End Property
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Used to store DefaultEnteredUser property from ReportScript.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property DefaultEnteredUser() As String Implements ILayoutable.DefaultEnteredUser
        Get
            Return mstrDefaultEnteredUser
        End Get
        Set(ByVal Value As String)
            mstrDefaultEnteredUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines if color is or is not automatically set to aqua when the list drops down.
    ''' </summary>
    ''' <remarks>In most cases this property should be left alone.</remarks>
    <System.ComponentModel.DefaultValue(True), _
     System.ComponentModel.Category("USI"), _
     System.ComponentModel.Description("Determines if backcolor gets set to aqua when dropdown is clicked.")> _
    Public Property USIAqua() As Boolean
        Get
            Return mblnAquaOnDropDown
        End Get
        Set(ByVal Value As Boolean)
            ' When False, neither aqua on dropdown nor the return to Window on leave happens.
            mblnAquaOnDropDown = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' A data view or data table used to get values for the drop down list.
    ''' </summary>
    ''' <remarks>Use the LoadComboBox method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Shadows Property DataSource() As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal Value As Object)

            'Check to see if we are setting it or clearing it.
            If Value Is Nothing Then
                ' Clearing leaves mstrDefaultFilter as it was.
                MyBase.DataSource = Nothing
            Else
                'Save the view's row filter as the default filter.
                If TypeOf Value Is DataView Then
                    ' The saved filter is what every later reset returns to.
                    mstrDefaultFilter = CType(Value, DataView).RowFilter

                    'Assign the view.
                    MyBase.DataSource = Value
                Else
                    'Assume it is a data table
                    mstrDefaultFilter = CType(Value, DataTable).DefaultView.RowFilter
                    ' Any source that is not a DataView is cast to DataTable and bound through
                    ' its DefaultView. Other types throw InvalidCastException, and filtering
                    ' applies to the table's shared default view.
                    MyBase.DataSource = CType(Value, DataTable).DefaultView

                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Determines whether or not the required field color is set.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Category("USI")> _
    Public Property USIRequiredFieldColor() As Boolean
        Get
            Return mblnUseRequiredFieldColor
        End Get
        Set(ByVal Value As Boolean)
            ' This changes only the colour applied on dropdown and on leave, not the current
            ' BackColor. Required sets it as well.
            mblnUseRequiredFieldColor = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Occurs when the user is done selecting the value from the list.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Event USISelectionChanged As USISelectionChangedEventHandler

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Builds the specific Phrase Map object for the control.
    ''' </summary>
    ''' <remarks>Can be overridden.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Overridable Sub BuildPhraseMap() Implements IUSIUserControl.BuildPhraseMap

        Call MapMessage(MsgMnuPopupEditChoices, "Edit Master...")

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the combo box from an IDictionary.
    ''' </summary>
    ''' <param name="aobjList">A IDictionary of items.</param>
    ''' <param name="astrSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' -----------------------------------------------------------------------------
    Public Overloads Sub LoadComboBox(ByVal aobjList As IDictionary, _
                                      ByVal astrSelectedValue As String, _
                                      Optional ByVal ablnAddBlankRow As Boolean = True, _
                                      Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                      Optional ByVal ablnSortDataView As Boolean = False, _
                                      Optional ByVal ablnAddDeletedValueRow As Boolean = True)

        Dim tblTable As DataTable

        'Create our temporary DataTable to work with.
        tblTable = New DataTable
        tblTable.Columns.Add("VALUE", GetType(String))
        tblTable.Columns.Add("DISPLAY", GetType(String))

        Dim drNewRow As DataRow
        'Load the table with the data to pass to the call.
        For Each strItem As String In aobjList.Keys
            'Add the item.
            drNewRow = tblTable.NewRow()
            drNewRow("VALUE") = strItem
            drNewRow("DISPLAY") = CStr(aobjList(strItem))
            tblTable.Rows.Add(drNewRow)
        Next

        tblTable.AcceptChanges()
        If tblTable.Rows.Count > 0 Then
            ' An empty dictionary loads nothing and leaves the current list as it is.
            LoadComboBox(tblTable, astrSelectedValue, ablnAddBlankRow, ablnShowCodeInParen, _
                                ablnSortDataView, False, String.Empty, String.Empty, _
                                    ablnAddDeletedValueRow)
        End If

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the combo box from an IDictionary where the key is an integer.
    ''' </summary>
    ''' <param name="aobjList">A IDictionary of items.</param>
    ''' <param name="aintSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' -----------------------------------------------------------------------------
    Public Overloads Sub LoadComboBox(ByVal aobjList As IDictionary, _
                                      ByVal aintSelectedValue As Integer, _
                                      Optional ByVal ablnAddBlankRow As Boolean = True, _
                                      Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                      Optional ByVal ablnSortDataView As Boolean = False, _
                                      Optional ByVal ablnAddDeletedValueRow As Boolean = True)

        Dim tblTable As DataTable

        'Create our temporary DataTable to work with.
        tblTable = New DataTable
        tblTable.Columns.Add("VALUE", GetType(Integer))
        tblTable.Columns.Add("DISPLAY", GetType(String))

        Dim drNewRow As DataRow
        'Load the table with the data to pass to the call.
        For Each intItem As Integer In aobjList.Keys
            'Add the item.
            drNewRow = tblTable.NewRow()
            drNewRow("VALUE") = intItem
            drNewRow("DISPLAY") = CStr(aobjList(intItem))
            tblTable.Rows.Add(drNewRow)
        Next

        tblTable.AcceptChanges()
        If tblTable.Rows.Count > 0 Then
            ' An empty dictionary loads nothing and leaves the current list as it is.
            LoadComboBox(tblTable, aintSelectedValue, ablnAddBlankRow, ablnShowCodeInParen, _
                                ablnSortDataView, False, String.Empty, String.Empty, _
                                    ablnAddDeletedValueRow)
        End If

    End Sub

    ''' <summary>
    ''' Loads from the datatable and sets the selected value.
    ''' </summary>
    ''' <param name="atblTable">A pointer to the Data Table.</param>
    ''' <param name="astrSelectedValue">A string selected value.</param>
    ''' <param name="ablnAddBlankRow">If true adds a blank row to the beginning of the
    ''' data table.</param>
    ''' <param name="ablnSortDataView">If true uses the display to sort the table values.</param>
    ''' <param name="ablnFromCache">Means that the data is from a DataCache.</param>
    ''' <param name="astrValueMember">Denotes the value member name.</param>
    ''' <param name="astrDisplayMember">Denotes the display member name.</param>
    Public Overloads Sub LoadComboBox(ByRef atblTable As DataTable, _
                                      ByVal astrSelectedValue As String, _
                                      Optional ByVal ablnAddBlankRow As Boolean = True, _
                                      Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                      Optional ByVal ablnSortDataView As Boolean = False, _
                                      Optional ByVal ablnFromCache As Boolean = False, _
                                      Optional ByVal astrValueMember As String = "", _
                                      Optional ByVal astrDisplayMember As String = "", _
                                      Optional ByVal ablnAddDeletedValueRow As Boolean = True)

        ' The string overload passes 0 as the integer value. When the value column is a
        ' string, only astrSelectedValue is used.
        LoadComboBoxByTable(atblTable, astrSelectedValue, 0, ablnAddBlankRow, ablnShowCodeInParen, _
                            ablnSortDataView, ablnFromCache, astrValueMember, astrDisplayMember, _
                            ablnAddDeletedValueRow)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Loads from the datatable and sets the selected value.
    ''' </summary>
    ''' <param name="atblTable">A pointer to the Data Table.</param>
    ''' <param name="aintSelectedValue">An integer selected value.</param>
    ''' <param name="ablnAddBlankRow">If true adds a blank row to the beginning of the
    ''' data table.</param>
    ''' <param name="ablnSortDataView">If true uses the display to sort the table values.</param>
    ''' <param name="ablnFromCache">Means that the data is from a DataCache.</param>
    ''' <param name="astrValueMember">Denotes the value member name.</param>
    ''' <param name="astrDisplayMember">Denotes the display member name.</param>
    Public Overloads Sub LoadComboBox(ByRef atblTable As DataTable, _
                                      ByVal aintSelectedValue As Integer, _
                                      Optional ByVal ablnAddBlankRow As Boolean = True, _
                                      Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                      Optional ByVal ablnSortDataView As Boolean = False, _
                                      Optional ByVal ablnFromCache As Boolean = False, _
                                      Optional ByVal astrValueMember As String = "", _
                                      Optional ByVal astrDisplayMember As String = "", _
                                      Optional ByVal ablnAddDeletedValueRow As Boolean = True)

        ' An empty string is passed as the string value. For an integer column, a selected
        ' value of 0 selects a row whose value is 0, such as the blank row.
        LoadComboBoxByTable(atblTable, String.Empty, aintSelectedValue, ablnAddBlankRow, _
                                ablnShowCodeInParen, ablnSortDataView, ablnFromCache, _
                                    astrValueMember, astrDisplayMember, ablnAddDeletedValueRow)
    End Sub

    ''' <summary>
    ''' Sets a combo selection after the box is loaded.
    ''' </summary>
    ''' <param name="astrValue">The string value to select.</param>
    ''' <remarks>This is called internally and externally.</remarks>
    Public Sub SetSelectedValue(ByVal astrValue As String)

        Dim intRowIndex As Integer

        If Not DataSource Is Nothing Then
            ' The index counts rows of the view in display order, which matches SelectedIndex.
            ' When no row matches, the selection is left unchanged and no event is raised.
            For Each drvRowView As DataRowView In CType(DataSource, DataView)
                If StdFuncs.DenullString(drvRowView.Item(Me.ValueMember)) = astrValue Then
                    Me.SelectedIndex = intRowIndex
                    Call RaiseUSISelectionChanged()
                    Exit For
                End If
                intRowIndex += 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Will populate a combobox with the functions of a specific event.
    ''' </summary>
    ''' <param name="astrOrgCode">The org code for the "sold to".</param>
    ''' <param name="aintEventID">The event ID for the sold to.</param>
    ''' <param name="aintSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' <param name="ablnAddBlankRow">True adds a blank row at the top of the combo.</param>
    ''' <param name="ablnShowCodeInParen">True if the the code/ID should be appended to the
    ''' description.</param>
    ''' <param name="ablnSortDataView">True if the date should be sorted by the Display member
    ''' rather than the value member.</param>
    ''' <remarks>For SearchExpenseLineItems Form.</remarks>
    Public Sub LoadFunctions(ByVal astrOrgCode As String, _
                                ByVal aintEventID As Integer, _
                                ByVal aintSelectedValue As Integer, _
                                Optional ByVal ablnAddBlankRow As Boolean = True, _
                                Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                Optional ByVal ablnSortDataView As Boolean = False, _
                                Optional ByVal aobjRowsToAdd As System.Collections.Specialized.ListDictionary = Nothing)
        ' The integer overload passes an empty string and the string overload passes 0, so
        ' only one of the pair carries the selection.
        Call LoadFunctionsTable(astrOrgCode, aintEventID, String.Empty, aintSelectedValue, _
                                ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, _
                                aobjRowsToAdd, True)
    End Sub

    ''' <summary>
    ''' Will populate a combobox with the functions of a specific event.
    ''' </summary>
    ''' <param name="astrOrgCode">The org code for the "sold to".</param>
    ''' <param name="aintEventID">The event ID for the sold to.</param>
    ''' <param name="astrSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' <param name="ablnAddBlankRow">True adds a blank row at the top of the combo.</param>
    ''' <param name="ablnShowCodeInParen">True if the the code/ID should be appended to the
    ''' description.</param>
    ''' <param name="ablnSortDataView">True if the date should be sorted by the Display member
    ''' rather than the value member.</param>
    ''' <remarks>For SearchExpenseLineItems Form.</remarks>
    Public Sub LoadFunctions(ByVal astrOrgCode As String, _
                                ByVal aintEventID As Integer, _
                                ByVal astrSelectedValue As String, _
                                Optional ByVal ablnAddBlankRow As Boolean = True, _
                                Optional ByVal ablnShowCodeInParen As Boolean = True, _
                                Optional ByVal ablnSortDataView As Boolean = False, _
                                Optional ByVal aobjRowsToAdd As System.Collections.Specialized.ListDictionary = Nothing)
        Call LoadFunctionsTable(astrOrgCode, aintEventID, astrSelectedValue, 0, _
                                ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, _
                                aobjRowsToAdd, True)
    End Sub

    ''' <summary>
    ''' Sets the context menu for the combo box.
    ''' </summary>
    ''' <remarks>Exposing method to call.</remarks>
    Public Sub DoSetContextMenu()

        'Just run
        SetContextMenu()

    End Sub

    ''' <summary>
    ''' Will populate a combobox with abstract topics for a specific event.
    ''' </summary>
    ''' <param name="astrOrgCode">The org code for the "sold to".</param>
    ''' <param name="aintEventID">The event ID for the sold to.</param>
    ''' <param name="aintSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' <param name="ablnAddBlankRow">True adds a blank row at the top of the combo.</param>
    ''' <param name="ablnShowCodeInParen">True if the the code/ID should be appended to the
    ''' description.</param>
    ''' <param name="ablnSortDataView">True if the date should be sorted by the Display member
    ''' rather than the value member.</param>
    ''' <remarks>For SearchClientLine Form.</remarks>
    Public Sub LoadAbtractTopics(ByVal astrOrgCode As String, _
                               ByVal aintEventID As Integer, _
                               ByVal aintSelectedValue As Integer, _
                               Optional ByVal ablnAddBlankRow As Boolean = True, _
                               Optional ByVal ablnShowCodeInParen As Boolean = True, _
                               Optional ByVal ablnSortDataView As Boolean = False, _
                               Optional ByVal aobjRowsToAdd As Specialized.ListDictionary = Nothing, _
                               Optional ByVal ablnExcludeInactiveRows As Boolean = True)
        ' The integer overload passes an empty string and the string overload passes 0, so
        ' only one of the pair carries the selection.
        Call LoadAbtractTopicsTable(astrOrgCode, aintEventID, String.Empty, aintSelectedValue, _
                                ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, _
                                aobjRowsToAdd, ablnExcludeInactiveRows, True)
    End Sub

    ''' <summary>
    ''' Will populate a combobox with abstract topics for a specific event.
    ''' </summary>
    ''' <param name="astrOrgCode">The org code for the "sold to".</param>
    ''' <param name="aintEventID">The event ID for the sold to.</param>
    ''' <param name="astrSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' <param name="ablnAddBlankRow">True adds a blank row at the top of the combo.</param>
    ''' <param name="ablnShowCodeInParen">True if the the code/ID should be appended to the
    ''' description.</param>
    ''' <param name="ablnSortDataView">True if the date should be sorted by the Display member
    ''' rather than the value member.</param>
    ''' <remarks>For SearchClientLine Form.</remarks>
    Public Sub LoadAbtractTopics(ByVal astrOrgCode As String, _
                               ByVal aintEventID As Integer, _
                               ByVal astrSelectedValue As String, _
                               Optional ByVal ablnAddBlankRow As Boolean = True, _
                               Optional ByVal ablnShowCodeInParen As Boolean = True, _
                               Optional ByVal ablnSortDataView As Boolean = False, _
                               Optional ByVal aobjRowsToAdd As Specialized.ListDictionary = Nothing, _
                               Optional ByVal ablnExcludeInactiveRows As Boolean = True)
        Call LoadAbtractTopicsTable(astrOrgCode, aintEventID, astrSelectedValue, 0, _
                                ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, _
                                aobjRowsToAdd, ablnExcludeInactiveRows, True)
    End Sub

    ''' <summary>
    ''' Adds a row to the combo box information to indicate no results were found.
    ''' </summary>
    ''' <param name="atblTable">Reference to the datatable.</param>
    ''' <param name="ablnFromCache">True if the data is from a data cache.</param>
    Public Sub AddNoResultsRow(ByVal atblTable As DataTable, _
                               ByVal ablnFromCache As Boolean)

        Dim blnValueMemberIsString As Boolean
        Dim strFilter As String 'Reset Filter 

        'Get the type based on the type of the value column.
        If atblTable.Columns(ValueMember).DataType Is GetType(String) Then
            blnValueMemberIsString = True
        End If

        'Add the item
        AddRow(atblTable, ablnFromCache, NoResults, CStr(NoResults), False)

        ' This marks the rows inserted so far, including a blank row added just before, as
        ' unchanged. For a table that was not copied from a cache, it also commits any edits
        ' the caller had pending.
        atblTable.AcceptChanges()

        'Always generates a filter:
        strFilter = ValueMember & " <> " & _
                    CType(IIf(blnValueMemberIsString, "'" & CStr(NoResults) & "'", _
                    NoResults), String)

        If atblTable.DefaultView.RowFilter = String.Empty Then
            atblTable.DefaultView.RowFilter = strFilter
        Else
            atblTable.DefaultView.RowFilter = atblTable.DefaultView.RowFilter & _
                                              " AND " & strFilter
        End If

        'Save the filter.
        mstrOriginalFilter = atblTable.DefaultView.RowFilter

    End Sub

#Region " Events "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Occurs when the Tab key is processed and simple coloring is off.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Event SetItemColor As System.EventHandler

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Raises the USISelectionChanged event when the user finishes selecting
    ''' the value from the list.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Sub RaiseUSISelectionChanged()

        'This routine gets called several time by different events.
        'To prevent the event from firing more than once, a private
        'variable is used to see if the value has changed.
        Try

            ' Reading SelectedValue throws IndexOutOfRangeException when the index is stale.
            ' The Catch below then skips the event and leaves mstrPrevValue unchanged.
            StdFuncs.DenullString(Me.SelectedValue)

            'Compare to the prev value and continue if different
            If mstrPrevValue <> StdFuncs.DenullString(Me.SelectedValue) Then

                'Save the value for the comparison above in the event
                'this routine is called again by a different event.
                mstrPrevValue = StdFuncs.DenullString(Me.SelectedValue)

                ' mstrPrevValue is updated even while reloading. So a change caused by a
                ' reload is never reported, not even on a later call.
                If mblnReloading = False Then
                    If mobjKeyPressedForSelection = Keys.None OrElse _
                                  mobjKeyPressedForSelection = Keys.None Then
                        RaiseEvent USISelectionChanged(Me, New USISelectionChangedEventArgs(Me.SelectedIndex))
                    Else
                        Dim e As New USISelectionChangedEventArgs(Me.SelectedIndex)

                        ' A key recorded by OnKeyDown or ProcessDialogKey is passed in the
                        ' event data under "KeyPressedForSelection". It is then reset to None
                        ' so it is reported with one event only.
                        e.mobjData = New SortedList
                        CType(e.mobjData, SortedList).Add("KeyPressedForSelection", mobjKeyPressedForSelection)
                        RaiseEvent USISelectionChanged(Me, e)
                        mobjKeyPressedForSelection = Keys.None
                    End If

                End If

            End If

        Catch expException As System.IndexOutOfRangeException


        End Try

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Loads the combo box from the data table and sets the value.
    ''' </summary>
    ''' <param name="atblTable">Data table of the values.</param>
    ''' <param name="astrSelectedValue">String based selected value.</param>
    ''' <param name="aintSelectedValue">Integer based selected value.</param>
    ''' <param name="ablnAddBlankRow">Add a blank row to the list.</param>
    ''' <param name="ablnShowCodeInParen">True if the the code/ID should be appended to the
    ''' description.</param>
    ''' <param name="ablnSortDataView">True if the date should be sorted by the Display member
    ''' rather than the value member.</param>
    ''' <param name="ablnFromCache">indicates that the data is from a data cache.</param>
    ''' <param name="astrValueMember">Value Member to set in the event of caching.</param>
    ''' <param name="astrDisplayMember">Display Member to set in the event of caching.</param>
    Private Sub LoadComboBoxByTable(ByVal atblTable As DataTable, _
                                    ByVal astrSelectedValue As String, _
                                    ByVal aintSelectedValue As Integer, _
                                    ByVal ablnAddBlankRow As Boolean, _
                                    ByVal ablnShowCodeInParen As Boolean, _
                                    ByVal ablnSortDataView As Boolean, _
                                    ByVal ablnFromCache As Boolean, _
                                    ByVal astrValueMember As String, _
                                    ByVal astrDisplayMember As String, _
                                    ByVal ablnAddDeletedValueRow As Boolean)

        Dim blnValueMemberIsString As Boolean
        Dim drRow As DataRow
        Dim strValue As String
        Dim tblLocalTable As DataTable

        mblnSortDataView = ablnSortDataView
        mblnShowCodeInParen = ablnShowCodeInParen
        mblnAddBlankRow = ablnAddBlankRow
        mblnAddDeletedValueRow = ablnAddDeletedValueRow

        ' A cached table is copied so the shared cache is not changed. Copy does not carry
        ' default view settings, so filter, sort and row state filter are copied across by
        ' hand.
        If ablnFromCache Then
            tblLocalTable = atblTable.Copy
            tblLocalTable.DefaultView.RowFilter = atblTable.DefaultView.RowFilter
            tblLocalTable.DefaultView.Sort = atblTable.DefaultView.Sort
            tblLocalTable.DefaultView.RowStateFilter = atblTable.DefaultView.RowStateFilter
        Else
            tblLocalTable = atblTable
        End If

        'Force the value and display member for a cache.
        If ablnFromCache Then
            ' Cached tables must name both members, because the fallback below uses columns 0
            ' and 1.
            If astrValueMember = String.Empty OrElse astrDisplayMember = String.Empty Then
                Throw (New ArgumentException("Value and Display member must be specified if source from the Data Cache."))
            End If
        End If

        'Set the Value Member and Display member.
        If astrValueMember = String.Empty Then
            'Then use the default then value
            Me.ValueMember = tblLocalTable.Columns(0).ColumnName
        Else
            Me.ValueMember = astrValueMember
        End If

        If astrDisplayMember = String.Empty Then
            'Then use the default then value
            Me.DisplayMember = tblLocalTable.Columns(1).ColumnName
        Else
            Me.DisplayMember = astrDisplayMember
        End If

        'Get the type based on the type of the value column.
        If tblLocalTable.Columns(ValueMember).DataType Is GetType(String) Then
            blnValueMemberIsString = True
        End If

        'Copy the display member into a new display column for cached data.
        If ablnFromCache Then
            ' A cached table must not already have a DISPLAY column, since the copy gets one
            ' added here. Display text is written to this new column, so the cache's own
            ' display column keeps its original text.
            tblLocalTable.Columns.Add(New DataColumn("DISPLAY", GetType(String)))
            For Each drRow In tblLocalTable.Rows
                drRow.Item("DISPLAY") = drRow.Item(DisplayMember)
            Next
            DisplayMember = "DISPLAY"
        End If

        'May need to set the data view sort on the table view object based
        'on the ablnSortDataView which denotes a sort by display member.
        If ablnSortDataView Then
            ' Sorting happens before codes are appended below, but the view re-sorts on the
            ' rewritten text, so entries sort by the text including " (code)".
            tblLocalTable.DefaultView.Sort = DisplayMember & " ASC"
        End If

        'Append the code to the end of the description text if the user
        'wants to do so and the code/id is not blank.
        For Each drRow In tblLocalTable.Rows
            With drRow
                'Set the value.
                If blnValueMemberIsString Then
                    strValue = StdFuncs.DenullString(.Item(ValueMember))
                    ' For cached data only the local strValue is used; the value column of the
                    ' copy is not rewritten.
                    If Not ablnFromCache Then
                        .Item(ValueMember) = strValue
                    End If
                Else
                    ' For non-string value columns, the number is only used to build the
                    ' appended code text; the column itself is not changed.
                    strValue = StdFuncs.DenullInteger(.Item(ValueMember)).ToString
                End If

                ' For integer value columns strValue is never empty, so every row gets a code:
                ' "Main Hall" with value 12 becomes "Main Hall (12)". For tables that are not
                ' copied, this rewrites the caller's rows, so loading the same table again
                ' appends the code a second time.
                If ablnShowCodeInParen AndAlso strValue <> String.Empty Then
                    .Item(DisplayMember) = StdFuncs.DenullString(.Item(DisplayMember), String.Empty, False) & _
                                                        " (" & strValue & ")"
                Else
                    .Item(DisplayMember) = StdFuncs.DenullString(.Item(DisplayMember), String.Empty, False)
                End If
            End With
        Next

        ' CustomizeData has to run before the view is assigned below. The DataSource setter
        ' saves the view's RowFilter as the default filter. By then AddNoResultsRow has added
        ' the clause that hides the no-results row, so every later reset to the default filter
        ' keeps that row hidden.
        CustomizeData(tblLocalTable, ablnAddBlankRow, ablnAddDeletedValueRow, ablnFromCache, _
                      astrSelectedValue, aintSelectedValue)

        'Assignment the Data Source to the Data View Object.
        DataSource = tblLocalTable.DefaultView

        'Set the Context Menu for the ComboBox
        Call SetContextMenu()

        'Set the selected value and index
        SelectValue(tblLocalTable, astrSelectedValue, aintSelectedValue)

    End Sub

    ''' <summary>
    ''' Customize the data with a blank row, a no results row and a deleted row.
    ''' </summary>
    ''' <param name="atblTable">The associated data table.</param>
    ''' <param name="ablnAddBlankRow">True if the blank row is to be added.</param>
    ''' <param name="ablnAddDeletedValueRow">True if the deleted row is to be added.</param>
    ''' <param name="ablnFromCache">True if from cache.</param>
    ''' <param name="astrSelectedValue">The selected value as a string.</param>
    ''' <param name="aintValue">The selected value as an integer.</param>
    Private Sub CustomizeData(ByVal atblTable As DataTable, _
                              ByVal ablnAddBlankRow As Boolean, _
                              ByVal ablnAddDeletedValueRow As Boolean, _
                              ByVal ablnFromCache As Boolean, _
                              ByVal astrSelectedValue As String, _
                              ByVal aintValue As Integer)

        'Add a blank row if requested.
        AddBlankRow(atblTable, ablnFromCache, ablnAddBlankRow)

        'Add a "no results" row.
        AddNoResultsRow(atblTable, ablnFromCache)

        'Add a deleted row if the selected data value is no longer in the list.
        If ablnAddDeletedValueRow Then
            AddDeletedValueRow(atblTable, ablnFromCache, astrSelectedValue, aintValue)
        End If

    End Sub

    Private Sub AddBlankRow(ByVal atblTable As DataTable, _
                            ByVal ablnFromCache As Boolean, _
                            ByVal ablnAddBlankRow As Boolean)

        'Add a blank row if requested.
        If ablnAddBlankRow Then
            AddRow(atblTable, ablnFromCache, 0, String.Empty, False)
        End If

    End Sub


    Public Sub AddDeletedValueRow(ByVal atblTable As DataTable, _
                            ByVal ablnFromCache As Boolean, _
                            ByVal astrValue As String, ByVal aintValue As Integer)

        'Add the deleted row if the selected data value is not in the list
        If astrValue <> String.Empty OrElse aintValue > 0 Then
            If Not SelectedValueExists(atblTable, astrValue, aintValue) Then
                AddRow(atblTable, ablnFromCache, aintValue, astrValue, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks to see if a selected value exists in the value column of a datatable
    ''' </summary>
    ''' <param name="atblTable">The data table object.</param>
    ''' <param name="astrSelectedValue">The selected value string.</param>
    ''' <param name="aintValue">The selected value integer.</param>
    Private Function SelectedValueExists(ByVal atblTable As DataTable, _
                                         ByVal astrSelectedValue As String, _
                                         ByVal aintValue As Integer) As Boolean

        Dim drRow As DataRow, strValue As String

        ' The column type decides which of the two selected values is compared, so only one of
        ' them matters for any table.
        If atblTable.Columns(ValueMember).DataType Is GetType(String) Then
            strValue = astrSelectedValue
        Else
            strValue = CStr(aintValue)
        End If

        For Each drRow In atblTable.Rows
            ' Comparison is exact on the text form of the value, so a difference in case or in
            ' trailing spaces counts as missing.
            If StdFuncs.DenullString(drRow(ValueMember)) = strValue Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Selects the current value based on the value passed
    ''' </summary>
    ''' <param name="atblTable">Reference to the table.</param>
    ''' <param name="astrSelectedValue">Selected value after filling the box, 
    ''' matching is done on the ValueMember.</param>
    ''' <param name="aintSelectedValue">Overloaded for int match.</param>
    Private Sub SelectValue(ByVal atblTable As DataTable, _
                            ByVal astrSelectedValue As String, _
                            ByVal aintSelectedValue As Integer)

        If atblTable.Columns(ValueMember).DataType Is GetType(String) Then
            'Select by the string value.
            SetSelectedValue(astrSelectedValue)
        Else
            SetSelectedValue(CStr(aintSelectedValue))
        End If

    End Sub


    ''' <summary>
    ''' Sets the desired context menu based on if the control can
    ''' access a master file, and if there is enough security.
    ''' </summary>
    Private Sub SetContextMenu()

        ' There is no context menu at all unless an edit type other than None is set and
        ' HasSecurity is True. HasSecurity defaults to False.
        If mobjEditChoices.Type = EditChoicesEnum.None OrElse Not mobjEditChoices.HasSecurity Then

            'Set the context menu to nothing for no access.
            Me.ContextMenu = CType(Nothing, System.Windows.Forms.ContextMenu)

        Else

            'Set the text
            mnuPopupEditChoices.Text = LookupMessage(MsgMnuPopupEditChoices)

            'Restore the context menu if it was cleared before.
            If Me.ContextMenu Is Nothing Then
                ' A previous call may have removed the menu, so it is put back before the item
                ' is added.
                Me.ContextMenu = mnuEditChoices
            End If

            'Add the menu items to the context menu object.
            Me.ContextMenu.MenuItems.Add(Me.mnuPopupEditChoices)

        End If

    End Sub

    ''' <summary>
    ''' Inserts a row at the top of the table.
    ''' </summary>
    ''' <param name="atblTable">The associated datatable</param>
    ''' <param name="ablnFromCache">If the data is from a data cache</param>
    ''' <param name="aintValue">The integer value of the row.</param>
    ''' <param name="astrValue">The string value of the row.</param>
    ''' <param name="ablnDeletedValue">Incorporate the deleted value into the 
    ''' added row if the desired value is not included in the list.</param>
    Private Sub AddRow(ByVal atblTable As DataTable, _
                       ByVal ablnFromCache As Boolean, _
                       ByVal aintValue As Integer, _
                       ByVal astrValue As String, _
                       ByVal ablnDeletedValue As Boolean)

        Dim blnValueTypeString As Boolean
        Dim drwDeletedRow As DataRow
        Dim colColumn As DataColumn

        'Get the type based on the type of the value column.
        If atblTable.Columns(ValueMember).DataType Is GetType(String) Then
            blnValueTypeString = True

            'Exit if the row to be added is already part of the table
            If atblTable.Select(ValueMember & " = '" & _
                       StringModule.PrepareStringForSQL(astrValue, 0) & "'").Length > 0 Then
                Exit Sub
            End If
        Else
            If atblTable.Select(ValueMember & " = " & _
                       CStr(aintValue)).Length > 0 Then
                Exit Sub
            End If
        End If


        'Create a new row.
        drwDeletedRow = atblTable.NewRow

        'Turn off read-only property if data is from a data cache.
        If ablnFromCache Then
            For Each colColumn In atblTable.Columns
                colColumn.ReadOnly = False
            Next
        End If

        ' The new row copies every column of the first visible row, so columns that reject
        ' nulls get valid values. The value and display columns are then overwritten below.
        If atblTable.DefaultView.Count > 0 Then
            drwDeletedRow.ItemArray = atblTable.DefaultView.Item(0).Row.ItemArray
        Else

            'Fill the columns that do not allow nulls.
            For Each colColumn In atblTable.Columns
                If Not colColumn.AllowDBNull Then
                    If colColumn.DataType Is GetType(String) Then
                        ' With an empty view, string columns that reject nulls get "^" when a
                        ' value is given and an empty string otherwise. Columns of any other
                        ' type that reject nulls stay null, and the insert then fails into the
                        ' Catch below.
                        drwDeletedRow(colColumn) = CType(IIf(astrValue = String.Empty, _
                                    String.Empty, "^"), String)
                    ElseIf colColumn.DataType Is GetType(Integer) Then
                        drwDeletedRow(colColumn) = 0
                    ElseIf colColumn.DataType Is GetType(Decimal) Then
                        drwDeletedRow(colColumn) = 0D
                    End If
                End If
            Next

            ' With an empty view, the table's default view filter is replaced by one matching
            ' only the value being added, so that row is what the view shows.
            If blnValueTypeString Then
                atblTable.DefaultView.RowFilter = ValueMember & " = '" & _
                                                        StringModule.PrepareStringForSQL(astrValue, 0) & "'"
            Else
                atblTable.DefaultView.RowFilter = ValueMember & " = " & _
                                                        CStr(aintValue)
            End If
        End If

        If blnValueTypeString Then
            drwDeletedRow.Item(ValueMember) = astrValue
        Else
            drwDeletedRow.Item(ValueMember) = aintValue
        End If

        If ablnDeletedValue Then
            ' Shows the missing value as "value (value)", so a selected value "ABC" that is
            ' not in the list appears as "ABC (ABC)".
            drwDeletedRow.Item(DisplayMember) = CType(IIf(blnValueTypeString, _
                                                     astrValue, aintValue), String) & _
                                                            " (" & _
                                                    CType(IIf(blnValueTypeString, _
                                                     astrValue, aintValue), String) & _
                                                            ")"
        Else
            ' Blank and no-results rows get empty display text.
            drwDeletedRow.Item(DisplayMember) = String.Empty
        End If

        'Add the item to the table.
        Try
            ' When insertion fails, for example on a constraint, the row is silently not added
            ' and the load continues.
            atblTable.Rows.InsertAt(drwDeletedRow, 0)
        Catch expException As Exception
            'Do Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Performs the searching filtering action in an incremental search
    ''' mode.  EventArgs is not set because the Key value is sent in.
    ''' </summary>
    ''' <param name="aobjKeyCode">The key that was pressed.</param>
    ''' <remarks>The filter is handled incrementally using the Like operator.</remarks>
    Private Sub Filter(ByVal aobjKeyCode As Keys)

        Dim intMinRow As Integer
        Dim strFilter As String
        Dim strValue As String
        Dim tblLocalTable As DataView

        'Get the text to filter on.
        strValue = Me.Text
        tblLocalTable = CType(Me.DataSource, DataView)

        'Set the filtering flag, this prevents resetting the filter when the
        'drop down occurs on filtering.
        mblnFiltering = True

        'Remove the current filter by setting the filter 
        'to the default filter.
        tblLocalTable.RowFilter = mstrDefaultFilter
        intMinRow = tblLocalTable.Count

        If mstrDefaultFilter <> String.Empty Then
            strFilter = mstrDefaultFilter & " AND "
        Else
            strFilter = String.Empty
        End If

        'Set the filter object hanging off the table property
        tblLocalTable.RowFilter = strFilter & DisplayMember & " LIKE '%" & _
                                        StringModule.PrepareStringForFilter(strValue) & "%'"

        'Test for no rows.
        If tblLocalTable.Count = 0 Then
            mblnNoResults = True
            'Show only the "no results" row.
            tblLocalTable.RowFilter = ValueMember & " = '" & CStr(NoResults) & "'"
        Else
            mblnNoResults = False
        End If

        'Set the size of the combobox based on the number of rows < intMinRow.
        If mblnSetSize Then
            ' Padding happens at most once per focus; OnLeave sets the flag back to True.
            mblnSetSize = False
            ' Padding is computed from the unfiltered count (intMinRow) against
            ' MaxDropDownItems. Example: the full list has 5 rows, MaxDropDownItems is 8 and
            ' the filter leaves 2, so 2 - 5 = -3 and three blank items are added. Another: the
            ' full list has 20 rows and the filter leaves 3, so 3 - 8 = -5 and five are added.
            ' A positive result adds nothing.
            Dim intEntriesToAdd As Integer = CType(IIf(intMinRow < MaxDropDownItems, _
                             tblLocalTable.Count - intMinRow, _
                             tblLocalTable.Count - MaxDropDownItems), Integer)
            If intEntriesToAdd < 0 Then
                intEntriesToAdd = intEntriesToAdd * -1

                Dim index As Integer
                Dim items(intEntriesToAdd - 1) As String
                For index = 0 To intEntriesToAdd - 1
                    items(index) = " "
                Next

                AddItemsCore(items)
                Erase items
            End If
        End If

        'Show the drop down box
        If aobjKeyCode <> Keys.Enter AndAlso Not DroppedDown Then
            DroppedDown = True
        End If

        'Clear the selected item thus allowing a reselection before leaving
        'the box.
        SelectedItem = Nothing
        Me.SelectedText = String.Empty

        'Reset the cursor.
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clears the selection if it has been marked for clearing.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ClearSelection()

        'Reset the text, value and index.
        If mblnClearSelection Then
            Text = String.Empty
            SelectedValue = String.Empty
            SelectedIndex = -1
            mblnClearSelection = False
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Clears the selection length when the size changes. 
    ''' </summary>
    ''' <param name="sender">Sender object.</param>
    ''' <param name="e">Event parameters.</param>
    ''' -----------------------------------------------------------------------------
    Private Sub USIComboBox_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        Me.SelectionLength = 0
    End Sub

#End Region

#Region " Protected Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Maps a phrase to the message map object.
    ''' </summary>
    ''' <param name="aintID">ID used to store phrase, must be UNIQUE.</param>
    ''' <param name="astrMessage">The message to add to the message map
    ''' object.</param>
    ''' -----------------------------------------------------------------------------
    Protected Friend Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String)
        ' The indexer overwrites an existing entry, so mapping an ID again replaces its text.
        mobjMsgMap(lngMultiplier * aintID) = astrMessage
    End Sub

    Private Sub MapMessage_IUSI(ByVal aintID As Integer, ByVal astrMessage As String) Implements IUSIUserControl.MapMessage
        Call MapMessage(aintID, astrMessage)
    End Sub

    ''' <summary>
    ''' Adds the menu control to the phrase map.
    ''' </summary>
    ''' <param name="aintID">ID used to store the menu item.</param>
    ''' <param name="aobjMenuItem">The menu item.</param>
    Protected Sub MapMenuControl(ByVal aintID As Integer, ByVal aobjMenuItem As MenuItem)
        ' Add throws ArgumentException when the same ID is mapped twice without clearing the
        ' map first.
        mobjPhraseMap.Add((lngMultiplier * aintID), aobjMenuItem)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Looks up a given phrase in the message map object.
    ''' </summary>
    ''' <param name="aintPhraseID">Integer ID used to store phrase.</param>
    ''' <returns>Message in the message map.</returns>
    ''' -----------------------------------------------------------------------------
    Protected Function LookupMessage(ByVal aintPhraseID As Integer) As String

        Dim strPhrase As String

        strPhrase = CType(mobjMsgMap(lngMultiplier * aintPhraseID), String)

        ' A missing ID yields an empty string, not Nothing. The context menu text stays empty
        ' if LoadDictionary has not run.
        If strPhrase Is Nothing Then
            Return String.Empty
        Else
            Return strPhrase
        End If

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Filters the list and uses the combo's incremental search function.
    ''' </summary>
    ''' <param name="e">Event arguments containing the keycode.</param>
    ''' -----------------------------------------------------------------------------
    Protected Overloads Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)

        Dim intSelStart As Integer
        Dim strText As String

        Try

            MyBase.OnKeyUp(e)

            'Exit sub if it is loading.
            If DataSource Is Nothing Then
                ' There is no data source while loading, so no filtering takes place.
                Exit Sub
            End If

            mblnFiltering = False

            ' Escape drops the selection without filtering.
            If e.KeyCode = Keys.Escape Then
                SelectedItem = Nothing
                Exit Sub
            ElseIf _
               e.KeyCode = Keys.F1 OrElse _
               e.KeyCode = Keys.F2 OrElse _
               e.KeyCode = Keys.F3 OrElse _
               e.KeyCode = Keys.F5 OrElse _
               e.KeyCode = Keys.F6 OrElse _
               e.KeyCode = Keys.F7 OrElse _
               e.KeyCode = Keys.F8 OrElse _
               e.KeyCode = Keys.F9 OrElse _
               e.KeyCode = Keys.F10 OrElse _
               e.KeyCode = Keys.F11 OrElse _
               e.KeyCode = Keys.F12 OrElse _
               e.KeyCode = Keys.Snapshot OrElse _
               e.KeyCode = Keys.Scroll OrElse _
               e.KeyCode = Keys.Pause OrElse _
               e.KeyCode = Keys.Tab OrElse _
               e.KeyCode = Keys.CapsLock OrElse _
               e.KeyCode = Keys.Shift OrElse _
               e.KeyCode = Keys.ShiftKey OrElse _
               e.KeyCode = Keys.Control OrElse _
               e.KeyCode = Keys.ControlKey OrElse _
               e.KeyCode = Keys.RWin OrElse _
               e.KeyCode = Keys.Alt OrElse _
               e.KeyCode = Keys.Home OrElse _
               e.KeyCode = Keys.End OrElse _
               e.KeyCode = Keys.PageUp OrElse _
               e.KeyCode = Keys.PageDown OrElse _
               e.KeyCode = Keys.Left OrElse _
               e.KeyCode = Keys.Up OrElse _
               e.KeyCode = Keys.Down OrElse _
               e.KeyCode = Keys.Right OrElse _
               e.KeyCode = Keys.NumLock OrElse _
               e.KeyCode = Keys.Modifiers OrElse _
               e.KeyCode = Keys.ProcessKey Then

                ' Navigation, function and modifier keys leave the filter as it is. F4 is
                ' handled below, and Enter still refilters on the current text.
                Exit Sub

            End If

            'Get current text
            Try
                ' Reading Text can throw ArgumentOutOfRangeException while the list is being
                ' changed; the key is then ignored.
                strText = Text
            Catch expException As ArgumentOutOfRangeException
                Exit Sub
            End Try

            'Get the selection start
            intSelStart = SelectionStart

            'Deal with empty filter.
            If e.KeyCode = Keys.F4 Or strText = String.Empty Then

                'Save current selection.
                Dim objSelectedItem As Object = SelectedItem

                'Revert to default filter.

                CType(DataSource, DataView).RowFilter = mstrDefaultFilter

                'Restore the selection.
                SelectedItem = objSelectedItem
                SelectAll()
                Exit Sub

            Else
                'Filters the list appropriately
                Filter(e.KeyCode)

                'Show added letters.
                Text = strText
                SelectionStart = intSelStart

            End If

            'Test enter key and set to use return value.
            If e.KeyCode = Keys.Return AndAlso Not DroppedDown Then
                mobjKeyPressedForSelection = Keys.Return
                Call RaiseUSISelectionChanged()
            End If

            mblnFiltering = False

        Catch expException As Exception

            ' Any error while filtering is shown in a message box and not rethrown, so key
            ' handling carries on.
            MsgBox(expException.ToString)

        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Resets the data source when the control is entered to the default filter
    ''' and reselects the previously selected value.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overloads Overrides Sub OnEnter(ByVal e As System.EventArgs)

        Dim intSelectedRow As Integer
        Dim prevValue As String

        If DataSource Is Nothing Then
            MyBase.OnEnter(e)
            Exit Sub
        End If

        'reset the prev value for comparison in the process
        '  of raising changed events.
        mstrPrevValue = StdFuncs.DenullString(Me.SelectedValue)

        'Revert to default filter.
        If CType(DataSource, DataView).RowFilter <> mstrDefaultFilter Then
            Dim strValue As String = Me.Text

            'Save the selection.
            prevValue = CStr(Me.SelectedValue)

            'Clear the filter.
            CType(DataSource, DataView).RowFilter = mstrDefaultFilter

            'add back the text.
            Me.Text = strValue

            'Test to see if there was a selection.
            If prevValue <> String.Empty Then

                'Need to go to the prev selected row and select it.
                For Each drv As DataRowView In CType(DataSource, DataView)
                    ' Matching uses the first column of the view. That is the value column
                    ' when the table was loaded without explicit members.
                    If CStr(drv(0)) = prevValue Then
                        SelectedIndex = intSelectedRow
                        Call RaiseUSISelectionChanged()
                        Exit For
                    Else
                        intSelectedRow = intSelectedRow + 1
                    End If
                Next

            End If

        End If

        MyBase.OnEnter(e)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Resets the data source when the list drops down to the default filter.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overloads Overrides Sub OnDropDown(ByVal e As System.EventArgs)

        Dim strValue As String = String.Empty

        If DataSource Is Nothing Then
            MyBase.OnDropDown(e)
            Exit Sub
        End If

        'Dont want to reset the filter during filtering.
        If mblnFiltering Then
            mblnFiltering = False
        Else

            'Revert to default filter if needed.
            If CType(DataSource, DataView).RowFilter <> mstrDefaultFilter Then
                Try
                    ' Reading Text can throw ArgumentOutOfRangeException while the list is
                    ' being changed; the text then restored is empty.
                    strValue = Me.Text
                Catch expException As ArgumentOutOfRangeException
                End Try

                CType(DataSource, DataView).RowFilter = mstrDefaultFilter

                'add back the text.
                Me.Text = strValue

            End If

        End If

        MyBase.OnDropDown(e)

        ' The required-field colour wins over aqua. With simple colouring off, the colour is
        ' left to SetItemColor handlers.
        If mblnSimpleColor Then
            If mblnUseRequiredFieldColor = True Then
                Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
            Else

                If mblnAquaOnDropDown = True Then
                    Me.BackColor = Color.Aqua
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the filter back to its original value when the control loses focus.
    ''' This function deals with the situation if the value is not found and
    ''' otherwise the item is found.
    ''' </summary>
    ''' <param name="e">An event object containing specific event parameters.</param>
    Protected Overloads Overrides Sub OnLeave(ByVal e As EventArgs)

        Dim tblTable As DataView
        Dim intFoundRow As Integer
        Dim strFilteredValue As String

        'If no data source, nothing to do.
        If DataSource Is Nothing Then
            MyBase.OnLeave(e)
            mstrPrevValue = Nothing
            Exit Sub
        End If

        'Store the data table view locally.
        tblTable = CType(DataSource, DataView)

        'If the user typed in something that was not found
        'reset to the default filter.
        If mblnNoResults Then
            ' Typed text matched nothing, so the full list is restored and its first row is
            ' chosen. When the restored list is empty, the selection and the text are cleared.
            tblTable.RowFilter = mstrDefaultFilter
            If tblTable.Count > 0 Then
                SelectedItem = Items(0)
                Call RaiseUSISelectionChanged()
            Else
                SelectedIndex = -1
                Call RaiseUSISelectionChanged()
                Text = String.Empty
            End If
        Else
            'If the text does not match an item exactly.
            If FindStringExact(Text) = -1 Then

                'If the selected value changed, reset to the first item,
                'otherwise mark the selection to be cleared.
                If Not mstrPrevValue Is Nothing AndAlso _
                   mstrPrevValue <> StdFuncs.DenullString(Me.SelectedValue) Then
                    tblTable.RowFilter = mstrDefaultFilter
                    SelectedItem = Items(0)
                    Call RaiseUSISelectionChanged()
                Else
                    mblnClearSelection = True
                End If
            Else
                'Reset the filter and reselect the selected value.
                Try
                    ' Resetting the filter moves the position, so the value is remembered
                    ' first and its row is found again in the full view.
                    strFilteredValue = StdFuncs.DenullString(Me.SelectedValue)
                    tblTable.RowFilter = mstrDefaultFilter

                    For Each drv As DataRowView In tblTable
                        If StdFuncs.DenullString(drv.Item(ValueMember)) = strFilteredValue Then
                            SelectedIndex = intFoundRow
                            Call RaiseUSISelectionChanged()
                            Exit For
                        Else
                            intFoundRow = intFoundRow + 1
                        End If
                    Next

                Catch expException As System.IndexOutOfRangeException
                    tblTable.RowFilter = mstrDefaultFilter
                    SelectedItem = Items(0)
                    Call RaiseUSISelectionChanged()
                End Try
            End If
        End If

        ' These are reset so the next focus starts with padding allowed and no stale
        ' no-results state.
        mblnSetSize = True
        mblnNoResults = False

        MyBase.OnLeave(e)

        If mblnSimpleColor Then
            If mblnUseRequiredFieldColor = True Then
                Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
            Else
                ' The colour returns to Window only when aqua was applied on dropdown. With
                ' USIAqua off, BackColor is left as it is.
                If mblnAquaOnDropDown = True Then
                    Me.BackColor = SystemColors.Window
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the key that was pressed on the key down event.
    ''' </summary>
    ''' <param name="e">Event parameter.</param>
    ''' <remarks>This method only sets the value for certain key presses.</remarks>
    Protected Overloads Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            ' Only keys that commit a choice are recorded. Prior and Next are PageUp and
            ' PageDown, and a recorded key stays set until an event reports it.
            Case Keys.Return, Keys.Prior, Keys.Next, Keys.Up, Keys.Down
                mobjKeyPressedForSelection = e.KeyCode
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Raises the selection changed event when the selection is committed.
    ''' </summary>
    ''' <param name="e">Contains the event objects.</param>
    Protected Overloads Overrides Sub OnSelectionChangeCommitted( _
                                    ByVal e As System.EventArgs)

        ' This is raised before the base call, so USISelectionChanged handlers run before
        ' SelectionChangeCommitted handlers.
        Call RaiseUSISelectionChanged()
        MyBase.OnSelectionChangeCommitted(e)

    End Sub

    ''' <summary>
    ''' When a process key is entered, this raises a selection
    ''' event.
    ''' </summary>
    ''' <param name="keyData">Keys object containing the process keys.</param>
    ''' <returns>True if the key was processed by the control.</returns>
    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim blnResult As Boolean
        Dim strSelectedValue As String

        Select Case keyData

            Case Keys.Return
                Try
                    'Read the selected value, which fails on an invalid selection.
                    Dim objSelectedValue As Object = Me.SelectedValue
                    mobjKeyPressedForSelection = Keys.Return
                Catch expException As System.IndexOutOfRangeException
                    'Clear the selection and show no value
                    SelectedIndex = -1
                End Try
                Call RaiseUSISelectionChanged()
                blnResult = MyBase.ProcessDialogKey(keyData)
                Exit Select

            Case Keys.Tab

                ' When typing has narrowed the view to a single row, Tab takes that row.
                If DataSource IsNot Nothing AndAlso _
                        CType(DataSource, DataView).Count = 1 Then
                    SelectedIndex = 0
                End If

                ' The value is read before the base call, while the filter and selection are
                ' still those seen by the user.
                Try
                    strSelectedValue = StdFuncs.DenullString(Me.SelectedValue)
                Catch expException As System.IndexOutOfRangeException
                    strSelectedValue = String.Empty
                End Try

                'Capture the process dialog key value.
                blnResult = MyBase.ProcessDialogKey(keyData)

                'Clear the selection if needed and reselect the value.
                ClearSelection()
                SetSelectedValue(strSelectedValue)

                'Let the item color be set when simple coloring is off.
                If Not mblnSimpleColor Then
                    RaiseEvent SetItemColor(Me, New EventArgs)
                End If

            Case Else
                blnResult = MyBase.ProcessDialogKey(keyData)

        End Select

        Return blnResult

    End Function

    ''' <summary>
    ''' Checks that the data source is a data view or a data table.
    ''' </summary>
    ''' <param name="e">Event arguments.</param>
    Protected Overloads Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)

        If DataSource Is Nothing Then
            MyBase.OnDataSourceChanged(e)
            Exit Sub
        End If

        ' Any other source type shows a message and skips the base call, so DataSourceChanged
        ' is not raised for it.
        If (Not TypeOf DataSource Is DataView) And _
           (Not TypeOf DataSource Is DataTable) Then
            MsgBox("Invalid DataSource.")
            Exit Sub
        End If

        MyBase.OnDataSourceChanged(e)

    End Sub

    ''' <summary>
    ''' Limits the drop down style such that the box is always in
    ''' the dropdown mode.
    ''' </summary>
    ''' <param name="e">Contains the event arguments for the drop down.</param>
    Protected Overloads Overrides Sub OnDropDownStyleChanged(ByVal e As System.EventArgs)

        'Order matters.
        If DropDownStyle <> ComboBoxStyle.DropDown Then
            ' Typing to filter needs an editable text part, so any other style is forced back
            ' to DropDown. The assignment raises this handler again, and that nested call
            ' finds DropDown and passes through.
            DropDownStyle = ComboBoxStyle.DropDown
        End If

        MyBase.OnDropDownStyleChanged(e)

    End Sub

    ''' <summary>
    ''' Reloads the combobox and all linked comboboxes using the last SQL used.</summary>   
    ''' <param name="sender">Object sending the request.</param>
    ''' <param name="e">Event Arguments.</param>
    Private Sub ReloadUsingLastUsedSQL(ByVal sender As Object, ByVal e As USIEventArgs)

        Dim strSelectedValue As String
        Dim tblTable As DataTable

        ' This suppresses USISelectionChanged on this box until the end of the reload.
        mblnReloading = True

        'Best way to do this is to go through the linked lists.
        If mobjEditChoices.LinkedComboBoxes Is Nothing OrElse _
           mobjEditChoices.LinkedComboBoxes.Count = 0 Then

            If SelectedValue Is Nothing Then
                strSelectedValue = String.Empty
            Else
                strSelectedValue = SelectedValue.ToString
            End If
            LoadComboBox(mstrLastSQLUsed, strSelectedValue, mblnAddBlankRow, _
                             mblnShowCodeInParen, mblnSortDataView, Nothing, _
                                        mblnAddDeletedValueRow)
        Else
            If SelectedValue Is Nothing Then
                strSelectedValue = String.Empty
            Else
                strSelectedValue = SelectedValue.ToString
            End If
            LoadComboBox(mstrLastSQLUsed, strSelectedValue, _
                                mblnAddBlankRow, mblnShowCodeInParen, _
                                        mblnSortDataView, Nothing, mblnAddDeletedValueRow)

            'Linked comboboxes require a reloading.
            'Every linked combobox is assumed to point to the same data as this one.
            For Each cboLinked As USIComboBox In mobjEditChoices.LinkedComboBoxes
                'Don't alter yourself, you started the thing.
                If Me.Name <> cboLinked.Name Then
                    If cboLinked.SelectedValue Is Nothing Then
                        strSelectedValue = String.Empty
                    Else
                        strSelectedValue = cboLinked.SelectedValue.ToString
                    End If
                    ' This keeps SetSelectedValue on the linked box from raising
                    ' USISelectionChanged while its source is replaced.
                    cboLinked.mblnReloading = True

                    'Set the data source from a copy of this data source, keeping
                    'the linked combobox's filter and sort.
                    tblTable = CType(DataSource, DataView).Table.Copy

                    tblTable.DefaultView.RowFilter = CType(cboLinked.DataSource, DataView).RowFilter
                    tblTable.DefaultView.Sort = CType(cboLinked.DataSource, DataView).Sort
                    ' Through the DataSource setter, the linked box's current filter, typing
                    ' filter included, becomes its new default filter.
                    cboLinked.DataSource = tblTable.DefaultView
                    cboLinked.SetSelectedValue(strSelectedValue)
                    cboLinked.mblnReloading = False
                End If
            Next

        End If

        mblnReloading = False

    End Sub


#End Region

#Region "Combo - Editable with Options (Editable String Values and/or Multiple Indexed Values, e.g. Daily AM, PM, All)"

    ' Declaration of Variables
    Private mobjEditChoices As New EditChoices

    Private mobjPCRelationship As New ParentChildRelationship
    Private mobjKeyPressedForSelection As Keys

    ''' <summary>
    ''' Edit choices of the combobox.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EditChoicesOptions() As EditChoices
        Get
            Return mobjEditChoices
        End Get
        Set(ByVal Value As EditChoices)
            mobjEditChoices = Value
        End Set
    End Property

    ''' <summary>
    ''' Parent-child relationship of the combobox.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ParentChild() As ParentChildRelationship
        Get
            Return mobjPCRelationship
        End Get
        Set(ByVal Value As ParentChildRelationship)
            mobjPCRelationship = Value
        End Set
    End Property


    ''' <summary>
    ''' Edit Choices allow for editing of master files, when feasible.
    ''' </summary>
    Public Class EditChoices

#Region "Variables"

        Private objEnum As EditChoicesEnum
        Private blnHasSecurity As Boolean = False
        Private objLinkedEditChoices As ArrayList
        Private mstrOrgCode As String
        Private mstrDesig As String

#End Region

#Region "Public Properties"

        Property HasSecurity() As Boolean
            Get
                Return blnHasSecurity
            End Get
            Set(ByVal Value As Boolean)
                blnHasSecurity = Value
            End Set
        End Property

        Public Property Type() As EditChoicesEnum
            Get
                Return objEnum
            End Get
            Set(ByVal Value As EditChoicesEnum)
                objEnum = Value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LinkedComboBoxes() As ArrayList
            Get
                ' This is Nothing unless assigned; ReloadUsingLastUsedSQL treats Nothing and
                ' an empty list alike.
                Return objLinkedEditChoices
            End Get
            Set(ByVal Value As ArrayList)
                objLinkedEditChoices = Value
            End Set
        End Property

        Public Property OrgCode() As String
            Get
                Return mstrOrgCode
            End Get
            Set(ByVal Value As String)
                mstrOrgCode = Value
            End Set
        End Property

        Public Property Designation() As String
            Get
                Return mstrDesig
            End Get
            Set(ByVal Value As String)
                mstrDesig = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Indicates that this control is a parent or child control in a parent-child
    ''' relationship with other controls.
    ''' </summary>
    Public Class ParentChildRelationship

#Region "Variables"

        Private mstrOriginalFilter As String
        Private mobjChildren As New ArrayList
        Private mblnIsChild As Boolean
        Private mblnIsParent As Boolean
        Private mintParentSeq As Integer
        Private mintTableID As Integer

#End Region

#Region "Public Properties"

        Public Property IsChild() As Boolean
            Get
                Return mblnIsChild
            End Get
            Set(ByVal Value As Boolean)
                mblnIsChild = Value
            End Set
        End Property

        Public Property IsParent() As Boolean
            Get
                Return mblnIsParent
            End Get
            Set(ByVal Value As Boolean)
                mblnIsParent = Value
            End Set
        End Property

        Public Property Children() As ArrayList
            Get
                Return mobjChildren
            End Get
            Set(ByVal Value As ArrayList)
                mobjChildren = Value
            End Set
        End Property

        Public Property SeqNbr() As Integer
            Get
                Return mintParentSeq
            End Get
            Set(ByVal Value As Integer)
                mintParentSeq = Value
            End Set
        End Property

        Public Property TableID() As Integer
            Get
                Return mintTableID
            End Get
            Set(ByVal Value As Integer)
                mintTableID = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Master files that can be edited from the combobox.
    ''' </summary>
    Public Enum EditChoicesEnum

        ''' <summary>
        ''' Members take consecutive values from 0 in declaration order, and None is 0, so a new
        ''' EditChoices starts with no menu. Inserting a member renumbers every member after it.
        ''' </summary>
        None

        'Labor
        PhysicalCountFreq

        'Models
        UOM
        ProductGroupCat
        MajorGroup
        MinorGroup

        'Interface Related
        Departments
        Spaces

        'Transaction Related
        CBTransactionMethods

        'Events
        HostCity
        EventStatus
        MeetingFrequency
        MarketRegion
        EventCategory
        EventClass
        EventType
        MarketClass
        Location
        LeadSource

        'Ar Related
        ARTransactionMethods
        ARTransactionGroups
        UOT
        Usage
        MRC

        'Web
        WebTemplate

        'Issue
        IssueStatusMaster

        'Function
        Activity

        DataViewConfigurations
        GLDistributionSchemes
        TaxSchemes
        BillingGroups

    End Enum

#End Region

End Class
