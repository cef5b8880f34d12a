' A Windows Forms combo box that lists codes from a DataTable and paints each entry in its
' DrawItem handler, using per-row text and background colours and optional bold. LoadColorCombo
' prepares the table, either in place or on a copy. It coerces the colour columns to integers and
' builds a Description column. It may also prepend a blank row and a row for a current value that
' is missing from the table. It then binds the table and selects the current value. DrawItem reads
' the prepared columns, so it depends on LoadColorCombo having run. WndProc shifts the drop-down
' list left when it would run past the primary screen's right edge.
Option Explicit On
Option Strict On

Imports Bratelin.Office

Public Class USIColorComboBox
    Inherits System.Windows.Forms.ComboBox

    Private mblnRequired As Boolean
    ''' <summary>
    ''' Default column names that apply when the mapping properties are left alone. LoadColorCombo
    ''' indexes rows by the code, description and both colour columns, so the bound table must
    ''' contain them or the lookups throw.
    ''' </summary>
    Private mstrBackColorColumn As String = "EV130_STS_COLOR"
    Private mstrForeColorColumn As String = "EV130_TXT_COLOR"
    Private mstrBoldColumn As String = "COMP_BOLD"
    Private mstrDescriptionColumn As String = "EV130_STATUS_DESC"
    Private mstrCodeColumn As String = "EV130_STATUS_CODE"
    ''' <summary>
    ''' The table the control is bound to: the caller's own table, or a copy of a cached one. It is
    ''' replaced on every LoadColorCombo call and exposed by StatusTable.
    ''' </summary>
    Private mtblValue As DataTable
    Private mblnFirstRowEmpty As Boolean = True
    Private mblnShowCode As Boolean = True
    Private mblnUserDefined As Boolean = True
    ''' <summary>
    ''' When True, DrawItem paints entries yellow with black text to mark delete mode.
    ''' </summary>
    Private mblnDeleting As Boolean = False
    Private mblnreloading As Boolean = False
    Private mstrDefaultValue As String
    Private mstrDoSearch As String
    Private mstrDefaultPrev As String
    Private mstrDefaultEnteredUser As String
    Private mstrLastUsedSQL As String
    Private mstrOrgCode As String
    Protected mstrControlID As String
    Private mobjEventHandlers As New SortedList
    Private mobjPhraseMap As New Hashtable
    Private mobjMsgMap As New Hashtable
    Private Const lngMultiplier As Long = 1000000000000
    ''' <summary>
    ''' Message received before the drop-down list is painted; its LParam carries the list window's
    ''' handle, which WndProc repositions.
    ''' </summary>
    Private Const WM_CTLCOLORLISTBOX As Long = &H134&
    ''' <summary>
    ''' SetWindowPos flag that keeps the current size, so the zero width and height passed in
    ''' WndProc are ignored.
    ''' </summary>
    Private Const SWP_NOSIZE As Long = &H1&
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr _
        , ByVal hWndInsertAfter As IntPtr _
        , ByVal X As Integer _
        , ByVal Y As Integer _
        , ByVal cx As Integer _
        , ByVal cy As Integer _
        , ByVal uFlags As UInteger) As Boolean
    Private MsgMnuPopupEditChoices As Integer = 100

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Messages() As Hashtable
        Get
            Messages = mobjMsgMap
        End Get
    End Property

    Public Property ControlID() As String
        Get
            ControlID = mstrControlID
        End Get
        Set(ByVal strControlID As String)
            ' Write-once: a value is accepted only while the ID is still empty (VB treats Nothing
            ' as equal to an empty string). The first non-empty assignment therefore sticks, and
            ' later ones are silently ignored.
            If mstrControlID = String.Empty Then
                mstrControlID = strControlID
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ControlMap() As Hashtable
        Get
            ControlMap = mobjPhraseMap
        End Get
    End Property

#Region "Public Properties"

    ''' <summary>
    ''' Read by DrawItem: a required control paints its focused blank top row light green, and it
    ''' also uses light green in the no-selection branch.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> Public Shadows Property Required() As Boolean
        Get
            Return mblnRequired
        End Get
        Set(ByVal Value As Boolean)
            mblnRequired = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property only to attach a designer default; reads and writes pass straight
    ''' to the base control. When it is False, DrawItem uses grey system colours.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Determines if group separators are displayed.")> _
    Public Property FirstRowEmpty() As Boolean
        Get
            Return mblnFirstRowEmpty
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowEmpty = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Specifies whether the Code value should be shown in parenthesis.")> _
    Public Property ShowCode() As Boolean
        Get
            Return mblnShowCode
        End Get
        Set(ByVal value As Boolean)
            mblnShowCode = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("EV130_STS_COLOR")> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Maps the Backcolor property to a column in the SQL Statement.")> _
    Public Property BackColorColumn() As String
        Get
            Return mstrBackColorColumn
        End Get
        Set(ByVal value As String)
            mstrBackColorColumn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("EV130_TXT_COLOR")> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Maps the Forecolor property to a column in the SQL Statement.")> _
    Public Property ForeColorColumn() As String
        Get
            Return mstrForeColorColumn
        End Get
        Set(ByVal value As String)
            mstrForeColorColumn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("COMP_BOLD")> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Maps the Bold property to a column in the SQL Statment/Datatable.  Value is 1(True), 0 (False). ")> _
    Public Property BoldColumn() As String
        Get
            Return mstrBoldColumn
        End Get
        Set(ByVal value As String)
            mstrBoldColumn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("EV130_STATUS_DESC")> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Specifies which column from the SQL Statement to use for the Description.")> _
    Public Property DescriptionColumn() As String
        Get
            Return mstrDescriptionColumn
        End Get
        Set(ByVal value As String)
            mstrDescriptionColumn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue("EV130_STATUS_CODE")> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Specifies which column from the SQL Statement to use for the Code.  The Code value uniquely identifies the values in the dropdown.")> _
    Public Property CodeColumn() As String
        Get
            Return mstrCodeColumn
        End Get
        Set(ByVal value As String)
            mstrCodeColumn = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Determines if the data displayed is user defined.")> _
    Public Property UserDefined() As Boolean
        Get
            Return mblnUserDefined
        End Get
        Set(ByVal value As Boolean)
            mblnUserDefined = value
            ' Repaints at once so DrawItem's highlight for the focused blank top row reflects the
            ' new value.
            Me.Refresh()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Deleting() As Boolean
        Get
            Return mblnDeleting
        End Get
        Set(ByVal value As Boolean)
            mblnDeleting = value
            ' Repaints so entries switch to or from the yellow delete-mode colours immediately.
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Returns the bound table itself, so changes made through it show up in the list.
    ''' </summary>
    Public ReadOnly Property StatusTable() As DataTable
        Get
            Return mtblValue
        End Get
    End Property


    Public Property DefaultValue() As String
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal astrDefaultValue As String)
            Dim lintIndex As Integer

            'Indicates the Default Value. This is only used when the property sheet has empty value as default.
            mstrDefaultValue = astrDefaultValue
            ' FindString matches case-insensitively against the start of the display text (the
            ' built Description), not the code. With ShowCode on, a default of "Open" matches the
            ' entry "Open (OPEN)". A result of -1 leaves the current selection unchanged.
            lintIndex = Me.FindString(mstrDefaultValue)
            If lintIndex >= 0 Then
                Me.SelectedIndex = lintIndex
            End If
        End Set
    End Property

    Public Property DoSearch() As String
        Get
            Return mstrDoSearch
        End Get
        Set(ByVal val As String)
            'The DoSearch property will hold the WHERE clause of the SQL statement if the column has a converted table.
            'In other cases the StringColumnSearchString of VariousUtilities will be used to populate this property
            'i.e COLX.COLX_ = 'A'.
            mstrDoSearch = val
        End Set
    End Property



    Public Property DefaultPrev() As String
        Get
            Return mstrDefaultPrev
        End Get
        Set(ByVal val As String)
            mstrDefaultPrev = val
        End Set
    End Property

    Public Property DefaultEnteredUser() As String
        Get
            Return mstrDefaultEnteredUser
        End Get
        Set(ByVal val As String)
            mstrDefaultEnteredUser = val
        End Set
    End Property

    ''' <summary>
    ''' Shorter overloads forward to the four-argument version: the table is treated as not cached,
    ''' and the description is shown before the code.
    ''' </summary>
    Public Sub LoadColorCombo(atblColor As DataTable, Optional astrCurrentValue As String = "")
        LoadColorCombo(atblColor, astrCurrentValue, False)
    End Sub

    Public Sub LoadColorCombo(atblColor As DataTable, astrCurrentValue As String, ablnFromCache As Boolean)
        LoadColorCombo(atblColor, astrCurrentValue, ablnFromCache, False)
    End Sub

    Public Sub LoadColorCombo(
            atblColor As DataTable,
            astrCurrentValue As String,
            ablnFromCache As Boolean,
            ablnCodeFirstDescLast As Boolean)

        Dim lstrValue As String = astrCurrentValue
        Dim lintIndex, lintForeColor As Integer

        Dim lcolDesc As DataColumn
        Dim lcolBold As DataColumn
        Dim larCodeDesc As DataRow
        Dim lintBackColor As Integer
        Dim strDescription As String
        Dim strCode As String

        ' Passes the value through DenullString so AddDeletedValueRow and SetSelectedValue compare
        ' it in the same form as the codes rewritten below.
        astrCurrentValue = DenullString(lstrValue)

        ' Unbinds first so the table can be replaced and its rows rewritten without the combo box
        ' reacting to each change.
        Me.DataSource = Nothing

        'When the table is from Cache we use the copy constructor to create
        'a Copy of the DataTable passed. This gives us a  structure similar
        'to the one passed, then we apply the same DataView properties to this
        'new table.
        If ablnFromCache = True Then
            mtblValue = atblColor.Copy()
            mtblValue.DefaultView.RowFilter = atblColor.DefaultView.RowFilter
            mtblValue.DefaultView.Sort = atblColor.DefaultView.Sort
            ' The copy's code, description and colour values are rewritten below, so those columns
            ' are made writable.
            mtblValue.Columns.Item(mstrCodeColumn).ReadOnly = False
            mtblValue.Columns.Item(mstrDescriptionColumn).ReadOnly = False

            'Set the Forecolor & BackColor of the
            'new Table to ReadWrite
            mtblValue.Columns(mstrForeColorColumn).ReadOnly = False
            mtblValue.Columns(mstrBackColorColumn).ReadOnly = False
        Else
            ' Without caching, the caller's table is bound and changed in place: columns may be
            ' added, and the code and colour values are rewritten.
            mtblValue = atblColor
            ' Setting the key throws if existing rows hold duplicate or null codes.
            mtblValue.PrimaryKey = New System.Data.DataColumn() {mtblValue.Columns(mstrCodeColumn)}
        End If

        If mtblValue.Columns.Contains("Description") Then
            lcolDesc = mtblValue.Columns("Description")
        Else
            lcolDesc = New DataColumn("Description", System.Type.GetType("System.String"))
            mtblValue.Columns.Add(lcolDesc)
        End If

        If mtblValue.Columns.Contains(mstrBoldColumn) Then
            lcolBold = mtblValue.Columns(mstrBoldColumn)
        Else
            lcolBold = New DataColumn(mstrBoldColumn, System.Type.GetType("System.String"))
            mtblValue.Columns.Add(lcolBold)
        End If

        ' Each row is normalised so that DrawItem can CInt the colour columns and read the code
        ' and description as strings.
        For Each larCodeDesc In mtblValue.Rows
            Try
                'Try to convert the string to an integer. 
                lintForeColor = CInt(larCodeDesc(Me.ForeColorColumn))
            Catch exp As Exception
                'There was an error converting the string to an integer probably because the datatype is string.
                'This can occur if the table was preexisting or if the consumer of the control is trying to map a
                'string column to the color fields.   
                lintForeColor = RGB(1, 1, 1)
            Finally
                ' A zero fore colour, or one that failed to convert, is stored as RGB(1,1,1),
                ' which is 1 + 1×256 + 1×65536 = 65793.
                If lintForeColor = 0 Then
                    lintForeColor = RGB(1, 1, 1)
                End If

                larCodeDesc(Me.ForeColorColumn) = lintForeColor
            End Try

            Try
                'Try to convert the string to an integer. 
                lintBackColor = CInt(larCodeDesc(Me.BackColorColumn))
            Catch exp As Exception
                'There was an error converting the string to an integer probably because the datatype is string.
                'This can occur if the table was preexisting or if the consumer of the control is trying to map a
                'string column to the color fields.   
                lintBackColor = RGB(255, 255, 255)
            Finally
                ' A back colour that fails conversion becomes white, RGB(255,255,255) = 16777215.
                ' A stored 0 becomes 65793, the same value used for fore colours.
                If lintBackColor = 0 Then
                    lintBackColor = RGB(1, 1, 1)
                End If
                larCodeDesc(Me.BackColorColumn) = lintBackColor
            End Try

            ' The code is written back in its DenullString form, so later CStr reads and string
            ' comparisons see the stored string.
            strCode = DenullString(larCodeDesc(Me.CodeColumn))
            larCodeDesc(Me.CodeColumn) = strCode

            strDescription = DenullString(larCodeDesc(Me.DescriptionColumn))

            ' Example with code OPEN and description Open: "OPEN (Open)" when
            ' ablnCodeFirstDescLast is True, otherwise "Open (OPEN)".
            If Me.ShowCode = True Then
                If ablnCodeFirstDescLast Then
                    strDescription = strCode & " (" & strDescription & ")"
                Else
                    strDescription = strDescription & " (" & strCode & ")"
                End If
            End If

            ' The built text goes into the Description column, which DisplayMember shows.
            larCodeDesc(lcolDesc) = strDescription

        Next larCodeDesc

        ' Both calls insert at index 0, so when both add a row, the missing-value row ends up
        ' above the blank one in row order.
        If Me.FirstRowEmpty Then AddRow(ablnFromCache, String.Empty, False)

        AddDeletedValueRow(ablnFromCache, astrCurrentValue)

        ' Members are set before DataSource so the binding uses the code and Description columns
        ' as soon as the list fills.
        Me.ValueMember = Me.CodeColumn
        Me.DisplayMember = "Description"
        Me.DataSource = mtblValue

        ' Selects the row whose code equals the current value; with no match, the selection is
        ' left wherever binding put it.
        Me.SetSelectedValue(astrCurrentValue)

    End Sub

    ''' <summary>
    ''' Keeps a current value selectable when it is no longer among the table's codes. It adds a row
    ''' whose code is that value and whose description repeats it, e.g. "X9" becomes "X9 (X9)".
    ''' Empty values and codes already present add nothing.
    ''' </summary>
    Public Sub AddDeletedValueRow(ablnFromCache As Boolean,
            astrValue As String)
        If astrValue <> String.Empty Then
            If SelectedValueExists(astrValue) = False Then
                AddRow(ablnFromCache, astrValue, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Scans every row in Rows rather than the DefaultView, so a code hidden by the RowFilter still
    ''' counts as present.
    ''' </summary>
    Private Function SelectedValueExists(astrSelectedValue As String) As Boolean
        Dim lstrSelectedValue As String = astrSelectedValue

        Dim dr As DataRow

        For Each dr In mtblValue.Rows
            If StdFuncs.DenullString(dr(Me.CodeColumn)) = lstrSelectedValue Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a row, gives the columns that reject nulls some value so the insert succeeds, then
    ''' sets code, colours and description and inserts the row at the top.
    ''' </summary>
    Private Sub AddRow(
            ablnFromCache As Boolean,
            astrValue As String,
            ablnDeletedValue As Boolean)
        Dim inewrow As DataRow = mtblValue.NewRow()

        Dim Col As DataColumn
        ' Every column of a cached copy is unlocked so the values below can be written.
        If ablnFromCache = True Then
            For Each Col In mtblValue.Columns
                Col.ReadOnly = False
            Next
        End If
        ' The first visible row serves as a template, so every non-null column starts with a valid
        ' value; code, colours and description are overwritten below.
        If mtblValue.DefaultView.Count > 0 Then
            inewrow.ItemArray = mtblValue.DefaultView(0).Row.ItemArray
        Else
            ' With no row to copy, each non-null column gets a value by type: the value itself for
            ' strings; for Int32, 0 when the value is empty and -8 otherwise; 0 for Decimal; and 1
            ' January 1900 for dates. Other types stay unset.
            For Each Col In mtblValue.Columns
                If Col.AllowDBNull = False Then
                    If Col.ReadOnly = True Then
                        Col.ReadOnly = False
                    End If
                    If Col.DataType Is GetType(System.String) Then
                        inewrow(Col) = astrValue
                    ElseIf Col.DataType Is GetType(System.Int32) Then
                        inewrow(Col) = CInt(IIf(astrValue = String.Empty, 0, -8))
                    ElseIf Col.DataType Is GetType(System.Decimal) Then
                        inewrow(Col) = 0
                    ElseIf (Col.DataType Is GetType(DateTime)) OrElse (Col.DataType Is GetType(DateTime)) Then
                        inewrow(Col) = New DateTime(1900, 1, 1)
                    End If
                End If
            Next
        End If

        With inewrow
            ' A non-string code column gets the same 0 or -8 as the Int32 columns above.
            If mtblValue.Columns.Item(Me.CodeColumn).DataType Is GetType(System.String) Then
                .Item(Me.CodeColumn) = astrValue
            Else
                .Item(Me.CodeColumn) = CInt(IIf(astrValue = String.Empty, 0, -8))
            End If

            .Item(Me.BackColorColumn) = -1
            ' Fore colour is -1 for the blank row and 0 for a missing-value row; DrawItem converts
            ' these with ColorTranslator.FromOle.
            .Item(Me.ForeColorColumn) = CInt(IIf(astrValue = String.Empty, -1, 0))
            If ablnDeletedValue Then
                .Item("Description") = astrValue & " (" & astrValue & ")"
            Else
                .Item("Description") = String.Empty
            End If

            ' Puts the row first in Rows. AcceptChanges then marks every row unchanged, including
            ' the edits made by the normalising loop.
            mtblValue.Rows.InsertAt(inewrow, 0)
        End With
        mtblValue.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Walks the bound items with a manual index and selects the first one whose code, converted
    ''' with CStr, equals the value exactly; no match leaves SelectedIndex unchanged. The items must
    ''' be DataRowViews, as LoadColorCombo's binding provides.
    ''' </summary>
    Public Sub SetSelectedValue(astrValue As String)
        Dim i As Integer

        For Each nextitem As DataRowView In Me.Items
            If CStr(nextitem(Me.CodeColumn)) = astrValue Then
                Me.SelectedIndex = i
                Exit For
            End If
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Picks brushes in a fixed order: grey when disabled, then delete-mode yellow, then the entry
    ''' colour for the focused blank top row, then the required no-selection green, and otherwise
    ''' the row's own OLE colours. GoTo DrawText skips the remaining checks once an earlier rule has
    ''' chosen colours.
    ''' </summary>
    Private Sub USIStatusComboBox_DrawItem(
            sender As Object,
            e As System.Windows.Forms.DrawItemEventArgs
            ) Handles Me.DrawItem

        Dim objfont As System.Drawing.Font
        Dim objColor As System.Drawing.Color
        Dim objpen As System.Drawing.Pen = Nothing
        Dim brush As System.Drawing.SolidBrush = Nothing
        Dim textbrush As System.Drawing.SolidBrush = Nothing
        Dim myrow As DataRowView
        Dim strDescription, strCode As String

        e.DrawBackground()
        ' An index of -1 means there is no item to draw, so only the background is painted.
        If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
            myrow = CType(Me.Items(e.Index), DataRowView)

            strDescription = CType(myrow("Description"), String)
            strCode = CType(myrow(Me.CodeColumn), String)

            If Me.Enabled = True Then
                If mblnDeleting Then
                    'If the user is in delete mode then the background color is used to indicate what will be deleted.
                    If Me.Focused = False OrElse (Me.Focused = True AndAlso e.Index = 0 AndAlso strCode = String.Empty) Then
                        textbrush = New SolidBrush(Color.Black)
                        brush = New SolidBrush(Color.Yellow)
                        objpen = New Pen(Color.Yellow)
                        GoTo DrawText
                    End If
                End If

                If mblnUserDefined OrElse mblnRequired Then
                    'This indicates to the user that they can enter a new Value into this control.
                    If (Me.Focused = True AndAlso e.Index = 0 AndAlso strCode = String.Empty) Then
                        If mblnRequired Then
                            objColor = Color.LightGreen
                        Else
                            objColor = Color.Aqua
                        End If

                        textbrush = New SolidBrush(objColor)
                        brush = New SolidBrush(objColor)
                        objpen = New Pen(objColor)
                        GoTo DrawText
                    End If
                End If

                'This indicates to the user that they should Select a value from the dropdown.
                '(There might be situations where Required=True and there are values but they are colorcodes not listed in the
                'table being passed)
                If Required AndAlso Me.SelectedValue Is String.Empty AndAlso DroppedDown = False Then
                    brush = New System.Drawing.SolidBrush(Color.LightGreen)
                    textbrush = New SolidBrush(Color.LightGreen)
                    objpen = New Pen(Color.LightGreen)
                Else

                    ' The colour columns hold OLE colour integers that LoadColorCombo made
                    ' convertible; e.g. 65793 becomes red 1, green 1, blue 1.
                    objColor = System.Drawing.ColorTranslator.FromOle(CInt(myrow(Me.ForeColorColumn)))
                    textbrush = New SolidBrush(objColor)

                    objColor = System.Drawing.ColorTranslator.FromOle(CInt(myrow(Me.BackColorColumn)))
                    objpen = New Pen(objColor)
                    brush = New SolidBrush(objColor)
                End If

            Else
                '******The control is not enabled*********
                textbrush = New SolidBrush(SystemColors.GrayText)
                brush = New SolidBrush(SystemColors.Control)
                objpen = New Pen(SystemColors.Control)

            End If

DrawText:
            ' Bold is decided per row. A bold font is created only when needed and disposed after
            ' drawing, while Me.Font itself is never disposed.
            If DenullInteger(myrow(mstrBoldColumn)) = 0 Then
                objfont = Me.Font
            Else
                objfont = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
            End If

            ' Selected entries ignore the row colours and bold; they use system highlight text on
            ' the control's font.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                e.Graphics.DrawString(strDescription, Me.Font, SystemBrushes.HighlightText, e.Bounds.X, e.Bounds.Y)
                e.Graphics.DrawRectangle(SystemPens.Highlight, e.Bounds)
                e.DrawFocusRectangle()
            Else
                e.Graphics.FillRectangle(brush, e.Bounds)
                e.Graphics.DrawString(strDescription, objfont, textbrush, e.Bounds.X, e.Bounds.Y)
                e.Graphics.DrawRectangle(objpen, e.Bounds)
            End If

            If objfont IsNot Me.Font Then objfont.Dispose()
            If brush IsNot Nothing Then brush.Dispose()
            If textbrush IsNot Nothing Then textbrush.Dispose()
            If objpen IsNot Nothing Then objpen.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' When the list is about to be painted on the primary screen and DropDownWidth exceeds the
    ''' room from the control's left edge to the working area's width, the list is moved left by the
    ''' overflow. Example: width 1920, control at X 1700 and DropDownWidth 300 leave 220 pixels, so
    ''' the list starts 80 pixels left of the control.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_CTLCOLORLISTBOX Then
            Dim ScrPos As Integer = Me.PointToScreen(New Point(0, 0)).X

            ' On other screens, the message goes to the base handler and the method returns, so
            ' the base handler runs only once.
            If Screen.FromControl(Me).Primary = False Then
                MyBase.WndProc(m)
                Exit Sub
            Else
                If Me.DropDownWidth > (Screen.PrimaryScreen.WorkingArea.Width - ScrPos) Then

                    Dim rec As Rectangle = Me.RectangleToScreen(Me.ClientRectangle)
                    Dim totalheight As Integer = 0
                    ' Each pass adds one item height and recomputes the position, opening above
                    ' the control once that height exceeds the space below it. The pass for
                    ' MaxDropDownItems items makes the last SetWindowPos call, so its position is
                    ' the one that remains.
                    For i = 0 To MaxDropDownItems - 1
                        totalheight = totalheight + Me.ItemHeight
                        Dim Hpos As Integer
                        If totalheight > Screen.PrimaryScreen.WorkingArea.Bottom - rec.Bottom Then
                            ' Above the control: its top edge, minus the list height, minus 2
                            ' pixels.
                            Hpos = rec.Top - totalheight - 2
                        Else
                            Hpos = rec.Bottom
                        End If

                        Dim Wpos As Integer = rec.Left - (Me.DropDownWidth - (Screen.PrimaryScreen.WorkingArea.Width - ScrPos))
                        SetWindowPos(m.LParam, IntPtr.Zero, Wpos, Hpos, 0, 0, SWP_NOSIZE)
                    Next
                End If
            End If
        End If
        ' Primary-screen messages, including the handled one, still reach the base handler.
        MyBase.WndProc(m)
    End Sub

#End Region

End Class
