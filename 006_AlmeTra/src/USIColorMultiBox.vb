' Combines a single-select color combo (cboSingle) with a button for choosing several rows, and
' switches between two modes tracked by mblnSingleUsed. In single mode the combo is visible, and
' the three parallel collections of row indices, row views and values are rebuilt from the combo's
' selection each time they are read. In multi mode the combo is hidden, the collections hold the
' chosen rows, and OnPaint draws their joined display text in its place. Selections arrive through
' ItemsSelected or through the AddSelectedValue and SetSelectedValues methods, which look rows up
' in the DataView stored by BindControl, so BindControl has to run before them. Callers read the
' results as collections, an ArrayList or comma-separated code strings.
Imports System.Text

Public Class USIColorMultiBox

#Region " Member variables "
    Private mblnUSIAqua As Boolean
    ''' <summary>
    ''' View kept by BindControl; AddSelectedValue, ItemsSelected and ReOrderCollections treat
    ''' positions in it as the indices kept in mobjIndices.
    ''' </summary>
    Private mdvDataSource As DataView
    ''' <summary>
    ''' Time of the last ItemsSelected call, which btnMulti_Click uses to ignore a click that
    ''' arrives too soon afterwards.
    ''' </summary>
    Private mdatStart As Date
    ''' <summary>
    ''' Index, row-view and value collections run in parallel, so entry n of each describes the same
    ''' row; every method that fills one of them clears or rebuilds all three together.
    ''' </summary>
    Private mobjIndices As MultiBoxCollection
    Private mobjItems As MultiBoxCollection
    Private mobjValues As MultiBoxCollection
    ''' <summary>
    ''' Display texts of the selected rows joined with "; "; OnPaint draws it only in multi mode.
    ''' </summary>
    Private mstrMultiText As String
    Private mobjItemsSelected As USIEventHandler
    ''' <summary>
    ''' True while the combo is shown and holds the single selection, False while several rows are
    ''' selected and the combo is hidden.
    ''' </summary>
    Private mblnSingleUsed As Boolean
    Private mintMaximumSelectedItems As Integer
#End Region

    Public Sub New()
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjIndices = New MultiBoxCollection
        mobjItems = New MultiBoxCollection
        mobjValues = New MultiBoxCollection
        ' mblnUSIAqua is still at its default of False here, so the combo starts out with the flag
        ' off until the property is set.
        cboSingle.USIAqua = mblnUSIAqua
        ' The control starts in single mode.
        mblnSingleUsed = True
        'Add any initialization after the InitializeComponent() call

    End Sub


    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedItem() As Object
        Get
            ' In multi mode there is no single item, so Nothing is returned rather than the hidden
            ' combo's stale selection.
            If mblnSingleUsed = True Then
                Return cboSingle.SelectedItem
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Object)
            ' The combo is updated first, so that the ResetCollections call below rebuilds the
            ' collections from the new selection when the control leaves multi mode.
            cboSingle.SelectedItem = Value
            If mblnSingleUsed = False Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedItems() As MultiBoxCollection
        Get
            ' In single mode the collection is rebuilt from the combo before it is returned, so it
            ' holds at most one entry; the internal collection itself is returned, not a copy.
            If mblnSingleUsed = True Then
                ResetCollections()
            End If
            Return mobjItems
        End Get
    End Property


    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedIndex() As Integer
        Get
            If mblnSingleUsed = True Then
                Return cboSingle.SelectedIndex
            Else
                ' -1 signals that several rows are selected and no single index applies.
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            cboSingle.SelectedIndex = Value
            If mblnSingleUsed = False Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedIndices() As MultiBoxCollection
        Get
            If mblnSingleUsed = True Then
                ResetCollections()
            End If
            Return mobjIndices
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedValue() As Object
        Get
            If mblnSingleUsed = True Then
                Return cboSingle.SelectedValue
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Object)
            ' The value is passed through DenullString before it reaches the combo's
            ' SetSelectedValue.
            cboSingle.SetSelectedValue(StdFuncs.DenullString(Value))
            If mblnSingleUsed = False Then
                ResetCollections()
                cboSingle.Visible = True
                mblnSingleUsed = True
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedValues() As MultiBoxCollection
        Get
            If mblnSingleUsed = True Then
                ResetCollections()
            End If
            Return mobjValues
        End Get
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Toggles USI Defined/User Defined data display")> _
    Public Property USIAqua() As Boolean
        Get
            Return mblnUSIAqua
        End Get
        Set(ByVal Value As Boolean)
            mblnUSIAqua = Value
            cboSingle.USIAqua = mblnUSIAqua
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("USI")> _
    <System.ComponentModel.Description("Toggles how many items can be selected in listbox")> _
    Public Property MaximumSelectedItems() As Integer
        Get
            Return mintMaximumSelectedItems
        End Get
        Set(ByVal Value As Integer)
            mintMaximumSelectedItems = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property Delete() As Boolean
        Get
            Return cboSingle.Deleting
        End Get
        Set(ByVal Value As Boolean)
            cboSingle.Deleting = Value
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
    <System.ComponentModel.Category("Appearance")> _
    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            Return btnMulti.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            btnMulti.BackColor = Value
        End Set
    End Property

    Public Event SelectionChanged As EventHandler


    Public Function GetSelectedValues(Optional ByVal ablnIncludeZero As Boolean = False) As ArrayList
        Dim lobjList As New ArrayList
        Dim lobjItem As Object
        ' SelectedValue is Nothing in multi mode, and in single mode when the combo has no value;
        ' in both cases the stored value collection is returned instead.
        Dim lobjObject As Object = SelectedValue
        If lobjObject Is Nothing Then
            For Each lobjItem In mobjValues
                lobjList.Add(lobjItem.ToString)
            Next
        Else
            ' A single value of blank or "-1" yields an empty list, and "0" is left out unless
            ' ablnIncludeZero is True; for example, a combo value of "0" with the default argument
            ' returns no entries.
            If lobjObject.ToString.Trim <> String.Empty AndAlso lobjObject.Tostring.Trim <> "-1" Then
                If lobjObject.ToString.Trim <> "0" OrElse ablnIncludeZero = True Then
                    lobjList.Add(lobjObject.ToString)
                End If
            End If
        End If
        Return lobjList

    End Function

    Public Sub AddSelectedValue(ByVal astrValue As String)
        ' A single public add reorders the collections straight away; the bulk overloads below
        ' defer the reorder until the end.
        AddSelectedValue(astrValue, True)
    End Sub

    Public Sub AddSelectedValues(ByVal aobjList As ArrayList)
        ' Values are added to the current selection without clearing it, then sorted and repainted
        ' once after the loop rather than once per value.
        If Not aobjList Is Nothing AndAlso aobjList.Count > 0 Then
            Dim lstrItem As String
            For Each lstrItem In aobjList
                AddSelectedValue(lstrItem, False)
            Next
            ReOrderCollections()
            Me.Refresh()
        End If
    End Sub

    Public Sub AddSelectedValues(ByVal astrValues() As String)
        If Not astrValues Is Nothing AndAlso astrValues.Length > 0 Then
            Dim lstrItem As String
            For Each lstrItem In astrValues
                AddSelectedValue(lstrItem, False)
            Next
            ReOrderCollections()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole selection: the collections are emptied first, then two or more values go
    ''' through AddSelectedValue, while exactly one value puts the control in single mode. A null or
    ''' empty array leaves the collections empty and does not change the mode or the combo.
    ''' </summary>
    Public Sub SetSelectedValues(ByVal astrValues() As String)
        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()
        ' Values that all match the same row leave only one index, in which case AddSelectedValue
        ' itself switches back to single mode.
        If Not astrValues Is Nothing AndAlso astrValues.Length > 1 Then
            Dim lstrItem As String
            For Each lstrItem In astrValues
                AddSelectedValue(lstrItem, False)
            Next
            ReOrderCollections()
            Me.Refresh()
        ElseIf Not astrValues Is Nothing AndAlso astrValues.Length = 1 Then
            cboSingle.Visible = True
            mblnSingleUsed = True
            cboSingle.SetSelectedValue(astrValues(0))
            ResetCollections()
            Me.Refresh()
        End If
    End Sub

    Public Sub BindControl(ByVal advView As DataView, ByVal astrDisplayMember As String, _
         ByVal astrValueMember As String, _
         ByVal astrBackColorMember As String, ByVal astrForeColorMember As String, _
         Optional ByVal astrBoldColumnMember As String = Nothing, _
         Optional ByVal ablnAddBlankRow As Boolean = False, _
         Optional ByVal ablnCodeInParen As Boolean = False)

        ' Delegates to the full overload with ablnFromCache set to False.
        BindControl(advView, astrDisplayMember, astrValueMember, astrBackColorMember, astrForeColorMember, _
            astrBoldColumnMember, ablnAddBlankRow, ablnCodeInParen, False)
    End Sub

    Public Sub BindControl(ByVal advView As DataView, ByVal astrDisplayMember As String, _
         ByVal astrValueMember As String, _
         ByVal astrBackColorMember As String, ByVal astrForeColorMember As String, _
         ByVal astrBoldColumnMember As String, _
         ByVal ablnAddBlankRow As Boolean, _
         ByVal ablnCodeInParen As Boolean, ByVal ablnFromCache As Boolean)

        With cboSingle
            .DescriptionColumn = astrDisplayMember
            .CodeColumn = astrValueMember
            .BackColorColumn = astrBackColorMember
            .ForeColorColumn = astrForeColorMember
            ' A blank or missing bold column leaves the combo's existing BoldColumn setting as it
            ' was.
            If Not astrBoldColumnMember Is Nothing AndAlso _
                    astrBoldColumnMember.Trim <> String.Empty Then
                .BoldColumn = astrBoldColumnMember
            End If
            .FirstRowEmpty = ablnAddBlankRow
            .ShowCode = ablnCodeInParen
            mdvDataSource = advView
            ' The combo is loaded from the view's underlying table, while the multi-selection
            ' lookups index into the view stored in mdvDataSource.
            .LoadColorCombo(advView.Table, Nothing, ablnFromCache)
        End With
    End Sub

    ''' <summary>
    ''' Appends the selected rows' codes and display texts to the caller's builders as ",
    ''' "-separated lists, adding a separator first when a builder already holds text. For example,
    ''' rows with codes A and B and ablnIncludeQuotes True append "'A', 'B'". Rows with an empty
    ''' code are skipped unless ablnIncludeEmpty is True, and entries that are not DataRowView
    ''' objects are ignored.
    ''' </summary>
    Public Sub FillInlists(ByVal aobjCodes As StringBuilder, ByVal aobjDisplay As StringBuilder, ByVal ablnIncludeQuotes As Boolean, _
            Optional ByVal ablnIncludeEmpty As Boolean = False)
        Dim lobjItem As Object
        Dim lobjData As DataRowView
        Dim lstrID As String

        ' In single mode the collections are rebuilt from the combo first, so the lists reflect
        ' its current selection.
        If mblnSingleUsed Then ResetCollections()

        For Each lobjItem In mobjItems
            If (TypeOf lobjItem Is DataRowView) Then
                lobjData = lobjItem
                lstrID = StdFuncs.DeNullString(lobjData.Item(cboSingle.ValueMember))
                If lstrID <> String.Empty OrElse ablnIncludeEmpty Then
                    If aobjDisplay.Length > 0 Then
                        aobjDisplay.Append(", ")
                    End If
                    If aobjCodes.Length > 0 Then
                        aobjCodes.Append(", ")
                    End If
                    If ablnIncludeQuotes Then
                        aobjCodes.Append("'")
                    End If
                    aobjCodes.Append(lstrID)
                    aobjDisplay.Append(CStr(lobjData.Item(cboSingle.DisplayMember)).Trim)
                    If ablnIncludeQuotes Then
                        aobjCodes.Append("'")
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the control to single mode and selects the first row when the data source has any
    ''' rows. The collections are not rebuilt after that change, but the collection getters rebuild
    ''' them from the combo on every read in single mode.
    ''' </summary>
    Public Sub Clear()
        cboSingle.Visible = True
        mblnSingleUsed = True
        ResetCollections()
        If Not cboSingle.DataSource Is Nothing AndAlso _
                DirectCast(cboSingle.DataSource, DataView).Count > 0 Then
            SelectedIndex = 0
        End If
    End Sub

    Public Sub ClearControl()
        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()
        cboSingle.Visible = True
        mblnSingleUsed = True
        ' Requires the combo's DataSource to be a DataView with at least one row; row 0's value
        ' becomes the selection and the collections are rebuilt from it.
        Dim lobjRow As DataRowView = CType(cboSingle.DataSource, DataView).Item(0)
        cboSingle.SetSelectedValue(StdFuncs.DeNullString(lobjRow.Item(cboSingle.ValueMember)))
        ResetCollections()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Works like FillInlists, but returns the codes as a new string and appends display texts only
    ''' when a builder is supplied. For example, codes X and Y with quotes off return "X, Y".
    ''' </summary>
    Public Function GetSelectedValues(ByVal ablnIncludeQuotes As Boolean, _
            ByVal ablnIncludeEmpty As Boolean, Optional ByVal aobjDisplay As StringBuilder = Nothing) As String

        Dim lobjResult As New StringBuilder
        Dim lobjItem As Object
        Dim lobjData As DataRowView
        Dim lstrID As String

        If mblnSingleUsed Then ResetCollections()

        For Each lobjItem In mobjItems
            If (TypeOf lobjItem Is DataRowView) Then
                lobjData = lobjItem
                lstrID = StdFuncs.DeNullString(lobjData.Item(cboSingle.ValueMember))
                If lstrID <> String.Empty OrElse ablnIncludeEmpty Then
                    If lobjResult.Length > 0 Then
                        lobjResult.Append(", ")
                    End If
                    If ablnIncludeQuotes Then
                        lobjResult.Append("'")
                    End If
                    lobjResult.Append(lstrID)
                    If ablnIncludeQuotes Then
                        lobjResult.Append("'")
                    End If

                    If aobjDisplay IsNot Nothing Then
                        If aobjDisplay.Length > 0 Then
                            aobjDisplay.Append(", ")
                        End If
                        aobjDisplay.Append(CStr(lobjData.Item(cboSingle.DisplayMember)).Trim)
                    End If

                End If
            End If
        Next

        Return lobjResult.ToString()

    End Function

    Public Sub SetPanelQuickSearchBackColors()
        ' Sets a fixed RGB back color for the control and the system Control color for the button.
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        btnMulti.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lobjRect As RectangleF
        Dim lobjFormat As StringFormat

        ' Nothing extra is drawn in single mode, because the visible combo shows the selection
        ' there.
        If mblnSingleUsed = False Then
            lobjFormat = New StringFormat
            lobjFormat.Trimming = StringTrimming.EllipsisCharacter
            lobjFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.FitBlackBox
            lobjFormat.LineAlignment = StringAlignment.Center
            ' Text is drawn on one line, vertically centered, in the area left of the button, and
            ' is cut off with an ellipsis when it is too long; it is black when the control is
            ' enabled and InactiveCaption when it is not.
            lobjRect = New RectangleF(0, 0, Me.Width - btnMulti.Width, Me.Height)
            Using lobjBrush As New System.Drawing.SolidBrush(CType(IIf(MyBase.Enabled, _
               Color.Black, SystemColors.InactiveCaption), System.Drawing.Color))
                e.Graphics.DrawString(mstrMultiText, MyBase.Font, lobjBrush, _
                   lobjRect, lobjFormat)
            End Using
            lobjFormat.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Finds the first row in mdvDataSource whose value equals astrValue, comparing both sides
    ''' through DeNullString. The row is added to all three collections unless its index is already
    ''' there, and a value with no matching row changes nothing. The mode then follows from the
    ''' count: with one index the control goes to single mode; with more it hides the combo and
    ''' reorders if asked.
    ''' </summary>
    Private Sub AddSelectedValue(ByVal astrValue As String, ByVal ablnReorder As Boolean)
        Dim lintIndex As Integer
        Dim lobjRowView As DataRowView
        Dim lblnMatched As Boolean
        For lintIndex = 0 To mdvDataSource.Count - 1
            lobjRowView = mdvDataSource.Item(lintIndex)
            If StdFuncs.DeNullString(lobjRowView.Item(cboSingle.ValueMember)) = StdFuncs.DeNullString(astrValue) Then
                If Not mobjIndices.Contains(lintIndex) Then
                    mobjIndices.Add(lintIndex)
                    mobjItems.Add(mdvDataSource.Item(lintIndex))
                    mobjValues.Add(lobjRowView.Item(cboSingle.ValueMember))
                End If
                lblnMatched = True
                Exit For
            End If
        Next lintIndex
        If lblnMatched Then
            ' For example, adding "A" to an empty selection gives a count of 1 and selects it in
            ' the combo; adding "B" after that gives a count of 2 and switches to multi mode.
            Select Case mobjIndices.Count
                Case 1
                    cboSingle.Visible = True
                    mblnSingleUsed = True
                    mstrMultiText = String.Empty
                    cboSingle.SetSelectedValue(CStr(mobjValues.Item(0)))
                    ' Rebuilds the collections from the combo, so that single mode holds exactly
                    ' what the combo shows.
                    ResetCollections()
                Case Else
                    cboSingle.Visible = False
                    mblnSingleUsed = False
                    If ablnReorder Then ReOrderCollections()
                    Me.Refresh()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Receives a ListBox.SelectedIndexCollection in e.mobjData and uses each list index directly
    ''' as a row position in mdvDataSource. Two or more indices switch to multi mode and rebuild the
    ''' collections and the "; "-joined text. One index selects that row's value in the combo. None
    ''' leaves the collections empty, in single mode, with the combo unchanged. SelectionChanged is
    ''' raised in every case.
    ''' </summary>
    Private Sub ItemsSelected(ByVal sender As Object, _
            ByVal e As AlmeTra.USIEventArgs)
        Dim lintIndex As Integer
        Dim lintCount As Integer
        Dim lintRow As Integer
        Dim lobjSelectedIndexes As ListBox.SelectedIndexCollection
        Dim lobjRowView As DataRowView
        Dim lsbText As Text.StringBuilder

        ToolTip1.RemoveAll()
        mobjIndices.Clear()
        mobjValues.Clear()
        mobjItems.Clear()
        lobjSelectedIndexes = CType(e.mobjData, ListBox.SelectedIndexCollection)
        If lobjSelectedIndexes.Count > 1 Then
            cboSingle.Visible = False
            mblnSingleUsed = False
            lsbText = New Text.StringBuilder
            For lintCount = 0 To lobjSelectedIndexes.Count - 1
                lintIndex = lobjSelectedIndexes.Item(lintCount)
                mobjIndices.Add(lintIndex)
                lobjRowView = mdvDataSource.Item(lintIndex)
                mobjItems.Add(lobjRowView)
                mobjValues.Add(lobjRowView.Item(cboSingle.ValueMember))
                If lsbText.Length > 0 Then lsbText.Append("; ")
                lsbText.Append(CStr(lobjRowView.Item(cboSingle.DisplayMember)).Trim)
            Next lintCount
            mstrMultiText = lsbText.ToString
            Me.Refresh()
        Else
            cboSingle.Visible = True
            mblnSingleUsed = True
            If lobjSelectedIndexes.Count = 1 Then
                lintRow = lobjSelectedIndexes.Item(0)
                lobjRowView = mdvDataSource.Item(lintRow)
                cboSingle.SetSelectedValue(StdFuncs.DeNullString(lobjRowView.Item(cboSingle.ValueMember)))
                ResetCollections()
            End If
        End If
        RaiseEvent SelectionChanged(Me, New System.EventArgs)
        'had to do this to workaround the double click issue
        'that would open up the screen twice
        mdatStart = DateTime.Now
    End Sub

    ''' <summary>
    ''' Sorts the indices into view order and rebuilds items, values and the display text from them.
    ''' For example, indices {5, 2} become {2, 5}, and the text reads row 2's text, then "; ", then
    ''' row 5's. Negative indices are skipped, and values are stored as strings here.
    ''' </summary>
    Private Sub ReOrderCollections()
        Dim lintRow As Integer
        Dim lintIndex As Integer
        Dim lobjRowView As DataRowView
        Dim lsbText As Text.StringBuilder

        mobjIndices.Sort()
        mobjItems.Clear()
        mobjValues.Clear()
        lsbText = New Text.StringBuilder
        For lintRow = 0 To mobjIndices.Count - 1
            lintIndex = mobjIndices.Item(lintRow)
            If lintIndex >= 0 Then
                lobjRowView = mdvDataSource.Item(lintIndex)
                mobjItems.Add(lobjRowView)
                mobjValues.Add(CStr(lobjRowView.Item(cboSingle.ValueMember)))
                If lsbText.Length > 0 Then lsbText.Append("; ")
                lsbText.Append(CStr(lobjRowView.Item(cboSingle.DisplayMember)).Trim)
            End If
        Next
        mstrMultiText = lsbText.ToString
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Rebuilds all three collections from the combo, so each holds one entry when the combo has a
    ''' selection and is empty when it has none; the multi text is cleared as well.
    ''' </summary>
    Private Sub ResetCollections()
        mstrMultiText = String.Empty
        mobjIndices.Clear()
        If cboSingle.SelectedIndex >= 0 Then mobjIndices.Add(cboSingle.SelectedIndex)
        mobjValues.Clear()
        If Not cboSingle.SelectedValue Is Nothing Then mobjValues.Add(cboSingle.SelectedValue)
        mobjItems.Clear()
        If Not cboSingle.SelectedItem Is Nothing Then mobjItems.Add(CType(cboSingle.SelectedItem, DataRowView))
    End Sub

    Private Sub btnMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMulti.Click
        Dim ldatEnd As Date = DateTime.Now
        ' Inside an MDI child, a click within 500 ms of the last ItemsSelected call is ignored.
        ' For example, a click 300 ms after a selection does not open the multi-select again.
        If Me.FindForm.MdiParent Is Nothing Then
            OpenMultiSelect()
        Else
            If (ldatEnd.Subtract(mdatStart).TotalMilliseconds > 500) Then
                OpenMultiSelect()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the control as tall as the combo, with the button 3 pixels shorter.
    ''' </summary>
    Private Sub cboSingle_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSingle.Resize
        Me.Height = cboSingle.Height
        btnMulti.Height = cboSingle.Height - 3
    End Sub

    Private Sub cboSingle_USISelectionChanged(ByVal sender As System.Object, ByVal e As USISelectionChangedEventArgs) Handles cboSingle.USISelectionChanged
        ' Forwards the combo's own selection change, passing its event args through unchanged.
        RaiseEvent SelectionChanged(Me, e)
    End Sub

    Private Sub USIColorMultiBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any resize of the control is undone in height, which stays equal to the combo's.
        Me.Height = cboSingle.Height
    End Sub
End Class
