' Shows the space codes saved in Settings.SpaceCodes as a grid of bookable spaces, and lets the
' user add codes through a search dialog or remove the selected ones. Every change ends in
' LoadGrid. LoadGrid asks the service for the saved codes' spaces, binds the table and then
' restyles the generated columns.
Imports System.Windows.Forms
Imports AddIns
Imports Bratelin.Office
Imports EBMS_Outlook_Add_in.USIOutlook

Public Class SelectedSpacesWindow

    Public Sub New()
        InitializeComponent()
        buttonAdd.Text = Phrases.LookUp(366)
        buttonRemove.Text = Phrases.LookUp(361)
        buttonClose.Text = Phrases.LookUp(362)
        lblHeader.Text = Phrases.LookUp(359)
        Me.Text = Phrases.LookUp(358)
    End Sub

    Private Sub buttonAdd_Click(sender As Object, e As EventArgs) Handles buttonAdd.Click
        Dim objSearchSpaceWindow = New SearchSpacesWindow()
        objSearchSpaceWindow.ShowDialog()
        ' The grid is reloaded only when the search dialog closes with OK; a cancelled search
        ' leaves it as it was.
        If objSearchSpaceWindow.DialogResult = DialogResult.OK Then
            LoadGrid()
        End If
        objSearchSpaceWindow.Dispose()
    End Sub

    Private Sub SelectedSpacesWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadGrid()
    End Sub

    Private Sub buttonClose_Click(sender As Object, e As EventArgs) Handles buttonClose.Click
        Me.Close()
    End Sub

    Private Sub buttonRemove_Click(sender As Object, e As EventArgs) Handles buttonRemove.Click
        If grdSelectedSpaces.SelectedRows.Count > 0 Then
            For Each currentRow As DataGridViewRow In grdSelectedSpaces.SelectedRows
                ' Each selected row's code is taken out of the saved list. Settings are saved
                ' once, after the loop, and then the grid is rebuilt from the service.
                Settings.SpaceCodes.Remove(DenullString(currentRow.Cells("EV800_SPACE_CODE").Value))
            Next
            Settings.Save()

            LoadGrid()
        End If
    End Sub

    Private Sub LoadGrid()

        Try
            Me.UseWaitCursor = True
            Dim dt = ServiceProxy.GetBookableOutlookSpaces(Settings.OrgCode, Settings.SpaceCodes, String.Empty)
            If Not Settings.SpaceCodes.HasItems Then
                ' Clone copies the columns but no rows, so an empty code list shows an empty grid
                ' with headers rather than whatever the service returns for no codes.
                dt = dt.Clone
            End If
            grdSelectedSpaces.DataSource = dt
            ' This must follow the DataSource assignment, because the grid's columns are generated
            ' from the bound table.
            CustomizeGridData()
            If grdSelectedSpaces.Rows.Count > 0 Then
                grdSelectedSpaces.Rows(0).Selected = True
            End If
        Catch ex As Exception
            ' Failures are only logged and the grid keeps its previous contents; the Finally block
            ' always clears the wait cursor.
            OutlookErrorHandler.LogException(ex)
        Finally
            Me.UseWaitCursor = False
        End Try

    End Sub

    ''' <summary>
    ''' Only the description and code columns stay visible, and the code column fills the remaining
    ''' width. Every other column the service returns is hidden.
    ''' </summary>
    Private Sub CustomizeGridData()
        'Customize the grid.
        For Each gridColumn As DataGridViewColumn In grdSelectedSpaces.Columns
            Select Case gridColumn.Name
                Case "EV800_SPACE_DESC"
                    gridColumn.HeaderText = Phrases.LookUp(302)
                    gridColumn.MinimumWidth = 150
                    gridColumn.Width = 150
                Case "EV800_SPACE_CODE"
                    gridColumn.HeaderText = "Code"
                    gridColumn.HeaderText = Phrases.LookUp(360)
                    gridColumn.MinimumWidth = 150
                    gridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Case Else
                    gridColumn.Visible = False
            End Select
        Next
    End Sub
End Class
