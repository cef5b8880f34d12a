' A Windows Forms dialog that searches orders and hands back the chosen order's number, account,
' type code and event ID through its public properties. On load, the type combo is filled from a
' service datamap, and that Code/Value table is kept in mtblTypes. Refresh validates the filters,
' queries the service, swaps each row's type code for its display value, reorders the columns and
' hides all but five. OK or a double-click copies the first selected row into the properties and
' then calls OnOkClose. The type description is turned back into a code through the same
' mtblTypes, so the form must have loaded before any search or selection.
Imports System.Windows.Forms

Imports AddIns
Imports System.Collections.Generic
Imports AddIns.Constants
Imports System.Data


Imports Bratelin.Office
Public Class SearchOrdersWindow
    Implements IUSISelection

    ''' <summary>
    ''' Holds the order-type codes and display values, filled once in LoadTypeCombo. The combo binds
    ''' to it, and GetOrderTypes and GetOrderCodeByDesc both read it, so it stays Nothing until the
    ''' form's Load event has run.
    ''' </summary>
    Private mtblTypes As DataTable
    Public Property OrderNumber As Integer
    Public Property EventID As Integer
    Public Property AcctCode As String
    Public Property OrderType As String

    ''' <summary>
    ''' Every caption comes from the phrase table by number, so the labels follow whatever language
    ''' that table holds.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.buttonOK.Text = USIOutlook.Phrases.LookUp(182)
        Me.buttonCancel.Text = USIOutlook.Phrases.LookUp(183)
        Me.buttonRefresh.Text = USIOutlook.Phrases.LookUp(269)
        Me.lblHeader.Text = USIOutlook.Phrases.LookUp(274)
        Me.lblAccount.Text = USIOutlook.Phrases.LookUp(164)
        Me.lblEvent.Text = USIOutlook.Phrases.LookUp(165)
        Me.lblEventID.Text = USIOutlook.Phrases.LookUp(257)
        Me.lblOrder.Text = USIOutlook.Phrases.LookUp(166)
        Me.lblType.Text = USIOutlook.Phrases.LookUp(244)
        Me.Text = USIOutlook.Phrases.LookUp(311)

    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' With nothing selected, a message is shown and the dialog stays open, so neither
        ' SetSelection nor OnOkClose runs.
        If grdOrders.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(284), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Asterisk)
        Else
            SetSelection()
            OnOkClose()
        End If
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' Only the first selected row is read, and its cells are found by column name. These
        ' columns are hidden in the grid but still present in the bound table.
        OrderNumber = StdFuncs.DenullInteger(grdOrders.SelectedRows.Item(0).Cells("ER100_ORD_NBR").Value)
        AcctCode = StdFuncs.DenullString(grdOrders.SelectedRows.Item(0).Cells("COMP_ER100_ORD_ACCT").Value)
        ' The grid cell holds the description that GetOrderTypes put there, so it is mapped back
        ' to its code; a description with no match gives an empty OrderType.
        OrderType = GetOrderCodeByDesc(StdFuncs.DenullString(grdOrders.SelectedRows.Item(0).Cells("ER100_ORD_TYPE").Value))

        ' EventID is assigned only for "ER" or "SO" orders; for any other type it keeps whatever
        ' value it already had.
        If OrderType = "ER" OrElse OrderType = "SO" Then
            EventID = StdFuncs.DenullInteger(grdOrders.SelectedRows.Item(0).Cells("COMP_ER100_EVT_ID").Value)
        End If
    End Sub

    Private Sub frmOrdersSearchWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fill the comboboxes
        Me.LoadTypeCombo()
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
        Dim objValidation As New OutlookValidation() With {
            .AccountName = txtAccount.Text,
            .OrderSearch = txtOrder.Text,
            .OrderType = CType(cboType.SelectedValue, String),
            .EventDesc = txtEvent.Text
        }
        ' A non-numeric or empty event ID leaves EventID at 0 instead of raising an error.
        Integer.TryParse(txtEventID.Text, objValidation.EventID)

        ' The grid is reloaded only when the search passes validation.
        If objValidation.ValidateOrdersSearch() Then
            Me.LoadGrid()
        End If
    End Sub

    Private Sub grdOrders_DoubleClick(sender As Object, e As EventArgs) Handles grdOrders.DoubleClick
        OnSelection()
    End Sub

    Private Sub LoadGrid()
        ' The following code is a simple startup check.
        ' Without a client connection by the service, there is no point going on
        If USIOutlook.IsConnectionValidated Then
            Try
                Me.UseWaitCursor = True
                Dim tblOrders As DataTable
                ' An empty event ID box is sent to the service as 0.
                tblOrders = USIOutlook.ServiceProxy.GetOrders(USIOutlook.Settings.OrgCode,
                                                txtAccount.Text,
                                                txtOrder.Text,
                                                CStr(cboType.SelectedValue),
                                                txtEvent.Text,
                                                If(StdFuncs.DenullString(txtEventID.Text) = String.Empty, 0,
                                                    StdFuncs.DenullInteger(txtEventID.Text)))
                ' Types are mapped and columns reordered on the DataTable before binding, so the
                ' generated grid columns appear in that order.
                Me.CustomizeData(tblOrders)
                Me.grdOrders.DataSource = tblOrders
                ' The first row is preselected so OK works without a click.
                If grdOrders.Rows.Count > 0 Then
                    grdOrders.Rows(0).Selected = True
                End If

                ' This runs after binding because the grid's columns exist only once the
                ' DataSource is set.
                Me.CustomizeGrid()
            Catch ex As Exception
                ' A failed search is logged and the grid keeps its previous contents; Finally
                ' always restores the cursor.
                OutlookErrorHandler.LogException(ex)
            Finally
                Me.UseWaitCursor = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Any column not named here is hidden, including the order number, account code and event ID
    ''' columns that SetSelection reads.
    ''' </summary>
    Private Sub CustomizeGrid()
        For Each column As DataGridViewColumn In grdOrders.Columns
            Select Case column.Name
                Case "ER100_SO_SEARCH"
                    column.HeaderText = USIOutlook.Phrases.LookUp(166)
                    column.MinimumWidth = 150
                    column.Width = 150
                Case "OrderAccount_EV870_NAME"
                    column.HeaderText = USIOutlook.Phrases.LookUp(164)
                    column.MinimumWidth = 200
                    column.Width = 200
                Case "OrderEvent_EV200_EVT_DESC"
                    column.HeaderText = USIOutlook.Phrases.LookUp(165)
                    column.MinimumWidth = 200
                    column.Width = 200
                Case "ER100_EVT_ID"
                    column.HeaderText = USIOutlook.Phrases.LookUp(257)
                    column.MinimumWidth = 150
                    column.Width = 150
                Case "ER100_ORD_TYPE"
                    column.HeaderText = USIOutlook.Phrases.LookUp(244)
                    ' The type column takes up whatever width the fixed-width columns leave.
                    column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    column.MinimumWidth = 150
                Case Else
                    column.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Moves up to five known columns to positions 0 to 4, skipping any that the service did not
    ''' return.
    ''' </summary>
    Private Sub CustomizeData(tblOrders As DataTable)

        With tblOrders
            If .Columns.Contains("ER100_ORD_TYPE") Then
                GetOrderTypes(tblOrders)
                .Columns("ER100_ORD_TYPE").SetOrdinal(0)
            End If

            If .Columns.Contains("ER100_SO_SEARCH") Then
                .Columns("ER100_SO_SEARCH").SetOrdinal(1)
            End If
            If .Columns.Contains("OrderAccount_EV870_NAME") Then
                .Columns("OrderAccount_EV870_NAME").SetOrdinal(2)
            End If

            If .Columns.Contains("OrderEvent_EV200_EVT_DESC") Then
                .Columns("OrderEvent_EV200_EVT_DESC").SetOrdinal(3)
            End If

            If .Columns.Contains("ER100_EVT_ID") Then
                .Columns("ER100_EVT_ID").SetOrdinal(4)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rewrites each order's type code as its display value; codes not found in mtblTypes are left
    ''' as they are.
    ''' </summary>
    Private Sub GetOrderTypes(ByRef atblOrders As DataTable)

        ' Build the displays
        Dim alsTypes As New SortedList()

        For Each drTypes As DataRow In mtblTypes.Rows
            If StdFuncs.DenullString(drTypes("Code")) <> String.Empty Then
                ' The empty-code row added for the combo is skipped. A duplicate code would make
                ' SortedList.Add throw.
                alsTypes.Add(StdFuncs.DenullString(drTypes("Code")), drTypes("Value"))
            End If
        Next

        For Each drOrders As DataRow In atblOrders.Rows
            If alsTypes.Contains(StdFuncs.DenullString(drOrders("ER100_ORD_TYPE"))) Then
                ' For example, a row whose type is "SO" gets the Value paired with "SO" in
                ' mtblTypes.
                drOrders("ER100_ORD_TYPE") = alsTypes.Item(StdFuncs.DenullString(drOrders("ER100_ORD_TYPE")))
            End If
        Next
    End Sub

    Private Sub LoadTypeCombo()
        Dim dctTypes As New Dictionary(Of String, String)

        ' The blank entry comes first, so the combo can offer "no type" as a filter.
        dctTypes(String.Empty) = String.Empty
        dctTypes.AddRange(USIOutlook.ServiceProxy.GetUSIDefinedDatamaps(USIOutlook.Settings.OrgCode, USIDefinedDatamaps.ER130_ORD_SUBTYP), ablnOverrideValue:=False)

        mtblTypes = dctTypes.ToDataTable("Code", "Value")
        cboType.DataSource = mtblTypes
        cboType.DisplayMember = "Value"
        cboType.ValueMember = "Code"
    End Sub

    Private Function GetOrderCodeByDesc(ByVal astrOrderTypeDesc As String) As String
        GetOrderCodeByDesc = String.Empty
        ' Returns the code of the first row whose Value equals the description; if two codes share
        ' a description, the first one wins.
        Dim adrTypes() As DataRow = mtblTypes.SelectColumnEquals("Value", astrOrderTypeDesc, "")
        If adrTypes.HasItems Then GetOrderCodeByDesc = StdFuncs.DenullString(adrTypes(0)("Code"))
    End Function

End Class
