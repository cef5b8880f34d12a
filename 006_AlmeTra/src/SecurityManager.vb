' Answers permission questions for a security code and org code from three lookup tables loaded
' from the back end. Each public entry point first calls Initialize when the master dictionary is
' unset. InitializeByUser requests MM900 data, then MM910 and MM911 data for the current user, and
' turns each table into a keyed dictionary with CreateKeyedDictionary. It stores them in shared
' fields that later calls reuse. HasAccess finds the security master and its access privileges,
' and CheckUserRights turns them into an integer result and a detail flag. HasDetails, Description
' and GetDetailAccessView read the same cached dictionaries.
Imports MicrosoftIntegration.DTO
Public Class SecurityManager
#Region "Private Data Variables"
    ''' <summary>
    ''' Security master objects built from the MM900 table. IsInitialize tests only this field; all
    ''' three fields are assigned together in InitializeByUser.
    ''' </summary>
    Private Shared mobjSecurityMasterKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject))
    ''' <summary>
    ''' Access privilege lists built from the MM910 table, loaded for one user ID.
    ''' </summary>
    Private Shared mobjAccessPrivilegeKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))
    ''' <summary>
    ''' Access privilege detail lists built from the MM911 table, loaded for the same user ID.
    ''' </summary>
    Private Shared mobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))
#End Region

    ''' <summary>
    ''' Classifies the detail rows for a code and org code. No master or no detail rows gives
    ''' NoDetails. A row with MM911_VALUE "*ALL" and MM911_VIEW_ONLY other than "Y" gives
    ''' AllDetails, and any other rows give DetailsAssigned. For example, one row ("*ALL", "N")
    ''' gives AllDetails, but ("*ALL", "Y") gives DetailsAssigned.
    ''' </summary>
    Public Shared Function HasDetails(astrOrgCode As String, aintSecCode As Integer) As AccessDetailState

        If Not IsInitialize() Then
            Initialize()
        End If

        ' Passes False, so the "*ALL" test inside the loop is able to fire.
        Return HasDetails(False, astrOrgCode, aintSecCode, mobjSecurityMasterKeyedDictionary, mobjAccessPrivilegeDetailKeyedDictionary)
    End Function

    ''' <summary>
    ''' When ablnAllValueHasDetailRights is True the loop condition is never met, so any non-empty
    ''' detail list returns DetailsAssigned.
    ''' </summary>
    Private Shared Function HasDetails(ablnAllValueHasDetailRights As Boolean,
                                      astrOrgCode As String,
                                      aintSecCode As Integer,
                                      aobjSecurityMasterKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject)),
                                      aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As AccessDetailState
        Dim objSecurityMaster As SecurityMasterObject
        Dim objList_AccessPrivilegeDetail As List(Of AccessPrivilegeDetailObject)
        Dim intCount As Integer
        Dim ablnDetailLevelAccess As Boolean

        objSecurityMaster = SecurityMasterObject.GetSecurityMasterObject(aintSecCode, astrOrgCode, aobjSecurityMasterKeyedDictionary, False)
        If objSecurityMaster Is Nothing Then Return AccessDetailState.NoDetails

        ' The master's MM900_ORG_FLAG is passed along with the org code to select the detail rows.
        objList_AccessPrivilegeDetail = AccessPrivilegeDetailObject.GetAccessPrivilegeDetailObjects(aintSecCode, astrOrgCode, objSecurityMaster.MM900_ORG_FLAG, aobjAccessPrivilegeDetailKeyedDictionary)
        ' We have to get Security Masters with detail assigned
        intCount = objList_AccessPrivilegeDetail.Count
        If intCount = 0 Then Return AccessDetailState.NoDetails
        For Each objAccessPrivilegeDetail In objList_AccessPrivilegeDetail
            If Not ablnAllValueHasDetailRights AndAlso
                objAccessPrivilegeDetail.MM911_VALUE = "*ALL" AndAlso
                objAccessPrivilegeDetail.MM911_VIEW_ONLY <> "Y" Then
                ablnDetailLevelAccess = True
                Exit For
            End If
        Next

        If ablnDetailLevelAccess Then
            Return AccessDetailState.AllDetails
        Else
            Return AccessDetailState.DetailsAssigned
        End If
    End Function

    'Checking Initialized objects
    Private Shared Function IsInitialize() As Boolean
        ' Only the master dictionary is tested; once it is set, the class never reloads the cached
        ' data.
        If mobjSecurityMasterKeyedDictionary Is Nothing Then Return False
        Return True
    End Function

    Private Shared Sub Initialize()
        InitializeByUser(USIOffice.UserID)
    End Sub

    ''' <summary>
    ''' Issues three back-end requests in a fixed order and reuses one model object for all of them.
    ''' A table stays Nothing when its request returns Nothing.
    ''' </summary>
    Private Shared Sub InitializeByUser(astrUserID As String)
        Dim objList_returnedBackEndData As New List(Of Object)

        Dim objEBMSSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim dictQueryParamsValues As New Dictionary(Of String, String)
        Dim tblMM900 As DataTable = Nothing
        Dim tblMM910 As DataTable = Nothing
        Dim tblMM911 As DataTable = Nothing

        objEBMSSpreadsheetDataModel.strMethodName = "GetMM900SecurityData"

        objEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objEBMSSpreadsheetDataModel)
        If objEBMSSpreadsheetDataModel IsNot Nothing Then
            tblMM900 = objEBMSSpreadsheetDataModel.tblReturnDataTable
            ' Clears the returned table so it is not carried in the reused model into the next
            ' request.
            objEBMSSpreadsheetDataModel.tblReturnDataTable = Nothing
        Else
            ' A Nothing reply leaves no model to reuse, so a fresh one is created before the next
            ' request is set up.
            objEBMSSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel
        End If

        objEBMSSpreadsheetDataModel.strMethodName = "GetMM910SecurityData"
        ' The same parameter dictionary, holding only userID, is sent with both the MM910 and
        ' MM911 requests.
        dictQueryParamsValues.Add("userID", astrUserID)
        objEBMSSpreadsheetDataModel.objQueryParams = dictQueryParamsValues

        objEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objEBMSSpreadsheetDataModel)
        If objEBMSSpreadsheetDataModel IsNot Nothing Then
            tblMM910 = objEBMSSpreadsheetDataModel.tblReturnDataTable
            objEBMSSpreadsheetDataModel.tblReturnDataTable = Nothing
        Else
            objEBMSSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel
        End If

        objEBMSSpreadsheetDataModel.strMethodName = "GetMM911SecurityData"
        ' Set again because the model may have been replaced by a fresh one after a Nothing reply.
        objEBMSSpreadsheetDataModel.objQueryParams = dictQueryParamsValues

        objEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objEBMSSpreadsheetDataModel)
        If objEBMSSpreadsheetDataModel IsNot Nothing Then
            tblMM911 = objEBMSSpreadsheetDataModel.tblReturnDataTable
        End If

        Dim objKeyedDictionary_SecurityMaster As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject)) = SecurityMasterObject.CreateKeyedDictionary(tblMM900)
        Dim objKeyedDictionary_AccessPrivilege As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject))) = AccessPrivilegeObject.CreateKeyedDictionary(tblMM910)
        Dim objKeyedDictionary_AccessPrivilegeDetail As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject))) = AccessPrivilegeDetailObject.CreateKeyedDictionary(tblMM911)

        ' The order of these adds fixes the indexes read below: 0 is the master, 1 the privileges,
        ' 2 the details.
        objList_returnedBackEndData.Add(objKeyedDictionary_SecurityMaster)
        objList_returnedBackEndData.Add(objKeyedDictionary_AccessPrivilege)
        objList_returnedBackEndData.Add(objKeyedDictionary_AccessPrivilegeDetail)

        If IsConstructed(objList_returnedBackEndData) AndAlso objList_returnedBackEndData.Count > 2 Then
            mobjSecurityMasterKeyedDictionary = CType(objList_returnedBackEndData(0), Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject)))
            mobjAccessPrivilegeKeyedDictionary = CType(objList_returnedBackEndData(1), Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject))))
            mobjAccessPrivilegeDetailKeyedDictionary = CType(objList_returnedBackEndData(2), Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject))))
        End If
    End Sub

    Public Shared Function Description(aintSecCode As Integer) As String
        If Not IsInitialize() Then
            Initialize()
        End If

        Return Description(aintSecCode, mobjSecurityMasterKeyedDictionary)
    End Function

    Private Shared Function Description(aintSecCode As Integer,
                                       aobjSecurityMasterKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject))) As String
        Description = String.Empty
        Dim objSecurityMaster As SecurityMasterObject = Nothing
        ' Looks up the master with an empty org code and returns String.Empty when no master
        ' object is found.
        objSecurityMaster = SecurityMasterObject.GetSecurityMasterObject(aintSecCode, "", aobjSecurityMasterKeyedDictionary, False)
        If IsConstructed(objSecurityMaster) Then
            Description = objSecurityMaster.MM900_DESC
        End If
    End Function

    ''' <summary>
    ''' Wraps the private overload and casts its integer result to AccessResult. Results 5 and 6
    ''' come from numeric literals rather than named members.
    ''' </summary>
    Public Shared Function HasAccess(astrOrgCode As String,
                               aintSecCode As Integer, Optional ablnGrantUnassignedAccess As Boolean = True) As AccessResult
        If Not IsInitialize() Then
            Initialize()
        End If

        Dim intAccessResult As Integer = HasAccess(astrOrgCode, aintSecCode,
                                                   ablnGrantUnassignedAccess,
                                                   mobjSecurityMasterKeyedDictionary,
                                                   mobjAccessPrivilegeKeyedDictionary,
                                                   mobjAccessPrivilegeDetailKeyedDictionary)
        Return CType(intAccessResult, AccessResult)
    End Function

    Private Shared Function HasAccess(astrOrgCode As String,
                               aintSecCode As Integer,
                               ablnGrantUnassignedAccess As Boolean,
                               aobjSecurityMasterKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject)),
                               aobjAccessPrivilegeKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject))),
                               aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As Integer
        Dim objSecurityMasterObject As SecurityMasterObject
        Dim ablnCheckDetail As Boolean
        Dim objList_AccessPrivileges As List(Of AccessPrivilegeObject) = Nothing
        Dim intReturnResult As Integer

        ' A missing master leaves objList_AccessPrivileges as Nothing; CheckUserRights then
        ' decides only from ablnGrantUnassignedAccess.
        objSecurityMasterObject = SecurityMasterObject.GetSecurityMasterObject(aintSecCode, astrOrgCode, aobjSecurityMasterKeyedDictionary, False)
        If IsConstructed(objSecurityMasterObject) Then
            ' With a debugger attached, execution breaks when the master's MM900_SCOPE is "EX"
            ' while unassigned access is granted, or "IM" while it is not.
            If Debugger.IsAttached Then
                If ablnGrantUnassignedAccess Then
                    If objSecurityMasterObject.MM900_SCOPE = "EX" Then Debugger.Break()
                Else
                    If objSecurityMasterObject.MM900_SCOPE = "IM" Then Debugger.Break()
                End If
            End If
            objList_AccessPrivileges = AccessPrivilegeObject.GetAccessPrivilegeObjects(aintSecCode, astrOrgCode, objSecurityMasterObject.MM900_ORG_FLAG, aobjAccessPrivilegeKeyedDictionary)
        End If

        ' ablnCheckDetail starts False and is set ByRef only on the detail path inside
        ' CheckUserRights.
        intReturnResult = CheckUserRights(False, astrOrgCode, aintSecCode, ablnCheckDetail,
                                           ablnGrantUnassignedAccess, objSecurityMasterObject, objList_AccessPrivileges, aobjAccessPrivilegeDetailKeyedDictionary)

        ' The detail flag can turn result 0 into 5, but a nonzero result such as 6 is returned
        ' unchanged.
        If intReturnResult = 0 AndAlso ablnCheckDetail Then '  NOT Assigned Security code? || Assigned and NO Access privilege detail ||  Access Privilege detail = *ALL && A view only = N
            intReturnResult = 5
        End If
        Return intReturnResult
    End Function

    ''' <summary>
    ''' Returns early with 0 (no master and grant allowed), 2 (no master and grant denied) or 0
    ''' (master status not "A"). Otherwise it picks Allowed or DeniedUnassigned from the assignment
    ''' count, the security key and the privileges. When that result is 0, it reads the detail rows
    ''' to set ablnCheckDetail and possibly ViewOnly or 6.
    ''' </summary>
    Private Shared Function CheckUserRights(ablnAllValueHasDetailRights As Boolean,
                                     astrOrgCode As String,
                                     aintSecCode As Integer,
                                     ByRef ablnCheckDetail As Boolean,
                                     ablnGrantUnassignedAccess As Boolean,
                                     aobjSecurityMasterObject As SecurityMasterObject,
                                     aobjAccessPrivilegeObjects As List(Of AccessPrivilegeObject), 'can be empty if SecurityMaster is stil ASSIGNED but now we removed all it's authorized/download 'ProfileDetail
                                     aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As Integer
        Dim intAccessResult As AccessResult
        Dim strAccessType As String
        Dim intSecCodeKey As Integer
        Dim intCount As Integer

        If aobjSecurityMasterObject Is Nothing Then
            If ablnGrantUnassignedAccess Then
                'security code is NOT assigned to anyone and the even's default access allows it. MM900_CONTROL = Y.
                Return 0
            Else
                'security code is NOT assigned to anyone and denies access.
                Return 2
            End If
        End If

        ' Any status other than "A" returns 0 before privileges or details are read.
        If aobjSecurityMasterObject.MM900_STATUS <> "A" Then
            Return 0
        End If

        ' intSecCodeKey stays 0 unless ASSIGNED_COUNT is positive, so a count of 0 or a key of 0
        ' both take the unassigned branch.
        intCount = aobjSecurityMasterObject.ASSIGNED_COUNT
        If intCount > 0 Then
            intSecCodeKey = aobjSecurityMasterObject.MM910_SEC_KEY
        End If

        ' HasAccess : tells if a user can access an event/eventItem. a return value of true means that
        ' that user can access that event/eventItem but it doesn't mean to say that they can access everything on that event.
        ' For example HasAccess(Profile) > true means that the user can access Profile but there maybe something on Profile that the user cannot access by itself.
        If intCount = 0 OrElse intSecCodeKey = 0 Then
            If ablnGrantUnassignedAccess Then 'no one in the world is assigned to the security code. but the event configuration is setup to 
                intAccessResult = AccessResult.Allowed
            Else
                intAccessResult = AccessResult.DeniedUnassigned
            End If
        Else 'Security Code Exists
            ' this means that there are users assigned to the security code and there are no security access privilege for the current event.   
            ' This means you cannot access it.
            If aobjAccessPrivilegeObjects Is Nothing OrElse aobjAccessPrivilegeObjects.Count = 0 Then
                intAccessResult = AccessResult.DeniedUnassigned
            Else
                intAccessResult = AccessResult.Allowed
            End If
        End If

        'access result doesn't immediately deny access
        If intAccessResult = 0 Then
            strAccessType = aobjSecurityMasterObject.MM900_ACCESS_TYPE
            ' An empty access type reads no detail rows and leaves ablnCheckDetail as the caller
            ' passed it, which is False from HasAccess.
            If strAccessType = String.Empty Then
                '----Description-------------Cd-----PBD--Ok-----Event-------Auth-Down-Send-
                '1.Available To Everyone       A     *     Yes     Yes         Yes  Yes  Yes
                'Authorized...
                '    By Anyone                 E     N     Yes     No          Yes  No   No
                '    By Members Only           M     Y     Yes     No          Yes  No   No
                '    By Other Members Only    #DC1   #     Yes     No          Yes  No   No
                '    By No One                 N     X     No      No          No   No   No
            Else
                '3.Authorized By Other Users  IA     *     No      Yes         Yes  Yes  Yes
                '4.Download By Other Users    ID     *     No      Yes         No   Yes  No
                '5.Send Messages Only         IS     *     No      Yes         No   No   Yes
                ' on profile, flag this boolean to know if there's detail access control record
                Dim objList_AccessPrivilegeDetail As List(Of AccessPrivilegeDetailObject) = AccessPrivilegeDetailObject.GetAccessPrivilegeDetailObjects(aintSecCode, astrOrgCode, aobjSecurityMasterObject.MM900_ORG_FLAG, aobjAccessPrivilegeDetailKeyedDictionary)
                If objList_AccessPrivilegeDetail Is Nothing Then
                    ablnCheckDetail = False
                Else
                    ' With two or more rows, the first row that matches ends the loop, so row
                    ' order matters. A "P" row sets result 6, while an unrestricted "*ALL" row
                    ' with an empty MM911_SEC_VALUE leaves the result alone. Either match clears
                    ' the detail flag, and no match sets it.
                    If objList_AccessPrivilegeDetail.Count > 1 Then
                        Dim ablnHasViewOnly As Boolean
                        For Each objAccessPrivilegeDetail In objList_AccessPrivilegeDetail
                            If objAccessPrivilegeDetail.MM911_VIEW_ONLY = "P" Then
                                ' You do not have system pass word Allow control here 
                                intAccessResult = CType(6, AccessResult)
                                ablnHasViewOnly = True
                                Exit For
                            End If
                            If objAccessPrivilegeDetail.MM911_VALUE = "*ALL" AndAlso
                            objAccessPrivilegeDetail.MM911_VIEW_ONLY <> "Y" AndAlso
                            objAccessPrivilegeDetail.MM911_SEC_VALUE = String.Empty Then
                                ablnHasViewOnly = True
                                Exit For
                            End If
                        Next
                        If ablnHasViewOnly Then
                            ablnCheckDetail = False
                        Else
                            ablnCheckDetail = True
                        End If
                    Else
                        ' With zero or one row, only rows whose MM911_VALUE is "*ALL" are
                        ' considered.
                        Dim objListAccessPrivilegeDetailObjects As List(Of AccessPrivilegeDetailObject) = objList_AccessPrivilegeDetail.Where(Function(AccessPrivilegeDetail) AccessPrivilegeDetail.MM911_VALUE = "*ALL").ToList

                        If objListAccessPrivilegeDetailObjects.Count = 1 Then
                            ' HasAccess always passes False here, so a single "*ALL" row applies
                            ' its view-only code: "Y" sets ViewOnly, "P" sets 6, and any other
                            ' code keeps the result.
                            If ablnAllValueHasDetailRights AndAlso objListAccessPrivilegeDetailObjects(0).MM911_SEC_VALUE <> String.Empty Then
                                ablnCheckDetail = True
                            Else
                                If objListAccessPrivilegeDetailObjects(0).MM911_VIEW_ONLY = "Y" Then
                                    intAccessResult = AccessResult.ViewOnly
                                End If
                                If objListAccessPrivilegeDetailObjects(0).MM911_VIEW_ONLY = "P" Then
                                    intAccessResult = CType(6, AccessResult)
                                End If
                                ablnCheckDetail = False
                            End If
                        ElseIf objListAccessPrivilegeDetailObjects.Count = 0 AndAlso
                        intSecCodeKey = 0 AndAlso
                        strAccessType = "V" Then
                            ablnCheckDetail = False
                        Else
                            ablnCheckDetail = True
                        End If
                    End If
                End If
            End If
        End If

        Return intAccessResult
    End Function

    Public Shared Function GetDetailAccessView(astrOrgCode As String, aintSecCode As Integer) As DataView
        ' Casts the integer code to SecurityCode and converts the detail list into a DataTable
        ' whose default view is returned.
        Return StdFuncs.ConvertListToDataTable(GetAccessPrivilegeDetailObjects(astrOrgCode, CType(aintSecCode, SecurityCode))).DefaultView
    End Function

    Private Shared Function GetAccessPrivilegeDetailObjects(
                             astrOrgCode As String,
                             aintSecCode As SecurityCode
                             ) As List(Of AccessPrivilegeDetailObject)
        If Not IsInitialize() Then
            Initialize()
        End If
        Dim objSecurityMaster As SecurityMasterObject = SecurityMasterObject.GetSecurityMasterObject(aintSecCode, astrOrgCode, mobjSecurityMasterKeyedDictionary, False)
        ' With no master object, an empty list is converted.
        If objSecurityMaster Is Nothing Then Return New List(Of AccessPrivilegeDetailObject)
        Return AccessPrivilegeDetailObject.GetAccessPrivilegeDetailObjects(aintSecCode, astrOrgCode, objSecurityMaster.MM900_ORG_FLAG, mobjAccessPrivilegeDetailKeyedDictionary)
    End Function

End Class
