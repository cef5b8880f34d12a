''' <summary>
''' A dialog that lets the user search exhibitor records by name, event description and status, then
''' pick one row whose exhibitor ID, account code and event ID are exposed through properties. On
''' load only the status combo is filled; the grid stays empty until Refresh passes validation and
''' LoadGrid fetches a table from the service proxy. LoadGrid reorders the table's columns before
''' binding and then sizes or hides grid columns, so CustomizeData must run before binding and
''' CustomizeGrid after. OK and a grid double-click both go through OnSelection, which refuses an
''' empty selection, copies the first selected row into the properties and closes with OnOkClose,
''' while Cancel calls OnCancel.
''' </summary>
Public Class SearchExhibitorWindow
    Implements IUSISelection

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Captions are looked up by phrase number rather than kept from the designer.
        buttonOK.Text = USIOutlook.Phrases.LookUp(182)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(183)
        buttonRefresh.Text = USIOutlook.Phrases.LookUp(269) ' Refresh
        lblHeader.Text = USIOutlook.Phrases.LookUp(379)
        lblExhibitor.Text = USIOutlook.Phrases.LookUp(375)
        lblEventDesc.Text = USIOutlook.Phrases.LookUp(165)
        lblExhStatus.Text = USIOutlook.Phrases.LookUp(241)
        Me.Text = USIOutlook.Phrases.LookUp(382) ' "Search Exhibitor"
    End Sub

    ''' <summary>
    ''' These three properties are set only by SetSelection; until a row is chosen they keep their
    ''' defaults of 0, Nothing and 0.
    ''' </summary>
    Public Property ExhibitorID() As Integer

    Public Property AcctCode() As String

    Public Property EventID() As Integer

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' SetSelection reads SelectedRows.Item(0), which would fail with nothing selected, so a
        ' message is shown instead and the dialog stays open.
        If grdExhibitor.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(380), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        Call SetSelection()
        OnOkClose()
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' Only the first selected row is used, and cells are read by column name, so these columns
        ' must exist in the returned table even when CustomizeGrid hides them; a DBNull or
        ' unconvertible value makes CType throw.
        ExhibitorID = CType(grdExhibitor.SelectedRows.Item(0).Cells.Item("EV290_EXHIBITOR_ID").Value, Integer)
        AcctCode = CType(grdExhibitor.SelectedRows.Item(0).Cells.Item("COMP_EV290_ACCT_CODE").Value, String)
        EventID = CType(grdExhibitor.SelectedRows.Item(0).Cells.Item("COMP_EV290_EVT_ID").Value, Integer)
    End Sub

    ''' <summary>
    ''' Moves up to five display columns to the front in a fixed order, skipping any the table
    ''' lacks; SetOrdinal shifts the other columns right, and grid columns generated from the table
    ''' follow this order.
    ''' </summary>
    Private Sub CustomizeData(ByVal tblExhibitor As DataTable)
        With tblExhibitor
            If .Columns.Contains("ExhibitorAccount_EV870_NAME") Then
                .Columns("ExhibitorAccount_EV870_NAME").SetOrdinal(0)
            End If
            If .Columns.Contains("EV290_EXHIBITOR_ID") Then
                .Columns("EV290_EXHIBITOR_ID").SetOrdinal(1)
            End If
            If .Columns.Contains("ExhibitorEvent_EV200_EVT_DESC") Then
                .Columns("ExhibitorEvent_EV200_EVT_DESC").SetOrdinal(2)
            End If
            If .Columns.Contains("EV290_EXHIB_STS_SEQ") Then
                .Columns("EV290_EXHIB_STS_SEQ").SetOrdinal(3)
            End If
            If .Columns.Contains("EV290_ACT_BOOTH") Then
                .Columns("EV290_ACT_BOOTH").SetOrdinal(4)

            End If
        End With
    End Sub

    Private Sub CustomizeGrid()
        ' Any column not named below is hidden, including the account code and event ID columns
        ' that SetSelection still reads.
        For Each col As DataGridViewColumn In grdExhibitor.Columns
            Select Case col.Name
                Case "ExhibitorAccount_EV870_NAME"
                    col.HeaderText = USIOutlook.Phrases.LookUp(375)
                    col.MinimumWidth = 200
                    col.Width = 200
                Case "EV290_EXHIBITOR_ID"
                    col.HeaderText = USIOutlook.Phrases.LookUp(328)
                    col.MinimumWidth = 75
                    col.Width = 75
                Case "ExhibitorEvent_EV200_EVT_DESC"
                    col.HeaderText = USIOutlook.Phrases.LookUp(165)
                    col.MinimumWidth = 200
                    col.Width = 200
                Case "EV290_EXHIB_STS_SEQ"
                    col.HeaderText = USIOutlook.Phrases.LookUp(241)
                    col.MinimumWidth = 150
                    col.Width = 150
                Case "EV290_ACT_BOOTH"
                    col.HeaderText = USIOutlook.Phrases.LookUp(428)
                    col.MinimumWidth = 150
                    col.Width = 150
                Case Else
                    col.Visible = False
            End Select
        Next

    End Sub

    Private Sub LoadGrid()
        ' Without a validated connection the method does nothing and shows no message.
        If USIOutlook.IsConnectionValidated Then
            Try
                Me.UseWaitCursor = True
                ' Both a null selection and the blank entry added by LoadStatusCombo yield 0 as
                ' the status argument.
                Dim statusId As Integer = If(cboStatus.SelectedValue Is Nothing, 0, Bratelin.Office.StdFuncs.DenullInteger(cboStatus.SelectedValue, False))
                Dim tblExhibitor As DataTable = USIOutlook.ServiceProxy.GetExhibitor(USIOutlook.Settings.OrgCode, Bratelin.Office.StdFuncs.DenullString(txtExhibitor.Text, False), Bratelin.Office.StdFuncs.DenullString(txtEventDesc.Text, False), statusId)
                Call CustomizeData(tblExhibitor)
                grdExhibitor.DataSource = tblExhibitor
                'Preselect row 0
                If grdExhibitor.Rows.Count > 0 Then
                    grdExhibitor.Rows(0).Selected = True
                End If

                Call CustomizeGrid()
            Catch ex As Exception
                ' Data not refreshed
                Call OutlookErrorHandler.LogException(ex)
            Finally
                ' Reset in Finally so the cursor is restored even when the service call throws; a
                ' failure before binding leaves the previous rows on screen, since the exception
                ' is only logged.
                Me.UseWaitCursor = False
            End Try
        End If
    End Sub

    Private Sub LoadStatusCombo()
        If USIOutlook.IsConnectionValidated Then
            Dim tblExhibitorStatus As DataTable
            tblExhibitorStatus = USIOutlook.ServiceProxy.GetTableDatamap(AddIns.Constants.TableDatamaps.EV289_Exhibitor_Status_815, USIOutlook.Settings.OrgCode)
            Dim newRow As DataRow
            newRow = tblExhibitorStatus.NewRow
            ' A blank entry with value 0 is added so no status need be chosen; an ascending sort
            ' on description puts this empty string first.
            newRow("EV289_SEQ_NBR") = 0
            newRow("EV289_STS_DESC") = String.Empty
            tblExhibitorStatus.Rows.Add(newRow)
            tblExhibitorStatus.DefaultView.Sort = String.Format("{0} {1}", "EV289_STS_DESC", " ASC")
            cboStatus.DataSource = tblExhibitorStatus
            cboStatus.DisplayMember = "EV289_STS_DESC"
            cboStatus.ValueMember = "EV289_SEQ_NBR"
            ' Starts on the blank entry.
            cboStatus.SelectedValue = 0
        End If
    End Sub

    Private Sub grdExhibitor_DoubleClick(sender As Object, e As EventArgs) Handles grdExhibitor.DoubleClick
        OnSelection()
    End Sub

    Private Sub SearchExhibitorWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the combo is filled on load; the grid waits for Refresh.
        Call LoadStatusCombo()
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
        Dim ret As New OutlookValidation
        ret.ExhibitorName = txtExhibitor.Text
        ret.EventDesc = txtEventDesc.Text
        ' The status value is converted to a string for validation, and only a True result from
        ' ValidateExhibitorSearch reloads the grid, so a rejected search keeps the current
        ' results.
        ret.ExhibitorStatus = CType(cboStatus.SelectedValue, String)
        Dim result As Boolean = ret.ValidateExhibitorSearch
        If result = True Then
            Call LoadGrid()
        End If
    End Sub
End Class
