' Extends the WinForms ComboBox so it is always bound to a DataView whose rows hold a value, a
' display string and the original object. Load builds that table from a list by reflection,
' LoadComboBoxByTable formats the display text and inserts a hidden sentinel row, and the
' DataSource setter records the view's row filter as the default filter that each reselection
' restores. As the user types, OnKeyUp calls Filter to narrow the view with a LIKE on the display
' column, or to show only the sentinel row when nothing matches. OnEnter, OnDropDown, OnLeave and
' ProcessDialogKey put the default filter back and reselect by value, because row positions change
' with the filter. PreviousSelectedValue is shared by Escape, Leave and Tab;
' RaiseGARSAZASelectionChanged fires the custom event when the value differs from it or either is
' Nothing, and attaches the last navigation key recorded by OnKeyDown or ProcessDialogKey.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports AddIns

''' <summary>
''' Combo box bound to a DataView of VALUE/DISPLAY/ITEM rows that narrows the list while the user
''' types, puts the old choice back on Escape or Leave, and raises GARSAZASelectionChanged only when
''' the selected value really changes.
''' </summary>
Public Class GARSAZAOfficeComboBox : Inherits ComboBox


    Private Const COL_VALUE As String = "VALUE"
    Private Const COL_DISPLAY As String = "DISPLAY"
    ''' <summary>
    ''' Holds the original list object for each row, so GARSAZASelectedItem and the event args can
    ''' return the object itself rather than its value or display text.
    ''' </summary>
    Private Const COL_ITEM As String = "ITEM"
    ''' <summary>
    ''' Column name used as ValueMember when Load gets no value member; rows are then numbered 0, 1,
    ''' 2 and so on in list order.
    ''' </summary>
    Private Const COL_ROW_INDEX As String = "ROW_INDEX"

    ''' <summary>
    ''' Value of the hidden sentinel row added by AddNoResultsRow. The default filter excludes it,
    ''' and Filter shows only it when the typed text matches nothing. Row indexes start at 0, so -9
    ''' never collides with a ROW_INDEX value.
    ''' </summary>
    Private Const NoResults As Integer = -9

    ''' <summary>
    ''' Set by Filter just before it drops the list down, so OnDropDown keeps the filtered rows
    ''' instead of restoring the full list; OnDropDown and OnKeyUp clear it.
    ''' </summary>
    Private mblnFiltering As Boolean
    Private mblnRequired As Boolean
    Private mblnAddBlankRow As Boolean
    Private mblnAddDeletedValueRow As Boolean
    Private mblnSortDataView As Boolean
    Private mblnShowCodeInParen As Boolean
    Private mblnReloading As Boolean

    Private mstrDefaultValue As String
    Private mstrDoSearch As String
    Private mstrDefaultPrev As String
    Private mstrDefaultEnteredUser As String
    Private mstrLastSQLUsed As String
    Private mstrOriginalFilter As String

    ''' <summary>
    ''' Last navigation key that led to a selection; RaiseGARSAZASelectionChanged copies it into the
    ''' event args and resets it to Keys.None after raising.
    ''' </summary>
    Private mobjKeyPressedForSelection As Keys

    ''' <summary>
    ''' True when the last Filter call matched no rows and the view shows only the sentinel row;
    ''' OnLeave resolves that state and then resets the flag.
    ''' </summary>
    Protected mblnNoResults As Boolean
    ''' <summary>
    ''' Row filter the view had when it was bound, including the clause that hides the sentinel row;
    ''' each reselection and each typed filter starts from it.
    ''' </summary>
    Protected mstrDefaultFilter As String
    Protected mstrControlID As String
    ''' <summary>
    ''' Set by OnLeave when the typed text matches no display and the value did not change;
    ''' ClearSelection consumes it by emptying the text and the selection.
    ''' </summary>
    Protected mblnClearSelection As Boolean
    Protected mblnSimpleColor As Boolean = True

    Private mobjEventHandlers As New Collections.SortedList
    ''' <summary>
    ''' Value captured when the control is entered and again each time the event fires; Escape,
    ''' Leave and Tab restore it or compare against it.
    ''' </summary>
    Protected Property PreviousSelectedValue As Object
    Private Property InternalItems As IList(Of Object)
    ''' <summary>
    ''' True when Load had no value member, so ValueMember is ROW_INDEX and the values are Integers;
    ''' ProcessDialogKey then uses the typed SetSelectedValue overload.
    ''' </summary>
    Protected Property UseRowIndexAsValueMember As Boolean

    ''' <summary>
    ''' Accepts a DataView, or a DataTable bound through its DefaultView, so the control always
    ''' works on a DataView. The filter present at bind time becomes mstrDefaultFilter. A value of
    ''' any other type fails the cast to DataTable.
    ''' </summary>
    Property DataSource As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(value As Object)
            If value Is Nothing Then
                MyBase.DataSource = Nothing
            Else
                If TypeOf value Is DataView Then
                    mstrDefaultFilter = CType(value, DataView).RowFilter
                    MyBase.DataSource = value
                Else
                    mstrDefaultFilter = CType(value, DataTable).DefaultView.RowFilter
                    MyBase.DataSource = CType(value, DataTable).DefaultView
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the object stored in the ITEM column of the selected row, or Nothing when no row is
    ''' selected; setting it goes through SetSelectedItem, which matches on that same column.
    ''' </summary>
    Property GARSAZASelectedItem As Object
        Get
            If SelectedItem Is Nothing Then
                Return Nothing
            Else
                Return CType(SelectedItem(), DataRowView)(COL_ITEM)
            End If
        End Get
        Set(value As Object)
            SetSelectedItem(value)
        End Set
    End Property

#Region "Methods Used to Fill"
    '=======================================================================================
    'Load()
    'A common method used to load the data into the control
    'aobjSelectedValue - The value passed if a specefic item in the list should be preselected
    'ablnShowCode - Used to determine wether to show the text AND the code or just the text
    '               Used in lookups outside of employee information
    'Calls - LoadComboBoxByTable to fill the developer specified Combobox 
    '=======================================================================================
    Sub Load(Of T As {IComparable, IComparable(Of T)})(
            ByVal aobjList As IList(Of T),
            ByVal astrDisplayMemeber As String,
            Optional ByVal astrValueMember As String = "",
            Optional ByVal aobjSelectedItem As T = Nothing,
            Optional ByVal ablnShowCodeInParen As Boolean = True,
            Optional ByVal ablnSortDataView As Boolean = False
            )

        Dim lTblTable As DataTable
        Dim lDtaRow As DataRow
        Dim lstrDisplay As String
        Dim lobjValueMemberValue As Object
        Dim lintIndex As Integer
        Dim lobjValueMemberType As Type


        DisplayMember = astrDisplayMemeber

        ' With no value member, each row's list position becomes its value, so the value column is
        ' an Integer named ROW_INDEX. Otherwise the column takes the type of T's named property,
        ' which is read by reflection.
        If astrValueMember.IsNullOrWhiteSpace Then
            UseRowIndexAsValueMember = True

            ValueMember = COL_ROW_INDEX
            lobjValueMemberType = GetType(Integer)
        Else
            ValueMember = astrValueMember
            lobjValueMemberType = GetType(T).GetProperty(astrValueMember).PropertyType
        End If

        lTblTable = New DataTable()

        lTblTable.Columns.Add(ValueMember, lobjValueMemberType)
        lTblTable.Columns.Add(DisplayMember, GetType(String))
        lTblTable.Columns.Add(COL_ITEM, GetType(T))

        ' Values and display text are read by reflection from each item's runtime type; the
        ' display property must not return Nothing, because ToString is called on it.
        For Each lobjItem As T In aobjList
            If UseRowIndexAsValueMember Then
                lobjValueMemberValue = lintIndex
                lintIndex += 1
            Else
                lobjValueMemberValue = lobjItem.GetType.GetProperty(astrValueMember).GetValue(lobjItem, Nothing)
            End If

            lstrDisplay = lobjItem.GetType.GetProperty(astrDisplayMemeber).GetValue(lobjItem, Nothing).ToString

            lDtaRow = lTblTable.NewRow()
            lDtaRow(ValueMember) = lobjValueMemberValue
            lDtaRow(DisplayMember) = lstrDisplay
            lDtaRow(COL_ITEM) = lobjItem

            lTblTable.Rows.Add(lDtaRow)
        Next

        ' AcceptChanges marks the newly built rows as unchanged before they are bound.
        lTblTable.AcceptChanges()

        ' An empty list leaves the current DataSource untouched. The optional selected item is
        ' matched against the ITEM column, not the value column, once the table is bound.
        If lTblTable.Rows.Count > 0 Then
            LoadComboBoxByTable(lTblTable, aobjSelectedItem, ablnShowCodeInParen, ablnSortDataView, astrValueMember, astrDisplayMemeber)

        End If
    End Sub

    ''' <summary>
    ''' Resets the view to the default filter and walks its rows in view order, counting positions,
    ''' because SelectedIndex indexes the bound view; for example, a match at the third visible row
    ''' sets SelectedIndex to 2. With no match, the selection stays as it was and no event is
    ''' raised. Each row value is cast to T before the comparison.
    ''' </summary>
    Sub SetSelectedValue(Of T As {IComparable, IComparable(Of T)})(aobjSelectedValue As T)
        Dim lDtvSource As DataView
        Dim lDtrRow As DataRowView
        Dim lintIndex As Integer


        If DataSource IsNot Nothing Then
            lDtvSource = CType(DataSource, DataView)

            ''Force the original filter so all items in the list will be selected
            ''from and set the selected index to the value passed
            If lDtvSource.Table.Rows.HasItems Then
                lDtvSource.RowFilter = mstrDefaultFilter

                For Each lDtrRow In lDtvSource
                    If CType(lDtrRow.Row(ValueMember), T).Equals(aobjSelectedValue) Then
                        SelectedIndex = lintIndex
                        RaiseGARSAZASelectionChanged()

                        Return
                    End If

                    lintIndex += 1
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search as the generic overload, but it uses Object.Equals on boxed values, which is
    ''' type sensitive: a boxed Integer 5 does not equal a boxed Long 5.
    ''' </summary>
    Sub SetSelectedValue(aobjSelectedValue As Object)
        Dim lDtvSource As DataView
        Dim lDtrRow As DataRowView
        Dim lintIndex As Integer


        If DataSource IsNot Nothing Then
            lDtvSource = CType(DataSource, DataView)

            ''Force the original filter so all items in the list will be selected
            ''from and set the selected index to the value passed
            If lDtvSource.Table.Rows.HasItems Then
                lDtvSource.RowFilter = mstrDefaultFilter

                For Each lDtrRow In lDtvSource
                    If lDtrRow.Row(ValueMember).Equals(aobjSelectedValue) Then
                        SelectedIndex = lintIndex
                        RaiseGARSAZASelectionChanged()

                        Return
                    End If

                    lintIndex += 1
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same reset-and-walk search as SetSelectedValue, but it compares the ITEM column against the
    ''' given object.
    ''' </summary>
    Sub SetSelectedItem(aobjSelectedItem As Object)
        Dim lDtvSource As DataView
        Dim lDtrRow As DataRowView
        Dim lintIndex As Integer


        If DataSource IsNot Nothing Then
            'Need this to improve performance by so many rows being in the grid
            'We don't want to make it do any additional processing once it has actually loaded and the combo item exists already
            'without this if clause, the computer struggles to handle the load the selected item on load of form for larger form
            If SelectedItem IsNot Nothing Then
                If CType(SelectedItem, DataRowView)(COL_ITEM).Equals(aobjSelectedItem) Then
                    Return
                End If
            End If

            lDtvSource = CType(DataSource, DataView)

            ''Force the original filter so all items in the list will be selected
            ''from and set the selected index to the value passed
            If lDtvSource.Table.Rows.HasItems Then
                lDtvSource.RowFilter = mstrDefaultFilter

                ' A Nothing argument never matches here, since Equals is called on the row's item
                ' and receives Nothing.
                For Each lDtrRow In lDtvSource
                    If lDtrRow.Row(COL_ITEM).Equals(aobjSelectedItem) Then
                        SelectedIndex = lintIndex
                        RaiseGARSAZASelectionChanged()

                        Return
                    End If

                    lintIndex += 1
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts the sentinel row and appends a clause that hides it to the table's view filter. With
    ''' value column ID, an empty filter becomes "ID &lt;&gt; -9", or "ID &lt;&gt; '-9'" for a
    ''' String column, and an existing filter F becomes "F AND ID &lt;&gt; -9".
    ''' </summary>
    Sub AddNoResultsRow(ByVal atblTable As DataTable)
        Dim lblnValueMemberIsString As Boolean
        Dim lstrFilter As String

        lblnValueMemberIsString = atblTable.Columns(ValueMember).DataType Is GetType(String)

        AddRow(atblTable, NoResults)
        ' AcceptChanges runs before the filter is set, so the sentinel row is an unchanged row
        ' like the rest.
        atblTable.AcceptChanges()

        lstrFilter = ValueMember & " <> " & CStr(IIf(lblnValueMemberIsString, "'" & CStr(NoResults) & "'", NoResults))

        If atblTable.DefaultView.RowFilter = String.Empty Then
            atblTable.DefaultView.RowFilter = lstrFilter
        Else
            atblTable.DefaultView.RowFilter = atblTable.DefaultView.RowFilter & " AND " & lstrFilter
        End If

        mstrOriginalFilter = atblTable.DefaultView.RowFilter
    End Sub
#End Region

    Protected Sub RaiseGARSAZASelectionChanged()
        Dim lDtvSource As DataView

        ' An index beyond the rows of the current view ends the call without raising the event,
        ' even though PreviousSelectedValue may already have been updated.
        Try
            ' The new value is recorded before raising, so a second call with the same value does
            ' nothing.
            If PreviousSelectedValue Is Nothing OrElse SelectedValue Is Nothing OrElse Not PreviousSelectedValue.Equals(SelectedValue) Then
                PreviousSelectedValue = SelectedValue

                Dim lobjArgs As GARSAZASelectionChangedEventArgs


                lobjArgs = New GARSAZASelectionChangedEventArgs(SelectedIndex)

                ' With no selection (index -1) the args carry no item; otherwise the item comes
                ' from the bound view row at the selected index.
                If SelectedIndex > -1 Then
                    lDtvSource = CType(DataSource, DataView)
                    lobjArgs.SelectedItem = lDtvSource(SelectedIndex).Row.Field(Of Object)(COL_ITEM)
                End If

                ' While mblnReloading is set, the previous value is still updated but no event is
                ' raised.
                If mblnReloading Then
                    Return
                ElseIf mobjKeyPressedForSelection = Nothing OrElse mobjKeyPressedForSelection = Keys.None Then
                    RaiseEvent GARSAZASelectionChanged(Me, lobjArgs)
                Else
                    ' The recorded key is reported once and then cleared after the event returns.
                    lobjArgs.KeyPressedForSelection = mobjKeyPressedForSelection

                    RaiseEvent GARSAZASelectionChanged(Me, lobjArgs)

                    mobjKeyPressedForSelection = Keys.None
                End If
            End If

        Catch lEx As IndexOutOfRangeException
        End Try
    End Sub

    Event GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs)


#Region "Events"
    ''' <summary>
    ''' Drives type-to-filter. After the base handling, Escape restores the value held when the
    ''' control was entered, empty text or F4 restores the full list, and any other character key
    ''' narrows the list through Filter.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            MyBase.OnKeyUp(e)

            If DataSource Is Nothing Then
                Return
            End If

            mblnFiltering = False

            If e.KeyCode = Keys.Escape Then
                ' With no previous value the selection is cleared; otherwise SetSelectedValue
                ' resets the filter and reselects that value.
                If PreviousSelectedValue Is Nothing Then
                    SelectedItem = Nothing ''set to index -1 (so it displays instructions)
                Else
                    SetSelectedValue(PreviousSelectedValue)
                End If

                Return
            End If

            ' Function, lock, modifier and navigation keys do not change the text, so they skip
            ' filtering; F4 is not in this list and reaches the restore branch below.
            If e.KeyCode <> Keys.F1 AndAlso
                e.KeyCode <> Keys.F2 AndAlso
                e.KeyCode <> Keys.F3 AndAlso
                e.KeyCode <> Keys.F5 AndAlso
                e.KeyCode <> Keys.F6 AndAlso
                e.KeyCode <> Keys.F7 AndAlso
                e.KeyCode <> Keys.F8 AndAlso
                e.KeyCode <> Keys.F9 AndAlso
                e.KeyCode <> Keys.F10 AndAlso
                e.KeyCode <> Keys.F11 AndAlso
                e.KeyCode <> Keys.F12 AndAlso
                e.KeyCode <> Keys.Snapshot AndAlso
                e.KeyCode <> Keys.Scroll AndAlso
                e.KeyCode <> Keys.Pause AndAlso
                e.KeyCode <> Keys.Tab AndAlso
                e.KeyCode <> Keys.Capital AndAlso
                e.KeyCode <> Keys.Shift AndAlso
                e.KeyCode <> Keys.ShiftKey AndAlso
                e.KeyCode <> Keys.Control AndAlso
                e.KeyCode <> Keys.ControlKey AndAlso
                e.KeyCode <> Keys.RWin AndAlso
                e.KeyCode <> Keys.Alt AndAlso
                e.KeyCode <> Keys.Home AndAlso
                e.KeyCode <> Keys.End AndAlso
                e.KeyCode <> Keys.Prior AndAlso
                e.KeyCode <> Keys.Next AndAlso
                e.KeyCode <> Keys.Left AndAlso
                e.KeyCode <> Keys.Up AndAlso
                e.KeyCode <> Keys.Down AndAlso
                e.KeyCode <> Keys.Right AndAlso
                e.KeyCode <> Keys.NumLock AndAlso
                e.KeyCode <> Keys.Modifiers Then

                'So it doesn't go through this more than once causing the program to become unresponsive
                If e.KeyCode <> Keys.ProcessKey Then
                    Dim lstrText As String

                    Try
                        lstrText = Text
                    Catch lEx As ArgumentOutOfRangeException
                        'Occured doing Quick Search,char by char > example'Disbur' then removing char by char,When code got to
                        '"R"ented List again got No Result issue but did not refilter the dataview, so exits and does not filter
                        Exit Sub
                    End Try
                    Dim lintSelectionStart As Integer

                    lintSelectionStart = SelectionStart

                    ' The current item is saved before the filter reset and put back afterwards,
                    ' since resetting the filter shifts the rows; SelectAll highlights the text so
                    ' it can be retyped.
                    If e.KeyCode = Keys.F4 Or lstrText = String.Empty Then
                        Dim lobjSelectedItem As Object


                        lobjSelectedItem = SelectedItem

                        CType(DataSource, DataView).RowFilter = mstrDefaultFilter
                        SelectedItem = lobjSelectedItem

                        SelectAll()

                        Return
                    Else
                        ' Filter clears the selected item and the selected text, which can alter
                        ' Text, so the typed text and caret position are put back afterwards.
                        Filter(e.KeyCode)
                        Text = lstrText
                        SelectionStart = lintSelectionStart

                        ' Enter on a closed list commits the current selection through the event,
                        ' with the key attached; Keys.Return and Keys.Enter are the same value.
                        If e.KeyCode = Keys.Return Then
                            If Not DroppedDown Then
                                mobjKeyPressedForSelection = Keys.Return
                                RaiseGARSAZASelectionChanged()
                            End If
                        End If
                    End If

                    mblnFiltering = False
                End If
            End If

        Catch lEx As Exception
            ' Any other failure is shown to the user as the full exception text in a message box.
            MsgBox(lEx.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Captures the value on focus as PreviousSelectedValue, which Escape and Leave later restore.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        Dim lDtvSource As DataView
        Dim lDtrRow As DataRowView
        Dim lintIndex As Integer
        Dim lstrText As String

        If DataSource Is Nothing Then
            MyBase.OnEnter(e)

            Return
        End If

        lDtvSource = CType(DataSource, DataView)
        PreviousSelectedValue = SelectedValue

        ' A list left filtered by earlier typing is reset to the default filter with the text
        ' kept, and the row holding the current value is found again by position, since the reset
        ' moves rows. The raise here fires only if the reset moved the selection to a different
        ' value.
        If SelectedValue Is Nothing OrElse lDtvSource.RowFilter = mstrDefaultFilter Then
        Else
            lstrText = Text
            lDtvSource.RowFilter = mstrDefaultFilter
            Text = lstrText

            For Each lDtrRow In lDtvSource
                If lDtrRow.Item(ValueMember).Equals(SelectedValue) Then
                    SelectedIndex = lintIndex
                    RaiseGARSAZASelectionChanged()

                    Exit For
                End If
                lintIndex += 1
            Next
        End If

        MyBase.OnEnter(e)
    End Sub

    ''' <summary>
    ''' A drop-down opened by Filter keeps its narrowed rows and clears mblnFiltering. One opened by
    ''' the user while a typed filter is active shows the full default list with the typed text
    ''' kept. If reading Text throws ArgumentOutOfRangeException, the text becomes empty.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Dim lstrText As String

        lstrText = String.Empty

        If DataSource Is Nothing Then
            MyBase.OnDropDown(e)

            Return
        End If

        If mblnFiltering Then
            mblnFiltering = False
        ElseIf CType(DataSource, DataView).RowFilter <> mstrDefaultFilter Then
            Try
                lstrText = Text
            Catch lEx As ArgumentOutOfRangeException
            End Try
            CType(DataSource, DataView).RowFilter = mstrDefaultFilter
            Text = lstrText
        End If

        MyBase.OnDropDown(e)
    End Sub

    ''' <summary>
    ''' Settles the choice when focus leaves: a leftover no-results state or unmatched text is
    ''' resolved, and the default filter is restored so the list is complete next time.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        Dim lDtrRow As DataRowView
        Dim lDtvSource As DataView
        Dim lintIndex As Integer
        Dim lobjValue As Object

        If DataSource Is Nothing Then
            MyBase.OnLeave(e)
            PreviousSelectedValue = Nothing

            Return
        End If

        lDtvSource = CType(DataSource, DataView)

        ' Typing matched nothing. If the default filter shows any rows, the first row is selected;
        ' otherwise the selection and the text are cleared.
        If mblnNoResults Then
            lDtvSource.RowFilter = mstrDefaultFilter

            If lDtvSource.Count > 0 Then
                SelectedItem = Items(0)
                RaiseGARSAZASelectionChanged()

            Else
                SelectedIndex = -1
                RaiseGARSAZASelectionChanged()

                Text = String.Empty
            End If
        ElseIf FindStringExact(Text) = -1 Then
            If PreviousSelectedValue IsNot Nothing AndAlso
                    Not PreviousSelectedValue.Equals(SelectedValue) Then
                lDtvSource.RowFilter = mstrDefaultFilter

                SelectedItem = Items(0)
                RaiseGARSAZASelectionChanged()
            Else
                mblnClearSelection = True
            End If
        Else
            ' The text matches a row. The value is saved, the filter is reset, and the same value
            ' is reselected at its new position in the full view; an out-of-range index here falls
            ' back to the first row.
            Try
                lobjValue = SelectedValue
                lDtvSource.RowFilter = mstrDefaultFilter

                For Each lDtrRow In lDtvSource
                    If lDtrRow.Item(ValueMember).Equals(lobjValue) Then
                        Me.SelectedIndex = lintIndex

                        RaiseGARSAZASelectionChanged()
                        Exit For
                    End If
                    lintIndex += 1
                Next
            Catch lEx As IndexOutOfRangeException
                lDtvSource.RowFilter = mstrDefaultFilter
                SelectedItem = Items(0)

                RaiseGARSAZASelectionChanged()

            End Try
        End If
        mblnNoResults = False

        MyBase.OnLeave(e)
    End Sub

    ''' <summary>
    ''' Records navigation keys before the base handling moves the selection, so the event raised
    ''' for that move reports the key.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select e.KeyCode
            Case Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Up, Keys.Down
                mobjKeyPressedForSelection = e.KeyCode
            Case Else
        End Select

        MyBase.OnKeyDown(e)

    End Sub

    ''' <summary>
    ''' A pick from the list raises the custom event before the base SelectionChangeCommitted
    ''' handling runs.
    ''' </summary>
    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        RaiseGARSAZASelectionChanged()

        MyBase.OnSelectionChangeCommitted(e)
    End Sub
    ''' <summary>
    ''' This method must be overridden to handle keys which are not inputted into the normal pipeline as well as changing the current selection
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim lDtvSource As DataView

        Select Case keyData
            Case Keys.Enter
                Try
                    mobjKeyPressedForSelection = Keys.Enter
                Catch lEx As IndexOutOfRangeException
                    SelectedIndex = -1
                End Try


                ' Enter calls the raise with the key recorded; the change check inside still
                ' suppresses the event when the value is unchanged.
                RaiseGARSAZASelectionChanged()

                Return MyBase.ProcessDialogKey(keyData)


            Case Keys.Tab

                If DataSource IsNot Nothing Then
                    lDtvSource = CType(DataSource, DataView)

                    ' Tab picks automatically. When typing has narrowed the view to one row, that
                    ' row is selected; for example, typing "Sal" with only "Sales (12)" matching
                    ' selects it. In the no-results state, that single visible row is the
                    ' sentinel. With several rows and nothing selected, an empty box restores the
                    ' previous value and typed text takes the first row.
                    If lDtvSource.Count = 1 Then
                        SelectedIndex = 0
                    ElseIf lDtvSource.Count > 1 AndAlso SelectedValue Is Nothing Then
                        If Text.IsNullOrEmpty AndAlso PreviousSelectedValue IsNot Nothing Then
                            SelectedValue = PreviousSelectedValue
                        Else
                            SelectedIndex = 0
                        End If
                    End If
                End If

                ' After the base handling, ClearSelection applies any clear requested by OnLeave,
                ' and SetSelectedValue resets the default filter and reselects by value, raising
                ' the event if the value changed.
                Dim lblnCallBase = MyBase.ProcessDialogKey(keyData)

                'Fix problem with 1 char lookups
                ClearSelection()

                ' Row-index keys are passed as Integer to the typed overload; a selection that
                ' ClearSelection emptied stays empty.
                If UseRowIndexAsValueMember AndAlso SelectedValue IsNot Nothing Then
                    SetSelectedValue(CInt(SelectedValue))
                Else
                    SetSelectedValue(SelectedValue)
                End If

                Return lblnCallBase

            Case Else
        End Select

        Return MyBase.ProcessDialogKey(keyData)

    End Function
#End Region

#Region "Methods Used in Events"
    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        If DataSource Is Nothing Then
            MyBase.OnDataSourceChanged(e)

            Return
        End If

        ' Only DataView or DataTable sources reach the base handler; for any other type a message
        ' is shown and the base handling is skipped.
        If Not (TypeOf DataSource Is DataView Or TypeOf DataSource Is DataTable) Then
            MsgBox("Invalid DataSource.")
        Else
            MyBase.OnDataSourceChanged(e)
        End If
    End Sub

    Protected Overrides Sub OnDropDownStyleChanged(ByVal e As System.EventArgs)
        ' The style is forced back to DropDown because filtering needs an editable text box;
        ' setting it raises this handler again, which then passes on to the base.
        If DropDownStyle <> DropDownStyle.DropDown Then
            DropDownStyle = DropDownStyle.DropDown
        End If

        MyBase.OnDropDownStyleChanged(e)
    End Sub

    ''' <summary>
    ''' Formats the table built by Load and binds it. Empty member names fall back to the first and
    ''' second columns, and optional ascending sorting by display text is set on the default view.
    ''' Each display gets its value appended in parentheses when ablnShowCodeInParen is True. Then
    ''' the sentinel row is added, the view is bound and the requested item is selected.
    ''' </summary>
    Private Sub LoadComboBoxByTable(Of T As {IComparable, IComparable(Of T)})(
            ByVal atblTable As DataTable,
            ByVal aobjSelectedValue As T,
            ByVal ablnShowCodeInParen As Boolean,
            ByVal ablnSortDataView As Boolean,
            ByVal astrValueMember As String,
            ByVal astrDisplayMember As String
            )

        Dim lblnValueMemberIsString As Boolean
        Dim lstrValue As String


        mblnSortDataView = ablnSortDataView
        mblnShowCodeInParen = ablnShowCodeInParen


        With atblTable
            If astrValueMember = String.Empty Then
                ValueMember = .Columns(0).ColumnName
            Else
                ValueMember = astrValueMember
            End If
            If astrDisplayMember = String.Empty Then
                DisplayMember = .Columns(1).ColumnName
            Else
                DisplayMember = astrDisplayMember
            End If

            ' String values are read through StdFuncs.DenullString and written back into the row;
            ' other values are read through StdFuncs.DenullInteger and turned into text only for
            ' the suffix.
            If .Columns(ValueMember).DataType Is GetType(String) Then
                lblnValueMemberIsString = True
            End If

            If ablnSortDataView Then
                .DefaultView.Sort = DisplayMember & " ASC"
            End If

            For Each lDtrRow As DataRow In .Rows
                With lDtrRow
                    If lblnValueMemberIsString Then
                        lstrValue = StdFuncs.DenullString(lDtrRow(ValueMember), False)
                        lDtrRow(ValueMember) = lstrValue
                    Else
                        lstrValue = StdFuncs.DenullInteger(lDtrRow.Item(ValueMember), False).ToString
                    End If

                    ' For example, a display of Sales with value 12 becomes "Sales (12)"; an empty
                    ' value text leaves the display without a suffix.
                    If mblnShowCodeInParen AndAlso lstrValue <> String.Empty Then
                        lDtrRow.Item(DisplayMember) = StdFuncs.DenullString(lDtrRow.Item(DisplayMember), String.Empty, False, False) & " (" & lstrValue & ")"
                    Else
                        lDtrRow.Item(DisplayMember) = StdFuncs.DenullString(lDtrRow.Item(DisplayMember), String.Empty, False, False)
                    End If
                End With
            Next
        End With

        CustomizeData(atblTable, aobjSelectedValue)

        ' Binding through the DataSource setter records the view's filter, which now includes the
        ' sentinel clause, as mstrDefaultFilter before the selection is made.
        DataSource = atblTable.DefaultView

        SetSelectedItem(aobjSelectedValue)
    End Sub

    ''' <summary>
    ''' Adds the sentinel row to the table before it is bound.
    ''' </summary>
    Private Sub CustomizeData(Of T As {IComparable, IComparable(Of T)})(
            ByVal atblTable As DataTable,
            ByVal aobjSelectedValue As T
            )

        AddNoResultsRow(atblTable)
    End Sub

    ''' <summary>
    ''' Scans every table row, ignoring the view filter, and compares the value column read as T.
    ''' </summary>
    Private Function SelectedValueExists(Of T As {IComparable, IComparable(Of T)})(
            ByVal atblTable As DataTable,
            ByVal aobjSelectedValue As T
            ) As Boolean

        Dim lDtrRow As DataRow


        For Each lDtrRow In atblTable.Rows
            If lDtrRow.Field(Of T)(ValueMember).Equals(aobjSelectedValue) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Inserts a row with the given value at position 0 unless a row with that value already
    ''' exists. The new row starts as a copy of the first visible row, so columns that disallow
    ''' nulls get valid values, and then gets the value, an empty display and no item. When the view
    ''' is empty, the view filter is set to match the new value.
    ''' </summary>
    Private Sub AddRow(Of T As {IComparable, IComparable(Of T)})(
            ByVal atblTable As DataTable,
            ByVal aobjValue As T
            )

        Dim lDtrNewSelect As DataRow
        Dim lDtcColumn As DataColumn
        Dim lstrValue As String
        Dim lblnValueColIsString As Boolean


        lstrValue = CObj(aobjValue).ToString
        lblnValueColIsString = atblTable.Columns(ValueMember).DataType Is GetType(String)

        If lblnValueColIsString Then
            ' The duplicate check quotes the value for String columns, as in "ID = '-9'", and
            ' leaves it bare otherwise.
            If atblTable.Select(ValueMember & " = '" & lstrValue & "'").Length > 0 Then Exit Sub
        Else
            If atblTable.Select(ValueMember & " = " & lstrValue).Length > 0 Then Exit Sub
        End If

        lDtrNewSelect = atblTable.NewRow()

        If atblTable.DefaultView.Count > 0 Then
            lDtrNewSelect.ItemArray = atblTable.DefaultView(0).Row.ItemArray
        Else
            For Each lDtcColumn In atblTable.Columns
                If Not lDtcColumn.AllowDBNull Then
                    lDtrNewSelect(lDtcColumn) = Nothing
                End If
            Next

            If lblnValueColIsString Then
                atblTable.DefaultView.RowFilter = ValueMember & " = '" & lstrValue & "'"
            Else
                atblTable.DefaultView.RowFilter = ValueMember & " = " & lstrValue
            End If
        End If

        lDtrNewSelect(ValueMember) = aobjValue
        lDtrNewSelect(DisplayMember) = String.Empty
        lDtrNewSelect(COL_ITEM) = Nothing

        atblTable.Rows.InsertAt(lDtrNewSelect, 0)
    End Sub

    ''' <summary>
    ''' Narrows the view, on top of the default filter, to rows whose display contains the typed
    ''' text anywhere. With value column ID and display column Name, a default filter of "ID
    ''' &lt;&gt; -9" and the text "ab" give "ID &lt;&gt; -9 AND Name LIKE '%ab%'". With no match,
    ''' the view shows only the sentinel row and mblnNoResults is set.
    ''' </summary>
    Private Sub Filter(
        ByVal aobjKeyCode As Keys
    )
        Dim lstrText As String
        Dim lDtvSource As DataView
        Dim lintOriginalCount As Integer
        Dim lstrAnd As String


        lstrText = Text

        lDtvSource = CType(DataSource, DataView)
        mblnFiltering = True

        ' The filter is rebuilt from the default on each keystroke rather than narrowed further,
        ' so deleting characters widens the list again.
        lDtvSource.RowFilter = mstrDefaultFilter
        lintOriginalCount = lDtvSource.Count

        If mstrDefaultFilter <> String.Empty Then
            lstrAnd = mstrDefaultFilter & " AND "
        Else
            lstrAnd = String.Empty
        End If
        lDtvSource.RowFilter = lstrAnd & DisplayMember & " LIKE '%" & EscapeFilterText(lstrText) & "%'"
        If lDtvSource.Count = 0 Then
            mblnNoResults = True
            lDtvSource.RowFilter = ValueMember & " = " & CStr(IIf(lDtvSource.Table.Columns(ValueMember).DataType Is GetType(String), "'" & CStr(NoResults) & "'", NoResults))
        Else
            mblnNoResults = False
        End If

        ' The list opens for every key except Enter; mblnFiltering tells OnDropDown to keep these
        ' rows.
        If aobjKeyCode <> Keys.Enter Then
            If Not DroppedDown Then
                DroppedDown = True
            End If
        End If

        ' The selection is cleared so the list does not stay on a row the text no longer matches;
        ' the caller restores Text and the caret.
        SelectedItem = Nothing

        SelectedText = String.Empty
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Makes typed text literal inside a LIKE pattern: quotes are doubled and [, ], * and % are
    ''' wrapped in brackets. For example, O'Neil becomes O''Neil and 50% becomes 50[%].
    ''' </summary>
    Private Function EscapeFilterText(ByVal astrText As String) As String
        Dim lobjBuilder As New System.Text.StringBuilder

        If astrText Is Nothing Then Return String.Empty

        For Each lchrChar As Char In astrText
            Select Case lchrChar
                Case "'"c
                    lobjBuilder.Append("''")
                Case "["c, "]"c, "*"c, "%"c
                    lobjBuilder.Append("[").Append(lchrChar).Append("]")
                Case Else
                    lobjBuilder.Append(lchrChar)
            End Select
        Next

        Return lobjBuilder.ToString
    End Function

    ''' <summary>
    ''' Applies a clear requested by OnLeave once, then resets the flag so later Tabs keep their
    ''' selection.
    ''' </summary>
    Private Sub ClearSelection()
        If mblnClearSelection Then
            Text = String.Empty
            SelectedValue = String.Empty
            SelectedIndex = -1
            mblnClearSelection = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the view to the default filter and returns the ITEM of the first row whose value
    ''' equals the selected value, or Nothing when no row matches or the table is empty.
    ''' </summary>
    Private Function GetGARSAZASelectedItem() As Object
        Dim lDtvSource As DataView
        Dim lDtrSelectedRow As DataRowView
        Dim lobjSelectedItem As Object
        Dim lobjSelectedValue As Object

        lobjSelectedItem = Nothing

        If DataSource IsNot Nothing Then
            lDtvSource = CType(DataSource, DataView)

            If lDtvSource.Table.Rows.HasItems Then
                lobjSelectedValue = SelectedValue
                lDtvSource.RowFilter = mstrDefaultFilter

                For Each lDtrSelectedRow In lDtvSource
                    If CType(lDtrSelectedRow.Row(ValueMember), Object).Equals(lobjSelectedValue) Then
                        lobjSelectedItem = lDtrSelectedRow.Row(COL_ITEM)

                        Exit For
                    End If
                Next
            End If
        End If


        Return lobjSelectedItem
    End Function

    Private Sub GARSAZAComboBox_SizeChanged( ByVal sender As Object,  ByVal e As System.EventArgs) Handles Me.SizeChanged
        'Fix for highlights when Alt + Tabbing between windows
        SelectionLength = 0
    End Sub

#End Region

End Class
