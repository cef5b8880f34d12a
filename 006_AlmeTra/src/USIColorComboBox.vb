' Shows a data-bound combo box whose rows are drawn with their own foreground and background
' colours and bold flag, taken from configurable columns of a DataTable. LoadColorCombo normalises
' that table and adds a Description column and optional placeholder rows at the top. It then binds
' the table and selects the current code. The DrawItem handler reads each bound row and chooses
' colours from the Deleting, Required, UserDefined and Enabled state. Menu captions are kept in a
' Long-keyed message map that LoadDictionary fills, and WndProc moves the open dropdown so it
' stays on the primary screen.
Imports AddIns.Util
Imports AddIns.Constants
Imports System.ComponentModel


Partial Public Class USIColorComboBox
    Implements IUSIUserControl, ILayoutable

    Private mblnRequired As Boolean
    ''' <summary>
    ''' Default column names for the colour, bold, description and code columns; each can be changed
    ''' through its property before LoadColorCombo runs, because the load and draw code look the
    ''' columns up by these names.
    ''' </summary>
    Private mstrBackColorColumn As String = "EV130_STS_COLOR" 'default
    Private mstrForeColorColumn As String = "EV130_TXT_COLOR" 'default
    Private mstrBoldColumn As String = "COMP_BOLD" ' default
    Private mstrDescriptionColumn As String = "EV130_STATUS_DESC"
    Private mstrCodeColumn As String = "EV130_STATUS_CODE"
    Private mtblValue As DataTable
    ''' <summary>
    ''' When True, LoadColorCombo puts a blank-code row at the top of the table.
    ''' </summary>
    Private mblnFirstRowEmpty As Boolean = True
    Private mblnShowCode As Boolean = True
    Private mblnUserDefined As Boolean = True
    ''' <summary>
    ''' Read by DrawItem, which paints rows yellow while this is set; the property setter calls
    ''' Refresh so the change shows.
    ''' </summary>
    Private mblnDeleting As Boolean = False
    ''' <summary>
    ''' Set only while ReloadUsingLastUsedSQL runs, so the SQL overload of LoadColorCombo keeps the
    ''' stored statement and org code.
    ''' </summary>
    Private mblnreloading As Boolean = False
    Private mstrDefaultValue As String
    Private mstrDoSearch As String
    Private mstrDefaultPrev As String
    Private mstrDefaultEnteredUser As String
    ''' <summary>
    ''' Values kept by the SQL overload of LoadColorCombo and passed back to it by
    ''' ReloadUsingLastUsedSQL.
    ''' </summary>
    Private mstrLastUsedSQL As String
    Private mstrOrgCode As String


    ''' <summary>
    ''' Options object whose Type and HasSecurity decide whether LoadColorCombo adds the
    ''' edit-choices menu item.
    ''' </summary>
    Private mobjEditChoices As New USIComboBox.EditChoices

    'Declaration of some needed attributes for Dictionary and message mapping
    Protected mstrControlID As String
    Protected mobjControlType As IUSIUserControl.Type = IUSIUserControl.Type.DefaultControl
    Private mobjEventHandlers As New SortedList()
    Private mobjPhraseMap As New Hashtable()
    Private mobjMsgMap As New Hashtable()


    'The following constant is a multiplier which is used to allow different derived classes to reserve ranges of
    'values for their message so that they do not collide in the message map with the base classes mesages
    Private Const lngMultiplier As Long = 1000000000000

    'These constants are for repositioning combo dropdown
    Private Const WM_CTLCOLORLISTBOX As Long = &H134
    Private Const SWP_NOSIZE As Long = &H1 'don't off-set size

    ''' <summary>
    ''' Message ID for the popup menu caption; the stored key is this times lngMultiplier, so 100
    ''' becomes 100,000,000,000,000.
    ''' </summary>
    Private MsgMnuPopupEditChoices As Integer = 100

    ''' <summary>
    ''' Win32 SetWindowPos, used by WndProc to move the dropdown list window without changing its
    ''' size.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32.dll" (
        ByVal hWnd As System.IntPtr,
        ByVal hWndInsertAfter As System.IntPtr,
        ByVal X As Integer,
        ByVal Y As Integer,
        ByVal cx As Integer,
        ByVal cy As Integer,
        ByVal uFlags As UInt32) As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Property set to unable to configure this control form the screen Dictionary."
    <Browsable(False)>
    Public ReadOnly Property Messages As Hashtable Implements IUSIUserControl.Messages
        Get
            Return (mobjMsgMap)
        End Get
    End Property

    Public Property ControlID As String Implements IUSIUserControl.ControlID
        Get
            Return (mstrControlID)
        End Get
        Set(ByVal Value As String)
            ' In VB, a Nothing string also equals String.Empty, so the first non-empty value
            ' assigned sticks and later assignments are ignored.
            If mstrControlID = String.Empty Then
                mstrControlID = Value
            End If
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property ControlMap As Hashtable Implements IUSIUserControl.ControlMap
        Get
            Return (mobjPhraseMap)
        End Get
    End Property

    Public Property ControlType As IUSIUserControl.Type Implements IUSIUserControl.ControlType
        Get
            Return (mobjControlType)
        End Get
        Set(ByVal Value As IUSIUserControl.Type)
            mobjControlType = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing until ControlID is set; otherwise both maps are emptied before BuildPhraseMap
    ''' refills them, so a repeat call does not leave stale captions.
    ''' </summary>
    Public Overridable Sub LoadDictionary() Implements IUSIUserControl.LoadDictionary
        'Clear the mapping list
        If Not mstrControlID Is Nothing Then
            mobjPhraseMap.Clear()
            mobjMsgMap.Clear()
            Call BuildPhraseMap()
        End If
    End Sub
#End Region

#Region "Properties"
    <DefaultValue(False)>
    Public Property Required() As Boolean Implements ILayoutable.Required
        Get
            Return mblnRequired
        End Get
        Set(ByVal Value As Boolean)
            mblnRequired = Value
        End Set
    End Property

    <DefaultValue(True)>
    Public Overloads Property Enabled() As Boolean Implements ILayoutable.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    <Category("USI"), Description("Determines if group separators are displayed."), DefaultValue(True)>
    Public Property FirstRowEmpty() As Boolean
        Get
            Return mblnFirstRowEmpty
        End Get
        Set(ByVal Value As Boolean)
            mblnFirstRowEmpty = Value
        End Set
    End Property

    <Category("USI"), Description("Specifies whether the Code value should be shown in parenthesis."), DefaultValue(True)>
    Public Property ShowCode() As Boolean
        Get
            Return mblnShowCode
        End Get
        Set(ByVal Value As Boolean)
            mblnShowCode = Value
        End Set
    End Property

    <DefaultValue("EV130_STS_COLOR"), Category("USI"), Description("Maps the Backcolor property to a column in the SQL Statement.")>
    Public Property BackColorColumn() As String
        Get
            Return (mstrBackColorColumn)
        End Get
        Set(ByVal Value As String)
            mstrBackColorColumn = Value
        End Set
    End Property

    <DefaultValue("EV130_TXT_COLOR"), Category("USI"), Description("Maps the Forecolor property to a column in the SQL Statement.")>
    Public Property ForeColorColumn() As String
        Get
            Return (mstrForeColorColumn)
        End Get
        Set(ByVal Value As String)
            mstrForeColorColumn = Value
        End Set
    End Property

    <DefaultValue("COMP_BOLD"), Category("USI"), Description("Maps the Bold property to a column in the SQL Statment/Datatable.  Value is 1(True), 0 (False). ")>
    Public Property BoldColumn() As String
        Get
            Return (mstrBoldColumn)
        End Get
        Set(ByVal Value As String)
            mstrBoldColumn = Value
        End Set
    End Property

    <DefaultValue("EV130_STATUS_DESC"), Category("USI"), Description("Specifies which column from the SQL Statement to use for the Description.")>
    Public Property DescriptionColumn() As String
        Get
            Return (mstrDescriptionColumn)
        End Get
        Set(ByVal Value As String)
            mstrDescriptionColumn = Value
        End Set
    End Property

    <DefaultValue("EV130_STATUS_CODE"), Category("USI"), Description("Specifies which column from the SQL Statement to use for the Code.  The Code value uniquely identifies the values in the dropdown.")>
    Public Property CodeColumn() As String
        Get
            Return (mstrCodeColumn)
        End Get
        Set(ByVal Value As String)
            mstrCodeColumn = Value
        End Set
    End Property

    <DefaultValue(True), Category("USI"), Description("Determines if the data displayed is user defined.")>
    Public Property UserDefined() As Boolean
        Get
            Return mblnUserDefined
        End Get
        Set(ByVal Value As Boolean)
            mblnUserDefined = Value
            ' Refresh repaints the control so DrawItem uses the new highlight colour on the
            ' focused empty first row.
            Me.Refresh()
        End Set
    End Property

    <Browsable(False), DefaultValue(False)>
    Public Property Deleting() As Boolean
        Get
            Return mblnDeleting
        End Get
        Set(ByVal Value As Boolean)
            mblnDeleting = Value
            Me.Refresh()
        End Set
    End Property

    ReadOnly Property StatusTable() As DataTable
        Get
            Return (mtblValue)
        End Get
    End Property
#End Region

#Region "Redefined Properties"
    Public Property DefaultValue As String Implements ILayoutable.DefaultValue
        Get
            Return mstrDefaultValue
        End Get
        Set(value As String)
            mstrDefaultValue = value
            ' FindString matches the start of the display text, which may include the code in
            ' parentheses. The first matching item is selected, and on no match (-1) the current
            ' selection stays.
            Dim index As Integer = Me.FindString(mstrDefaultValue)
            If index >= 0 Then
                Me.SelectedIndex = index
            End If
        End Set
    End Property

    Public Property DoSearch As String Implements ILayoutable.DoSearch
        Get
            Return mstrDoSearch
        End Get
        Set(value As String)
            mstrDoSearch = value
        End Set
    End Property

    Public Property DefaultPrev As String Implements ILayoutable.DefaultPrev
        Get
            Return mstrDefaultPrev
        End Get
        Set(value As String)
            mstrDefaultPrev = value
        End Set
    End Property

    Public Property DefaultEnteredUser As String Implements ILayoutable.DefaultEnteredUser
        Get
            Return mstrDefaultEnteredUser
        End Get
        Set(value As String)
            mstrDefaultEnteredUser = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property EditChoicesOptions() As USIComboBox.EditChoices
        Get
            EditChoicesOptions = mobjEditChoices
        End Get
        Set(ByVal Value As USIComboBox.EditChoices)
            mobjEditChoices = Value
        End Set
    End Property

#End Region

#Region "Build Phrase Map"
    ''' <summary>
    ''' Fills the message map, not the phrase map, with the caption that LoadColorCombo later reads
    ''' through LookupMessage.
    ''' </summary>
    Public Overridable Sub BuildPhraseMap() Implements IUSIUserControl.BuildPhraseMap
        'Create an entry in the ControlMap for a popup menu item
        'associated with this control.  

        Call MapMessage(MsgMnuPopupEditChoices, "Edit Master...")

    End Sub
#End Region

#Region "Load Combo"
    'This is the sql parameter overload
    Public Sub LoadColorCombo(astrSQLStatement As String, Optional astrCurrentValue As String = "", Optional astrOrgCode As String = "")
        ' Only records the statement and org code for a later reload; while mblnreloading is True
        ' the stored values are left as they are.
        If mblnreloading = False Then
            mstrLastUsedSQL = astrSQLStatement
            mstrOrgCode = astrOrgCode
        End If

    End Sub


    Public Sub LoadColorCombo(atblColor As DataTable, Optional astrCurrentValue As String = "")
        LoadColorCombo(atblColor, astrCurrentValue, False)
    End Sub

    Public Sub LoadColorCombo(atblColor As DataTable, astrCurrentValue As String, ablnFromCache As Boolean)
        LoadColorCombo(atblColor, astrCurrentValue, ablnFromCache, False)
    End Sub


    ''' <summary>
    ''' Rewrites the given table into display form: it normalises the colour values, fills
    ''' Description, and adds the empty and deleted-value rows. It then binds the table and selects
    ''' astrCurrentValue.
    ''' </summary>
    Public Sub LoadColorCombo(atblColor As DataTable, astrCurrentValue As String, ablnFromCache As Boolean, ablnCodeFirstDescLast As Boolean)
        Dim lngForeColor As Integer
        Dim lngBackColor As Integer

        astrCurrentValue = StdFuncs.DenullString(astrCurrentValue)

        ' Detaches the previous binding so the list does not react while the table is rewritten.
        DataSource = Nothing

        ' A cached table is copied so the shared cache stays unchanged; its view filter and sort
        ' are carried over by hand, and the columns this method writes are unlocked.
        If ablnFromCache Then
            mtblValue = atblColor.Copy
            mtblValue.DefaultView.RowFilter = atblColor.DefaultView.RowFilter
            mtblValue.DefaultView.Sort = atblColor.DefaultView.Sort
            mtblValue.Columns(mstrCodeColumn).ReadOnly = False
            mtblValue.Columns(mstrDescriptionColumn).ReadOnly = False
            mtblValue.Columns(mstrForeColorColumn).ReadOnly = False
            mtblValue.Columns(mstrBackColorColumn).ReadOnly = False
        Else
            ' A table that is not from the cache is changed in place. Setting the code column as
            ' primary key requires every code to be unique and non-null; otherwise the assignment
            ' throws.
            mtblValue = atblColor
            mtblValue.PrimaryKey = New DataColumn() {mtblValue.Columns(mstrCodeColumn)}
        End If

        Dim ColumnDescription As DataColumn
        ' Description holds the display text and is the DisplayMember; an existing column of that
        ' name is reused.
        If mtblValue.Columns.Contains("Description") Then
            ColumnDescription = mtblValue.Columns("Description")
        Else
            ColumnDescription = New DataColumn("Description", GetType(String))
            mtblValue.Columns.Add(ColumnDescription)
        End If


        Dim ColumnBold As DataColumn
        If mtblValue.Columns.Contains(mstrBoldColumn) Then
            ColumnBold = mtblValue.Columns(mstrBoldColumn)
        Else
            ' Created as a string column when missing, so the bold lookup in DrawItem always finds
            ' a column.
            ColumnBold = New DataColumn(mstrBoldColumn, GetType(String))
            mtblValue.Columns.Add(ColumnBold)
        End If

        For Each drwColor As DataRow In mtblValue.Rows
            ' Values that start with "#" are left as HTML colour strings. Any other value is
            ' converted to an Integer; if conversion fails the fallback Utils.RGB(1, 1, 1) is
            ' used, and a result of 0 is also replaced by it.
            If Not drwColor(ForeColorColumn).ToString.StartsWith("#") Then
                Try
                    lngForeColor = CInt(drwColor(ForeColorColumn))
                Catch objException As Exception
                    lngForeColor = Utils.RGB(1, 1, 1)
                Finally
                    If lngForeColor = 0 Then lngForeColor = Utils.RGB(1, 1, 1)
                    drwColor(ForeColorColumn) = lngForeColor
                End Try
            End If

            If Not drwColor(mstrBackColorColumn).ToString.StartsWith("#") Then
                Try
                    lngBackColor = CInt(drwColor(mstrBackColorColumn))
                Catch objException As Exception
                    ' A background that cannot be converted gets Utils.RGB(255, 255, 255), while a
                    ' converted 0 is replaced by Utils.RGB(1, 1, 1).
                    lngBackColor = Utils.RGB(255, 255, 255)
                Finally
                    If lngBackColor = 0 Then lngBackColor = Utils.RGB(1, 1, 1)
                    drwColor(mstrBackColorColumn) = lngBackColor
                End Try
            End If

            ' Null codes become empty strings so that SelectedValueExists and SetSelectedValue can
            ' compare them as text.
            Dim strCode As String = StdFuncs.DenullString(drwColor(mstrCodeColumn))
            drwColor(mstrCodeColumn) = strCode

            Dim strDescription As String = StdFuncs.DenullString(drwColor(mstrDescriptionColumn))
            ' Example: code "OP" and description "Open" give "Open (OP)", or "OP (Open)" when
            ' ablnCodeFirstDescLast is True; with ShowCode off the text is "Open".
            If ShowCode Then
                If ablnCodeFirstDescLast Then
                    strDescription = strCode & " (" & strDescription & ")"
                Else
                    strDescription = strDescription & " (" & strCode & ")"
                End If

            End If
            drwColor(ColumnDescription) = strDescription
        Next

        ' The two placeholder rows are each inserted at row position 0, so when both are added the
        ' deleted-value row sits above the empty row. The displayed order still follows any
        ' DefaultView sort.
        If mblnFirstRowEmpty Then
            AddRow(ablnFromCache, String.Empty, False)
        End If

        AddDeletedValueRow(ablnFromCache, astrCurrentValue)

        ' The caption comes from the message map, so it is empty unless LoadDictionary ran first.
        If mobjEditChoices.Type <> 0 AndAlso mobjEditChoices.HasSecurity Then
            mnuPopupEditChoices.Text = LookupMessage(MsgMnuPopupEditChoices)
            Me.ContextMenu.MenuItems.Add(mnuPopupEditChoices)
        End If

        ' Members are set before DataSource so the new binding uses the code column as value and
        ' Description as text.
        Me.ValueMember = mstrCodeColumn
        Me.DisplayMember = "Description"

        DataSource = mtblValue

        SetSelectedValue(astrCurrentValue)

    End Sub

    ''' <summary>
    ''' Adds a row for a current code that is no longer in the table, so the value can still be
    ''' shown and selected; an empty value adds nothing.
    ''' </summary>
    Public Sub AddDeletedValueRow(ByVal ablnFromCache As Boolean, ByVal astrValue As String)
        If astrValue <> String.Empty AndAlso Not SelectedValueExists(astrValue) Then
            AddRow(ablnFromCache, astrValue, True)
        End If
    End Sub

    ''' <summary>
    ''' Checks every row in the table, including rows hidden by the view's RowFilter, and compares
    ''' codes as strings.
    ''' </summary>
    Private Function SelectedValueExists(astrSelectedValue As String) As Boolean
        Dim strCurrentValue As String = astrSelectedValue

        For Each drData As DataRow In mtblValue.Rows
            If StdFuncs.DenullString(drData(mstrCodeColumn)) = strCurrentValue Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Builds a row and inserts it at position 0. The empty placeholder (blank value) and the
    ''' deleted-value row (ablnDeletedValue True) differ only in code, fore colour and Description.
    ''' </summary>
    Private Sub AddRow(ByVal ablnFromCache As Boolean, ByVal astrValue As String, ByVal ablnDeletedValue As Boolean)
        Dim datNewRow As DataRow = mtblValue.NewRow

        ' Columns of a cached table can be read-only, which would block writing the new row's
        ' values.
        If ablnFromCache Then
            For Each drwColumn As DataColumn In mtblValue.Columns
                drwColumn.ReadOnly = False
            Next
        End If

        ' Uses the first visible row as a template so non-nullable columns get valid values. This
        ' also copies its bold flag and any column not overwritten below.
        If mtblValue.DefaultView.Count > 0 Then
            datNewRow.ItemArray = mtblValue.DefaultView(0).Row.ItemArray
        Else
            ' When the view is empty, only non-nullable columns are filled. Strings get the value,
            ' integers get 0 for the blank row or -8 otherwise, decimals 0, and dates
            ' USIConstants.NullDate.
            For Each drwColumn As DataColumn In mtblValue.Columns
                If drwColumn.AllowDBNull = False Then
                    If drwColumn.ReadOnly = True Then drwColumn.ReadOnly = False
                    If drwColumn.DataType Is GetType(String) Then
                        datNewRow(drwColumn) = astrValue
                    ElseIf drwColumn.DataType Is GetType(Integer) Then
                        datNewRow(drwColumn) = CInt(IIf(astrValue = String.Empty, 0, -8))
                    ElseIf drwColumn.DataType Is GetType(Decimal) Then
                        datNewRow(drwColumn) = 0
                    ElseIf drwColumn.DataType Is GetType(DateTime) OrElse drwColumn.DataType Is GetType(Date) Then
                        datNewRow(drwColumn) = USIConstants.NullDate
                    End If
                End If
            Next
        End If

        With datNewRow
            If mtblValue.Columns(mstrCodeColumn).DataType Is GetType(String) Then
                .Item(mstrCodeColumn) = astrValue
            Else
                ' A non-string code column gets the same 0 or -8 as the integer columns above.
                .Item(mstrCodeColumn) = CInt(IIf(astrValue = String.Empty, 0, -8))
            End If
            ' Both placeholder rows get -1 as back colour, while the fore colour is -1 for the
            ' blank row and 0 for a deleted value; BuildColorFromRow passes these numbers to
            ' ColorTranslator.FromOle.
            .Item(mstrBackColorColumn) = -1
            .Item(mstrForeColorColumn) = CInt(IIf(astrValue = String.Empty, -1, 0))
            If ablnDeletedValue Then
                ' A deleted value has no description, so its code is shown twice, for example "XY
                ' (XY)", whatever ShowCode is set to.
                .Item("Description") = astrValue & " (" & astrValue & ")"
            Else
                .Item("Description") = String.Empty
            End If

            mtblValue.Rows.InsertAt(datNewRow, 0)
        End With

        ' AcceptChanges marks every row as Unchanged, so the inserted rows and the colour and
        ' description edits are not left pending as changes.
        mtblValue.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Walks the bound items in display order and counts positions to find the first row whose code
    ''' equals astrValue. If no row matches, the current selection stays.
    ''' </summary>
    Public Sub SetSelectedValue(astrValue As String)
        Dim intIndex As Integer

        For Each drwRow As DataRowView In Me.Items
            If CStr(drwRow(mstrCodeColumn)) = astrValue Then
                Me.SelectedIndex = intIndex
                Exit For
            End If

            intIndex = intIndex + 1
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Owner-draw handler for each list item and the edit portion. The branches are checked in
    ''' order: disabled state, then Deleting, then the focused empty first row, then Required, and
    ''' finally the row's own colours.
    ''' </summary>
    Private Sub USIStatusComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem

        Dim datStatusValue As DataRowView
        Dim penRectBorder As Pen
        Dim strText As String
        Dim strCode As String
        Dim brText As SolidBrush
        Dim brRect As SolidBrush
        Dim fntText As Font
        Dim clrBack As Color

        e.DrawBackground()

        ' Index is -1 when there is no item to draw, for example when the list is empty; only the
        ' background is drawn then.
        If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
            datStatusValue = CType(Me.Items(e.Index), DataRowView)
            strText = CStr(datStatusValue("Description"))
            strCode = CStr(datStatusValue(mstrCodeColumn))

            If Me.Enabled Then
                ' While Deleting, every row is yellow when the control lacks focus; with focus,
                ' only the empty first row is.
                If mblnDeleting AndAlso (Not Me.Focused OrElse (e.Index = 0 AndAlso strCode = String.Empty)) Then
                    brText = New SolidBrush(Color.Black)
                    brRect = New SolidBrush(Color.Yellow)
                    penRectBorder = New Pen(Color.Yellow)
                ElseIf (mblnUserDefined OrElse mblnRequired) AndAlso Me.Focused AndAlso e.Index = 0 AndAlso strCode = String.Empty Then
                    Dim clrHighLight As Color

                    If mblnRequired Then
                        clrHighLight = EBMSGlobalVariables.RequiredFieldColor
                    Else
                        clrHighLight = Color.Aqua
                    End If

                    brText = New SolidBrush(clrHighLight)
                    brRect = New SolidBrush(clrHighLight)
                    penRectBorder = New Pen(clrHighLight)

                ElseIf mblnRequired AndAlso Me.SelectedValue Is String.Empty AndAlso Not Me.DroppedDown Then
                    brRect = New SolidBrush(EBMSGlobalVariables.RequiredFieldColor)
                    brText = New SolidBrush(EBMSGlobalVariables.RequiredFieldColor)
                    penRectBorder = New Pen(EBMSGlobalVariables.RequiredFieldColor)

                Else
                    ' The row's stored colours are used; the pen and fill share the back colour,
                    ' so the border blends into the fill.
                    clrBack = BuildColorFromRow(datStatusValue, mstrForeColorColumn)
                    brText = New SolidBrush(clrBack)

                    clrBack = BuildColorFromRow(datStatusValue, mstrBackColorColumn)

                    penRectBorder = New Pen(clrBack)
                    brRect = New SolidBrush(clrBack)
                End If

            Else
                brText = New SolidBrush(SystemColors.GrayText)
                brRect = New SolidBrush(SystemColors.Control)
                penRectBorder = New Pen(SystemColors.Control)

            End If

            ' Rows whose bold column reads as zero use the control font; any other value gets a
            ' new bold font, which is disposed at the end.
            If StdFuncs.DenullInteger(datStatusValue(mstrBoldColumn)) = 0 Then
                fntText = Me.Font
            Else
                fntText = New Font(Me.Font, FontStyle.Bold)
            End If

            'The selected row is drawn with the system highlight colors
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                e.Graphics.DrawString(strText, Me.Font, SystemBrushes.HighlightText, e.Bounds.X, e.Bounds.Y)
                e.Graphics.DrawRectangle(SystemPens.Highlight, e.Bounds)
                e.DrawFocusRectangle()
            Else
                e.Graphics.FillRectangle(brRect, e.Bounds)
                e.Graphics.DrawString(strText, fntText, brText, e.Bounds.X, e.Bounds.Y)
                e.Graphics.DrawRectangle(penRectBorder, e.Bounds)
            End If

            ' Brushes and pens are created on every draw, so they are disposed here. The font is
            ' disposed only when it was created above and is not the control's own font.
            brText.Dispose()
            brRect.Dispose()
            penRectBorder.Dispose()
            If fntText IsNot Me.Font Then fntText.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Numeric text is read as an OLE colour and text starting with "#" as an HTML colour. Any
    ''' other text returns the default Color, which is Color.Empty.
    ''' </summary>
    Private Function BuildColorFromRow(arow As DataRowView, astrColorColumn As String) As Color
        Dim strColor As String
        Dim clrColor As Color

        strColor = CStr(arow(astrColorColumn))
        If DataUtil.IsNumeric(strColor) Then
            clrColor = ColorTranslator.FromOle(CInt(strColor))
        ElseIf strColor.StartsWith("#") Then
            clrColor = ColorTranslator.FromHtml(strColor)
        End If

        Return (clrColor)

    End Function

    ''' <summary>
    ''' Remembers the current selection as text (empty when nothing is selected) and passes it with
    ''' the stored SQL and org code to the SQL overload. The reloading flag makes that overload keep
    ''' the stored values.
    ''' </summary>
    Private Sub ReloadUsingLastUsedSQL(ByVal sender As Object, ByVal e As USIEventArgs)

        Dim strCurrentValue As String
        If SelectedValue Is Nothing Then
            strCurrentValue = String.Empty
        Else
            strCurrentValue = SelectedValue.ToString
        End If

        mblnreloading = True
        LoadColorCombo(mstrLastUsedSQL, strCurrentValue, mstrOrgCode)
        mblnreloading = False
    End Sub

    'This overload of MapMessage maps a given message to a numeric value which is a multiple of the muliplier defined in 
    'the beginning of this class.  It accepts a parameter that defines the unique enumerated value should be used for
    'the message.  This means a message maps to a specific constant in the derived control class.
    Protected Friend Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String)
        ' Keys are Long values, the ID times lngMultiplier, so LookupMessage must build its key
        ' the same way for the Hashtable to match.
        mobjMsgMap(lngMultiplier * aintID) = astrMessage
    End Sub

    'Map a given message to a numeric value which is a multiple of the base classes multiplier
    Private Sub IUSIUserControl_MapMessage(ByVal aintID As Integer, ByVal astrMessage As String) Implements IUSIUserControl.MapMessage
        Call MapMessage(aintID, astrMessage)
    End Sub

    'Given a numeric value of a phrase, return it multiplied by the muliplier defined at the beginning of this class.
    Protected Function LookupMessage(ByVal aintPhraseID As Integer) As String
        ' A missing key gives Nothing from the Hashtable, which is turned into an empty string.
        Dim strMessage As String = CStr(mobjMsgMap(lngMultiplier * aintPhraseID))
        If strMessage Is Nothing Then
            Return String.Empty
        Else
            Return strMessage
        End If
    End Function


    ''' <summary>
    ''' Handles WM_CTLCOLORLISTBOX, which the dropdown list sends before it draws. Its LParam is the
    ''' list window handle, and the list is moved when it would pass the right edge of the primary
    ''' screen's working area.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim intX As Integer
        Dim screenRect As System.Drawing.Rectangle
        Dim intOffset As Integer

        If m.Msg = WM_CTLCOLORLISTBOX Then
            'Detect if the dropdown just opened
            intX = Me.PointToScreen(New Point(0, 0)).X

            'Only reposition the dropdown on the primary screen
            If Screen.FromControl(CType(Me, Control)).Primary = False Then
                MyBase.WndProc(m)
                Exit Sub
            End If

            ' Example: control at X 1700 and working width 1920 leave 220 pixels; a DropDownWidth
            ' of 300 exceeds that, so the list is moved.
            If Me.DropDownWidth > (Screen.PrimaryScreen.WorkingArea.Width - intX) Then

                screenRect = Me.RectangleToScreen(Me.ClientRectangle)

                ' Each pass adds one item height and moves the window again, so the final position
                ' uses the full height of MaxDropDownItems rows.
                For intItemIndex As Integer = 0 To Me.MaxDropDownItems - 1
                    Dim intY As Integer
                    intOffset = intOffset + Me.ItemHeight

                    'Reset initial distance between combo and dropdown box to Zero
                    If intOffset > (Screen.PrimaryScreen.WorkingArea.Bottom - screenRect.Bottom) Then
                        ' When the list would not fit below the control, it is placed above the
                        ' control, with 2 extra pixels.
                        intY = screenRect.Top - intOffset - 2
                    Else
                        'Adjust initial distance
                        intY = screenRect.Bottom
                    End If
                    Dim intContent As Integer = (Screen.PrimaryScreen.WorkingArea.Width - intX)
                    Dim intOffset2 As Integer
                    ' Shifts the list left by the overhang, DropDownWidth minus the space left. In
                    ' the example, 300 - 220 = 80 pixels, so its right edge lines up with the edge
                    ' of the working area.
                    intOffset2 = screenRect.Left - (Me.DropDownWidth - intContent)

                    ' This resizes the dropdown according the max visible items of the combo
                    'Put the Reposition here, otherwise it is too late
                    SetWindowPos(m.LParam, System.IntPtr.Zero, intOffset2, _
                                 intY, 0, 0, SWP_NOSIZE)

                Next
            End If
        End If
        ' Every message, including the handled one, goes on to the base ComboBox so normal
        ' painting and behaviour continue.
        MyBase.WndProc(m)
    End Sub

End Class
