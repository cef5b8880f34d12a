Imports SydaZa

Partial Public Class SpreadSheetFunctions
    ''' <summary>
    ''' Returns the per-org analysis label table from the cache or the GetGLControlDataReader query.
    ''' When nothing usable comes back, the result has the 18 label columns (12 AA, 6 TA) but no
    ''' rows. GetGLAnalysisLabelRow checks Rows.Count and falls back to its default labels in that
    ''' case.
    ''' </summary>
    Public Shared Function GetGLAnalysisLabelTable(ByVal astrOrgCode As String) As DataTable


        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjGLAnalysisLabelTable As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjGLAnalysisLabelTable = AddIns.AddInManager.GetAddinCache(Of DataTable)(astrOrgCode & "|AnalysisLabelData")

        ' The cache key is the org code plus a suffix, for example "ORG1|AnalysisLabelData", so
        ' each org keeps its own labels.
        If TableIsDefined(lobjGLAnalysisLabelTable) Then
            Return lobjGLAnalysisLabelTable
        End If

        '' Put the Org Code in the query parameters
        lobjQueryParams.Add("mstrOrgCode", astrOrgCode)
        lobjEBMSSpreadsheetDataModel.strOrgCode = astrOrgCode
        lobjEBMSSpreadsheetDataModel.objQueryParams = lobjQueryParams

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "GetGLControlDataReader"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If lobjEBMSSpreadsheetDataModel.tblReturnDataTable IsNot Nothing Then
            ' An empty return is treated like no return, so the default table below is built
            ' instead of keeping an empty table with the backend's columns.
            If Not ReturnTableIsEmpty(lobjEBMSSpreadsheetDataModel) Then
                lobjGLAnalysisLabelTable = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
            End If
        End If
        '' Create a Default Table
        If Not ClassModule.IsConstructed(lobjGLAnalysisLabelTable) Then
            ' These column names must stay identical to the ones GetGLAnalysisLabelRow checks and
            ' fills.
            lobjGLAnalysisLabelTable = New DataTable
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_01", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_02", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_03", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_04", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_05", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_06", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_07", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_08", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_09", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_10", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_11", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_AA_LABEL_12", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_01", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_02", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_03", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_04", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_05", GetType(System.String))
            lobjGLAnalysisLabelTable.Columns.Add("GL000_TA_LABEL_06", GetType(System.String))
        End If
        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjGLAnalysisLabelTable, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache(astrOrgCode & "|AnalysisLabelData", lobjGLAnalysisLabelTable)
        End If

        Return lobjGLAnalysisLabelTable
    End Function


    ''' <summary>
    ''' Returns the first row of the org's label table. If that table has no rows or lacks
    ''' GL000_AA_LABEL_01, it builds a row of generic labels instead: "Analysis 01" to "Analysis 12"
    ''' and "Trans Code 01" to "Trans Code 06".
    ''' </summary>
    Public Shared Function GetGLAnalysisLabelRow(ByVal astrOrgCode As String) As DataRow

        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjGLAnalysisLabelData As DataTable = Nothing

        '' Get addin Cache
        lobjGLAnalysisLabelData = GetGLAnalysisLabelTable(astrOrgCode)

        '' See if this returned a valid record, if so, Return it
        If ClassModule.IsConstructed(lobjGLAnalysisLabelData) AndAlso lobjGLAnalysisLabelData.Rows.Count > 0 AndAlso lobjGLAnalysisLabelData.Columns.Contains("GL000_AA_LABEL_01") Then
            ' Only the first row is used, and any further rows are ignored.
            Return lobjGLAnalysisLabelData.AsEnumerable()(0)
        End If

        '' Otherwise continue - Reset and create new data table with blank row
        lobjGLAnalysisLabelData = New DataTable

        ' This fallback table is local and never cached, so each call without usable data builds a
        ' fresh row.
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_01", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_02", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_03", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_04", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_05", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_06", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_07", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_08", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_09", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_10", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_11", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_AA_LABEL_12", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_01", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_02", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_03", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_04", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_05", GetType(System.String))
        lobjGLAnalysisLabelData.Columns.Add("GL000_TA_LABEL_06", GetType(System.String))

        ' The named assignments below need every column above to exist. Rows.Add then gives the
        ' returned row a table; without it the row would stay Detached.
        Dim lobjNewRow As DataRow = lobjGLAnalysisLabelData.NewRow()

        lobjNewRow("GL000_AA_LABEL_01") = "Analysis 01"
        lobjNewRow("GL000_AA_LABEL_02") = "Analysis 02"
        lobjNewRow("GL000_AA_LABEL_03") = "Analysis 03"
        lobjNewRow("GL000_AA_LABEL_04") = "Analysis 04"
        lobjNewRow("GL000_AA_LABEL_05") = "Analysis 05"
        lobjNewRow("GL000_AA_LABEL_06") = "Analysis 06"
        lobjNewRow("GL000_AA_LABEL_07") = "Analysis 07"
        lobjNewRow("GL000_AA_LABEL_08") = "Analysis 08"
        lobjNewRow("GL000_AA_LABEL_09") = "Analysis 09"
        lobjNewRow("GL000_AA_LABEL_10") = "Analysis 10"
        lobjNewRow("GL000_AA_LABEL_11") = "Analysis 11"
        lobjNewRow("GL000_AA_LABEL_12") = "Analysis 12"
        lobjNewRow("GL000_TA_LABEL_01") = "Trans Code 01"
        lobjNewRow("GL000_TA_LABEL_02") = "Trans Code 02"
        lobjNewRow("GL000_TA_LABEL_03") = "Trans Code 03"
        lobjNewRow("GL000_TA_LABEL_04") = "Trans Code 04"
        lobjNewRow("GL000_TA_LABEL_05") = "Trans Code 05"
        lobjNewRow("GL000_TA_LABEL_06") = "Trans Code 06"

        lobjGLAnalysisLabelData.Rows.Add(lobjNewRow)

        Return lobjNewRow
    End Function

    ''' <summary>
    ''' Returns the per-org analysis count table. Whatever table comes back, or an empty one, leaves
    ''' here carrying strPrefix, strSuffix and objValue, so callers can read those columns without
    ''' checking.
    ''' </summary>
    Public Shared Function GetTotalGLAccountAnalysisOrgCountTable(ByVal astrOrgCode) As DataTable
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjAnalysisCountData As DataTable = Nothing


        '' Check for Data Table in AddIn Cache
        lobjAnalysisCountData = AddIns.AddInManager.GetAddinCache(Of DataTable)(astrOrgCode & "|" & "AnalysisCountData")


        If TableIsDefined(lobjAnalysisCountData) Then
            Return lobjAnalysisCountData
        End If

        '' Clear and reset query parameters
        lobjEBMSSpreadsheetDataModel.objQueryParams = New Dictionary(Of String, String)

        '' Put the Org Code in the query parameters
        lobjEBMSSpreadsheetDataModel.objQueryParams.Add("mstrOrgCode", astrOrgCode)


        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "GetTotalGLAccountAnalysisOrgCount"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If lobjEBMSSpreadsheetDataModel IsNot Nothing Then
            ' An empty return is discarded, so the caller gets a fresh table holding only the
            ' three essential columns.
            If Not ReturnTableIsEmpty(lobjEBMSSpreadsheetDataModel) Then
                lobjAnalysisCountData = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
            End If
        End If
        '' Create a Default Table
        If Not ClassModule.IsConstructed(lobjAnalysisCountData) Then
            lobjAnalysisCountData = New DataTable
        End If

        '' Check to make sure essential columns are defined if they are not add them
        If Not lobjAnalysisCountData.Columns.Contains("strPrefix") Then
            lobjAnalysisCountData.Columns.Add(New DataColumn("strPrefix"))
        End If
        If Not lobjAnalysisCountData.Columns.Contains("strSuffix") Then
            lobjAnalysisCountData.Columns.Add(New DataColumn("strSuffix"))
        End If
        If Not lobjAnalysisCountData.Columns.Contains("objValue") Then
            lobjAnalysisCountData.Columns.Add(New DataColumn("objValue"))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjAnalysisCountData, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache(astrOrgCode & "|" & "AnalysisCountData", lobjAnalysisCountData)
        End If


        Return lobjAnalysisCountData


    End Function

    ''' <summary>
    ''' Returns the per-org transaction analysis count table, carrying Index and Count columns.
    ''' </summary>
    Public Shared Function GetTotalGL15AccountTransAnalysisOrgCountTable(ByVal astrOrgCode As String) As DataTable
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjTransAnalysisCountData As DataTable = Nothing


        '' Check for Data Table in AddIn Cache
        lobjTransAnalysisCountData = AddIns.AddInManager.GetAddinCache(Of DataTable)(astrOrgCode & "|TransAnalysisCountData")


        If TableIsDefined(lobjTransAnalysisCountData) Then
            Return lobjTransAnalysisCountData
        End If
        '' Clear and reset query parameters
        lobjEBMSSpreadsheetDataModel.objQueryParams = New Dictionary(Of String, String)

        '' Put the Org Code in the query parameters
        lobjEBMSSpreadsheetDataModel.objQueryParams.Add("mstrOrgCode", astrOrgCode)


        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "GetTotalGL15AccountTransAnalysisOrgCount"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If (ClassModule.IsConstructed(lobjEBMSSpreadsheetDataModel) AndAlso
         ClassModule.IsConstructed(lobjEBMSSpreadsheetDataModel.tblReturnDataTable)) Then
            ' Unlike GetTotalGLAccountAnalysisOrgCountTable, an empty returned table is kept as
            ' is, with its own columns, rather than replaced.
            lobjTransAnalysisCountData = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        Else
            lobjTransAnalysisCountData = Nothing
        End If

        '' Create a Default Table
        If Not ClassModule.IsConstructed(lobjTransAnalysisCountData) Then
            lobjTransAnalysisCountData = New DataTable
        End If

        '' Check to make sure essential columns are defined if they are not add them
        If Not lobjTransAnalysisCountData.Columns.Contains("Index") Then
            lobjTransAnalysisCountData.Columns.Add("Index", GetType(System.Int32))
        End If
        If Not lobjTransAnalysisCountData.Columns.Contains("Count") Then
            lobjTransAnalysisCountData.Columns.Add("Count", GetType(System.Int32))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjTransAnalysisCountData, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache(astrOrgCode & "|TransAnalysisCountData", lobjTransAnalysisCountData)
        End If


        Return lobjTransAnalysisCountData
    End Function

    ''' <summary>
    ''' Returns the issue code list, falling back to an empty CODE/DISPLAY table. The cache key
    ''' carries no org code, so once a table is cached it is returned whatever astrOrgCode is.
    ''' </summary>
    Public Shared Function GetIssueMasterTable(ByVal astrOrgCode As String) As DataTable
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjIssueMasterTable As DataTable

        '' Check for Data Table in AddIn Cache
        lobjIssueMasterTable = AddIns.AddInManager.GetAddinCache(Of DataTable)("IssueMasterTable")

        If TableIsDefined(lobjIssueMasterTable) Then
            Return lobjIssueMasterTable
        End If

        '' Put the Org Code in the query parameters
        lobjQueryParams.Add("mstrOrgCode", astrOrgCode)
        lobjEBMSSpreadsheetDataModel.strOrgCode = astrOrgCode
        lobjEBMSSpreadsheetDataModel.objQueryParams = lobjQueryParams

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "LoadIssueMaster"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)
        lobjIssueMasterTable = lobjEBMSSpreadsheetDataModel.tblReturnDataTable

        '' Check to see if we got a data return
        If (ClassModule.IsNotConstructed(lobjIssueMasterTable) OrElse
            ReturnTableIsEmpty(lobjEBMSSpreadsheetDataModel)) Then

            ' An empty return is replaced by this two-column table, dropping any columns the
            ' backend sent.
            lobjIssueMasterTable = New DataTable
            lobjIssueMasterTable.Columns.Add("CODE", GetType(System.String))
            lobjIssueMasterTable.Columns.Add("DISPLAY", GetType(System.String))

        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjIssueMasterTable, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("IssueMasterTable", lobjIssueMasterTable)
        End If

        Return lobjIssueMasterTable
    End Function

    ''' <summary>
    ''' The cache key carries no org code, and a cached table is returned even when ablnEmpty is
    ''' True.
    ''' </summary>
    Public Shared Function GetIssueMasterDetailsTable(ByVal astrOrgCode As String, ByVal ablnEmpty As Boolean) As DataTable
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjIssueMasterDetailsTable As DataTable

        '' Check for Data Table in AddIn Cache
        lobjIssueMasterDetailsTable = AddIns.AddInManager.GetAddinCache(Of DataTable)("IssueMasterDetailsTable")

        If TableIsDefined(lobjIssueMasterDetailsTable) Then
            Return lobjIssueMasterDetailsTable
        End If

        ' When ablnEmpty is True the query is never run, so lobjIssueMasterDetailsTable stays
        ' Nothing and the default table below is built.
        If ablnEmpty = False Then
            '' Put the Org Code in the query parameters
            lobjQueryParams.Add("mstrOrgCode", astrOrgCode)
            lobjEBMSSpreadsheetDataModel.strOrgCode = astrOrgCode
            lobjEBMSSpreadsheetDataModel.objQueryParams = lobjQueryParams

            '' Define the query we will be running and run it
            lobjEBMSSpreadsheetDataModel.strMethodName = "LoadIssueMasterDetail"
            lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

            '' Get Results
            If lobjEBMSSpreadsheetDataModel.tblReturnDataTable IsNot Nothing Then
                lobjIssueMasterDetailsTable = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
            End If
        End If
        '' Check to see if we got a data return
        If (ClassModule.IsNotConstructed(lobjIssueMasterDetailsTable) OrElse
            ReturnTableIsEmpty(lobjEBMSSpreadsheetDataModel) _
            OrElse Not lobjIssueMasterDetailsTable.Columns.Contains("CR159_FLD_DESC")) Then

            ' Reached when nothing came back, the return is empty, or CR159_FLD_DESC is missing.
            ' IsNotConstructed is tested first, so with OrElse, Columns is never read on Nothing.
            lobjIssueMasterDetailsTable = New DataTable
            lobjIssueMasterDetailsTable.Columns.Add("CR159_FLD_DESC", GetType(System.String))
            lobjIssueMasterDetailsTable.Columns.Add("CODE", GetType(System.String))
            lobjIssueMasterDetailsTable.Columns.Add("DISPLAY", GetType(System.String))
            lobjIssueMasterDetailsTable.Columns.Add("CR159_ISSUE_CLASS", GetType(System.String))
            lobjIssueMasterDetailsTable.Columns.Add("CR159_ISSUE_TYPE", GetType(System.String))
            lobjIssueMasterDetailsTable.Columns.Add("CR159_LABEL_DESC", GetType(System.String))

        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjIssueMasterDetailsTable, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("IssueMasterDetailsTable", lobjIssueMasterDetailsTable)
        End If

        Return lobjIssueMasterDetailsTable
    End Function


    ''' <summary>
    ''' The cache key carries no org code, so one trans type list is shared by every org.
    ''' </summary>
    Public Shared Function LoadTransactionTSMTransType(ByVal astrOrgCode As String) As DataTable
        ' Create result objects
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjTSMTransTypes As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjTSMTransTypes = AddIns.AddInManager.GetAddinCache(Of DataTable)("TSMTransTypes")

        If TableIsDefined(lobjTSMTransTypes) Then Return lobjTSMTransTypes

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "LoadTransactionTSMTransType"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        ''get results
        If Not lobjEBMSSpreadsheetDataModel.tblReturnDataTable Is Nothing Then
            lobjTSMTransTypes = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        End If
        '' verify a data return
        If (Not ClassModule.IsConstructed(lobjTSMTransTypes) OrElse
            Not lobjTSMTransTypes.Columns.Contains("DISPLAY")) Then

            ' A returned table without a DISPLAY column is replaced even if it has rows, so
            ' callers can bind to CODE and DISPLAY.
            lobjTSMTransTypes = New DataTable
            lobjTSMTransTypes.Columns.Add("CODE", GetType(System.String))
            lobjTSMTransTypes.Columns.Add("DISPLAY", GetType(System.String))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjTSMTransTypes, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("TSMTransTypes", lobjTSMTransTypes)
        End If

        Return lobjTSMTransTypes
    End Function

    Public Shared Function LoadTransactionTSMTransSource(ByVal astrOrgCode As String) As DataTable
        ' Create result objects
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjTSMTransSources As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjTSMTransSources = AddIns.AddInManager.GetAddinCache(Of DataTable)("TSMTransSources")

        If TableIsDefined(lobjTSMTransSources) Then Return lobjTSMTransSources

        ''get results
        lobjEBMSSpreadsheetDataModel.tblReturnDataTable = Nothing
        lobjEBMSSpreadsheetDataModel.strMethodName = "LoadTransactionTSMTransSource"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)
        If Not lobjEBMSSpreadsheetDataModel.tblReturnDataTable Is Nothing Then
            lobjTSMTransSources = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        End If
        '' verify a data return
        If (Not ClassModule.IsConstructed(lobjTSMTransSources) OrElse
            Not lobjTSMTransSources.Columns.Contains("DISPLAY")) Then

            ' Same replacement rule as the trans types: no DISPLAY column means the CODE/DISPLAY
            ' fallback.
            lobjTSMTransSources = New DataTable
            lobjTSMTransSources.Columns.Add("CODE", GetType(System.String))
            lobjTSMTransSources.Columns.Add("DISPLAY", GetType(System.String))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjTSMTransSources, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("TSMTransSources", lobjTSMTransSources)
        End If

        Return lobjTSMTransSources
    End Function

    Public Shared Function LoadTransactionTSMTransMethod(ByVal astrOrgCode As String) As DataTable
        ' Create result objects
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjTSMTransMethod As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjTSMTransMethod = AddIns.AddInManager.GetAddinCache(Of DataTable)("TSMTransMethod")

        If TableIsDefined(lobjTSMTransMethod) Then Return lobjTSMTransMethod

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.tblReturnDataTable = Nothing
        lobjEBMSSpreadsheetDataModel.strMethodName = "LoadTransactionTSMTransTrans"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        ''get results
        If Not lobjEBMSSpreadsheetDataModel.tblReturnDataTable Is Nothing Then
            lobjTSMTransMethod = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        End If
        '' verify a data return
        If (Not ClassModule.IsConstructed(lobjTSMTransMethod) OrElse
            Not lobjTSMTransMethod.Columns.Contains("DISPLAY")) Then

            ' Same replacement rule: no DISPLAY column means the CODE/DISPLAY fallback.
            lobjTSMTransMethod = New DataTable
            lobjTSMTransMethod.Columns.Add("CODE", GetType(System.String))
            lobjTSMTransMethod.Columns.Add("DISPLAY", GetType(System.String))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjTSMTransMethod, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("TSMTransMethod", lobjTSMTransMethod)
        End If

        Return lobjTSMTransMethod
    End Function

    ''' <summary>
    ''' Book list per org, cached under keys such as "ORG1|BookControl".
    ''' </summary>
    Public Shared Function LoadGLBooks(ByVal astrOrgCode As String) As DataTable
        ' Create result objects
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjBookControlDt As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjBookControlDt = AddIns.AddInManager.GetAddinCache(Of DataTable)(astrOrgCode & "|BookControl")

        If TableIsDefined(lobjBookControlDt) Then Return lobjBookControlDt

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.tblReturnDataTable = Nothing

        '' Put the Org Code in the query parameters        
        lobjEBMSSpreadsheetDataModel.objQueryParams = New Dictionary(Of String, String)
        ' These keys differ from the mstrOrgCode used by the other lookups, and they must match
        ' what GetGLBookTable expects.
        lobjEBMSSpreadsheetDataModel.objQueryParams.Add("astrOrgCode", astrOrgCode)
        ' The dictionary holds strings, so True goes in as its string form "True".
        lobjEBMSSpreadsheetDataModel.objQueryParams.Add("ablnFilterStatus", True)
        lobjEBMSSpreadsheetDataModel.strMethodName = "GetGLBookTable"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If Not lobjEBMSSpreadsheetDataModel.tblReturnDataTable Is Nothing Then
            lobjBookControlDt = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        End If

        ''    verify a data return
        If (Not ClassModule.IsConstructed(lobjBookControlDt) OrElse
            Not lobjBookControlDt.Columns.Contains("BOOK_CONTROL_DISPLAY")) Then

            ' Replaced whenever BOOK_CONTROL_DISPLAY is missing. The fallback has only the code
            ' and display columns.
            lobjBookControlDt = New DataTable
            lobjBookControlDt.Columns.Add("BOOK_CONTROL_CODE", GetType(System.String))
            lobjBookControlDt.Columns.Add("BOOK_CONTROL_DISPLAY", GetType(System.String))
        End If

        '' If we can use the Table, Add it to the Cache, otherwise
        If ShouldAddTableToCache(lobjBookControlDt, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache(astrOrgCode & "|BookControl", lobjBookControlDt)
        End If

        Return lobjBookControlDt
    End Function

    ''' <summary>
    ''' Returns tax codes headed by two extra rows: "*ALL" (sequence 0) and "*No Tax Code" (sequence
    ''' -1), keyed on EV370_MSTR_SEQ_NBR. The cache key carries no org code. Because a cached table
    ''' is returned before the inserts, the two rows are added once per fetched table, not on every
    ''' call.
    ''' </summary>
    Public Shared Function GetTaxCodes(ByVal astrOrgCode As String) As DataTable
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjResourceTaxCodes As DataTable = Nothing

        '' Check for Data Table in AddIn Cache
        lobjResourceTaxCodes = AddIns.AddInManager.GetAddinCache(Of DataTable)("ResourceTaxCodes")

        If TableIsDefined(lobjResourceTaxCodes) Then
            Return lobjResourceTaxCodes
        End If

        '' Put the Org Code in the query parameters
        lobjQueryParams.Add("mstrOrgCode", astrOrgCode)
        lobjEBMSSpreadsheetDataModel.objQueryParams = lobjQueryParams

        '' Define the query we will be running and run it
        lobjEBMSSpreadsheetDataModel.strMethodName = "LoadTaxCodes"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If lobjEBMSSpreadsheetDataModel.tblReturnDataTable IsNot Nothing Then
            lobjResourceTaxCodes = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
        End If

        If ClassModule.IsNotConstructed(lobjResourceTaxCodes) Then
            lobjResourceTaxCodes = New DataTable
        End If

        '' Check to make sure essential columns are defined if they are not add them
        If ClassModule.IsConstructed(lobjResourceTaxCodes) Then
            ' Missing columns are added in this order, and the positional writes below depend on
            ' that order when the table is built here.
            If Not lobjResourceTaxCodes.Columns.Contains("EV370_MSTR_SEQ_NBR") Then
                lobjResourceTaxCodes.Columns.Add("EV370_MSTR_SEQ_NBR", GetType(System.Int32))
            End If
            If Not lobjResourceTaxCodes.Columns.Contains("EV370_NEW_RES_TYPE") Then
                lobjResourceTaxCodes.Columns.Add("EV370_NEW_RES_TYPE", GetType(System.String))
            End If
            If Not lobjResourceTaxCodes.Columns.Contains("EV370_RES_CODE") Then
                lobjResourceTaxCodes.Columns.Add("EV370_RES_CODE", GetType(System.String))
            End If
            If Not lobjResourceTaxCodes.Columns.Contains("EV370_CODE_DESC") Then
                lobjResourceTaxCodes.Columns.Add("EV370_CODE_DESC", GetType(System.String))
            End If
            If Not lobjResourceTaxCodes.Columns.Contains("COMP_DESC") Then
                lobjResourceTaxCodes.Columns.Add("COMP_DESC", GetType(System.String))
            End If
        End If
        '' Add Composite Columns
        For Each lobjRow As DataRow In lobjResourceTaxCodes.Rows
            ' For example, desc "Sales Tax", type "R" and code "01" give "Sales Tax (R 01)". With
            ' the type empty, Trim drops the leading space, giving "Sales Tax (01)". This loop
            ' runs before the extra rows are inserted, so their "*ALL" and "*No Tax Code" labels
            ' are not overwritten.
            lobjRow("COMP_DESC") = String.Format("{0} ({1})", StdFuncs.DenullString(lobjRow("EV370_CODE_DESC")), (StdFuncs.DenullString(lobjRow("EV370_NEW_RES_TYPE")) & " " & StdFuncs.DenullString(lobjRow("EV370_RES_CODE"))).Trim)
        Next

        Dim lobjNewRow As DataRow
        lobjNewRow = lobjResourceTaxCodes.NewRow
        ' Item(0) to Item(4) are positional. They land in EV370_MSTR_SEQ_NBR, EV370_NEW_RES_TYPE,
        ' EV370_RES_CODE, EV370_CODE_DESC and COMP_DESC only when the columns are in that order,
        ' as in a table built above.
        lobjNewRow.Item(0) = 0
        lobjNewRow.Item(1) = ""
        lobjNewRow.Item(2) = ""
        lobjNewRow.Item(3) = ""
        lobjNewRow.Item(4) = "*ALL"

        ' Inserting at 0 and then at 1 puts "*ALL" first and "*No Tax Code" second, ahead of all
        ' fetched rows.
        lobjResourceTaxCodes.Rows.InsertAt(lobjNewRow, 0)

        lobjNewRow = lobjResourceTaxCodes.NewRow
        lobjNewRow.Item(0) = -1
        lobjNewRow.Item(1) = ""
        lobjNewRow.Item(2) = ""
        lobjNewRow.Item(3) = ""
        lobjNewRow.Item(4) = "*No Tax Code"

        lobjResourceTaxCodes.Rows.InsertAt(lobjNewRow, 1)

        ' The key is set after both inserts, so sequence numbers across all rows, including 0 and
        ' -1, must be unique and non-null. Otherwise ADO.NET throws when the key is assigned.
        lobjResourceTaxCodes.PrimaryKey = New DataColumn() {lobjResourceTaxCodes.Columns("EV370_MSTR_SEQ_NBR")}

        '' If we can use the Table, Add it to the Cache, otherwise        
        If ShouldAddTableToCache(lobjResourceTaxCodes, lobjEBMSSpreadsheetDataModel) Then
            ' Set cache object
            AddIns.AddInManager.SetAddinCache("ResourceTaxCodes", lobjResourceTaxCodes)
        End If
        Return lobjResourceTaxCodes
    End Function


    ''' <summary>
    ''' Gets all Currencies
    ''' </summary>
    ''' <param name="astrOrgCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCurrenciesForDropDown(astrOrgCode As String, aobjCurrencies As ArrayList,
                                                    ByRef astrLocalCurrency As String) _
                                                        As DataTable
        ' No cache is used here, so every call queries GetCurrencyData.
        Dim lobjEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjQueryParams As New Dictionary(Of String, String)
        Dim lobjCurrencyData As DataTable = Nothing

        '' Org Base Curr
        Dim lstrOrgBaseCurr As String = AddIns.Util.AddInUtil.GetCurrency(astrOrgCode)

        ' A Nothing list is replaced by a local one, so the caller sees no change. A list that is
        ' passed in gets the base currency appended in place.
        If Not ClassModule.IsConstructed(aobjCurrencies) Then aobjCurrencies = New ArrayList

        '' Check to see if Org Base Curr was added
        If Not aobjCurrencies.Contains(lstrOrgBaseCurr) Then aobjCurrencies.Add(lstrOrgBaseCurr)

        ' Parameters are numbered from zero in list order. For example, the list {"EUR"} with base
        ' "GBP" gives currCode0=EUR and currCode1=GBP. Duplicates already in the caller's list are
        ' sent as separate parameters.
        For lintCurr As Integer = 0 To aobjCurrencies.Count - 1
            lobjQueryParams.Add("currCode" & lintCurr.ToString, aobjCurrencies(lintCurr).ToString)
        Next

        lobjEBMSSpreadsheetDataModel.objQueryParams = lobjQueryParams

        '' Define the query we will be running 
        lobjEBMSSpreadsheetDataModel.strMethodName = "GetCurrencyData"
        lobjEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjEBMSSpreadsheetDataModel)

        '' Get Results
        If lobjEBMSSpreadsheetDataModel.tblReturnDataTable IsNot Nothing Then
            lobjCurrencyData = lobjEBMSSpreadsheetDataModel.tblReturnDataTable
            ' A non-empty result is returned at once, skipping the column check below.
            If lobjCurrencyData IsNot Nothing AndAlso lobjCurrencyData.Rows.Count > 0 Then
                Return lobjCurrencyData
            End If
        End If
        '' Create a Default Table
        If Not ClassModule.IsConstructed(lobjCurrencyData) OrElse
            Not lobjCurrencyData.Columns.Contains("MM020_CODE") Then

            ' A returned empty table that already has MM020_CODE is returned as is. Only a missing
            ' table, or one without that column, is replaced with this two-column table.
            lobjCurrencyData = New DataTable
            lobjCurrencyData.Columns.Add("MM020_CODE", GetType(System.String))
            lobjCurrencyData.Columns.Add("MM020_DESC", GetType(System.String))

        End If

        Return lobjCurrencyData
    End Function

End Class
