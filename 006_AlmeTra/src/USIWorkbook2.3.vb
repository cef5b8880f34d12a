' Attaches the add-in to a workbook as Excel opens it. Startup first rejects workbooks whose file
' name, document record or document class do not qualify, marking them disabled. For the rest it
' copies the document's metadata into DocInfo and converts a legacy prompt sheet. It then checks
' organization, subject and sequence, and picks a WorkbookType from the subject code. Load must
' run before the ribbon is enabled and before the data-loaded check, and SetNextCodeName must run
' before any sheet code name is generated. Shared fields such as _mblnDisabled, IsLocked,
' mblnLoading and NextTag carry state between these steps.
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports Microsoft.Office.Interop

Imports System.Security.Permissions
Imports System.Windows.Forms
Imports AddIns
Imports AddIns.Constants
Imports AddIns.DTO
Imports AddIns.USIDialogs
Imports AddIns.Util
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class USIWorkbook2 : Implements System.ComponentModel.INotifyPropertyChanged
#Region "Private Properties"
    
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Every early Return leaves _mblnDisabled set and skips all loading; the outer handler logs
    ''' any error that the inner handlers do not catch.
    ''' </summary>
    Public Sub Startup(aobjWorkbook As Excel.Workbook)
        Dim blnPromptExists As Boolean
        Try
            Dim astrName As String = aobjWorkbook.Name
            ' Keeps only the text after the last backslash, so "C:\x\Book.xlsx" becomes
            ' "Book.xlsx"; a name with no backslash is kept whole.
            Dim astrParts() As String = astrName.Split("\")
            astrName = astrParts(astrParts.Length - 1)
            Log.WriteVerboseLog("Add in Startup: ", astrName)

            ' The cheap file-name test runs before the document-model lookup, so workbooks that
            ' are not candidates never reach the lookup.
            If Not IsPossibleEBMSSpreadsheetFileName(astrName) Then
                _mblnDisabled = True

                Return
            End If

            Dim objUSIDoc As USIDocumentModel = USIOffice.InternalAccess.GetUSIDocumentModel(astrName, False)

            If objUSIDoc Is Nothing Then
                _mblnDisabled = True

                Log.WriteVerboseLog("Document NOT found ", astrName)

                Return
            End If

            Try
                ' Only documents whose class is "8" go on; any other class disables the add-in for
                ' this workbook.
                If objUSIDoc.Class <> "8" Then
                    _mblnDisabled = True

                    Return
                End If
                ' A version-controlled document that is not checked out ("CO") is disabled but not
                ' returned from, so the rest of startup still runs.
                If objUSIDoc.IsVersonControlledToUser() AndAlso objUSIDoc.Status <> "CO" Then
                    _mblnDisabled = True
                End If
                ''''''''''Get Org code from documnet and properly set
                If OrgCode = objUSIDoc.OrganizationCode = False Then AddInManager.ResetOrg(objUSIDoc.OrganizationCode)

                _mstrDocSubject = objUSIDoc.Subject
                ' Other code reads these entries by their exact key strings, including
                ' "FucntionID", so the spelling must stay as it is; SortedList.Add throws if a key
                ' is added twice.
                DocInfo = New SortedList()
                DocInfo.Add("QuoteSeq", objUSIDoc.Quote)
                DocInfo.Add("EventID", objUSIDoc.Event)
                DocInfo.Add("FucntionID", objUSIDoc.Function)
                DocInfo.Add("AccountCode", objUSIDoc.Account)
                DocInfo.Add("Meeting", objUSIDoc.Meeting)
                DocInfo.Add("Issue", objUSIDoc.Opportunity)
                DocInfo.Add("DocSeq", objUSIDoc.VersionSequence)
                DocInfo.Add("DocSubject", objUSIDoc.Subject)
                DocInfo.Add("Description", objUSIDoc.Description)
                DocInfo.Add("StockType", objUSIDoc.StockType)

                ''''''source of event and account code is wrong
                If objUSIDoc.Event = 0 AndAlso objUSIDoc.Quote > 0 Then
                    ' When the document has a quote but no event, the event and account come from
                    ' the quote's first row. For example, Event 0 and Quote 12 take CA100_EVT_ID
                    ' and CA100_ACCT_CODE from quote 12. If no row comes back, the document's own
                    ' values stay.
                    Dim dtQuote As System.Data.DataRow = USIOffice.InternalAccess.GetQuote(objUSIDoc.OrganizationCode, objUSIDoc.Quote).Select().FirstOrDefault()
                    If dtQuote IsNot Nothing Then
                        DocInfo("EventID") = StdFuncs.DenullInteger(dtQuote("CA100_EVT_ID"))
                        DocInfo("AccountCode") = StdFuncs.DenullString(dtQuote("CA100_ACCT_CODE"))
                    End If
                End If

            Catch ex As Exception
                ' A failure while reading metadata is logged and startup carries on with whatever
                ' DocInfo holds at that point.
                ErrorHandler.LogEBMSException(ex, "Error in GetDocumentInformationFromMM446ByFileName", True)
            End Try

            Dim StockScreen As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim strCodeName As String = String.Empty
            ' After the loop, StockScreen holds the sheet named USISheet, or else the last
            ' worksheet, or Nothing if there are no worksheets; in that last case the check below
            ' fails into the handler further down.
            For Each Sheet As Object In aobjWorkbook.Sheets
                If (TypeOf Sheet Is Microsoft.Office.Interop.Excel.Worksheet) Then
                    StockScreen = DirectCast(Sheet, Microsoft.Office.Interop.Excel.Worksheet)
                    If StockScreen.Name = USIStrings.USISheet Then
                        Exit For
                    End If
                End If
            Next

            Try
                ' The legacy conversion runs only when both the tab name and the code name equal
                ' USISheet.
                If StockScreen.Name = USIStrings.USISheet AndAlso
                    StockScreen.CodeName = USIStrings.USISheet Then
                    'There could be an issue with this when we go to XSL with USISheet being an existing name
                    Try
                        ' blnPromptExists becomes True only if reading the old prompt string does
                        ' not throw; the string is copied into the workbook only when it is not
                        ' empty.
                        strCodeName = GetPromptStringOld(aobjWorkbook.Application)
                        blnPromptExists = True
                        If strCodeName <> String.Empty Then
                            SetPromptString(aobjWorkbook, strCodeName)
                        End If
                    Catch ex As Exception
                        strCodeName = String.Empty
                    End Try
                    Dim intPos As Integer

                    ' Deletes every workbook name that starts with "PromptValues". The index does
                    ' not advance after a delete because the later names shift down. For example,
                    ' with names A, PromptValues1, B: A moves the index to 2, PromptValues1 is
                    ' deleted, B drops to 2 and moves it to 3, and 3 is greater than the new Count
                    ' of 2, so the loop ends.
                    If blnPromptExists AndAlso aobjWorkbook.Names.Count <> 0 Then
                        intPos = 1
                        Do
                            If Not Utils.Mid(aobjWorkbook.Names.Item(intPos).Name, 1, 12) = "PromptValues" Then
                                intPos += 1
                            Else
                                aobjWorkbook.Names.Item(intPos).Delete()
                            End If
                        Loop While intPos <= aobjWorkbook.Names.Count
                    End If
                    ' Renaming the sheet stops the tab-name test above from matching on later
                    ' opens, so this conversion happens only once.
                    StockScreen.Name = USIStrings.XUSISheet
                End If

                ' Each missing item below locks the workbook and adds its label to strMsg.
                Dim strMsg As New System.Text.StringBuilder
                '''''Check Org code
                If String.IsNullOrWhiteSpace(AddIns.AddInManager.OrgCode) Then
                    IsLocked = True
                    If objUSIDoc.OrganizationCode = String.Empty Then
                        strMsg.AppendLine("Organization")
                        TraceLogger.TraceVerbose("Organization is not set")
                    End If
                End If

                If Me.DocumentSubject Is Nothing Then
                    IsLocked = True
                    strMsg.AppendLine("Document Subject")
                    TraceLogger.TraceVerbose("Document Subject is not set")
                End If

                If objUSIDoc.Sequence = 0 Then
                    IsLocked = True
                    strMsg.AppendLine("Document Sequence")
                    TraceLogger.TraceVerbose("Document Sequence is not set")

                End If

                ' The Finally block resets mblnLoading as well, so an exception during loading
                ' cannot leave it set.
                mblnLoading = True

                ' The subject code decides the workbook type. For example, "MTD" with Meeting 5
                ' gives ASPR, while Meeting 0 gives EventType. Any subject not listed becomes
                ' Stock.
                Select Case _mstrDocSubject
                    Case "GL", "GLA", "GLI"
                        If objUSIDoc.StockType = "STA" Then
                            Me.Type = WorkbookType.CurrentAttendance
                        Else
                            Me.Type = WorkbookType.Grid
                        End If
                    Case "EAD", "STA"
                        Me.Type = WorkbookType.CurrentAttendance
                    Case "EVD", "STE", "STJ"
                        Me.Type = WorkbookType.Stock
                    Case "MTD", "MTS", "ACD", "STK"
                        If CInt(DocInfo("Meeting")) > 0 Then
                            Me.Type = WorkbookType.ASPR
                        Else
                            Me.Type = WorkbookType.EventType
                        End If
                    Case "TX", "TXA"
                        Me.Type = WorkbookType.TransInquiry
                    Case Else
                        Me.Type = WorkbookType.Stock
                End Select

                ' CheckReferenceStyle uses Phrases, so the phrases must be loaded before it runs.
                Me.Load(aobjWorkbook)
                Log.WriteVerboseLog("Workbook Data Loaded", astrName)
                Me.SetSecurity()

                'GetDictionary Phrases
                '------------------------------------
                Me.Phrases = New WorkbookPhrases(objUSIDoc.OrganizationCode)
                Me.Phrases.LoadDictionaryPhrases()
                Me.CheckReferenceStyle(aobjWorkbook)

                ' Finding the highest existing "USI_" number first makes any code name generated
                ' afterwards continue from it instead of colliding.
                Me.SetNextCodeName(aobjWorkbook)
                'It is Loaded so doesn't need codeNames.
                If Not Me.mblnNewSpreadsheet Then
                    For Each Sheet As Object In aobjWorkbook.Sheets
                        If (TypeOf Sheet Is Microsoft.Office.Interop.Excel.Worksheet) Then
                            StockScreen = DirectCast(Sheet, Microsoft.Office.Interop.Excel.Worksheet)
                            ' A worksheet with no stored USICodeName gets its Excel CodeName saved
                            ' as one; if that CodeName is empty, SetCodeName generates a new name.
                            If GetCodeName(StockScreen).Trim() = String.Empty Then
                                SetCodeName(StockScreen, StockScreen.CodeName)
                            End If
                        End If
                    Next
                End If
                Me.Initialized = True
                Globals.Ribbons.USIExcelRibbon.DisableConnectionSettings()
                Globals.Ribbons.USIExcelRibbon.EnableRun()

                Me.SyncAddresses(aobjWorkbook)
                'this snippet is created for case-36885 for the already existing empty workbooks.
                If Me.mblnDataLoaded = False Then
                    Utils.MsgBox("Spreadsheet definitions have not been loaded.  If you wish to make adjustments to the retrieval definitions, please reload the existing workbook.")
                End If

                Me.mblnLoading = False

            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            Finally
                Me.mblnLoading = False
            End Try


        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try


    End Sub

    ''' <summary>
    ''' In any reference style other than A1, shows both messages and locks the workbook through the
    ''' backing field.
    ''' </summary>
    Private Sub CheckReferenceStyle(ByVal aobjWorkbook As Excel.Workbook)
        If GetApplicationReferenceStyle(aobjWorkbook.Application) <> Excel.XlReferenceStyle.xlA1 Then
            Utils.MsgBox(Me.Phrases.MsgR1C1, MessageBoxButtons.OK, Me.Phrases.MsgInvalidReferenceStyle)
            MsgBox(Me.Phrases.MsgCannotExecuteEBMSOption)
            _mblnIsLocked = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as a custom document property named "_USIErrorLogging" is found,
    ''' whatever its value; properties are indexed from 1.
    ''' </summary>
    Private Function EnableLogging(ByVal aobjWorkbook As Excel.Workbook) As Boolean
        Dim objProps As Microsoft.Office.Core.DocumentProperties
        Dim intPos As Integer
        objProps = CType(aobjWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)
        For intPos = 1 To objProps.Count
            If objProps.Item(intPos).Name = "_USIErrorLogging" Then
                EnableLogging = True
                Exit Function
            End If
        Next
        objProps = Nothing
        EnableLogging = False
    End Function

    ''' <summary>
    ''' Overwrites an existing USICodeName property if there is one, otherwise adds it. An empty
    ''' argument is replaced by the next generated name.
    ''' </summary>
    Private Sub SetCodeName(ByVal aobjSheet As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal astrCodeName As String = "")
        Dim intPos As Integer
        Dim intProperties As Integer

        If astrCodeName = String.Empty Then
            astrCodeName = Me.GetNextCodeName()
        End If
        intProperties = aobjSheet.CustomProperties.Count
        For intPos = 1 To intProperties
            If aobjSheet.CustomProperties(intPos).Name = "USICodeName" Then
                aobjSheet.CustomProperties(intPos).Value = astrCodeName
                Exit Sub
            End If
        Next
        aobjSheet.CustomProperties.Add("USICodeName", astrCodeName)
    End Sub
    ''' <summary>
    ''' Increments before formatting, so when NextTag is 3 this returns "USI_4" and leaves NextTag
    ''' at 4.
    ''' </summary>
    Private Function GetNextCodeName() As String
        NextTag += 1
        Return "USI_" & NextTag
    End Function

    ''' <summary>
    ''' Sets NextTag to the largest number after the "USI_" prefix. For example, sheets named USI_2
    ''' and USI_7 give 7, so the next generated name is USI_8. With no such names NextTag is 0 and
    ''' the first name is USI_1. A suffix that is not numeric makes CInt throw.
    ''' </summary>
    Private Sub SetNextCodeName(ByVal aobjWorkbook As Excel.Workbook)
        Dim intCodeName As Integer
        Dim intSheetCodeName As Integer
        Dim strSheetCodeName As String
        Dim StockScreen As Microsoft.Office.Interop.Excel.Worksheet

        For Each Sheet As Object In aobjWorkbook.Sheets
            If (TypeOf Sheet Is Microsoft.Office.Interop.Excel.Worksheet) Then
                StockScreen = DirectCast(Sheet, Microsoft.Office.Interop.Excel.Worksheet)
                strSheetCodeName = Me.GetCodeName(StockScreen)
                If strSheetCodeName.Trim <> String.Empty Then
                    If strSheetCodeName.IndexOf("USI_") >= 0 Then
                        intSheetCodeName = CInt(strSheetCodeName.Substring(4, strSheetCodeName.Length - 4))
                        If intSheetCodeName > intCodeName Then
                            intCodeName = intSheetCodeName
                        End If
                    End If
                End If
            End If
        Next
        Me.NextTag = intCodeName

    End Sub
    ''' <summary>
    ''' Gives a generated name to each worksheet that has no stored code name, in the order of the
    ''' Sheets collection.
    ''' </summary>
    Private Sub SetCodeNames(ByVal aobjWorkbook As Excel.Workbook)
        Dim StockScreen As Microsoft.Office.Interop.Excel.Worksheet
        For Each Sheet As Object In aobjWorkbook.Sheets
            If (TypeOf Sheet Is Microsoft.Office.Interop.Excel.Worksheet) Then
                StockScreen = DirectCast(Sheet, Microsoft.Office.Interop.Excel.Worksheet)
                If Me.GetCodeName(StockScreen) = String.Empty Then
                    Me.SetCodeName(StockScreen, "")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the GL security settings of each organization the user can reach. An organization
    ''' missing from the settings, or one already in mobjGLSecurity, throws; the exception is logged
    ''' and the remaining organizations are skipped.
    ''' </summary>
    Private Sub SetSecurity()
        Dim objSecurity As Dictionary(Of String, GLSecuritySettings)

        Try

            objSecurity = USIOffice.InternalAccess.GetGLSecuritySettings()

            For Each strOrg As String In AddInUtil.GetOrganizationsUserHasAccessTo()
                Me.mobjGLSecurity.Add(strOrg, objSecurity(strOrg))
            Next
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless USIOffice is initialized; any error is logged and mblnDataLoaded stays
    ''' False.
    ''' </summary>
    Private Sub Load(ByVal aobjWorkbook As Excel.Workbook)

        If USIOffice.IsInitalized Then

            Try

                Log.WriteVerboseLog("Get Sources")
                Me.LoadSources()

                Log.WriteVerboseLog("Load Data")
                Me.LoadData(aobjWorkbook, False, "")

                ' Accepting changes right after loading marks the loaded rows as unchanged, so
                ' only later edits show up as changes.
                Me.WorkbookTable.AcceptChanges()
                Me.WorkSheetsTable.AcceptChanges()
                Me.Columns.AcceptChanges()
                Me.Rows.AcceptChanges()
                Me.Cells.AcceptChanges()
                Me.TableFields.AcceptChanges()
                Me.TableDefinitions.AcceptChanges()
                Me.Updates.AcceptChanges()

                Log.WriteVerboseLog("Convert Sources")
                Me.ConvertSources()

                ' Initial values are set only for a new spreadsheet, and only after the sources
                ' have been converted.
                If Me.mblnNewSpreadsheet = True Then
                    Me.SetInitialWorkbookValues()
                End If

                'Next Id's
                '-----------------------
                Log.WriteVerboseLog("Get Next IDs")
                Me.NextColumn = Me.GetNextID(Columns)
                Me.NextRow = Me.GetNextID(Rows)
                Me.NextCell = Me.GetNextID(Cells)
                Dim intNext As Integer
                intNext = Me.GetNextID(Updates)

                ' NextCell becomes the largest of the Cells, Updates and TableDefinitions results,
                ' so the three tables draw IDs from one sequence. For example, results of 40, 55
                ' and 50 give 55.
                If intNext > Me.NextCell Then
                    Me.NextCell = intNext
                End If

                intNext = Me.GetNextID(Me.TableDefinitions)
                If intNext > Me.NextCell Then
                    Me.NextCell = intNext
                End If

                'all definitions have been loaded into the spreadsheet
                Me.mblnDataLoaded = True

            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            End Try

        End If
    End Sub

#End Region

End Class
