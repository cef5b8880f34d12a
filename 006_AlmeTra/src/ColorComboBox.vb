' A data-bound combo box that lists coded entries from a DataTable and paints each entry in that
' row's own text and background colour, in bold where the row asks for it. LoadColorCombo prepares
' the table first. It normalises the colours and text, builds the displayed "Description" text,
' may add a blank first entry, and adds a sentinel row coded NoResults that its row filter then
' hides. It then binds the table and selects a value through SetSelectedValue. SetSelectedValue
' calls SetSelectedItemColor, which copies the chosen row's colours onto the control; the same
' recolouring runs on LostFocus and SetItemColor. The column-name properties are read during
' loading and drawing, so they must be set before LoadColorCombo is called.
Imports System.ComponentModel
Partial Public Class ColorComboBox
    ''' <summary>
    ''' Read by LoadColorCombo to decide whether a blank first entry exists, and by
    ''' SetSelectedItemColor to choose how a failed selection is cleared.
    ''' </summary>
    Private mblnFirstRowEmpty As Boolean = True
    Private mblnShowCode As Boolean = True
    Private mblnUserDefined As Boolean = True
    Private mblnDeleting As Boolean = False
    Private mstrBackColorColumn As String = "EV130_STS_COLOR"
    Private mstrForeColorColumn As String = "EV130_TXT_COLOR"
    Private mstrBoldColumn As String = "COMP_BOLD"
    Private mstrDescriptionColumn As String = "EV130_STATUS_DESC"
    Private mstrCodeColumn As String = "EV130_STATUS_CODE"
    ''' <summary>
    ''' Code of the sentinel row that AddRow inserts. The row filter built in LoadColorCombo
    ''' excludes this code, so the row sits in the table but never appears in Items.
    ''' </summary>
    Private Const NoResults As Integer = -9
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mblnSimpleColor = False
    End Sub
    <Category("USI"), Description("Determines if group separators are displayed."), DefaultValue(True)> Public Property FirstRowEmpty() As Boolean
        Get
            Return mblnFirstRowEmpty
        End Get
        Set(ByVal Value As Boolean)
            mblnFirstRowEmpty = Value
        End Set
    End Property
    ''' <summary>
    ''' When true, LoadColorCombo writes "Desc (Code)" into the display column, e.g. description
    ''' "Open" with code "OP" shows as "Open (OP)". When false, that column is not written and keeps
    ''' whatever the source table held.
    ''' </summary>
    <Category("USI"), Description("Specifies whether the Code value should be shown in parenthesis."), DefaultValue(True)> Public Property ShowCode() As Boolean
        Get
            Return mblnShowCode
        End Get
        Set(ByVal Value As Boolean)
            mblnShowCode = Value
        End Set
    End Property
    <Category("USI"), Description("Maps the Backcolor property to a column in the SQL Statement."), DefaultValue("EV130_STS_COLOR")> Public Property BackColorColumn() As String
        Get
            Return mstrBackColorColumn
        End Get
        Set(ByVal Value As String)
            mstrBackColorColumn = Value
        End Set
    End Property
    <Category("USI"), Description("Maps the Forecolor property to a column in the SQL Statement."), DefaultValue("EV130_TXT_COLOR")> Public Property ForeColorColumn() As String
        Get
            Return mstrForeColorColumn
        End Get
        Set(ByVal Value As String)
            mstrForeColorColumn = Value
        End Set
    End Property
    <Category("USI"), Description("Maps the Bold property to a column in the SQL Statment/Datatable.  Value is 1(True), 0 (False). "), DefaultValue("COMP_BOLD")> Public Property BoldColumn() As String
        Get
            Return mstrBoldColumn
        End Get
        Set(ByVal Value As String)
            mstrBoldColumn = Value
        End Set
    End Property
    <Category("USI"), Description("Specifies which column from the SQL Statement to use for the Description."), DefaultValue("EV130_STATUS_DESC")> Public Property DescriptionColumn() As String
        Get
            Return mstrDescriptionColumn
        End Get
        Set(ByVal Value As String)
            mstrDescriptionColumn = Value
        End Set
    End Property
    <Category("USI"), Description("Specifies which column from the SQL Statement to use for the Code.  The Code value uniquely identifies the values in the dropdown."), DefaultValue("EV130_STATUS_CODE")> Public Property CodeColumn() As String
        Get
            Return mstrCodeColumn
        End Get
        Set(ByVal Value As String)
            mstrCodeColumn = Value
        End Set
    End Property
    <Category("USI"), Description("Determines if the data displayed is user defined."), DefaultValue(True)> Public Property UserDefined() As Boolean
        Get
            Return mblnUserDefined
        End Get
        Set(ByVal Value As Boolean)
            mblnUserDefined = Value
            ' Refresh repaints the list so DrawItem applies the new highlighting rule at once.
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the designer. While true, DrawItem paints unfocused entries, and the blank first
    ''' entry, black on yellow.
    ''' </summary>
    <DefaultValue(False), Browsable(False)> Public Property Deleting() As Boolean
        Get
            Return mblnDeleting
        End Get
        Set(ByVal Value As Boolean)
            mblnDeleting = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Always takes the non-cache path, so the caller's table itself is keyed and altered.
    ''' </summary>
    Public Overloads Sub LoadColorCombo(ByVal atblColor As DataTable, Optional ByVal aobjCurrentValue As Object = Nothing)
        LoadColorCombo(atblColor, aobjCurrentValue, False)
    End Sub
    Public Overloads Sub LoadColorCombo(ByVal atblColor As DataTable, ByVal aobjCurrentValue As Object, ByVal ablnFromCache As Boolean)
        ' Detaches any previously bound table before the new one is altered and bound again below.
        Me.DataSource = Nothing
        Dim ldtColor As DataTable
        Dim drColor As DataRow
        Dim drDefault As DataRow
        Dim lstrEmptyRowFilter As String
        ' The empty row's code: empty text, or 0 in an integer code column (as in USIColorComboBox).
        Dim lobjEmptyCode As Object = If(atblColor.Columns(Me.CodeColumn).DataType Is GetType(String), CObj(String.Empty), 0)
        If ablnFromCache Then
            ' Don't add rows/values to the cache tables
            ' Copy the DataTable
            ldtColor = atblColor.Copy
            ' Only the copy's rows and schema are used from here on, so the caller's view filter
            ' and sort are set again on it. The NoResults filter is later added to them with AND.
            ldtColor.DefaultView.RowFilter = atblColor.DefaultView.RowFilter
            ldtColor.DefaultView.Sort = atblColor.DefaultView.Sort
            ' Make sure all columns can accept all values
            For Each ldcCol As DataColumn In ldtColor.Columns
                ' The colour fixes, added columns and inserted rows below write into every column,
                ' which a read-only column would reject.
                ldcCol.ReadOnly = False
            Next
        Else
            ' Set the PK
            ldtColor = atblColor
            ' Outside the cache path the caller's table is changed in place: key, added columns,
            ' colour fixes, inserted rows and row filter all stay on it. With this key set, a loaded
            ' row whose code is the empty row's or equals NoResults makes the later InsertAt throw.
            ldtColor.PrimaryKey = New DataColumn() {ldtColor.Columns(Me.CodeColumn)}
        End If
        With ldtColor
            If Not .Columns.Contains("Description") Then .Columns.Add(New DataColumn("Description", GetType(System.String)))
            ' Added as text; DrawItem treats any value that reads as a nonzero integer as bold.
            If Not .Columns.Contains(Me.BoldColumn) Then .Columns.Add(New DataColumn(Me.BoldColumn, GetType(System.String)))
            For Each drColor In .Rows
                ' A missing or 0 text colour becomes RGB(1,1,1), OLE value 65793, so a stored 0
                ' never reaches the drawing code.
                If IsDBNull(drColor.Item(Me.ForeColorColumn)) OrElse CInt(drColor.Item(Me.ForeColorColumn)) = 0 Then drColor.Item(Me.ForeColorColumn) = RGB(1, 1, 1)
                ' A missing background becomes white (16777215), and 0 becomes RGB(1,1,1) like the
                ' text colour. These fixes run before the blank row is inserted, so its -1 colours
                ' below are kept.
                If IsDBNull(drColor.Item(Me.BackColorColumn)) Then
                    drColor.Item(Me.BackColorColumn) = RGB(255, 255, 255)
                ElseIf CInt(drColor.Item(Me.BackColorColumn)) = 0 Then
                    drColor.Item(Me.BackColorColumn) = RGB(1, 1, 1)
                End If
                drColor.Item(Me.CodeColumn) = StdFuncs.DenullString(drColor.Item(Me.CodeColumn))
                drColor.Item(Me.DescriptionColumn) = StdFuncs.DenullString(drColor.Item(Me.DescriptionColumn))

                If Me.ShowCode Then
                    drColor.Item("Description") = CStr(drColor.Item(Me.DescriptionColumn)) & " (" & CStr(drColor.Item(Me.CodeColumn)) & ")"
                End If
            Next
            ' On the cache path the blank row is always inserted, without looking for an existing
            ' one. Otherwise it is inserted only if no row already carries the empty code; if one
            ' does, only that row's display text is blanked.
            If FirstRowEmpty AndAlso (ablnFromCache OrElse .Rows.Find(lobjEmptyCode) Is Nothing) Then
                drDefault = .NewRow()
                If ablnFromCache Then
                    If .DefaultView.Count > 0 Then
                        'If the Layout cache had the column in a different order then assigning a complete collection of values to the .ItemArray 
                        '	was giving us incorrect column assignments
                        drDefault.ItemArray = .DefaultView.Item(0).Row.ItemArray
                    Else
                        ' Fill in any values that must be in the table to save this screen
                        ' (i.e. not null columns).
                        For Each ldcCol As DataColumn In .Columns
                            ' With no visible row to copy from, only non-null string and Int32
                            ' columns get defaults ("" and 0); other non-null types are left
                            ' unset.
                            If Not ldcCol.AllowDBNull Then
                                If ldcCol.DataType Is GetType(System.String) Then
                                    drDefault.Item(ldcCol) = String.Empty
                                ElseIf ldcCol.DataType Is GetType(System.Int32) Then
                                    drDefault.Item(ldcCol) = 0
                                End If
                            End If
                        Next
                    End If
                End If
                ' Code, colours and both description columns are overwritten after the copy, so
                ' only the remaining columns keep the first visible row's values.
                drDefault.Item(Me.CodeColumn) = lobjEmptyCode
                drDefault.Item(Me.BackColorColumn) = -1
                drDefault.Item(Me.ForeColorColumn) = -1
                drDefault.Item(Me.DescriptionColumn) = String.Empty
                drDefault.Item("Description") = String.Empty
                .Rows.InsertAt(drDefault, 0)
            ElseIf FirstRowEmpty Then
                .Rows.Find(lobjEmptyCode).Item("Description") = String.Empty
            End If
            ' Marks the colour fixes and the blank row as unchanged. The NoResults row added on
            ' the next line comes after this, so it stays in the Added state.
            .AcceptChanges()
        End With
        ' Outside the cache path this Find relies on the primary key set earlier; a table that
        ' already holds the sentinel code gets no second one.
        If ablnFromCache OrElse ldtColor.Rows.Find(NoResults) Is Nothing Then AddRow(ldtColor, ablnFromCache, NoResults, CStr(NoResults))
        ' With the default code column this gives EV130_STATUS_CODE <> '-9'.
        lstrEmptyRowFilter = CodeColumn & " <> '" & NoResults & "'"
        ' If AddRow found the view empty, it has already set the filter to equal the sentinel
        ' code. ANDing this exclusion onto that filter then matches no row, so the list stays
        ' empty.
        If ldtColor.DefaultView.RowFilter = String.Empty Then
            ldtColor.DefaultView.RowFilter = lstrEmptyRowFilter
        Else
            ldtColor.DefaultView.RowFilter &= " AND " & lstrEmptyRowFilter
        End If
        ' The members are set before DataSource so the binding picks up the code and display
        ' columns when the table is attached.
        Me.ValueMember = CodeColumn
        Me.DisplayMember = "Description"
        Me.DataSource = ldtColor
        If aobjCurrentValue Is Nothing Then
            If FirstRowEmpty Then
                ' This matches only a code that reads as empty text. With an integer code column
                ' the blank row's code is 0, which reads as "0", so no item matches and the
                ' binding's default selection and colours stay.
                Call SetSelectedValue(String.Empty)
            Else
                ' Re-selects whatever the binding chose, usually the first item, so that entry's
                ' colours are applied to the control.
                Call SetSelectedValue(Convert.ToString(Me.SelectedValue))
            End If
        Else
            Call SetSelectedValue(aobjCurrentValue.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Compares each item's code as text and selects the first match, then applies its colours. If
    ''' nothing matches, the selection and colours are left as they were. Every item must be a
    ''' DataRowView, so this is only valid after a DataTable has been bound.
    ''' </summary>
    Public Sub SetSelectedValue(ByVal aobjCurrentValue As String)
        Dim lintIndex As Integer
        ' Make sure value chosen exists
        For Each ldrSelect As DataRowView In Me.Items
            If ldrSelect(Me.CodeColumn).ToString = aobjCurrentValue.ToString Then
                Me.SelectedIndex = lintIndex
                Call SetSelectedItemColor()
                Exit For
            End If
            lintIndex += 1
        Next

    End Sub
    ''' <summary>
    ''' Inserts at index 0 a row whose code is aintValue, or astrValue when the code column is text.
    ''' Its other columns are copied from the first visible row, or filled with defaults when the
    ''' view is empty.
    ''' </summary>
    Private Sub AddRow(ByVal atblTable As DataTable, ByVal ablnFromCache As Boolean, ByVal aintValue As Integer, ByVal astrValue As String)
        Dim ldrDefault As DataRow
        Dim lblnStringCodeColumn As Boolean

        lblnStringCodeColumn = (atblTable.Columns.Item(Me.CodeColumn).DataType Is GetType(String))

        ' Add values onto the dt
        ldrDefault = atblTable.NewRow()

        ' Initialize Column values
        If ablnFromCache Then
            ' Make sure all columns can accept all values
            For Each ldcCol As DataColumn In atblTable.Columns
                ldcCol.ReadOnly = False
            Next
        End If
        ' DefaultView reflects the caller's filter, so the copied values come from the first row
        ' the caller can see.
        If atblTable.DefaultView.Count > 0 Then
            'If the Layout cache had the column in a different order then assigning a complete collection of values to the .ItemArray 
            '	was giving us incorrect column assignments
            ldrDefault.ItemArray = atblTable.DefaultView.Item(0).Row.ItemArray
        Else
            ' Fill in any values that must be in the table to save this screen
            ' (i.e. not null columns).
            For Each ldcCol As DataColumn In atblTable.Columns
                If Not ldcCol.AllowDBNull Then
                    If ldcCol.DataType Is GetType(String) Then
                        ' Non-null text columns get "^" unless astrValue is empty. LoadColorCombo
                        ' passes "-9", so it gets "^".
                        ldrDefault.Item(ldcCol) = CStr(IIf(astrValue = String.Empty, String.Empty, "^"))
                    ElseIf ldcCol.DataType Is GetType(Int32) Then
                        ldrDefault.Item(ldcCol) = 0
                    ElseIf ldcCol.DataType Is GetType(Decimal) Then
                        ldrDefault.Item(ldcCol) = 0D
                    End If
                End If
            Next
            If lblnStringCodeColumn Then
                ' This replaces any filter already on the view with equality on the new row's
                ' code. It happens only when the view had no visible rows.
                atblTable.DefaultView.RowFilter = CodeColumn & " = '" & astrValue & "'"
            Else
                atblTable.DefaultView.RowFilter = CodeColumn & " = " & aintValue
            End If
        End If
        If lblnStringCodeColumn Then
            ldrDefault.Item(CodeColumn) = astrValue
        Else
            ldrDefault.Item(CodeColumn) = aintValue
        End If
        ldrDefault.Item("Description") = String.Empty
        atblTable.Rows.InsertAt(ldrDefault, 0)
    End Sub
    ''' <summary>
    ''' Applies the selected row's OLE colour values to the control itself.
    ''' </summary>
    Private Sub SetSelectedItemColor()
        Try
            If SelectedIndex = -1 Then Exit Sub
            Dim ldrSelect As DataRow = CType(Me.Items(Me.SelectedIndex), DataRowView).Row
            Me.ForeColor = ColorTranslator.FromOle(CInt(ldrSelect.Item(Me.ForeColorColumn)))
            Me.BackColor = ColorTranslator.FromOle(CInt(ldrSelect.Item(Me.BackColorColumn)))
        Catch ex As System.ArgumentOutOfRangeException
            Me.ForeColor = System.Drawing.SystemColors.WindowText
            Me.BackColor = System.Drawing.SystemColors.Window
            If FirstRowEmpty Then
                Me.SelectedValue = String.Empty
            Else
                SelectedIndex = -1
                Text = String.Empty
            End If
        Catch ex As Exception
            Me.ForeColor = System.Drawing.SystemColors.WindowText
            Me.BackColor = System.Drawing.SystemColors.Window
        End Try
    End Sub
    ''' <summary>
    ''' Draws one list entry. The rules are checked in this order: disabled entries are greyed;
    ''' Deleting highlights come next; then the focused blank first row under UserDefined or
    ''' Required; then the Required check; otherwise the row's own colours.
    ''' </summary>
    Private Sub ColorComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MyBase.DrawItem
        Dim lfontTemp As Font
        Dim lpenBorder As Pen
        Dim lbrushFore, lbrushBack As SolidBrush
        Dim lcolor As Color
        Dim ldrSelect As DataRow
        Dim lstrCode As String
        Try
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
                If TypeOf (Me.Items(e.Index)) Is DataRowView Then
                    ldrSelect = CType(Me.Items(e.Index), DataRowView).Row
                    lstrCode = CStr(ldrSelect.Item(CodeColumn))
                    If Me.Enabled Then
                        If mblnDeleting Then
                            If Not Focused OrElse (e.Index = 0 AndAlso lstrCode = String.Empty) Then
                                lbrushFore = New SolidBrush(System.Drawing.Color.Black)
                                lbrushBack = New SolidBrush(System.Drawing.Color.Yellow)
                                lpenBorder = New Pen(System.Drawing.Color.Yellow)
                                GoTo GO_NEXT
                            End If
                        End If
                        If Me.UserDefined OrElse Required Then
                            If Focused AndAlso e.Index = 0 AndAlso lstrCode = String.Empty Then
                                ' Text and background share one colour here, so the blank entry
                                ' draws as a solid block.
                                lcolor = CType(IIf(Required, EBMSGlobalVariables.RequiredFieldColor, System.Drawing.Color.Aqua), Drawing.Color)
                                lbrushFore = New SolidBrush(lcolor)
                                lbrushBack = New SolidBrush(lcolor)
                                lpenBorder = New Pen(lcolor)
                                GoTo GO_NEXT
                            End If
                        End If
                        If Required AndAlso Me.SelectedValue Is String.Empty AndAlso Me.DroppedDown = False Then
                            lcolor = EBMSGlobalVariables.RequiredFieldColor
                            lbrushBack = New SolidBrush(lcolor)
                            lbrushFore = New SolidBrush(lcolor)
                            lpenBorder = New Pen(lcolor)
                        Else
                            lcolor = ColorTranslator.FromOle(StdFuncs.DenullInteger(ldrSelect.Item(Me.ForeColorColumn)))
                            lbrushFore = New SolidBrush(lcolor)
                            lcolor = ColorTranslator.FromOle(StdFuncs.DenullInteger(ldrSelect.Item(Me.BackColorColumn)))
                            lbrushBack = New SolidBrush(lcolor)
                            lpenBorder = New Pen(lcolor)
                        End If
                    Else
                        lbrushFore = New SolidBrush(System.Drawing.SystemColors.GrayText)
                        lbrushBack = New SolidBrush(System.Drawing.SystemColors.Control)
                        lpenBorder = New Pen(System.Drawing.SystemColors.Control)
                    End If
GO_NEXT:
                    ' A bold font is created per entry only when the bold value is nonzero.
                    ' Finally disposes it unless it is the control's own font.
                    lfontTemp = If(StdFuncs.DenullInteger(ldrSelect.Item(BoldColumn)) = 0, Me.Font, New Font(Me.Font, FontStyle.Bold))

                    ' Selected entries ignore the row colours and bold, and draw in the system
                    ' highlight colours with the regular font.
                    If (e.State And System.Windows.Forms.DrawItemState.Selected) = System.Windows.Forms.DrawItemState.Selected Then
                        e.Graphics.DrawString(StdFuncs.DenullString(ldrSelect.Item("Description")), Me.Font, SystemBrushes.HighlightText, e.Bounds.X, e.Bounds.Y)
                        e.Graphics.DrawRectangle(SystemPens.Highlight, e.Bounds)
                        e.DrawFocusRectangle()
                    Else
                        e.Graphics.FillRectangle(lbrushBack, e.Bounds)
                        e.Graphics.DrawString(StdFuncs.DenullString(ldrSelect.Item("Description")), lfontTemp, lbrushFore, e.Bounds.X, e.Bounds.Y)
                        e.Graphics.DrawRectangle(lpenBorder, e.Bounds)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Every drawing failure shows a message box, and the Finally block still disposes the
            ' brushes, pen and font.
            MsgBox(ex.ToString)
        Finally
            If lbrushFore IsNot Nothing Then lbrushFore.Dispose()
            If lbrushBack IsNot Nothing Then lbrushBack.Dispose()
            If lpenBorder IsNot Nothing Then lpenBorder.Dispose()
            If lfontTemp IsNot Nothing AndAlso lfontTemp IsNot Me.Font Then lfontTemp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by focus loss and SetItemColor, so either one recolours the control from the current
    ''' selection.
    ''' </summary>
    Private Sub ColorComboBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus, MyBase.SetItemColor
        Call SetSelectedItemColor()
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)

    End Sub
End Class
