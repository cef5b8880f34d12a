Imports Bratelin.Utilities

Partial Public Class wdEventDefaults
    Inherits USIExcelBaseForm

#Region "Members"
#End Region

    Private Enum Mode
        WorkBook = 1
        Sheet = 2
        Column = 3
    End Enum

    ''' <summary>
    ''' Use this to open the prompt form for a sheet, workbook, column description.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function OpenPrompt(ByVal aintMode As Integer, ByVal ablnPromptFYP As Boolean, ByVal ablnPromptEvent As Boolean, ByVal aobjRow As DataRow) As SortedList
        'Make sure we have a data row to pass in to the event prompt form
        Dim objPrompt As New SortedList()
        Dim frmBase As USIExcelBaseForm
        Dim blnOpen As Boolean
        Dim objPromptValues As New Hashtable
        Dim objVariableArray() As String
        Dim strVariable As String
        Dim strResult As String
        Dim regex As New System.Text.RegularExpressions.Regex("\!\#\^")

        ' A missing row gives the same Nothing result as a cancelled prompt.
        If aobjRow Is Nothing Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1054), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1003))
            Return Nothing
        End If

        'Fill the Prompt value hashtable from the string
        strVariable = USIWorkbook2.GetPromptStringNew(ThisWorkbook)
        ' The pattern matches the literal three-character delimiter "!#^". Each piece is read as
        ' name=value, so "A=1!#^B=2" gives A→1 and B→2.
        objVariableArray = regex.Split(strVariable)
        For Each strResult In objVariableArray
            ' Pieces with an empty name are skipped, such as the empty string after a trailing
            ' delimiter.
            If strResult.Split(CType("=", Char))(0) = String.Empty Then Continue For
            ' A piece with a name must contain "=", and only the text up to a second "=" is kept
            ' as the value. Names must be unique because Hashtable.Add throws on a duplicate key.
            objPromptValues.Add(strResult.Split(CType("=", Char))(0), strResult.Split(CType("=", Char))(1))
        Next

        'Build a return value from the info passed in through the datarow.
        objPrompt.Add("Mode", aintMode)
        objPrompt.Add("OrgCode", mstrOrgCode)
        objPrompt.Add("PromptFYP", ablnPromptFYP)
        objPrompt.Add("PromptEvent", ablnPromptEvent)
        objPrompt.Add("Data", aobjRow)
        objPrompt.Add("Application", Me.ThisApplication)
        objPrompt.Add("USIWorkbook", mobjUSIWorkbook)
        objPrompt.Add("PromptValues", objPromptValues)
        'Allow the user to set the sheet and title this description applies to.
        Select Case aintMode
            Case Mode.Sheet  'Sheet
                ' CStr and CInt throw on a DBNull ID, Sheet or Column, while Title tolerates null.
                ' WorkBook mode adds no Sheet, Column or Title keys.
                objPrompt.Add("Sheet", CStr(aobjRow("ID")))
                objPrompt.Add("Title", StdFuncs.DenullString(aobjRow("Title")))

            Case Mode.Column  'Column
                objPrompt.Add("Sheet", CStr(aobjRow("Sheet")))
                objPrompt.Add("Column", CInt(aobjRow("Column")))
                objPrompt.Add("Title", StdFuncs.DenullString(aobjRow("Title")))

        End Select

        'Open the form which will open the event prompt
        frmBase = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdEventPrompt), objPrompt, blnOpen, True, Nothing)
        ' The handler must be attached before OpenWindow, because the entered values only come
        ' back through PromptEntered.
        AddEventHandler(frmBase, "PromptEntered", New USIEventHandler(AddressOf SetPromptValues))
        If WindowManager.Ref().OpenWindow(frmBase, True) = DialogResult.Cancel Then
            Return Nothing
        End If

        ' This returns whatever SetPromptValues last stored, not objPrompt.
        Return mobjPrompt
    End Function

    ''' <summary>
    ''' Make sure that mobjPromptValues is filled in with the values from the Event Prompt form. 
    ''' </summary>
    ''' <param name="e"></param> The USIEvent args with the data object. 
    ''' <remarks></remarks>
    Private Sub SetPromptValues(ByVal sender As Object, ByVal e As USIEventArgs)
        'Fill mobjPrompt with the values that were entered on the form 
        If e IsNot Nothing Then
            ' mobjData must hold a SortedList, or CType throws.
            mobjPrompt = CType(e.mobjData, SortedList)
        Else
            mobjPrompt = Nothing
        End If
    End Sub

    Private Sub chkContainsRowDesc_CheckedChanged(sender As Object, e As EventArgs) Handles chkContainsRowDesc.CheckedChanged
        EnableRowDesc()
    End Sub

    Private Sub EnableRowDesc()

        If chkContainsRowDesc.Checked = True Then
            'Fiscal Year period is relative to the event prompt.
            chkPromptFYP.Checked = False
            'The workbook doesn't have event data.  
            cboUseEvent.SetSelectedValue(System.String.Empty)
            ' The event selection is cleared first so EnableEventInfo works from the cleared
            ' value.
            EnableEventInfo()

            'Modify for utilization
            If mobjType = AddIns.Constants.WorkbookType.HeadcountUtilization OrElse mobjType = AddIns.Constants.WorkbookType.RoomUtilization Then
                cboUseUtilization.SetSelectedValue(String.Empty)
                EnableUtilizationInfo()
            End If
            'Transactional info is not available.
            grpTransactionInfo.Enabled = False
            cboGroup.SetSelectedValue(System.String.Empty)
            ' The source list is reloaded before its selection is cleared.
            LoadSource()
            cboSource.SetSelectedValue(System.String.Empty)

            cboSource.Enabled = False
            cboGroup.Enabled = False

            cboBegFYP.Enabled = False
            cboEndFYP.Enabled = False
            nmkRelYear.Enabled = False
            nmkRelPeriod.Enabled = False
            chkPromptFYP.Enabled = False

        Else
            'Watch out for Canadian Clients. 
            If mblnLoaded = True Then
                EnableFYP()
            End If

            cboSource.Enabled = True
            cboGroup.Enabled = True
            grpTransactionInfo.Enabled = True
        End If

    End Sub

    Private Sub chkEnableGL_CheckedChanged(sender As Object, e As EventArgs)
        EnableFYP()
    End Sub

End Class
