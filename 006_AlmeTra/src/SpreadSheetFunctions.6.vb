' Supplies general-ledger and event lookup data to spreadsheet functions. Lookups either send a
' request model, holding a method name plus query parameters or an org code, through
' GetEBMSSpreadsheetData, or read a datamap filtered to status 'A'. Lookup lists are reshaped into
' two-column DISPLAY/CODE tables. Some results are kept in the add-in cache under string keys such
' as "GLAccountTypes", "EventDesc|42" or "Contracts|42", so later calls skip the request. When a
' source returns nothing usable, the lookup builds an empty table with the columns callers read,
' or returns Nothing or an empty string.
Option Strict Off
Option Explicit On
Imports AddIns
Imports AddIns.AddInManager


Partial Class SpreadSheetFunctions

	''' <summary>
	''' Returns the first row of the account query for the given org, account and sub-account, or
	''' Nothing when nothing comes back.
	''' </summary>
	Public Shared Function GetGLAccountRow(ByVal astrOrgCode As String, ByVal astrGLAccount As String, ByVal astrGLSubAccount As String) As DataRow
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		' A blank or whitespace-only account returns Nothing before any request is sent.
		If IsNullOrWhiteSpace(astrGLAccount) Then
			Return Nothing
		End If
		dctParams.Add("OrgCode", astrOrgCode)
		dctParams.Add("strAccount", astrGLAccount)
		dctParams.Add("strSubAccount", astrGLSubAccount)
		objDataModel.objQueryParams = dctParams
		objDataModel.strMethodName = "GLCommonGetAccountRow"
		' The request replaces the local model with the response. Each level of the nested checks
		' below guards a missing model, a missing table or a table with no rows.
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)
		If objDataModel IsNot Nothing Then
			If objDataModel.tblReturnDataTable IsNot Nothing Then
				If objDataModel.tblReturnDataTable.Rows.Count > 0 Then
					Return objDataModel.tblReturnDataTable.Rows(0)
				End If
			End If
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Returns the account-type table. It is read from the add-in cache when available and
	''' otherwise requested and then cached.
	''' </summary>
	Public Shared Function GetGLAccountTypes() As DataTable
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim dtbReturnValue As DataTable = AddInManager.GetAddinCache(Of DataTable)("GLAccountTypes")
		' A cached table counts only if it exists and has columns (see TableIsDefined), so a
		' cached table with zero rows is still returned.
		If TableIsDefined(dtbReturnValue) Then
			Return dtbReturnValue
		End If
		objDataModel.objQueryParams = dctParams
		objDataModel.strMethodName = "GetGL004AccountTypes"
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)
		' An empty or missing response is replaced by a new table, so the method never returns
		' Nothing.
		If objDataModel.tblReturnDataTable IsNot Nothing AndAlso Not ReturnTableIsEmpty(objDataModel) Then
			dtbReturnValue = objDataModel.tblReturnDataTable
		Else
			dtbReturnValue = New DataTable
		End If

		' Adds the description and type columns when they are missing, so code that reads them by
		' name works on an empty fallback too.
		If IsConstructed(dtbReturnValue) Then
			If Not dtbReturnValue.Columns.Contains("GL004_DESC") Then
				dtbReturnValue.Columns.Add("GL004_DESC", GetType(String))
			End If
			If Not dtbReturnValue.Columns.Contains("GL004_ACCT_TYPE") Then
				dtbReturnValue.Columns.Add("GL004_ACCT_TYPE", GetType(String))
			End If
		End If

		' ShouldAddTableToCache decides, from the table and the response, whether the result is
		' stored under "GLAccountTypes".
		If ShouldAddTableToCache(dtbReturnValue, objDataModel) Then
			AddInManager.SetAddinCache("GLAccountTypes", dtbReturnValue)
		End If

		Return dtbReturnValue
	End Function

	''' <summary>
	''' Builds a DISPLAY/CODE lookup of active books, sorted by description.
	''' </summary>
	Public Shared Function GetGLBooks(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLBook As DataTable
		Dim drwGLBook As DataRow
		Dim adtbGLLook As New DataTable

		' Do not show closed books
		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLBook = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLBooks, astrOrgCode,
																											String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("AR004_STATUS")))

		' When the feature check fails, the datamap variable is never assigned. This check swaps a
		' missing table, or one without the key column, for an empty table with both source
		' columns, so the loop below can still run.
		If IsNotConstructed(adtbGLBook) OrElse Not adtbGLBook.Columns.Contains("AR004_SEC_CODE") Then
			adtbGLBook = New DataTable
			adtbGLBook.Columns.Add("AR004_SEC_CODE", GetType(String))
			adtbGLBook.Columns.Add("AR004_DESC", GetType(String))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		' The sort is applied to the DefaultView, which the loop walks; the rows of the source
		' table are not reordered.
		adtbGLBook.DefaultView.Sort = "AR004_DESC"
		For Each av In adtbGLBook.DefaultView
			drwGLBook = adtbGLLook.NewRow
			' DenullString turns database nulls into strings, so the lookup holds no DBNull
			' values.
			drwGLBook("DISPLAY") = DenullString(av("AR004_DESC"))
			drwGLBook("CODE") = DenullString(av("AR004_SEC_CODE"))
			adtbGLLook.Rows.Add(drwGLBook)
		Next
		Return adtbGLLook
	End Function

	''' <summary>
	''' Builds a DISPLAY/CODE lookup of active main accounts. Unlike the book list, it is sorted by
	''' account number, not by description.
	''' </summary>
	Public Shared Function GetGLMainAccounts(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLMainAct As DataTable
		Dim drwGLMainAct As DataRow
		Dim adtbGLLook As New DataTable
		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLMainAct = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLMainAccounts, astrOrgCode,
																												String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("STATUS")))

		' The fallback table has DESCRIPTION and MAIN_ACCOUNT because the loop reads both by name.
		If IsNotConstructed(adtbGLMainAct) OrElse Not adtbGLMainAct.Columns.Contains("MAIN_ACCOUNT") Then
			adtbGLMainAct = New DataTable
			adtbGLMainAct.Columns.Add("DESCRIPTION", GetType(String))
			adtbGLMainAct.Columns.Add("MAIN_ACCOUNT", GetType(String))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		adtbGLMainAct.DefaultView.Sort = "MAIN_ACCOUNT"
		For Each av In adtbGLMainAct.DefaultView
			drwGLMainAct = adtbGLLook.NewRow
			drwGLMainAct("DISPLAY") = DenullString(av("DESCRIPTION"))
			drwGLMainAct("CODE") = DenullString(av("MAIN_ACCOUNT"))
			adtbGLLook.Rows.Add(drwGLMainAct)
		Next
		Return adtbGLLook
	End Function

	''' <summary>
	''' Builds a lookup of active reporting groups, ordered by SORT_SEQ. The CODE column carries the
	''' numeric ID as text, not the group code.
	''' </summary>
	Public Shared Function GetGLRptGroups(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLRptGrp As DataTable
		Dim drwGLRptGrp As DataRow
		Dim adtbGLLook As New DataTable
		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLRptGrp = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLReportingGroupMaster, astrOrgCode,
																														String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("STATUS")))

		' The fallback declares SORT_SEQ as a string, so on that table "10" sorts before "2".
		If IsNotConstructed(adtbGLRptGrp) OrElse Not adtbGLRptGrp.Columns.Contains("DESCRIPTION") Then
			adtbGLRptGrp = New DataTable
			adtbGLRptGrp.Columns.Add("SORT_SEQ", GetType(String))
			adtbGLRptGrp.Columns.Add("DESCRIPTION", GetType(String))
			adtbGLRptGrp.Columns.Add("CODE", GetType(String))
			adtbGLRptGrp.Columns.Add("ID", GetType(Integer))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		adtbGLRptGrp.DefaultView.Sort = "SORT_SEQ"
		For Each av In adtbGLRptGrp.DefaultView
			drwGLRptGrp = adtbGLLook.NewRow
			' Show the code after the description when there is one
			If DenullString(av("CODE")) = String.Empty Then
				drwGLRptGrp("DISPLAY") = DenullString(av("DESCRIPTION"))
			Else
				drwGLRptGrp("DISPLAY") = DenullString(av("DESCRIPTION")) & " (" & DenullString(av("CODE")) & ")"
			End If
			drwGLRptGrp("CODE") = DenullString(av("ID"))
			adtbGLLook.Rows.Add(drwGLRptGrp)
		Next
		Return adtbGLLook
	End Function

	''' <summary>
	''' Builds the reporting-category lookup. It works the same way as GetGLRptGroups against the
	''' category master: it orders by SORT_SEQ, appends the code in parentheses when present, and
	''' stores the ID as CODE.
	''' </summary>
	Public Shared Function GetGLRptCategories(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLRptCat As DataTable
		Dim drwGLRptCat As DataRow
		Dim adtbGLLook As New DataTable
		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLRptCat = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLReportingCategoryMaster, astrOrgCode,
																														String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("STATUS")))

		' The fallback columns match the names read in the loop, including an integer ID, so an
		' empty result still yields a valid empty lookup.
		If IsNotConstructed(adtbGLRptCat) OrElse Not adtbGLRptCat.Columns.Contains("DESCRIPTION") Then
			adtbGLRptCat = New DataTable
			adtbGLRptCat.Columns.Add("SORT_SEQ", GetType(String))
			adtbGLRptCat.Columns.Add("DESCRIPTION", GetType(String))
			adtbGLRptCat.Columns.Add("CODE", GetType(String))
			adtbGLRptCat.Columns.Add("ID", GetType(Integer))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		adtbGLRptCat.DefaultView.Sort = "SORT_SEQ"
		For Each av In adtbGLRptCat.DefaultView
			drwGLRptCat = adtbGLLook.NewRow
			' Show the code after the description when there is one
			If DenullString(av("CODE")) = String.Empty Then
				drwGLRptCat("DISPLAY") = DenullString(av("DESCRIPTION"))
			Else
				drwGLRptCat("DISPLAY") = DenullString(av("DESCRIPTION")) & " (" & DenullString(av("CODE")) & ")"
			End If
			drwGLRptCat("CODE") = DenullString(av("ID"))
			adtbGLLook.Rows.Add(drwGLRptCat)
		Next
		Return adtbGLLook
	End Function
	''' <summary>
	''' Builds a DISPLAY/CODE lookup of active values for the first GL dimension, sorted by
	''' description and filtered on GL021_STATUS.
	''' </summary>
	Public Shared Function GetGLDimension01Values(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLDimensions As DataTable
		Dim drwGLDimensions As DataRow
		Dim adtbGLLook As New DataTable

		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLDimensions = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLDimension01Master, astrOrgCode,
																											String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("GL021_STATUS")))

		' Keyed on GL021_CODE: a returned table lacking that column is discarded in favour of the
		' empty fallback.
		If IsNotConstructed(adtbGLDimensions) OrElse Not adtbGLDimensions.Columns.Contains("GL021_CODE") Then
			adtbGLDimensions = New DataTable
			adtbGLDimensions.Columns.Add("GL021_CODE", GetType(String))
			adtbGLDimensions.Columns.Add("GL021_DESC", GetType(String))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		adtbGLDimensions.DefaultView.Sort = "GL021_DESC"
		For Each av In adtbGLDimensions.DefaultView
			drwGLDimensions = adtbGLLook.NewRow
			drwGLDimensions("DISPLAY") = DenullString(av("GL021_DESC"))
			drwGLDimensions("CODE") = DenullString(av("GL021_CODE"))
			adtbGLLook.Rows.Add(drwGLDimensions)
		Next
		Return adtbGLLook
	End Function
	''' <summary>
	''' Builds the lookup for the second dimension, the same way as the first but with the GL022
	''' columns and status filter.
	''' </summary>
	Public Shared Function GetGLDimension02Values(ByVal astrOrgCode As String) As DataTable
		Dim adtbGLDimensions As DataTable
		Dim drwGLDimensions As DataRow
		Dim adtbGLLook As New DataTable

		If IsFeatureEnabledForVersion("RPTGROUP") Then adtbGLDimensions = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveGLDimension02Master, astrOrgCode,
																											String.Format("({0} = 'A')", AddIns.Util.DataUtil.GetCompColumn("GL022_STATUS")))

		' Keyed on GL022_CODE: a returned table lacking that column is discarded in favour of the
		' empty fallback.
		If IsNotConstructed(adtbGLDimensions) OrElse Not adtbGLDimensions.Columns.Contains("GL022_CODE") Then
			adtbGLDimensions = New DataTable
			adtbGLDimensions.Columns.Add("GL022_CODE", GetType(String))
			adtbGLDimensions.Columns.Add("GL022_DESC", GetType(String))
		End If

		adtbGLLook.Columns.Add("DISPLAY", GetType(String))
		adtbGLLook.Columns.Add("CODE", GetType(String))
		Dim av As DataRowView
		adtbGLDimensions.DefaultView.Sort = "GL022_DESC"
		For Each av In adtbGLDimensions.DefaultView
			drwGLDimensions = adtbGLLook.NewRow
			drwGLDimensions("DISPLAY") = DenullString(av("GL022_DESC"))
			drwGLDimensions("CODE") = DenullString(av("GL022_CODE"))
			adtbGLLook.Rows.Add(drwGLDimensions)
		Next
		Return adtbGLLook
	End Function

	''' <summary>
	''' Returns False when the add-in version string contains one of the listed fragments, and True
	''' otherwise. With no return type declared and Option Strict Off, the result is typed Object.
	''' The Select Case compares strings exactly, so only "GLRPtGROUP" takes the first branch. The
	''' "RPTGROUP" value passed by the lookups above falls to Case Else and is disabled for versions
	''' containing ".94", ".95" or ".96".
	''' </summary>
	Public Shared Function IsFeatureEnabledForVersion(ByVal astrFeature As String)
		Dim astrVersion As String
		astrVersion = AddIns.Util.AddInUtil.GetVersion()
		Select Case astrFeature
			Case "GLRPtGROUP"
				If astrVersion.Contains(".94") OrElse astrVersion.Contains(".95") Then Return False
			Case Else
				If astrVersion.Contains(".94") OrElse astrVersion.Contains(".95") OrElse astrVersion.Contains(".96") Then Return False
		End Select
		Return True
	End Function

	''' <summary>
	''' Asks for the current period of the org and returns the integer carried back in the response
	''' model.
	''' </summary>
	Public Shared Function GetGLCurrentPeriod(ByVal astrOrgCode As String) As Integer
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		objDataModel.strOrgCode = astrOrgCode
		objDataModel.strMethodName = "GetGLCurrentPeriod"
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		Return objDataModel.intReturnInteger

	End Function

	''' <summary>
	''' Returns active event types as a table whose description and key columns are named DISPLAY
	''' and CODE.
	''' </summary>
	Public Shared Function GetEventTypes(ByVal astrOrgCode As String) As DataTable
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim adtbEventTypes As DataTable

		adtbEventTypes = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveEventTypes, astrOrgCode)

		' The datamap path is taken only when the description column exists. Renaming is done on a
		' copy, so the table returned by GetTableDatamap keeps its original column names.
		If IsConstructed(adtbEventTypes) AndAlso adtbEventTypes.Columns.Contains("EV215_EVT_TYP_DESC") Then
			Dim adtbTransLookup As DataTable = adtbEventTypes.Copy
			adtbTransLookup.Columns("EV215_EVT_TYP_DESC").ColumnName = "DISPLAY"
			adtbTransLookup.Columns("EV215_EVT_TYPE").ColumnName = "CODE"
			Return adtbTransLookup
		End If

		' When the datamap is unavailable or lacks the column, the server method is asked instead.
		' Its table is returned without renaming.
		objDataModel.strMethodName = "LoadCategoryClassTypeStatusEventType"
		objDataModel.strOrgCode = astrOrgCode
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		If objDataModel.tblReturnDataTable IsNot Nothing AndAlso Not ReturnTableIsEmpty(objDataModel) Then
			adtbEventTypes = objDataModel.tblReturnDataTable
		Else
			' The empty fallback already uses the DISPLAY and CODE names, so callers see the same
			' columns on every path.
			adtbEventTypes = New DataTable
			adtbEventTypes.Columns.Add("CODE", GetType(String))
			adtbEventTypes.Columns.Add("DISPLAY", GetType(String))
		End If

		Return adtbEventTypes

	End Function

	''' <summary>
	''' Returns active event categories, first from the datamap with its columns renamed to
	''' DISPLAY/CODE, then from the server method, then as an empty DISPLAY/CODE table.
	''' </summary>
	Public Shared Function GetEventCategories(ByVal astrOrgCode As String) As DataTable
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim adtbEventCategories As DataTable

		adtbEventCategories = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveEventCategories, astrOrgCode)

		' Copy before renaming so the datamap's own table keeps its original column names.
		If IsConstructed(adtbEventCategories) AndAlso adtbEventCategories.Columns.Contains("EV205_EVT_CAT_DESC") Then
			Dim adtbTransLookup As DataTable = adtbEventCategories.Copy
			adtbTransLookup.Columns("EV205_EVT_CAT_DESC").ColumnName = "DISPLAY"
			adtbTransLookup.Columns("EV205_EVT_CATEGORY").ColumnName = "CODE"
			Return adtbTransLookup
		End If

		objDataModel.strMethodName = "LoadCategoryClassTypeStatusEventCategory"
		objDataModel.strOrgCode = astrOrgCode
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		If objDataModel.tblReturnDataTable IsNot Nothing AndAlso Not ReturnTableIsEmpty(objDataModel) Then
			adtbEventCategories = objDataModel.tblReturnDataTable
		Else
			adtbEventCategories = New DataTable
			adtbEventCategories.Columns.Add("CODE", GetType(String))
			adtbEventCategories.Columns.Add("DISPLAY", GetType(String))
		End If

		Return adtbEventCategories

	End Function

	''' <summary>
	''' Returns active event classes using the same three-step fallback as event types and
	''' categories.
	''' </summary>
	Public Shared Function GetEventClasses(ByVal astrOrgCode As String) As DataTable
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim adtbEventClasses As DataTable

		adtbEventClasses = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ActiveEventClasses, astrOrgCode)

		' Copy before renaming so the datamap's own table keeps its original column names.
		If IsConstructed(adtbEventClasses) AndAlso adtbEventClasses.Columns.Contains("EV210_EVT_CLS_DESC") Then
			Dim adtbTransLookup As DataTable = adtbEventClasses.Copy
			adtbTransLookup.Columns("EV210_EVT_CLS_DESC").ColumnName = "DISPLAY"
			adtbTransLookup.Columns("EV210_EVT_CLASS").ColumnName = "CODE"
			Return adtbTransLookup
		End If

		objDataModel.strMethodName = "LoadCategoryClassTypeStatusEventClass"
		objDataModel.strOrgCode = astrOrgCode
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		If objDataModel.tblReturnDataTable IsNot Nothing AndAlso Not ReturnTableIsEmpty(objDataModel) Then
			adtbEventClasses = objDataModel.tblReturnDataTable
		Else
			adtbEventClasses = New DataTable
			adtbEventClasses.Columns.Add("CODE", GetType(String))
			adtbEventClasses.Columns.Add("DISPLAY", GetType(String))
		End If

		Return adtbEventClasses

	End Function

	''' <summary>
	''' Returns an event's description, asking the server once per event ID and caching the answer.
	''' </summary>
	Public Shared Function GetEventDescription(ByVal astrOrgCode As String, ByVal aintEventID As Integer) As String
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim astrDescription As String

		' Zero or negative IDs return an empty string, with no cache read and no request.
		If aintEventID <= 0 Then Return String.Empty

		Dim objTest As Object
		' For ID 42 the key is "EventDesc|42". The TypeOf test accepts any cached string,
		' including an empty one, so an event already looked up without a description is not
		' requested again.
		objTest = GetAddinCache(Of Object)("EventDesc|" & aintEventID)

		If TypeOf objTest Is String Then
			astrDescription = DenullString(objTest)
			Return astrDescription
		End If

		dctParams = New Dictionary(Of String, String)
		dctParams.Add("EV200_EVT_ID", aintEventID.ToString)

		objDataModel.objQueryParams = dctParams
		objDataModel.strOrgCode = astrOrgCode
		objDataModel.strMethodName = "GetEV200_EVENT_MASTERDescriptionString"
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		' A missing response model becomes an empty string. That empty string is still cached on
		' the next line.
		If objDataModel IsNot Nothing Then
			astrDescription = objDataModel.strReturnString
		Else
			astrDescription = ""
		End If
		SetAddinCache("EventDesc|" & aintEventID, astrDescription)

		Return astrDescription

	End Function

	''' <summary>
	''' Returns a resource description by sequence number, with the same cache-then-request flow as
	''' GetEventDescription under keys like "ResDesc|7".
	''' </summary>
	Public Shared Function GetResourceDescription(ByVal astrOrgCode As String, ByVal aintResSequence As Integer) As String
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim astrDescription As String

		' Zero or negative sequence numbers return an empty string without a cache read or
		' request.
		If aintResSequence <= 0 Then Return String.Empty

		Dim objTest As Object
		objTest = GetAddinCache(Of Object)("ResDesc|" & aintResSequence)

		If TypeOf objTest Is String Then
			astrDescription = DenullString(objTest)
			Return astrDescription
		End If

		dctParams = New Dictionary(Of String, String)
		' The org code goes both on the model and inside the parameter dictionary under
		' "mstrOrgCode".
		objDataModel.strOrgCode = astrOrgCode
		dctParams.Add("mstrOrgCode", astrOrgCode)
		dctParams.Add("intValue", aintResSequence.ToString)

		objDataModel.objQueryParams = dctParams
		objDataModel.strMethodName = "GetEV370_RES_MASTERDescriptionString"
		objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

		If objDataModel IsNot Nothing Then
			astrDescription = objDataModel.strReturnString
		Else
			astrDescription = ""
		End If
		' An empty result is cached too, so a sequence with no description is not requested again.
		SetAddinCache("ResDesc|" & aintResSequence, astrDescription)

		Return astrDescription

	End Function

	''' <summary>
	''' Returns an event's master row, using the cache first, or Nothing for an ID that is not
	''' positive or an event that is not found.
	''' </summary>
	Public Shared Function GetEventRow(ByVal astrOrgCode As String, ByVal aintEventID As Integer) As DataRow
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim drwEventRecord As DataRow = Nothing

		' Dictionary cache for event records
		If aintEventID > 0 Then
			Dim objTest As Object
			objTest = GetAddinCache(Of Object)("EventRow|" & aintEventID)

			' Only a cached DataRow counts as a hit. Other cached values are ignored and the row
			' is requested again.
			If TypeOf objTest Is System.Data.DataRow Then
				Return DirectCast(objTest, System.Data.DataRow)
			End If

			dctParams.Add("intEventID", aintEventID.ToString)
			dctParams.Add("OrgCode", astrOrgCode)
			objDataModel.strMethodName = "GetEV200_EVENT_MASTERData"
			objDataModel.objQueryParams = dctParams
			objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

			' Only a found row is cached. An event with no row is requested again on every call.
			If objDataModel.tblReturnDataTable IsNot Nothing AndAlso objDataModel.tblReturnDataTable.Rows.Count > 0 Then
				drwEventRecord = objDataModel.tblReturnDataTable.Rows(0)
				SetAddinCache("EventRow|" & aintEventID, drwEventRecord)
			End If
		End If

		Return drwEventRecord

	End Function
	''' <summary>
	''' Returns the first function row for an event and function pair. Both IDs must be positive,
	''' and nothing is cached.
	''' </summary>
	Public Shared Function GetFunctionRow(ByVal astrOrgCode As String, ByVal aintEventID As Integer, ByVal aintFuncID As Integer) As DataRow
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim drwFuntionRecord As DataRow = Nothing

		If aintEventID > 0 AndAlso aintFuncID > 0 Then
			dctParams = New Dictionary(Of String, String)
			dctParams.Add("OrgCode", astrOrgCode)
			' The integer IDs are put into a string dictionary; Option Strict Off lets them
			' convert implicitly.
			dctParams.Add("EventID", aintEventID)
			dctParams.Add("FunctionID", aintFuncID)
			objDataModel.strMethodName = "GetEV700_FUNC_MASTERData"
			objDataModel.objQueryParams = dctParams
			objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

			If objDataModel.tblReturnDataTable IsNot Nothing AndAlso objDataModel.tblReturnDataTable.Rows.Count > 0 Then
				drwFuntionRecord = objDataModel.tblReturnDataTable.Rows(0)
			End If
		End If

		Return drwFuntionRecord

	End Function

	''' <summary>
	''' Returns an event's contracts with a built COMP_CONTRACT display column, reading from and
	''' writing to the cache under "Contracts|&lt;event ID&gt;".
	''' </summary>
	Public Shared Function GetContractsByEvent(ByVal astrOrgCode As String, ByVal aintEventID As Integer) As DataTable
		Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
		Dim dctParams As New Dictionary(Of String, String)
		Dim adtbReturnData As DataTable = Nothing

		If aintEventID > 0 Then
			adtbReturnData = GetAddinCache(Of DataTable)("Contracts|" & aintEventID)
			' A cached hit returns at once. COMP_CONTRACT was filled in before the table was
			' cached, so the loop below is not needed for it.
			If TableIsDefined(adtbReturnData) Then Return adtbReturnData

			objDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel
			objDataModel.objQueryParams = New Dictionary(Of String, String)
			objDataModel.objQueryParams.Add("nmkEvent", DenullInteger(aintEventID).ToString)

			objDataModel.strOrgCode = astrOrgCode
			objDataModel.strMethodName = "GetContractData"
			objDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objDataModel)

			If objDataModel.tblReturnDataTable IsNot Nothing Then
				adtbReturnData = objDataModel.tblReturnDataTable
			End If

		End If
		' A non-positive ID or a missing response ends up here as an empty table. The column
		' checks below then give it the full contract schema.
		If IsNotConstructed(adtbReturnData) Then adtbReturnData = New DataTable

		If Not adtbReturnData.Columns.Contains("CA200_SEQ") Then adtbReturnData.Columns.Add("CA200_SEQ", GetType(Integer))
		If Not adtbReturnData.Columns.Contains("CA200_DESC") Then adtbReturnData.Columns.Add("CA200_DESC", GetType(String))
		If Not adtbReturnData.Columns.Contains("CA200_EVT_ID") Then adtbReturnData.Columns.Add("CA200_EVT_ID", GetType(Integer))
		If Not adtbReturnData.Columns.Contains("CA200_CONTRACT_ID") Then adtbReturnData.Columns.Add("CA200_CONTRACT_ID", GetType(String))
		If Not adtbReturnData.Columns.Contains("CA200_EXTENSION") Then adtbReturnData.Columns.Add("CA200_EXTENSION", GetType(String))
		If Not adtbReturnData.Columns.Contains("CA200_REVISION") Then adtbReturnData.Columns.Add("CA200_REVISION", GetType(Integer))
		If Not adtbReturnData.Columns.Contains("COMP_CONTRACT") Then adtbReturnData.Columns.Add("COMP_CONTRACT", GetType(String))

		' The loop variable is typed Object, so Item is called late-bound, which Option Strict Off
		' permits.
		For Each drwData As Object In adtbReturnData.Rows
			' COMP_CONTRACT is the description followed by the formatted contract ID, extension
			' and revision in parentheses, for example "Main Hall (<formatted id>)".
			drwData.Item("COMP_CONTRACT") = DenullString(drwData.Item("CA200_DESC")) & " (" & StdFuncs.FormatContractIDAddendumRevision(DenullString(drwData.Item("CA200_CONTRACT_ID")), DenullString(drwData.Item("CA200_EXTENSION")), DenullInteger(drwData.Item("CA200_REVISION"))) & ")"
		Next

		' The cache decision uses the last response model. For a non-positive ID that is still the
		' fresh, unsent model created at the start.
		If ShouldAddTableToCache(adtbReturnData, objDataModel) Then
			SetAddinCache("Contracts|" & aintEventID, adtbReturnData)
		End If
		Return adtbReturnData

	End Function

	''' <summary>
	''' A table counts as defined when it exists and has at least one column. Row count is not
	''' checked, so a table with no rows still counts.
	''' </summary>
	Public Shared Function TableIsDefined(ByVal atblData As DataTable) As Boolean
		If IsNotConstructed(atblData) Then Return False
		If atblData.Columns.Count = 0 Then Return False
		Return True
	End Function
End Class
