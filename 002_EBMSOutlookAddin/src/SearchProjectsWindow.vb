' Lets the user search projects by ID and description text, list the matches in a grid and pick
' one, exposing the chosen project's ID and account designation through two properties. Refresh
' checks the entered criteria with OutlookValidation and, if that passes and the connection is
' validated, loads a DataTable from the service proxy for the configured org code. The table is
' reordered, bound, sorted by description and trimmed to two visible columns. OK or a double-click
' goes through OnSelection, which requires a selected row before storing its values and closing.
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms
Imports Bratelin.Office.StdFuncs

Public Class SearchProjectsWindow
    Implements IUSISelection 'Handles interface created from the method that calls this form to search and maintain a selection of a item from outlook.

    Public Property ProjectId As String
    Public Property AccountDesignation As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        buttonOK.Text = USIOutlook.Phrases.LookUp(Phrase.OK)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(Phrase.Cancel)
        buttonRefresh.Text = USIOutlook.Phrases.LookUp(Phrase.Refresh)
        lblHeader.Text = USIOutlook.Phrases.LookUp(Phrase.ProjectSearchPrompt)
        lblProjectName.Text = USIOutlook.Phrases.LookUp(Phrase.ProjectName)
        lblID.Text = USIOutlook.Phrases.LookUp(Phrase.ID)
        Text = USIOutlook.Phrases.LookUp(Phrase.SearchForProject)

    End Sub

    ''' <summary>
    ''' Shared by the OK button and a grid double-click; with no selected row it only shows a prompt
    ''' and leaves the form open.
    ''' </summary>
    Public Sub OnSelection() Implements IUSISelection.OnSelection

        If grdProjects.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(Phrase.SelectAProjectSelectOK), USIOutlook.Phrases.LookUp(Phrase.Message), MessageBoxIcon.Information)
            Return
        End If

        SetSelection()

        OnOkClose()

    End Sub

    ''' <summary>
    ''' Reads SelectedRows(0), so it relies on the caller having checked that a row is selected, as
    ''' OnSelection does.
    ''' </summary>
    Public Sub SetSelection() Implements IUSISelection.SetSelection

        ProjectId = DenullString(grdProjects.SelectedRows(0).Cells("CC890_PRJ_ID").Value, False)
        AccountDesignation = DenullString(grdProjects.SelectedRows(0).Cells("COMP_CC890_ACCT_DESIG").Value, False)

    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click

        Dim ov As New OutlookValidation
        ov.ProjectID = txtProjectID.Text
        ov.ProjectDescription = txtProjectDesc.Text

        ' The grid is reloaded only when validation passes; otherwise it keeps its earlier
        ' results.
        If ov.ValidateProjectSearch() Then
            LoadGrid()
        End If

    End Sub

    Private Sub grdProjects_DoubleClick(sender As Object, e As EventArgs) Handles grdProjects.DoubleClick
        OnSelection()
    End Sub

    Private Sub LoadGrid()

        If USIOutlook.IsConnectionValidated Then

            Dim tblProjects As DataTable = USIOutlook.ServiceProxy.GetProjects(USIOutlook.Settings.OrgCode, txtProjectID.Text, txtProjectDesc.Text)

            CustomizeData(tblProjects)

            grdProjects.DataSource = tblProjects

            ' The guard avoids indexing row 0 of an empty result; the sort is also skipped then.
            If (grdProjects.Rows.Count > 0) Then
                grdProjects.Rows(0).Selected = True
                grdProjects.Sort(grdProjects.Columns("CC890_PRJ_DESC"), ListSortDirection.Ascending)
            End If

            CustomizeGrid()

        End If

    End Sub

    Private Sub CustomizeGrid()

        For Each col As DataGridViewColumn In grdProjects.Columns

            Select Case col.Name

                Case "CC890_PRJ_DESC"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.ProjectName)
                    col.MinimumWidth = 250
                    col.Width = 250

                Case "CC890_PRJ_ID"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.ID)
                    ' The ID column fills whatever width remains, while the description column
                    ' keeps a fixed 250.
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.MinimumWidth = 100
                    col.Width = 100

                ' Every column other than description and ID stays bound but hidden, so
                ' SetSelection can still read the ID cell by name.
                Case Else
                    col.Visible = False

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Moves description to position 0 and ID to 1 so they lead the grid's generated columns; the
    ''' Contains checks skip a column the service did not return.
    ''' </summary>
    Private Sub CustomizeData(tblProjects As DataTable)

        With tblProjects

            If .Columns.Contains("CC890_PRJ_DESC") Then

                .Columns("CC890_PRJ_DESC").SetOrdinal(0)

            End If

            If .Columns.Contains("CC890_PRJ_ID") Then

                .Columns("CC890_PRJ_ID").SetOrdinal(1)

            End If

        End With

    End Sub

End Class
