' Shared helpers for an Excel workbook model, grouped around three jobs: keeping a prompt string
' in the workbook, writing single cell values, and preparing DataTable schemas. The prompt string
' is written by SetPromptString into at most ten custom document properties of 250 characters
' each, and GetPromptStringNew reads it back by joining those properties in numeric order.
' GetPromptStringOld reads an older form instead: encrypted pieces held in named ranges on the
' USISheet worksheet. SetValue chooses a cell type for each value, using IsFYPField to keep
' year-span text such as 2014-15 from being written as a date. InitializeTables adds the shared
' key and position columns to each tracking table and then passes the tables on to a
' per-workbook-type routine for further columns.
Imports AddIns
Imports AddIns.Util.DataUtil
Imports FTIntegratedLibrary

Imports MicrosoftIntegrationDTOs
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.VisualBasic.Logging

Partial Public Class USIWorkbook2
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Returns the next numeric ID for a table whose ID values look like prefix_number, or 1001
    ''' when there is nothing to number from. For example, if the top ID after sorting is C_1004,
    ''' the result is 1005.
    ''' </summary>
    Private Shared Function GetNextID(ByVal atbl As Data.DataTable) As Integer
        'whatever the max ID +1. If no rows then return 1001
        If atbl.Rows.Count = 0 Then
            Return 1001
        End If

        ' The view keeps only current rows, so deleted rows are left out. Because ID is sorted as
        ' text, the top row is the one whose ID text is greatest, which is not always the one with
        ' the largest number.
        Dim objView As DataView = New DataView(atbl, String.Empty, "ID DESC", DataViewRowState.CurrentRows)
        objView.Sort = "ID DESC"

        ' A table can have rows while the view has none, for example when every row is marked
        ' deleted, so this falls back to 1001 again.
        If objView.Count = 0 Then
            Return 1001
        End If

        ' Takes the part after the first underscore and before any second underscore, parses it as
        ' an integer and adds one.
        Return CInt(objView(0)("ID").ToString.Split("_"c)(1)) + 1
    End Function

    ''' <summary>
    ''' Rebuilds the prompt string from the custom properties _USIPromptValues1 to
    ''' _USIPromptValues10 that SetPromptString writes. The pieces are joined in numeric order
    ''' whatever order the properties are stored in. A missing piece adds nothing, and the pieces
    ''' after a gap are still appended.
    ''' </summary>
    Public Shared Function GetPromptStringNew(ByVal aobjWorkbook As Excel.Workbook) As String
        Dim lstrReturn As String = String.Empty

        Try
            Dim lstrPrompt1 As String = String.Empty
            Dim lstrPrompt2 As String = String.Empty
            Dim lstrPrompt3 As String = String.Empty
            Dim lstrPrompt4 As String = String.Empty
            Dim lstrPrompt5 As String = String.Empty
            Dim lstrPrompt6 As String = String.Empty
            Dim lstrPrompt7 As String = String.Empty
            Dim lstrPrompt8 As String = String.Empty
            Dim lstrPrompt9 As String = String.Empty
            Dim lstrPrompt10 As String = String.Empty

            ' Custom document properties are indexed from 1, which is why the loop below starts at
            ' 1.
            Dim objProperties As DocumentProperties = CType(aobjWorkbook.CustomDocumentProperties, DocumentProperties)
            Dim lintIndex As Integer
            Dim lstrName As String

            For lintIndex = 1 To objProperties.Count
                'code a blank where _USIPrompt1=_USIPromptValues1 then exit. basically assume no more records
                If objProperties.Count = 0 Then
                    Exit For
                Else

                    lstrName = objProperties(lintIndex).Name

                    ' Properties with any other name are skipped. Property names are unique in the
                    ' collection, so each piece is set at most once.
                    Select Case lstrName
                        Case "_USIPromptValues1"
                            'is unprotected so not encrypted
                            lstrPrompt1 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues2"
                            'is unprotected so not encrypted
                            lstrPrompt2 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues3"
                            'is unprotected so not encrypted
                            lstrPrompt3 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues4"
                            'is unprotected so not encrypted
                            lstrPrompt4 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues5"
                            'is unprotected so not encrypted
                            lstrPrompt5 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues6"
                            'is unprotected so not encrypted
                            lstrPrompt6 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues7"
                            'is unprotected so not encrypted
                            lstrPrompt7 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues8"
                            'is unprotected so not encrypted
                            lstrPrompt8 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues9"
                            'is unprotected so not encrypted
                            lstrPrompt9 = StdFuncs.DenullString(objProperties(lintIndex).Value)
                        Case "_USIPromptValues10"
                            'is unprotected so not encrypted
                            lstrPrompt10 = StdFuncs.DenullString(objProperties(lintIndex).Value)

                    End Select
                End If

            Next lintIndex
            objProperties = Nothing

            ' Ten concatenations in fixed order rebuild the value that SetPromptString cut into
            ' 250-character slices.
            lstrReturn = lstrPrompt1 & lstrPrompt2 & lstrPrompt3 & lstrPrompt4 & lstrPrompt5 &
                lstrPrompt6 & lstrPrompt7 & lstrPrompt8 & lstrPrompt9 & lstrPrompt10

            GetPromptStringNew = lstrReturn


        Catch ex As Exception
            ' lstrReturn is only set after the loop ends, so a failure while reading properties
            ' returns an empty string, not a partial one.
            GetPromptStringNew = lstrReturn
        End Try
    End Function

    ''' <summary>
    ''' Reads the older prompt form from the named ranges PromptValues and PromptValues2 to
    ''' PromptValues5 on the USISheet worksheet. Each piece is decrypted with the same key and
    ''' appended.
    ''' </summary>
    Public Shared Function GetPromptStringOld(ByVal aobjApplication As Excel.Application) As String
        Dim lstrReturn As String = String.Empty

        Try
            Dim lstrPrompt As String
            ' If the first range is empty or missing, nothing else is read and the result is
            ' empty.
            lstrPrompt = CType(aobjApplication.Worksheets.Item("USISheet").Range("PromptValues").Value, String) ' String
            If lstrPrompt Is Nothing OrElse lstrPrompt = String.Empty Then Return String.Empty

            lstrReturn = StdFuncs.Decrypt(lstrPrompt, "<encryption-key>")

            lstrPrompt = CType(aobjApplication.Worksheets.Item("USISheet").Range("PromptValues2").Value, String) ' String
            ' Reading stops at the first empty range and returns what has been decrypted so far.
            ' For example, if PromptValues3 is blank, the result is the first two pieces.
            If lstrPrompt Is Nothing OrElse lstrPrompt = String.Empty Then Return lstrReturn

            lstrReturn = lstrReturn & StdFuncs.Decrypt(lstrPrompt, "<encryption-key>")

            lstrPrompt = CType(aobjApplication.Worksheets.Item("USISheet").Range("PromptValues3").Value, String) ' String
            If lstrPrompt Is Nothing OrElse lstrPrompt = String.Empty Then Return lstrReturn

            lstrReturn = lstrReturn & StdFuncs.Decrypt(lstrPrompt, "<encryption-key>")

            lstrPrompt = CType(aobjApplication.Worksheets.Item("USISheet").Range("PromptValues4").Value, String) ' String
            If lstrPrompt Is Nothing OrElse lstrPrompt = String.Empty Then Return lstrReturn

            lstrReturn = lstrReturn & StdFuncs.Decrypt(lstrPrompt, "<encryption-key>")

            lstrPrompt = CType(aobjApplication.Worksheets.Item("USISheet").Range("PromptValues5").Value, String) ' String
            If lstrPrompt Is Nothing OrElse lstrPrompt = String.Empty Then Return lstrReturn

            lstrReturn = lstrReturn & StdFuncs.Decrypt(lstrPrompt, "<encryption-key>")

            GetPromptStringOld = lstrReturn

        Catch ex As Exception
            ' Any failure, including a missing sheet or range or a failed decryption, discards the
            ' pieces already decrypted and returns an empty string.
            GetPromptStringOld = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Sets Excel's DisplayAlerts to the opposite of ablnValue, so passing True turns alerts off.
    ''' The call is logged.
    ''' </summary>
    Public Shared Sub SetApplicationIgnoreRemoteRequests(aobjApp As Excel.Application, ablnValue As Boolean)
        TraceLogger.TraceVerbose("DisplayAlerts", ablnValue)
        ' The property is only written when it would change, which avoids a needless write to the
        ' Excel COM object.
        If aobjApp.DisplayAlerts <> Not ablnValue Then
            aobjApp.DisplayAlerts = Not ablnValue
        End If
    End Sub

    ''' <summary>
    ''' Stores aobjValue in the workbook as consecutive string custom properties named
    ''' _USIPromptValues1 onward, each holding up to 250 characters. Any such properties left from
    ''' an earlier call are removed first. GetPromptStringNew reverses this.
    ''' </summary>
    Public Shared Sub SetPromptString(ByVal aobjWorkbook As Excel.Workbook, ByVal aobjValue As String)
        Dim lstrPrompt1 As String = String.Empty
        Dim lstrPrompt2 As String = String.Empty
        Dim lstrPrompt3 As String = String.Empty
        Dim lstrPrompt4 As String = String.Empty
        Dim lstrPrompt5 As String = String.Empty
        Dim lstrPrompt6 As String = String.Empty
        Dim lstrPrompt7 As String = String.Empty
        Dim lstrPrompt8 As String = String.Empty
        Dim lstrPrompt9 As String = String.Empty
        Dim lstrPrompt10 As String = String.Empty

        aobjValue = aobjValue

        ' Ten slices of 250 characters each give 2500 characters at most, and characters beyond
        ' that are not stored.
        Dim lintSize As Integer = 250
        Dim lintIndex As Integer

        lintIndex = 1
        Do
            ' Mid returns an empty string once the start position is past the end of the text. For
            ' example, 600 characters give slices of 250, 250 and 100 characters, and the fourth
            ' slice is empty.
            Dim lstrSlice As String = Mid(aobjValue, ((lintIndex - 1) * lintSize) + 1, lintSize)

            Select Case lintIndex
                Case 1 : lstrPrompt1 = lstrSlice
                Case 2 : lstrPrompt2 = lstrSlice
                Case 3 : lstrPrompt3 = lstrSlice
                Case 4 : lstrPrompt4 = lstrSlice
                Case 5 : lstrPrompt5 = lstrSlice
                Case 6 : lstrPrompt6 = lstrSlice
                Case 7 : lstrPrompt7 = lstrSlice
                Case 8 : lstrPrompt8 = lstrSlice
                Case 9 : lstrPrompt9 = lstrSlice
                Case 10 : lstrPrompt10 = lstrSlice

            End Select

            ' The first empty slice ends the split, so the slices after it stay empty.
            If lstrSlice = String.Empty Then
                Exit Do
            End If

            lintIndex = lintIndex + 1
        Loop While lintIndex <= 10


        'iE - the length of lobjValue is based on total of 'ALL' prompt entries
        'each prompt entry has its own 250 character array values.

        Dim objProperties As DocumentProperties
        objProperties = CType(aobjWorkbook.CustomDocumentProperties, DocumentProperties)

        Dim lstrName As String

        ' Deletes every existing _USIPromptValues property before the new ones are added. Without
        ' this, a shorter value would leave stale higher-numbered pieces that GetPromptStringNew
        ' would append.
        lintIndex = 1
        Do
            'code a blank where _USIPrompt1=_USIPromptValues1 then exit. basically assume no more records
            If objProperties.Count = 0 Then
                Exit Do
            Else
                lstrName = objProperties(lintIndex).Name

                Select Case lstrName
                    Case "_USIPromptValues1", "_USIPromptValues2", "_USIPromptValues3", "_USIPromptValues4", "_USIPromptValues5", "_USIPromptValues6", "_USIPromptValues7", "_USIPromptValues8", "_USIPromptValues9", "_USIPromptValues10"
                        ' After a delete, the next property shifts down into the same index.
                        ' Continue Do skips the increment but still re-checks the Count condition,
                        ' so that property is examined next and the loop stops correctly at the
                        ' new end.
                        objProperties(lintIndex).Delete()
                        Continue Do
                End Select
            End If
            lintIndex = lintIndex + 1
        Loop While lintIndex <= objProperties.Count


        ' The nested checks add properties only up to the first empty slice, so the stored pieces
        ' are always numbered with no gaps from 1. An empty value adds none, which leaves the
        ' prompt cleared.
        Try
            ' A failure part-way through is swallowed, and the properties already added stay in
            ' place. The deletion loop above sits outside this Try, so errors during deletion
            ' reach the caller.
            If lstrPrompt1 <> String.Empty Then
                objProperties.Add("_USIPromptValues1", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt1)

                If lstrPrompt2 <> String.Empty Then
                    objProperties.Add("_USIPromptValues2", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt2)

                    If lstrPrompt3 <> String.Empty Then
                        objProperties.Add("_USIPromptValues3", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt3)

                        If lstrPrompt4 <> String.Empty Then
                            objProperties.Add("_USIPromptValues4", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt4)

                            If lstrPrompt5 <> String.Empty Then
                                objProperties.Add("_USIPromptValues5", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt5)

                                If lstrPrompt6 <> String.Empty Then
                                    objProperties.Add("_USIPromptValues6", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt6)

                                    If lstrPrompt7 <> String.Empty Then
                                        objProperties.Add("_USIPromptValues7", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt7)

                                        If lstrPrompt8 <> String.Empty Then
                                            objProperties.Add("_USIPromptValues8", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt8)

                                            If lstrPrompt9 <> String.Empty Then
                                                objProperties.Add("_USIPromptValues9", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt9)

                                                If lstrPrompt10 <> String.Empty Then
                                                    objProperties.Add("_USIPromptValues10", False, MsoDocProperties.msoPropertyTypeString, lstrPrompt10)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        'Remove and entries like in a previous run

        objProperties = Nothing

    End Sub

    '14at_188 Better Handling of Updates Tables
    Public Shared Sub SetValue(ByRef objApplication As Excel.Application, astrSheet As String, aintRow As Integer, aintCol As Integer, aobjValue As Object)
        ' Writes one value into a cell of the named worksheet, choosing its type: numbers are
        ' stored as Decimal, dates as Date unless they match the year-span pattern, and anything
        ' else as text cut to 1000 characters.
        TraceLogger.TraceVerbose("UPDATE EXCEL", astrSheet & "|" & aintRow & "|" & aintCol & "|" & CStr(aobjValue))
        Dim lobjCell As Excel.Range
        Dim lobjSheet As Excel.Worksheet = Nothing
        Try

            lobjSheet = CType(objApplication.Worksheets.Item(astrSheet), Excel.Worksheet)
            lobjCell = CType(lobjSheet.Cells(aintRow, aintCol), Excel.Range)

            '14 at 165 Excel Limit of 32768 characters in a cell
            Dim ldblValue As Decimal
            Dim ldatValue As Date

            ' The numeric test comes first, so numeric text such as 2014 is stored as a number,
            ' not as text or a date.
            If IsNumeric(aobjValue) Then

                ldblValue = aobjValue

                lobjCell.Value = ldblValue
            ElseIf IsDate(aobjValue) AndAlso Not IsFYPField(aobjValue) Then

                'with Fyp Fields, the web query rebuilds value
                'how do these date fields look on the sql side. If they are converted to yyyy-mm-dd then we don't need the IsFYPField function
                'could just force yyyy-mm-dd. Should we treat yyyy-mm-dd as date or string

                ldatValue = aobjValue

                ' Year-span text such as 2014-15 fails the IsFYPField test and so falls through to
                ' the text branch, keeping its exact form in the cell.
                lobjCell.Value = ldatValue

            Else
                Dim lstrValue As String = StdFuncs.DenullString(aobjValue)
                ' Text longer than 1000 characters is cut to its first 1000 characters.
                If lstrValue.Length > 1000 Then
                    lstrValue = Mid(lstrValue, 1, 1000)
                End If
                lobjCell.Value = lstrValue
            End If

        Catch ex As System.Exception
            ' If any typed write fails, the original value is written to the cell unconverted. If
            ' the sheet itself could not be found, the error is swallowed and nothing is written.
            If Not lobjSheet Is Nothing Then
                lobjCell = CType(lobjSheet.Cells(aintRow, aintCol), Excel.Range)

                lobjCell.Value = aobjValue

            End If

        End Try

    End Sub


    ''' <summary>
    ''' Returns True for seven-character text in the form of four digits, a dash and two digits. For
    ''' example, 2014-15 gives True, while 2014-5x and 14-15 give False. Mid positions start at 1.
    ''' </summary>
    Public Shared Function IsFYPField(ByVal aobjValue As Object) As Boolean
        Dim lstrTemp As String = StdFuncs.DenullString(aobjValue)
        'is it 2014-15
        'has the - and is 7 characters long, can check = 2011-12
        If lstrTemp.Length = 7 AndAlso
            Mid(lstrTemp, 5, 1) = "-" AndAlso
            IsNumeric(Mid(lstrTemp, 1, 4)) AndAlso
            IsNumeric(Mid(lstrTemp, 6, 2)) Then

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds the schema columns to empty DataTables that the caller supplies. atblTables and
    ''' atblTableFields are passed ByVal, but because they are reference types the columns added
    ''' here are still seen by the caller. Adding a column whose name already exists throws, so each
    ''' set of tables can be initialised only once.
    ''' </summary>
    Public Shared Sub InitializeTables(ByVal aobjType As AddIns.Constants.WorkbookType, ByRef atblWorkbook As Data.DataTable, ByRef atblWorksheets As Data.DataTable, ByRef atblColumns As Data.DataTable, ByRef atblRows As Data.DataTable, ByRef atblCells As Data.DataTable, ByRef atblUpdates As Data.DataTable, ByVal atblTables As Data.DataTable, ByVal atblTableFields As Data.DataTable)

        ' A column added by name only, with no type, gets the default String type.
        atblWorkbook.Columns.Add("TYPE")

        With atblWorksheets
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .PrimaryKey = {.Columns("ID")}

            ' The Ignore extended property marks the key and position columns of each table, each
            ' set to True.
            .Columns("ID").ExtendedProperties.Add("Ignore", True)
        End With

        With atblColumns
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Address", GetType(String)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .PrimaryKey = {.Columns("ID")}

            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sheet").ExtendedProperties.Add("Ignore", True)
            .Columns("Address").ExtendedProperties.Add("Ignore", True)
            .Columns("Column").ExtendedProperties.Add("Ignore", True)
        End With

        With atblRows
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Address", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            ' Rows, Cells and Updates use ID plus Sequence as a composite key, so the same ID may
            ' appear more than once with different sequence numbers.
            .PrimaryKey = {.Columns("ID"), .Columns("Sequence")}

            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sequence").ExtendedProperties.Add("Ignore", True)
            .Columns("Sheet").ExtendedProperties.Add("Ignore", True)
            .Columns("Address").ExtendedProperties.Add("Ignore", True)
            .Columns("Row").ExtendedProperties.Add("Ignore", True)
        End With

        With atblCells
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Address", GetType(String)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .PrimaryKey = {.Columns("ID"), .Columns("Sequence")}

            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sequence").ExtendedProperties.Add("Ignore", True)
            .Columns("Sheet").ExtendedProperties.Add("Ignore", True)
            .Columns("Address").ExtendedProperties.Add("Ignore", True)
            .Columns("Column").ExtendedProperties.Add("Ignore", True)
            .Columns("Row").ExtendedProperties.Add("Ignore", True)
        End With

        With atblUpdates
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Address", GetType(String)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .PrimaryKey = {.Columns("ID"), .Columns("Sequence")}

            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sheet").ExtendedProperties.Add("Ignore", True)
            .Columns("Address").ExtendedProperties.Add("Ignore", True)
            .Columns("Column").ExtendedProperties.Add("Ignore", True)
            .Columns("Row").ExtendedProperties.Add("Ignore", True)
            .Columns("Sequence").ExtendedProperties.Add("Ignore", True)

            ' Source is added after the Ignore flags are set, so it carries no Ignore flag.
            .Columns.Add("Source")
        End With

        With atblTables
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Address", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Type", GetType(String)))
            .Columns.Add(New DataColumn("Text", GetType(String)))

            .PrimaryKey = {.Columns("ID")}
            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sheet").ExtendedProperties.Add("Ignore", True)
            .Columns("Address").ExtendedProperties.Add("Ignore", True)
            .Columns("Column").ExtendedProperties.Add("Ignore", True)
            .Columns("Row").ExtendedProperties.Add("Ignore", True)

            ' Title is added after the flagging, so it carries no Ignore flag. Type and Text are
            ' never flagged either.
            .Columns.Add(New DataColumn("Title", GetType(String)))
        End With

        With atblTableFields
            .Columns.Add(New DataColumn("ID", GetType(String)))
            ' In this table Sequence is a String column, unlike the Integer Sequence columns in
            ' the other tables.
            .Columns.Add(New DataColumn("Sequence", GetType(String)))
            .Columns.Add(New DataColumn("Field", GetType(String)))


            ' ID and Sequence together form the key, so one table ID can list many fields.
            .PrimaryKey = {.Columns("ID"), .Columns("Sequence")}
            .Columns("ID").ExtendedProperties.Add("Ignore", True)
            .Columns("Sequence").ExtendedProperties.Add("Ignore", True)
        End With


        ' The extra columns depend on the workbook type. Comparative, Variation, Event and General
        ' share the Event column set, and any other type gets only the shared columns above.
        If aobjType = AddIns.Constants.WorkbookType.Financial Then
            AddFinancialColumns(aobjType, atblWorkbook, atblWorksheets, atblColumns, atblRows, atblCells, atblUpdates)
        ElseIf aobjType = AddIns.Constants.WorkbookType.Comparative OrElse
               aobjType = AddIns.Constants.WorkbookType.Variation OrElse
               aobjType = AddIns.Constants.WorkbookType.Event OrElse
               aobjType = AddIns.Constants.WorkbookType.General Then

            AddEventColumns(aobjType, atblWorkbook, atblWorksheets, atblColumns, atblRows, atblCells, atblUpdates)
        ElseIf aobjType = AddIns.Constants.WorkbookType.Tax Then
            AddTaxColumns(aobjType, atblWorkbook, atblWorksheets, atblColumns, atblRows, atblCells, atblUpdates)
        End If
    End Sub

End Class
