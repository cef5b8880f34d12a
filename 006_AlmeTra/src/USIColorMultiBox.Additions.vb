' The popup USIColorMultiBox's button opens, as USIMultiBox.OpenMultiSelect does.
Partial Public Class USIColorMultiBox
    ''' <summary>
    ''' Shows a new wdMultiBox without blocking, filled from the current data view and selected
    ''' indices. The result comes back through the ItemsSelected handler, which is kept in
    ''' mobjItemsSelected.
    ''' </summary>
    Private Sub OpenMultiSelect()
        Dim lfrmMulti As New wdMultiBox
        lfrmMulti.SetUSIDefined(mblnUSIAqua)
        lfrmMulti.SetMaxSelectedItems(mintMaximumSelectedItems)
        lfrmMulti.SetupDisplay(mdvDataSource, cboSingle.DisplayMember, cboSingle.ValueMember, mobjIndices)
        mobjItemsSelected = New USIEventHandler(AddressOf ItemsSelected)
        AddHandler lfrmMulti.ItemsSelected, mobjItemsSelected
        lfrmMulti.Owner = Me.FindForm
        ' The combo's bottom-left corner, converted to screen coordinates, so the popup opens just
        ' below the box.
        lfrmMulti.Location = PointToScreen(New Point(cboSingle.Left, cboSingle.Bottom))
        lfrmMulti.Show()
    End Sub
End Class
