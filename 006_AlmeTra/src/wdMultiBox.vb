''' <summary>
''' A pop-up form wrapping a multi-select list box bound to a DataView, where index 0 acts as an
''' "All" entry and, when ExtraAll is set, index 1 acts as a second catch-all entry. On load it
''' preselects the list indices held in the MultiBoxCollection. After each click or Space key,
''' AdjustSelection keeps the catch-all entries exclusive, and when a maximum is set the selection
''' is either recorded or trimmed back against the last recorded one. Tab, Enter or deactivation
''' raise ItemsSelected with the selected indices and close the form, while Escape closes it without
''' raising the event. SetupDisplay must run before the form loads, because Load reads the
''' collection it stores.
''' </summary>
Public Class wdMultiBox
    ''' <summary>
    ''' Set before ItemsSelected is raised, so a later Enter, Tab or Deactivate during closing does
    ''' not raise it a second time; Escape sets it so the closing Deactivate raises nothing.
    ''' </summary>
    Private mblnFired As Boolean
    Private mblnAllSelected As Boolean
    ''' <summary>
    ''' Lets ProcessDialogKey swallow the Tab that Load sends instead of treating it as a closing
    ''' key.
    ''' </summary>
    Private mblnSendingKey As Boolean
    Private mblnEnforceMaximum As Boolean
    Private mobjItems As MultiBoxCollection
    Private mintMaximumItems As Integer
    ''' <summary>
    ''' Values from the second column of each selected row at the last accepted selection;
    ''' CompareCollections checks new selections against it.
    ''' </summary>
    Private mobjSelectedItems As New ArrayList()
    Private mblnExtraAll As Boolean
    Private mblnExtraAllSelected As Boolean

    Public WriteOnly Property ExtraAll() As Boolean
        Set(ByVal Value As Boolean)
            mblnExtraAll = Value
        End Set
    End Property

    Public Event ItemsSelected As USIEventHandler

    Public Sub SetupDisplay(ByVal advView As DataView, ByVal astrDisplay As String, ByVal astrValue As String, ByVal aobjItems As MultiBoxCollection)

        Me.lbMulti.DisplayMember = astrDisplay
        Me.lbMulti.ValueMember = astrValue

        Me.lbMulti.DataSource = advView

        mobjItems = aobjItems

    End Sub
    Public Sub SetUSIDefined(ByVal ablnUSIAqua As Boolean)

        If ablnUSIAqua Then
            Me.lbMulti.BackColor = Color.Aqua
        Else
            Me.lbMulti.BackColor = SystemColors.Window
        End If

    End Sub
    Public Sub SetMaxSelectedItems(ByVal aintMaximumItems As Integer)
        ' Might at some point want to set this through a collection of items...
        If aintMaximumItems > 0 Then
            mintMaximumItems = aintMaximumItems
            mblnEnforceMaximum = True
        Else
            mblnEnforceMaximum = False
        End If
    End Sub
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Tab, Keys.Enter
                ' fired by AutoTab handler below ( selectitemclosing )
                If mblnSendingKey Then
                    mblnSendingKey = False
                Else
                    selectandclose()
                End If

                ' Returning True keeps Tab and Enter from reaching the default dialog handling.
                Return True

            Case Else
                Return MyBase.ProcessDialogKey(keyData)

        End Select

    End Function
    Private Sub selectandclose()
        If Not mblnFired Then
            mblnFired = True

            Dim objdata As New USIEventArgs
            objdata.mobjData = Me.lbMulti.SelectedIndices
            RaiseEvent ItemsSelected(Me, objdata)
            If Not Me.Owner Is Nothing Then Me.Owner.BringToFront()

            ' BeginInvoke queues Close, so the form closes after the current key or Deactivate
            ' handler returns.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))

            mblnFired = True
        End If

    End Sub
    Private Sub AdjustSelection()
        Dim sngSelectedItems As Integer = lbMulti.SelectedItems.Count

        ' When "All" was not already on and the first selected index is 0, "All" wins. For
        ' example, items 2 and 3 are on and the user clicks "All": indices 1 and up are cleared,
        ' and the count is treated as 1.
        If Not mblnAllSelected Then
            If lbMulti.SelectedIndex = 0 Then
                Dim intcount As Integer
                For intcount = 1 To lbMulti.Items.Count - 1
                    lbMulti.SetSelected(intcount, 0)
                Next
                mblnAllSelected = True
                mblnExtraAllSelected = False
                sngSelectedItems = 1
            End If
        End If

        Select Case sngSelectedItems

            ' An empty selection falls back to "All" whenever the list has any rows.
            Case 0
                ' theoretically an item will ALWAYS be selected...
                ' Some instances require that none of the boxes are selected. This sets the box to "All". 
                If lbMulti.Items.Count > 0 Then lbMulti.SetSelected(0, True)
                mblnAllSelected = True
                mblnExtraAllSelected = False

            ' With "All" already on, picking another item drops "All". For example, "All" is on
            ' and the user clicks item 3: the count is 2, index 0 is cleared, and item 3 stays.
            Case Is > 1
                If lbMulti.GetSelected(0) = True Then
                    ' If 'All' has been clicked then clear the rest of the selections 
                    lbMulti.SetSelected(0, False)
                    mblnAllSelected = False

                End If

                ' If index 1 was just turned on, everything from index 2 onward is cleared.
                ' Otherwise index 1 is turned off, so clicking item 4 while the extra entry is on
                ' leaves only item 4.
                If mblnExtraAll Then
                    ' handle Extra all
                    If mblnExtraAllSelected = False AndAlso lbMulti.GetSelected(1) = True Then
                        Dim intcount As Integer
                        For intcount = 2 To lbMulti.Items.Count - 1
                            lbMulti.SetSelected(intcount, 0)
                        Next
                        mblnExtraAllSelected = True
                    Else

                        ' If user deselects extraall then deselect everything but all
                        mblnExtraAllSelected = False
                        lbMulti.SetSelected(1, 0)

                    End If
                End If
        End Select
    End Sub
    Private Sub lbMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbMulti.Click
        ' adjust selection based on selctions made
        AdjustSelection()
        ' Runs after AdjustSelection, so the limit counts the selection as already corrected.
        If mblnEnforceMaximum Then
            If lbMulti.SelectedItems.Count <= mintMaximumItems Then
                ' only permitted number of items selcted
                GetselectedItems()
            Else
                ' Over the limit, the newest item that is not in the recorded list is unselected
                ' rather than recording the selection.
                CompareCollections()
            End If
        End If
    End Sub
    Private Sub lbMulti_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbMulti.KeyUp

        Select Case e.KeyCode

            Case Keys.Escape
                ' close the window
                mblnFired = True
                Me.Close()

            Case Keys.Space
                ' adjust selection based on selctions madez
                AdjustSelection()
                If mblnEnforceMaximum Then
                    If lbMulti.SelectedItems.Count <= mintMaximumItems Then
                        ' only permitted number of items selcted
                        GetselectedItems()
                    Else
                        CompareCollections()
                    End If
                End If
        End Select

    End Sub
    Private Sub wdMultiBox_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        selectandclose()

    End Sub
    Private Sub wdMultiBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intcount As Integer
        Dim intarrayitem As Integer
        lbMulti.ClearSelected()
        mblnAllSelected = True
        ' need to figure out what items should be selected within list
        For intcount = 0 To mobjItems.Count - 1
            intarrayitem = CInt(mobjItems.Item(intcount))

            lbMulti.SetSelected(intarrayitem, True)
            If intarrayitem <> 0 Then mblnAllSelected = False

        Next

        GetselectedItems()

        If mblnExtraAll Then
            If lbMulti.GetSelected(1) = True Then
                mblnExtraAllSelected = True
            End If
        End If
        ' The flag must be set before SendKeys, so ProcessDialogKey resets it instead of closing
        ' the form.
        mblnSendingKey = True
        SendKeys.Send(vbTab)
    End Sub
    Private Sub GetselectedItems()

        If mobjSelectedItems Is Nothing Then mobjSelectedItems = New ArrayList()
        mobjSelectedItems.Clear()
        Dim dr As DataRowView
        For intcount As Integer = 0 To lbMulti.SelectedItems.Count - 1
            dr = CType(lbMulti.SelectedItems.Item(intcount), DataRowView)
            ' Records column 1 of the bound row, which need not be the ValueMember column.
            mobjSelectedItems.Add(dr.Item(1))
        Next

    End Sub
    ''' <summary>
    ''' Walks the selected rows in index order and compares column 1 as text with the recorded
    ''' values. It unselects only the first row with no match. For example, with a limit of 2, A and
    ''' B recorded, and C added: C has no match, is unselected, and A and B remain.
    ''' </summary>
    Private Sub CompareCollections()
        Dim blnInCollection As Boolean
        Dim objItems As System.Windows.Forms.ListBox.SelectedObjectCollection
        Dim insta As Integer
        objItems = lbMulti.SelectedItems
        If Not mobjSelectedItems Is Nothing Then
            If mobjSelectedItems.Count > 0 Then
                For intcount As Integer = 0 To objItems.Count - 1
                    For Each objSelectedItem As String In mobjSelectedItems
                        If objSelectedItem = CStr(CType(objItems.Item(intcount), DataRowView).Item(1)) Then
                            blnInCollection = True
                            Exit For
                        End If
                    Next
                    If Not blnInCollection Then
                        ' SelectedIndices at the same position gives that row's list index.
                        insta = lbMulti.SelectedIndices.Item(intcount)
                        lbMulti.SetSelected(insta, False)
                        Exit For
                    End If
                    blnInCollection = False
                Next
            End If
        End If
    End Sub
End Class
