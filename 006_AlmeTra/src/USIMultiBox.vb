' Shows one combo box while one value is chosen and, once several are chosen, hides the combo and
' paints a "; "-joined description of the chosen rows in its place. The side button opens a
' wdMultiBox window over the same DataView, and that window's ItemsSelected event returns list
' indices that ItemsSelected maps back to rows. Three parallel collections hold the chosen
' indices, DataRowView items and values. mblnSingleUsed marks the combo as the source of truth,
' and every reader calls ResetCollections to rebuild the collections from the combo in that mode.
' BindControl, or the DataSource setter, must run before values are added, because every lookup
' walks mdvDataSource by ValueMember.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Text

Public Class USIMultiBox
    Inherits USIUserControl

#Region "Constructor"
    ''' <summary>
    ''' The collections are created after InitializeComponent, and the control starts in single
    ''' mode, so every reader rebuilds them from the combo until a multi selection arrives.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjIndices = New MultiBoxCollection
        mobjItems = New MultiBoxCollection
        mobjValues = New MultiBoxCollection

        ' The field is still False here, its default, so the combo gets that value until the
        ' USIAqua setter pushes a new one.
        cboSingle.USIAqua = mblnUSIAqua

        ' Single mode is the starting state; the multi text stays Nothing until a multi path or
        ' ResetCollections sets it.
        mblnSingleUsed = True
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The combo is bound to the same view that is stored here, so an index in mobjIndices and a
    ''' combo index refer to the same row.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataSource() As DataView
        Get
            Return mdvDataSource
        End Get
        Set(ByVal Value As DataView)
            mdvDataSource = Value
            cboSingle.DataSource = mdvDataSource
        End Set
    End Property
    ''' <summary>
    ''' There is no field of its own, so FillInlists and the other readers use whatever column the
    ''' combo holds, which is "cDisplay" after a cached bind with codes in parentheses.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DisplayMember() As String
        Get
            Return cboSingle.DisplayMember
        End Get
        Set(ByVal Value As String)
            cboSingle.DisplayMember = Value
        End Set
    End Property
    ''' <summary>
    ''' In multi mode the getter returns Nothing, which lets callers tell that several rows are
    ''' chosen.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedItem() As Object
        Get
            If mblnSingleUsed Then
                Return cboSingle.SelectedItem
            Else
                Return Nothing
            End If
        End Get
        Set(value As Object)
            ' The combo is set before the switch back to single mode, so ResetCollections rebuilds
            ' the collections from the newly chosen item.
            cboSingle.SelectedItem = value
            If Not mblnSingleUsed Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' In single mode the collection is rebuilt from the combo on each read and holds at most one
    ''' DataRowView. The returned object is the live field, which later selection calls clear and
    ''' refill.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedItems() As MultiBoxCollection
        Get
            If mblnSingleUsed Then ResetCollections()
            Return mobjItems
        End Get
    End Property
    ''' <summary>
    ''' The getter returns -1 in multi mode, even though several indices are chosen; those are in
    ''' SelectedIndices.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIndex() As Integer
        Get
            If mblnSingleUsed Then
                Return cboSingle.SelectedIndex
            Else
                Return -1
            End If
        End Get
        Set(value As Integer)
            ' The combo index is set first, and then a multi selection is dropped in favour of it.
            cboSingle.SelectedIndex = value
            If Not mblnSingleUsed Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' In single mode the collection holds at most the combo's index; in multi mode it holds view
    ''' indices, sorted ascending after ReOrderCollections.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedIndices() As MultiBoxCollection
        Get
            If mblnSingleUsed Then ResetCollections()

            Return mobjIndices
        End Get
    End Property
    ''' <summary>
    ''' The getter returns Nothing in multi mode. GetSelectedValues(Boolean) relies on this to
    ''' switch to the collected values.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedValue() As Object
        Get
            If mblnSingleUsed Then
                Return cboSingle.SelectedValue
            Else
                Return Nothing
            End If
        End Get
        Set(value As Object)
            ' The value is passed through StdFuncs.DenullString before the combo looks it up.
            cboSingle.SetSelectedValue(StdFuncs.DenullString(value))
            If Not mblnSingleUsed Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' In multi mode the values come from ItemsSelected or ReOrderCollections; the latter stores
    ''' them as strings.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedValues() As MultiBoxCollection
        Get
            If mblnSingleUsed Then ResetCollections()
            Return mobjValues
        End Get
    End Property
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ValueMember() As String
        Get
            Return cboSingle.ValueMember
        End Get
        Set(ByVal Value As String)
            cboSingle.ValueMember = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter mirrors the flag onto the combo, and OpenMultiSelect also passes it to each new
    ''' window.
    ''' </summary>
    <Category("USI"),
     Description("Toggles USI Defined/User Defined data display"),
     DefaultValue(False)>
    Public Property USIAqua() As Boolean
        Get
            Return mblnUSIAqua
        End Get
        Set(value As Boolean)
            mblnUSIAqua = value
            cboSingle.USIAqua = mblnUSIAqua
        End Set
    End Property
    ''' <summary>
    ''' Read only by ItemsSelected, and only when more than one row is chosen; an empty value turns
    ''' the clearing off.
    ''' </summary>
    <Category("USI"),
     Description("If this value gets selected in the drop down, all values below it that do NOT begin with a '*' will be unselected"),
     DefaultValue("")>
    Public Property ValueToClear() As String
        Get
            Return mstrValueToClear
        End Get
        Set(value As String)
            mstrValueToClear = value
        End Set
    End Property
    ''' <summary>
    ''' Passed to each new wdMultiBox through SetMaxSelectedItems; this control enforces no limit
    ''' itself.
    ''' </summary>
    <Category("USI"),
     Description("Toggles how many items can be selected in listbox"),
     DefaultValue(0)>
    Public Property MaximumSelectedItems() As Integer
        Get
            Return mintMaximumSelectedItems
        End Get
        Set(value As Integer)
            mintMaximumSelectedItems = value
        End Set
    End Property
    <Browsable(False),
    DefaultValue(False)>
    Public Property Delete() As Boolean
        Get
            Return mblnDelete
        End Get
        Set(ByVal Value As Boolean)
            ' Only the combo is coloured, so the painted multi text keeps the control's own
            ' background.
            mblnDelete = Value
            If mblnDelete Then
                cboSingle.BackColor = System.Drawing.Color.Yellow
            Else
                cboSingle.BackColor = System.Drawing.SystemColors.Window
            End If
        End Set
    End Property
    <Category("Appearance"),
    RefreshProperties(RefreshProperties.Repaint)>
    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            Return btnMulti.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            btnMulti.BackColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only; it is handed to each new window in OpenMultiSelect.
    ''' </summary>
    Public WriteOnly Property ExtraAll() As Boolean
        Set(value As Boolean)
            mblnExtraAll = value
        End Set
    End Property
#End Region

#Region "Public Events"
    ''' <summary>
    ''' Raised with plain EventArgs after a window selection and with the combo's
    ''' USISelectionChangedEventArgs otherwise, so handlers should not assume one argument type.
    ''' </summary>
    Public Event SelectionChanged As System.EventHandler
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' A Nothing SelectedValue (multi mode, or a combo with no value) makes this list mobjValues as
    ''' strings. Otherwise it filters the single value. For example, "-1", the value the blank row
    ''' gets for Int32 and Decimal columns, and an empty value give an empty list, and "0" is kept
    ''' only when ablnIncludeZero is True.
    ''' </summary>
    Public Function GetSelectedValues(Optional ByVal ablnIncludeZero As Boolean = False) As ArrayList
        Dim larrValues As New ArrayList
        Dim lobjEnum As IEnumerator

        Dim lobjValue As Object = SelectedValue
        If lobjValue Is Nothing Then
            lobjEnum = mobjValues.GetEnumerator
            Do While lobjEnum.MoveNext
                larrValues.Add(lobjEnum.Current.ToString)
            Loop
        Else
            If lobjValue.ToString.Trim <> String.Empty AndAlso lobjValue.ToString.Trim <> "-1" Then
                If Not (lobjValue.ToString.Trim = "0" AndAlso ablnIncludeZero = False) Then
                    larrValues.Add(lobjValue.ToString)
                End If
            End If
        End If

        Return larrValues
    End Function
    ''' <summary>
    ''' The text is built by ItemsSelected or ReOrderCollections and emptied by ResetCollections, so
    ''' it is empty in single mode once a reset has run.
    ''' </summary>
    Public Function GetSelectedItemDescriptions() As String
        Return mstrMultiText
    End Function
    ''' <summary>
    ''' A single public add reorders at once, so the painted text and tooltip are rebuilt on each
    ''' call.
    ''' </summary>
    Public Sub AddSelectedValue(ByVal astrValue As String)
        AddSelectedValue(astrValue, True)
    End Sub
    ''' <summary>
    ''' Quotes are removed first, and then the first and last characters are cut off. For example,
    ''' "('A','B')" becomes "(A,B)", then "A,B", then {"A","B"}. Empty input returns before any
    ''' change, and the values add to the current selection.
    ''' </summary>
    Public Sub AddSelectedValues(ByVal astrValues As String, _
                                  Optional ByVal achrDelimiter As Char = ","c, _
                                  Optional ByVal ablnStripParens As Boolean = True, _
                                  Optional ByVal ablnStripQuotes As Boolean = True)
        Dim larrValues() As String

        If StdFuncs.DenullString(astrValues) = String.Empty Then Exit Sub
        If ablnStripQuotes Then astrValues = astrValues.Replace("'", String.Empty)
        If ablnStripParens Then astrValues = Mid(astrValues, 2) : astrValues = Mid(astrValues, 1, astrValues.Length - 1)

        larrValues = astrValues.Split(achrDelimiter)
        AddSelectedValues(larrValues)
    End Sub
    ''' <summary>
    ''' Each element goes through CStr and is added without reordering; one ReOrderCollections at
    ''' the end sorts the indices and builds the text once.
    ''' </summary>
    Public Sub AddSelectedValues(ByVal aobjList As ArrayList)
        Dim lstrValue As String
        Dim lobjEnum As IEnumerator

        If aobjList Is Nothing Then Exit Sub
        If aobjList.Count <= 0 Then Exit Sub

        lobjEnum = aobjList.GetEnumerator
        Do While lobjEnum.MoveNext
            lstrValue = CStr(lobjEnum.Current)
            AddSelectedValue(lstrValue, False)
        Loop

        ReOrderCollections()
        Refresh()
    End Sub
    ''' <summary>
    ''' Same as the ArrayList overload: the values add to the current selection, unmatched values
    ''' are ignored, and the reorder runs once.
    ''' </summary>
    Public Sub AddSelectedValues(ByVal astrValues() As String)
        Dim lstrValue As String

        If astrValues Is Nothing Then Exit Sub
        If astrValues.Length <= 0 Then Exit Sub

        For Each lstrValue In astrValues
            AddSelectedValue(lstrValue, False)
        Next
        ReOrderCollections()
        Refresh()
    End Sub
    ''' <summary>
    ''' Neither quotes nor the outer characters are stripped, but the text is still split on commas,
    ''' so a value that contains a comma becomes several values and takes the multi path.
    ''' </summary>
    Public Sub SetSelectedValue(ByVal astrValue As String)
        SetSelectedValues(astrValue, ","c, False, False)
    End Sub
    ''' <summary>
    ''' Unlike AddSelectedValues, empty input is not rejected. "" is left unstripped and splits into
    ''' one empty element, which takes the single path and clears the combo text.
    ''' </summary>
    Public Sub SetSelectedValues(ByVal astrValues As String, _
                                  Optional ByVal achrDelimiter As Char = ","c, _
                                  Optional ByVal ablnStripParens As Boolean = True, _
                                  Optional ByVal ablnStripQuotes As Boolean = True)
        Dim larrValues() As String

        If ablnStripQuotes Then astrValues = astrValues.Replace("'", String.Empty)
        If ablnStripParens AndAlso astrValues <> String.Empty Then astrValues = Mid(astrValues, 2) : astrValues = Mid(astrValues, 1, astrValues.Length - 1)

        larrValues = astrValues.Split(achrDelimiter)
        SetSelectedValues(larrValues)
    End Sub
    ''' <summary>
    ''' This replaces the selection rather than adding to it. The tooltip and collections are
    ''' cleared first. With two or more elements, each is matched and the list is reordered once. If
    ''' only one of them matches a row, AddSelectedValue has already switched back to single mode.
    ''' </summary>
    Public Sub SetSelectedValues(ByVal astrValues() As String)
        Dim lstrValue As String

        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()
        ' A Nothing or zero-length array falls through both branches, so the collections stay
        ' cleared while the combo and the mode are left as they were.
        If astrValues IsNot Nothing AndAlso astrValues.Length > 1 Then
            For Each lstrValue In astrValues
                AddSelectedValue(lstrValue, False)
            Next

            ReOrderCollections()
            Refresh()
        ElseIf astrValues IsNot Nothing AndAlso astrValues.Length = 1 Then
            ' With exactly one element, the combo is made the source again and the collections are
            ' rebuilt from whatever row it now selects.
            cboSingle.Visible = True
            mblnSingleUsed = True
            cboSingle.SetSelectedValue(astrValues(0))
            ResetCollections()
            If astrValues(0) = String.Empty Then cboSingle.ResetText()
            Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Forwards with ablnFromCache True, so this overload always binds a copy of the table.
    ''' </summary>
    Public Sub BindControl(ByVal advView As DataView, _
                           ByVal astrDisplayMember As String, _
                           ByVal astrValueMember As String, _
                           Optional ByVal astrBlankText As String = "", _
                           Optional ByVal ablnAddBlankRow As Boolean = False, _
                           Optional ByVal ablnCodeInParen As Boolean = False, _
                           Optional ByVal astrNoneText As String = "*NONE", _
                           Optional ByVal ablnAddNoneRow As Boolean = False)

        BindControl(advView, astrDisplayMember, astrValueMember, _
                    astrBlankText, ablnAddBlankRow, ablnCodeInParen, True, _
                    astrNoneText, ablnAddNoneRow)
    End Sub
    ''' <summary>
    ''' Builds the view the combo and popup use. It optionally copies the table, optionally writes
    ''' "Name (Code)" display text, inserts a hidden placeholder row, optionally adds blank and none
    ''' rows sorted to the top, and filters out the placeholder. The selection is cleared because
    ''' stored indices belong to the old view.
    ''' </summary>
    Public Sub BindControl(ByVal advView As DataView, _
                           ByVal astrDisplayMember As String, _
                           ByVal astrValueMember As String, _
                           ByVal astrBlankText As String, _
                           ByVal ablnAddBlankRow As Boolean, _
                           ByVal ablnCodeInParen As Boolean, _
                           ByVal ablnFromCache As Boolean, _
                           Optional ByVal astrNoneText As String = "*NONE", _
                           Optional ByVal ablnAddNoneRow As Boolean = False)
        ' The value given to the placeholder row that AddComboRow inserts; the row filter built at
        ' the end hides it from the view.
        Const lintBlankCode As Integer = -9

        Dim ldvNew As DataView
        Dim ldcFromColumn As DataColumn
        Dim ldcToColumn As DataColumn
        Dim ldcFirst As DataColumn
        Dim ldrRow As DataRow
        Dim ldtTable As DataTable

        Dim lstrFilter As String
        Dim lblnStringValue As Boolean
        Dim lstrDisplay As String
        Dim lstrFullText As String
        Dim lstrAppend As String

        Dim lobjRow As Object
        Dim ltypValue As Type

        ' Adding the blank or none rows forces a copy, so those rows and the First column go into
        ' the copy and not the caller's table.
        If ablnAddBlankRow OrElse ablnAddNoneRow Then ablnFromCache = True
        If ClassModule.IsNotConstructed(advView.Table) Then advView.Table = New DataTable
        ' Missing members are added as String columns. On an empty table this makes the value
        ' column String, which then selects the quoted form of the row filter.
        If Not advView.Table.Columns.Contains(astrDisplayMember) Then advView.Table.Columns.Add(astrDisplayMember, GetType(String))
        If Not advView.Table.Columns.Contains(astrValueMember) Then advView.Table.Columns.Add(astrValueMember, GetType(String))

        ' The stored indices point into the old view, so they are dropped before the view is
        ' replaced.
        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()

        If ablnFromCache Then
            If astrValueMember = String.Empty OrElse _
               astrDisplayMember = String.Empty Then Throw New ArgumentException("Value and Display member must be specified if source from the Data Cache.")
        End If

        ' The copy keeps the caller's RowFilter, Sort and RowStateFilter. Without a copy, the
        ' caller's view and table are edited in place, including the display column and the row
        ' filter.
        If ablnFromCache Then
            ldtTable = advView.Table.Copy()
            ldvNew = New DataView(ldtTable, advView.RowFilter, advView.Sort, advView.RowStateFilter)
        Else
            ldvNew = advView
            ldtTable = advView.Table
        End If

        ' Pre-concatenate the text to minimize work done while scrolling.
        '
        If ablnCodeInParen Then
            If ablnFromCache Then
                ' A new DataColumn has MaxLength -1, so in the cached path the length cut below
                ' never applies; it only applies to an existing display column with a positive
                ' MaxLength.
                ldcToColumn = New DataColumn("cDisplay", GetType(String))
                ldtTable.Columns.Add(ldcToColumn)
            Else
                ldcToColumn = ldtTable.Columns(astrDisplayMember)
            End If
            ldcFromColumn = ldtTable.Columns(astrValueMember)

            For Each lobjRow In ldtTable.Rows
                ldrRow = CType(lobjRow, DataRow)
                With ldrRow
                    lstrDisplay = StdFuncs.DenullString(.Item(astrDisplayMember), "", False)
                    ' For display "Widget" and code "W1", this gives "Widget (W1)".
                    lstrAppend = " (" & StdFuncs.DenullString(.Item(ldcFromColumn)) & ")"
                    lstrFullText = lstrDisplay & lstrAppend

                    ' Display text is cut so the whole string fits MaxLength. For example, with
                    ' MaxLength 20, "Widget Assembly" (15) plus " (WA-100)" (9) makes 24, so the
                    ' display is cut by 4 to "Widget Asse (WA-100)". A code text longer than MaxLength
                    ' is left off, and the display alone is cut to MaxLength.
                    If lstrFullText.Length > ldcToColumn.MaxLength And ldcToColumn.MaxLength > 0 Then
                        lstrDisplay = lstrDisplay.Substring(0, If(lstrAppend.Length > ldcToColumn.MaxLength, Math.Min(lstrDisplay.Length, ldcToColumn.MaxLength), lstrDisplay.Length - (lstrFullText.Length - ldcToColumn.MaxLength)))
                        If lstrAppend.Length > ldcToColumn.MaxLength Then
                            lstrFullText = lstrDisplay
                        Else
                            lstrFullText = lstrDisplay & lstrAppend
                        End If
                    End If
                    .Item(ldcToColumn) = lstrFullText
                End With
            Next
        Else
            ' Without codes in parentheses, the combo shows the display column unchanged.
            ldcToColumn = ldtTable.Columns(astrDisplayMember)
            ldcFromColumn = ldtTable.Columns(astrValueMember)
        End If

        ' Add blank row and set row filter if neccessary.
        AddComboRow(ldtTable, ablnFromCache, astrValueMember, astrDisplayMember, lintBlankCode, CStr(lintBlankCode))

        ' Data rows get First = 1, the none row 0 and the blank row -1, and "First ASC" is put
        ' ahead of any caller sort. For example, "Name" becomes "First ASC, Name", so the blank
        ' row comes first, then the none row, then the data in the caller's order.
        If ablnAddBlankRow OrElse ablnAddNoneRow Then

            ldcFirst = New DataColumn("First", GetType(Int32))
            ldtTable.Columns.Add(ldcFirst)

            For Each lobjRow In ldtTable.Rows
                ldrRow = CType(lobjRow, DataRow)
                ldrRow.Item(ldcFirst) = 1
            Next

            If ablnAddBlankRow Then
                ' The row is detached and seeded by InsertMultiBoxRow. Only First, the display
                ' column and the value column are overwritten, and the InsertAt below attaches it.
                ldrRow = InsertMultiBoxRow(ldtTable, ldvNew, ablnFromCache)
                ldrRow.Item(ldcFirst) = -1
                ldrRow.Item(ldcToColumn) = astrBlankText
                ' The blank value depends on the column type: "" for String and -1 for Int32 or
                ' Decimal. These are the values GetSelectedValues(Boolean) skips, and other types
                ' keep the seeded value.
                ltypValue = ldcFromColumn.DataType
                If ltypValue Is GetType(String) Then
                    ldrRow.Item(ldcFromColumn) = String.Empty
                ElseIf ltypValue Is GetType(Int32) Then
                    ldrRow.Item(ldcFromColumn) = -1
                ElseIf ltypValue Is GetType(Decimal) Then
                    ldrRow.Item(ldcFromColumn) = -1D
                End If
                ldtTable.Rows.InsertAt(ldrRow, 0)
            End If
            If ablnAddNoneRow Then
                ldrRow = InsertMultiBoxRow(ldtTable, ldvNew, ablnFromCache)
                ' A String value column gets "*NONE" whatever astrNoneText says, since that text
                ' only sets the display. The leading "*" makes ItemsSelected keep this row when
                ' ValueToClear applies.
                ldrRow.Item(ldcFirst) = 0
                ldrRow.Item(ldcToColumn) = astrNoneText
                ltypValue = ldcFromColumn.DataType
                If ltypValue Is GetType(String) Then
                    ldrRow.Item(ldcFromColumn) = "*NONE"
                ElseIf ltypValue Is GetType(Int32) Then
                    ldrRow.Item(ldcFromColumn) = -2
                ElseIf ltypValue Is GetType(Decimal) Then
                    ldrRow.Item(ldcFromColumn) = CDec(-2)
                End If
                ldtTable.Rows.InsertAt(ldrRow, 0)
            End If

            If ldvNew.Sort.Trim = String.Empty Then
                ldvNew.Sort = "First ASC"
            Else
                ldvNew.Sort = "First ASC, " & ldvNew.Sort
            End If
        End If

        ' All added and edited rows are marked Unchanged, so the table reports no pending changes
        ' after binding.
        ldtTable.AcceptChanges()

        ' Set dataview filter clause.
        '
        lblnStringValue = (ldtTable.Columns(astrValueMember).DataType Is GetType(String))
        ' For a String value column named Code, this builds "Code <> '-9'"; for a numeric one,
        ' "Code <> -9". The clause is ANDed onto any existing filter, so each bind on the same
        ' view appends another clause.
        lstrFilter = astrValueMember & " <> " & CStr(IIf(lblnStringValue, "'" & lintBlankCode & "'", lintBlankCode))
        If ldvNew.RowFilter = String.Empty Then
            ldvNew.RowFilter = lstrFilter
        Else
            ldvNew.RowFilter &= " AND " & lstrFilter
        End If

        ' Experimenting... Probably should try this with listbox too.
        ' Though since we don't use listbox for multi select, there is a bit
        ' less of an overhead using it.
        '
        cboSingle.DisplayMember = ldcToColumn.ColumnName
        ' The combo's members are set before the DataSource assignment below, so the combo binds
        ' with the right columns.
        cboSingle.ValueMember = ldcFromColumn.ColumnName

        ' Assign the dataview to our datasource.
        DataSource = ldvNew

    End Sub
    ''' <summary>
    ''' Inserts at position 0 a row whose value is the given code and whose display is empty. The
    ''' row is seeded from the first row of the table's DefaultView so that non-null columns hold
    ''' valid data. When that view is empty, it fills non-null columns instead and points the
    ''' DefaultView filter at the new code.
    ''' </summary>
    Private Sub AddComboRow(ByVal atblTable As DataTable, ByVal ablnFromCache As Boolean, _
                            ByVal astrValueMember As String, ByVal astrDisplayMember As String, _
                            ByVal aintValue As Integer, _
                                ByVal astrValue As String)
        Dim ldcValue As DataColumn
        Dim ldrBlank As DataRow
        Dim lblnStringValue As Boolean

        lblnStringValue = (atblTable.Columns(astrValueMember).DataType Is GetType(String))

        ldrBlank = atblTable.NewRow
        ' Columns in the copy may be read-only, which would reject the writes below.
        If ablnFromCache Then
            For Each ldcValue In atblTable.Columns
                ldcValue.ReadOnly = False
            Next
        End If

        If atblTable.DefaultView.Count > 0 Then
            ' Finesse (???) copy real data (especially if readonly).
            ldrBlank.ItemArray = atblTable.DefaultView(0).Row.ItemArray
        Else
            For Each ldcValue In atblTable.Columns
                If ldcValue.AllowDBNull = False Then
                    If ldcValue.DataType Is GetType(String) Then
                        ' BindControl passes "-9", so non-null String columns get "^" here; an
                        ' empty code would give "".
                        ldrBlank(ldcValue) = CStr(IIf(astrValue = String.Empty, String.Empty, "^"))
                    ElseIf ldcValue.DataType Is GetType(Int32) Then
                        ldrBlank(ldcValue) = 0
                    ElseIf ldcValue.DataType Is GetType(Decimal) Then
                        ldrBlank(ldcValue) = 0D
                    End If
                End If
            Next

            If lblnStringValue Then
                ' For example, this sets "Code = '-9'" on the table's DefaultView, which is a
                ' separate view from the one BindControl returns to the combo.
                atblTable.DefaultView.RowFilter = astrValueMember & " = '" & astrValue & "'"
            Else
                atblTable.DefaultView.RowFilter = astrValueMember & " = " & aintValue
            End If
        End If

        ' The code overwrites any seeded value, so the BindControl filter can find and hide this
        ' row.
        If lblnStringValue Then
            ldrBlank(astrValueMember) = astrValue
        Else
            ldrBlank(astrValueMember) = aintValue
        End If

        ldrBlank(astrDisplayMember) = String.Empty

        atblTable.Rows.InsertAt(ldrBlank, 0)

    End Sub
    ''' <summary>
    ''' Returns a new detached row that the caller fills and inserts. BindControl only calls it when
    ''' a blank or none row is requested, which forces ablnFromCache True. Columns are then made
    ''' writable, and the row is seeded from the first visible row or, on an empty view, non-null
    ''' columns get "", 0 or 0D.
    ''' </summary>
    Private Function InsertMultiBoxRow(ByVal atblData As DataTable, _
                                       ByVal advView As DataView, _
                                       ByVal ablnFromCache As Boolean) As DataRow
        Dim ldcData As DataColumn
        Dim ldrReturn As DataRow

        ldrReturn = atblData.NewRow

        If ablnFromCache Then
            For Each ldcData In atblData.Columns
                ldcData.ReadOnly = False
            Next

            If advView.Count > 0 Then
                ldrReturn.ItemArray = advView(0).Row.ItemArray
            Else
                For Each ldcData In atblData.Columns
                    If ldcData.AllowDBNull = False Then
                        If ldcData.DataType Is GetType(String) Then
                            ldrReturn.Item(ldcData) = String.Empty
                        ElseIf ldcData.DataType Is GetType(Int32) Then
                            ldrReturn.Item(ldcData) = 0
                        ElseIf ldcData.DataType Is GetType(Decimal) Then
                            ldrReturn.Item(ldcData) = 0D
                        End If
                    End If
                Next
            End If
        End If

        Return ldrReturn

    End Function
    ''' <summary>
    ''' Returns to single mode and rebuilds the collections from the current combo choice. It then
    ''' selects row 0, which is the blank row when BindControl added one. That setter does not reset
    ''' the collections in single mode, but every reader rebuilds them.
    ''' </summary>
    Public Sub Clear()
        cboSingle.Visible = True
        mblnSingleUsed = True
        ResetCollections()

        If DataSource Is Nothing OrElse DataSource.Count = 0 Then Exit Sub
        SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' DataSource must be set and hold at least one row, because row 0's value is read directly.
    ''' After the clears, the combo is set to that value and the collections are rebuilt from it.
    ''' </summary>
    Public Sub ClearControl()
        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()
        cboSingle.Visible = True
        mblnSingleUsed = True

        Dim ldrvFirst As DataRowView = DataSource(0)
        cboSingle.SetSelectedValue(StdFuncs.DenullString(ldrvFirst.Item(ValueMember)))
        ResetCollections()

        Refresh()

    End Sub
    ''' <summary>
    ''' Appends to the caller's builders and adds ", " only when a builder already has text, so
    ''' existing content is continued. For example, rows A/Alpha and B/Beta with quotes give "'A',
    ''' 'B'" and "Alpha, Beta". Empty values such as the blank row's are skipped unless
    ''' ablnIncludeEmpty is True.
    ''' </summary>
    Public Sub FillInlists(ByVal aobjCodes As StringBuilder, ByVal aobjDisplay As StringBuilder, _
                           ByVal ablnIncludeQuotes As Boolean, Optional ByVal ablnIncludeEmpty As Boolean = False)
        Dim lobjItem As Object
        Dim lstrValue As String
        Dim lobjEnum As IEnumerator

        If mblnSingleUsed Then ResetCollections()
        lobjEnum = mobjItems.GetEnumerator
        Do While lobjEnum.MoveNext
            lobjItem = lobjEnum.Current
            If TypeOf lobjItem Is DataRowView Then
                With DirectCast(lobjItem, DataRowView)
                    lstrValue = StdFuncs.DenullString(.Item(ValueMember))
                    If lstrValue <> String.Empty OrElse ablnIncludeEmpty Then
                        If aobjDisplay.Length > 0 Then aobjDisplay.Append(", ")
                        If aobjCodes.Length > 0 Then aobjCodes.Append(", ")
                        If ablnIncludeQuotes Then aobjCodes.Append("'")
                        aobjCodes.Append(lstrValue)
                        aobjDisplay.Append(CStr(.Item(DisplayMember)).Trim)
                        If ablnIncludeQuotes Then aobjCodes.Append("'")
                    End If
                End With
            End If
        Loop

    End Sub
    ''' <summary>
    ''' The result starts as Nothing, and in VB Nothing compares equal to "", so the first value
    ''' gets no delimiter. For example, A and B give "A|B", and when no value is non-empty the
    ''' result is Nothing.
    ''' </summary>
    Public Function GetDelimitedList(Optional ByVal astrDelimiter As String = "|") As String
        Dim lstrReturn As String = Nothing
        Dim lobjItem As Object
        Dim lstrValue As String
        Dim lobjEnum As IEnumerator

        If mblnSingleUsed Then ResetCollections()
        lobjEnum = mobjItems.GetEnumerator
        Do While lobjEnum.MoveNext
            lobjItem = lobjEnum.Current
            If TypeOf lobjItem Is DataRowView Then
                With DirectCast(lobjItem, DataRowView)
                    lstrValue = StdFuncs.DenullString(.Item(ValueMember))
                    If lstrValue <> String.Empty Then
                        If lstrReturn <> String.Empty Then lstrReturn &= astrDelimiter
                        lstrReturn &= lstrValue
                    End If
                End With
            End If
        Loop : Return lstrReturn

    End Function
    ''' <summary>
    ''' Same filtering and quoting as FillInlists, but the codes go into a new string and the
    ''' display builder is optional. For example, A and B without quotes give "A, B".
    ''' </summary>
    Public Function GetSelectedValues(ByVal ablnIncludeQuotes As Boolean, _
                              ByVal ablnIncludeEmpty As Boolean, _
                              Optional ByVal aobjDisplay As StringBuilder = Nothing) As String

        Dim lobjItem As Object
        Dim lstrValue As String
        Dim lobjEnum As IEnumerator
        Dim lobjReturn As New StringBuilder

        If mblnSingleUsed Then ResetCollections()
        lobjEnum = mobjItems.GetEnumerator
        Do While lobjEnum.MoveNext
            lobjItem = lobjEnum.Current
            If TypeOf lobjItem Is DataRowView Then
                With DirectCast(lobjItem, DataRowView)
                    lstrValue = StdFuncs.DenullString(.Item(ValueMember))
                    If lstrValue <> String.Empty OrElse ablnIncludeEmpty Then
                        If lobjReturn.Length > 0 Then lobjReturn.Append(", ")
                        If ablnIncludeQuotes Then lobjReturn.Append("'")
                        lobjReturn.Append(lstrValue)
                        If ablnIncludeQuotes Then lobjReturn.Append("'")
                        If aobjDisplay IsNot Nothing Then
                            If aobjDisplay.Length > 0 Then aobjDisplay.Append(", ")
                            aobjDisplay.Append(CStr(.Item(DisplayMember)).Trim)
                        End If
                    End If
                End With
            End If
        Loop

        Return lobjReturn.ToString

    End Function
    Public Sub SetPanelQuickSearchBackColors()
        ' A fixed light-blue panel background, with the button reset to the system Control colour.
        Me.BackColor = Color.FromArgb(153, 204, 255)
        btnMulti.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub
    Public Sub SetDropDownRequired()
        cboSingle.Required = True
    End Sub
    ''' <summary>
    ''' Zero or negative widths are ignored. A stored width also sets the popup's width in
    ''' AdjustPosition.
    ''' </summary>
    Public Sub DropDownWidth(ByVal aintDropDownWidth As Integer)

        If aintDropDownWidth > 0 Then
            mintDropDownWidth = aintDropDownWidth
            cboSingle.DropDownWidth = mintDropDownWidth
        End If

    End Sub
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Drawing happens only in multi mode, when the combo is hidden. The text goes on one line in
    ''' the area left of the button, cut with an ellipsis, in black when enabled and InactiveCaption
    ''' when disabled.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If mblnSingleUsed = False Then
            Dim lrctArea As RectangleF
            Dim lobjFormat As StringFormat

            lobjFormat = New StringFormat
            lobjFormat.Trimming = StringTrimming.EllipsisCharacter
            lobjFormat.FormatFlags = StringFormatFlags.FitBlackBox Or _
                                     StringFormatFlags.NoWrap
            lobjFormat.LineAlignment = StringAlignment.Center

            lrctArea = New RectangleF(0, 0, Width - btnMulti.Width, Height)
            Using lobjBrush As New SolidBrush(CType(IIf(Enabled, Color.Black, SystemColors.InactiveCaption), Color))
                e.Graphics.DrawString(mstrMultiText, Font, lobjBrush, lrctArea, lobjFormat)
            End Using
            lobjFormat.Dispose()
        End If
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Scans the view from the top and uses the first row whose value matches. An index already
    ''' held is not added twice, and a value with no match changes nothing. With one stored index,
    ''' the combo takes that value and the collections are rebuilt from it. With more, the control
    ''' goes to multi mode, and when ablnReorder is False the text is left for the caller's
    ''' ReOrderCollections to build.
    ''' </summary>
    Private Sub AddSelectedValue(ByVal astrValue As String, ByVal ablnReorder As Boolean)
        Dim llngListIndex As Integer
        Dim lblnFound As Boolean

        ' mdvDataSource must be set before any add, because the scan reads it directly.
        For llngListIndex = 0 To mdvDataSource.Count - 1
            With mdvDataSource(llngListIndex)
                If StdFuncs.DenullString(.Item(ValueMember)) = StdFuncs.DenullString(astrValue, "", True) Then
                    If mobjIndices.Contains(llngListIndex) = False Then
                        mobjIndices.Add(llngListIndex)
                        mobjItems.Add(mdvDataSource(llngListIndex))
                        mobjValues.Add(.Item(ValueMember))
                    End If
                    lblnFound = True
                    Exit For
                End If
            End With
        Next

        If lblnFound Then
            Select Case mobjIndices.Count
                Case Is = 1
                    cboSingle.Visible = True
                    mblnSingleUsed = True

                    mstrMultiText = String.Empty
                    cboSingle.SetSelectedValue(CStr(mobjValues.Item(0)))
                    ResetCollections()
                ' For example, after "A" puts the control in single mode, adding "B" gives two
                ' indices: the combo hides and the text becomes "Alpha; Beta".
                Case Else
                    cboSingle.Visible = False
                    mblnSingleUsed = False
                    If ablnReorder Then
                        ReOrderCollections()
                    End If
                    Refresh()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Places the popup under the control when it fits above the primary monitor's bottom edge,
    ''' with a 2 px gap. Otherwise it goes above. For example, with a screen Y of 700, control
    ''' height 21, popup 300 and a 1080 px screen, 700+21+300+2 = 1023 fits, so Y becomes 723; if it
    ''' did not fit, Y would be 700-300-2 = 398.
    ''' </summary>
    Private Sub AdjustPosition()
        Dim lintX As Integer
        Dim lintY As Integer
        Dim lintWidth As Integer
        Dim lintHeight As Integer
        Dim lpntLocation As Point

        lpntLocation = PointToScreen(cboSingle.Location)

        lintX = lpntLocation.X
        lintY = lpntLocation.Y
        ' A zero DropDownWidth means the popup matches the control's width.
        If mintDropDownWidth > 0 Then
            mfrmMulti.Width = mintDropDownWidth
        Else
            mfrmMulti.Width = Width
        End If
        lintWidth = Width
        lintHeight = mfrmMulti.Height

        If lintY + Height + lintHeight + 2 <= SystemInformation.PrimaryMonitorSize.Height Then
            lintY = lintY + Height + 2
        Else
            lintY = lintY - lintHeight
            lintY = lintY - 2
        End If
        If lintX + lintWidth > SystemInformation.PrimaryMonitorSize.Width Then
            lintX = lintX - lintWidth + Width
        End If

        lpntLocation = New Point(lintX, lintY)
        mfrmMulti.Location = lpntLocation
    End Sub
    ''' <summary>
    ''' The event data are ListBox indices into mdvDataSource, the same view handed to SetupDisplay.
    ''' The collections are rebuilt from them, the mode and painted text are set, and
    ''' SelectionChanged is raised. The handler is then removed from the window and the time is
    ''' recorded for the click guard in btnMulti_Click.
    ''' </summary>
    Private Sub ItemsSelected(ByVal sender As Object, ByVal e As USIEventArgs)
        Dim llngListIndex As Integer
        Dim llngDataIndex As Integer
        Dim ldrvItemRow As DataRowView
        Dim lsbrMultiText As StringBuilder
        Dim lobjSelected As ListBox.SelectedIndexCollection
        Dim lblnValueToClearFound As Boolean

        lblnValueToClearFound = False
        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()

        lobjSelected = CType(e.mobjData, ListBox.SelectedIndexCollection)
        If lobjSelected.Count > 1 Then
            ' More than one selection.
            cboSingle.Visible = False
            mblnSingleUsed = False
            ' ValueToClear only applies when its row is among those chosen; that finding decides
            ' the filter in the loop below.
            If Me.mstrValueToClear <> String.Empty Then
                For llngListIndex = 0 To lobjSelected.Count - 1
                    If CStr(Me.mdvDataSource(lobjSelected(llngListIndex)).Item(ValueMember)) = Me.mstrValueToClear Then
                        lblnValueToClearFound = True
                        Exit For
                    End If
                Next
            End If

            lsbrMultiText = New StringBuilder
            For llngListIndex = 0 To lobjSelected.Count - 1
                llngDataIndex = lobjSelected(llngListIndex)
                ldrvItemRow = mdvDataSource(llngDataIndex)

                ' When ValueToClear is found, only its row and rows whose value starts with "*"
                ' are kept. For example, ALL, *NONE, A and B become ALL and *NONE. The control
                ' stays in multi mode even if one row is left.
                If Me.mstrValueToClear = String.Empty OrElse _
                   Me.mstrValueToClear = CStr(ldrvItemRow.Item(ValueMember)) OrElse _
                   CStr(ldrvItemRow.Item(ValueMember)).StartsWith("*") OrElse _
                   lblnValueToClearFound = False Then

                    mobjIndices.Add(llngDataIndex)
                    mobjItems.Add(ldrvItemRow)
                    mobjValues.Add(ldrvItemRow.Item(ValueMember))
                    If lsbrMultiText.Length > 0 Then lsbrMultiText.Append("; ")
                    lsbrMultiText.Append(CStr(ldrvItemRow.Item(DisplayMember)).Trim)
                End If
            Next
            mstrMultiText = lsbrMultiText.ToString
            ToolTip1.SetToolTip(Me, mstrMultiText)
            Refresh()
        Else
            ' Zero or 1 selection.
            cboSingle.Visible = True
            mblnSingleUsed = True

            ' With nothing chosen, the collections stay cleared and the combo keeps its earlier
            ' choice, which the next reader rebuilds from.
            If lobjSelected.Count = 1 Then
                ldrvItemRow = mdvDataSource(lobjSelected(0))
                cboSingle.SetSelectedValue(StdFuncs.DenullString(ldrvItemRow.Item(ValueMember)))
                ResetCollections()
            End If
        End If

        RaiseEvent SelectionChanged(Me, New EventArgs)

        RemoveHandler mfrmMulti.ItemsSelected, mobjItemsSelected
        ' btnMulti_Click compares against this time to ignore a click that comes within 500 ms of
        ' a selection on an MDI child form.
        mdatStart = Date.Now
    End Sub
    ''' <summary>
    ''' Each open creates a new window. The current indices are synced from the combo first so
    ''' SetupDisplay can preselect them. The handler is kept in a field so ItemsSelected can detach
    ''' it, and AdjustPosition runs before and after Show with the height the window has at each
    ''' point.
    ''' </summary>
    Private Sub OpenMultiSelect()
        mfrmMulti = New wdMultiBox
        If mblnSingleUsed Then ResetCollections()
        mfrmMulti.ExtraAll = mblnExtraAll
        mfrmMulti.SetUSIDefined(Me.mblnUSIAqua)
        mfrmMulti.SetMaxSelectedItems(mintMaximumSelectedItems)
        mfrmMulti.SetupDisplay(mdvDataSource, cboSingle.DisplayMember, cboSingle.ValueMember, mobjIndices)
        mobjItemsSelected = New USIEventHandler(AddressOf ItemsSelected)
        AddHandler mfrmMulti.ItemsSelected, mobjItemsSelected
        mfrmMulti.Owner = Me.FindForm
        AdjustPosition()
        mfrmMulti.Show()
        AdjustPosition()
    End Sub
    ''' <summary>
    ''' Sorts the indices and rebuilds the items and values in view order, not in the order they
    ''' were added. Values are stored as strings here. The joined text and tooltip are rebuilt, and
    ''' negative indices are skipped.
    ''' </summary>
    Private Sub ReOrderCollections()
        Dim llngListIndex As Integer
        Dim lintSelected As Integer
        Dim lsbrMultiText As StringBuilder
        Dim ldrvSelected As DataRowView

        mobjIndices.Sort()
        mobjItems.Clear()
        mobjValues.Clear()

        lsbrMultiText = New StringBuilder
        For llngListIndex = 0 To mobjIndices.Count - 1
            lintSelected = CInt(mobjIndices.Item(llngListIndex))
            If lintSelected >= 0 Then
                ldrvSelected = mdvDataSource(lintSelected)
                mobjItems.Add(ldrvSelected)
                mobjValues.Add(CStr(ldrvSelected.Item(ValueMember)))
                If lsbrMultiText.Length > 0 Then lsbrMultiText.Append("; ")
                lsbrMultiText.Append(CStr(ldrvSelected.Item(DisplayMember)).Trim)
            End If
        Next

        mstrMultiText = lsbrMultiText.ToString
        ToolTip1.SetToolTip(Me, mstrMultiText)
        Refresh()
    End Sub
    ''' <summary>
    ''' Rebuilds the collections from the combo, so each holds at most one entry, and empties the
    ''' painted text. The tooltip is left as it was.
    ''' </summary>
    Private Sub ResetCollections()
        mstrMultiText = String.Empty

        mobjIndices.Clear()
        If cboSingle.SelectedIndex >= 0 Then
            mobjIndices.Add(cboSingle.SelectedIndex)
        End If

        mobjValues.Clear()
        If cboSingle.SelectedValue IsNot Nothing Then
            mobjValues.Add(cboSingle.SelectedValue)
        End If

        mobjItems.Clear()
        If cboSingle.SelectedItem IsNot Nothing Then
            mobjItems.Add(CType(cboSingle.SelectedItem, DataRowView))
        End If

    End Sub
#End Region

#Region "Control Events"
    ''' <summary>
    ''' A top-level form always opens the popup. An MDI child opens it only more than 500 ms after
    ''' the last ItemsSelected. mdatStart starts at Date's default, so the first click always
    ''' passes.
    ''' </summary>
    Private Sub btnMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMulti.Click
        Dim mdatClick As Date

        mdatClick = Date.Now

        If FindForm.MdiParent Is Nothing Then
            OpenMultiSelect()
        Else
            If mdatClick.Subtract(mdatStart).TotalMilliseconds > 500 Then
                OpenMultiSelect()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The control's height follows the combo, and the button is kept 3 px shorter.
    ''' </summary>
    Private Sub cboSingle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSingle.Resize
        Height = cboSingle.Height
        btnMulti.Height = cboSingle.Height - 3
    End Sub
    Private Sub cboSingle_USISelectionChanged(ByVal sender As Object, _
                                              ByVal e As USISelectionChangedEventArgs) Handles cboSingle.USISelectionChanged
        ' The combo's own selection change is passed on with its original arguments.
        RaiseEvent SelectionChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Pins the control's height to the combo's height whenever the control is resized.
    ''' </summary>
    Private Sub USIMultiBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Height = cboSingle.Height
    End Sub
#End Region

#Region "Private Properties"
    Private mblnUSIAqua As Boolean
    Private mblnDelete As Boolean
    ''' <summary>
    ''' The view whose row indices mobjIndices holds; both the combo and the popup are bound to it.
    ''' </summary>
    Private mdvDataSource As DataView
    ''' <summary>
    ''' The time of the last popup selection, read by btnMulti_Click.
    ''' </summary>
    Private mdatStart As Date
    ''' <summary>
    ''' The chosen view indices; they are kept parallel to mobjItems and mobjValues.
    ''' </summary>
    Private mobjIndices As MultiBoxCollection
    Private mobjItems As MultiBoxCollection
    Private mobjValues As MultiBoxCollection
    ''' <summary>
    ''' The "; "-joined display text painted and shown as the tooltip in multi mode.
    ''' </summary>
    Private mstrMultiText As String
    Private mstrValueToClear As String
    ''' <summary>
    ''' Kept so ItemsSelected can remove the same delegate that OpenMultiSelect added.
    ''' </summary>
    Private mobjItemsSelected As USIEventHandler
    Private mfrmMulti As wdMultiBox
    ''' <summary>
    ''' True while the combo holds the selection; False while the collections and painted text hold
    ''' several rows.
    ''' </summary>
    Private mblnSingleUsed As Boolean
    Private mblnExtraAll As Boolean
    Private mintMaximumSelectedItems As Integer
    ''' <summary>
    ''' Zero means the combo and popup keep their default widths.
    ''' </summary>
    Private mintDropDownWidth As Integer
#End Region

End Class
