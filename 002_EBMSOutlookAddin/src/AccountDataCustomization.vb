' Prepares account query results and the grid that shows them. CustomizeTable adds the name and
' address columns and fills ADDRESS by joining the four EV870 address parts. CustomizeGridData
' then labels and sizes those three columns and hides every other one, so column names must match
' across both methods.
Imports Bratelin.Office
Imports System.Windows.Forms
Imports AddIns
Imports ObvaNix
Public Class AccountDataCustomization
    Public Shared Sub CustomizeTable(atblAccounts As DataTable)
        ' A place to run code customizing the datatable (query table results) before it loads.
        atblAccounts.AddColumnIfDoesNotContain("cCONTACT_NAME")

        atblAccounts.AddColumnIfDoesNotContain("cACCOUNT_NAME")

        atblAccounts.AddColumnIfDoesNotContain("ADDRESS")
        ' ADDRESS is added even to an empty table so the grid still gets that column. The EV870
        ' columns are added first so that reading them below cannot fail.
        If atblAccounts.HasRows() Then
            atblAccounts.AddColumnIfDoesNotContain("EV870_ADDRESS_L1")
            atblAccounts.AddColumnIfDoesNotContain("EV870_CITY")
            atblAccounts.AddColumnIfDoesNotContain("EV870_STATE")
            atblAccounts.AddColumnIfDoesNotContain("EV870_POSTAL_CODE")
            For Each drAccount As DataRow In atblAccounts.Rows
                ' Parts are joined with single spaces, so an empty part leaves two spaces in a
                ' row, e.g. "1 Main St  OH 44101".
                drAccount.Item("ADDRESS") = StdFuncs.DenullString(drAccount("EV870_ADDRESS_L1")) & " " _
                    & StdFuncs.DenullString(drAccount("EV870_CITY")) & " " _
                    & StdFuncs.DenullString(drAccount("EV870_STATE")) & " " _
                    & StdFuncs.DenullString(drAccount("EV870_POSTAL_CODE"))
            Next
        End If
    End Sub
    Public Shared Sub CustomizeGridData(agrdAccounts As DataGridView)
        ' A place to run code customizing the grid either before or after it loads.
        For Each colColumn As DataGridViewColumn In agrdAccounts.Columns
            Select Case colColumn.Name
                Case "cCONTACT_NAME"
                    colColumn.HeaderText = Phrases.LookUp(LongPhrases.Contact)
                    colColumn.MinimumWidth = 150
                    colColumn.Width = 150
                Case "cACCOUNT_NAME"
                    colColumn.HeaderText = Phrases.LookUp(Phrase.Account)
                    colColumn.MinimumWidth = 200
                    colColumn.Width = 200
                Case "ADDRESS"
                    colColumn.HeaderText = Phrases.LookUp(LongPhrases.PrimaryAddress)
                    colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    colColumn.MinimumWidth = 150
                ' Any column not named above is hidden, including the EV870 source columns.
                Case Else
                    colColumn.Visible = False
            End Select
        Next
    End Sub
End Class
