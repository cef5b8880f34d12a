''' <summary>
''' Turns one row of a security master table into a typed object, and groups such objects for lookup
''' by security key and then by org code. CreateKeyedDictionary builds one object per row, passing
''' its column variables by reference so the constructor fills them from the first row and later
''' rows reuse them. The result is an outer dictionary keyed by MM900_SEC_KEY holding inner
''' dictionaries keyed by MM910_ORG_CODE. GetSecurityMasterObject reads that structure, using the
''' MM900_ORG_FLAG of an inner dictionary's first entry to decide which org code key to look up.
''' Item exposes each property by its name as a string.
''' </summary>
Public Class SecurityMasterObject

    Sub New(ByVal arowSecurityMaster As DataRow,
            Optional ByRef acolMM900_DESC As DataColumn = Nothing,
            Optional ByRef acolMM900_SEC_KEY As DataColumn = Nothing,
            Optional ByRef acolMM900_STATUS As DataColumn = Nothing,
            Optional ByRef acolMM900_ORG_FLAG As DataColumn = Nothing,
            Optional ByRef acolMM900_ACCESS_TYPE As DataColumn = Nothing,
            Optional ByRef acolMM900_VALIDATION As DataColumn = Nothing,
            Optional ByRef acolMM910_SEC_KEY As DataColumn = Nothing,
            Optional ByRef acolMM910_ORG_CODE As DataColumn = Nothing,
            Optional ByRef acolASSIGNED_COUNT As DataColumn = Nothing,
            Optional ByRef acolMM900_SCOPE As DataColumn = Nothing)

        ' assign column pointers, Caller provides, or we get for donothing useful
        If acolMM900_DESC Is Nothing Then
            ' Only acolMM900_DESC is tested, so a caller that supplies it must supply all ten
            ' columns. Because the parameters are ByRef, the columns found here are written back
            ' to the caller's variables, and the next call skips this lookup.
            acolMM900_DESC = arowSecurityMaster.Table.Columns("MM900_DESC")
            acolMM900_SEC_KEY = arowSecurityMaster.Table.Columns("MM900_SEC_KEY")
            acolMM900_STATUS = arowSecurityMaster.Table.Columns("MM900_STATUS")
            acolMM900_ORG_FLAG = arowSecurityMaster.Table.Columns("MM900_ORG_FLAG")
            acolMM900_ACCESS_TYPE = arowSecurityMaster.Table.Columns("MM900_ACCESS_TYPE")
            acolMM900_VALIDATION = arowSecurityMaster.Table.Columns("MM900_VALIDATION")
            acolMM910_SEC_KEY = arowSecurityMaster.Table.Columns("MM910_SEC_KEY")
            acolMM910_ORG_CODE = arowSecurityMaster.Table.Columns("MM910_ORG_CODE")
            acolASSIGNED_COUNT = arowSecurityMaster.Table.Columns("ASSIGNED_COUNT")
            acolMM900_SCOPE = arowSecurityMaster.Table.Columns("MM900_SCOPE")

        End If

        ' Every property is read through the column objects rather than by name, so each row costs
        ' no column-name search once the columns are known.
        MM900_DESC = StdFuncs.DenullString(arowSecurityMaster(acolMM900_DESC))
        MM900_SEC_KEY = StdFuncs.DenullInteger(arowSecurityMaster(acolMM900_SEC_KEY))
        MM900_STATUS = StdFuncs.DenullString(arowSecurityMaster(acolMM900_STATUS))
        MM900_ORG_FLAG = StdFuncs.DenullString(arowSecurityMaster(acolMM900_ORG_FLAG))
        MM900_ACCESS_TYPE = StdFuncs.DenullString(arowSecurityMaster(acolMM900_ACCESS_TYPE))
        MM900_VALIDATION = StdFuncs.DenullString(arowSecurityMaster(acolMM900_VALIDATION))
        MM910_SEC_KEY = StdFuncs.DenullInteger(arowSecurityMaster(acolMM910_SEC_KEY))
        MM910_ORG_CODE = StdFuncs.DenullString(arowSecurityMaster(acolMM910_ORG_CODE))
        ASSIGNED_COUNT = StdFuncs.DenullInteger(arowSecurityMaster(acolASSIGNED_COUNT))
        MM900_SCOPE = StdFuncs.DenullString(arowSecurityMaster(acolMM900_SCOPE))

    End Sub

#Region "Properties"
    Public Property MM900_DESC As String
    Public Property MM900_SEC_KEY As Integer
    Public Property MM900_STATUS As String
    Public Property MM900_ORG_FLAG As String
    Public Property MM900_ACCESS_TYPE As String
    Public Property MM900_VALIDATION As String
    Public Property MM910_SEC_KEY As Integer
    Public Property MM910_ORG_CODE As String
    Public Property ASSIGNED_COUNT As Integer
    Public Property MM900_SCOPE As String
#End Region

#Region "Methods"
    ''' <summary>
    ''' Matches the name against the ten property names and returns that property's value, with
    ''' integer properties boxed; any other name returns Nothing rather than raising an error.
    ''' </summary>
    Public Function Item(ByVal astrPropName As String) As Object
        ' allow me to retrieve object property from property name.
        ' used when sorting this object's list.
        Select Case astrPropName
            Case "MM900_DESC" : Return Me.MM900_DESC
            Case "MM900_SEC_KEY" : Return Me.MM900_SEC_KEY
            Case "MM900_STATUS" : Return Me.MM900_STATUS
            Case "MM900_ORG_FLAG" : Return Me.MM900_ORG_FLAG
            Case "MM900_ACCESS_TYPE" : Return Me.MM900_ACCESS_TYPE
            Case "MM900_VALIDATION" : Return Me.MM900_VALIDATION
            Case "MM910_SEC_KEY" : Return Me.MM910_SEC_KEY
            Case "MM910_ORG_CODE" : Return Me.MM910_ORG_CODE
            Case "ASSIGNED_COUNT" : Return Me.ASSIGNED_COUNT
            Case "MM900_SCOPE" : Return Me.MM900_SCOPE
            Case Else : Return Nothing
        End Select

    End Function
#End Region

#Region "Shared Routines"

    ''' <summary>
    ''' An empty table gives an empty outer dictionary. Rows with the same MM900_SEC_KEY share one
    ''' inner dictionary. For rows (5,"A"), (5,"B") and (7,"") the result is {5: {A, B}, 7: {"":
    ''' ...}}.
    ''' </summary>
    Public Shared Function CreateKeyedDictionary(ByVal atblSecurityMaster As DataTable) As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject))

        Dim dicSecurityMaster As New Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject))
        Dim dicByOrgCode As Dictionary(Of String, SecurityMasterObject)
        Dim objSecurityMasterObject As SecurityMasterObject

        ' Create column pointers, otherwise, we will end up doing a bunch of string comparisons with column names. That will make life overly slow.
        Dim colMM900_DESC As DataColumn = Nothing
        Dim colMM900_SEC_KEY As DataColumn = Nothing
        Dim colMM900_STATUS As DataColumn = Nothing
        Dim colMM900_ORG_FLAG As DataColumn = Nothing
        Dim colMM900_ACCESS_TYPE As DataColumn = Nothing
        Dim colMM900_VALIDATION As DataColumn = Nothing
        Dim colMM910_SEC_KEY As DataColumn = Nothing
        Dim colMM910_ORG_CODE As DataColumn = Nothing
        Dim colASSIGNED_COUNT As DataColumn = Nothing
        Dim colMM900_SCOPE As DataColumn = Nothing

        For Each drwSecurityMaster As DataRow In atblSecurityMaster.Rows

            ' On the first row the column variables are still Nothing, so the constructor looks
            ' them up and stores them back here for every later row.
            objSecurityMasterObject = New SecurityMasterObject(drwSecurityMaster, colMM900_DESC, colMM900_SEC_KEY, colMM900_STATUS, colMM900_ORG_FLAG, colMM900_ACCESS_TYPE, colMM900_VALIDATION, colMM910_SEC_KEY, colMM910_ORG_CODE, colASSIGNED_COUNT, colMM900_SCOPE)

            ' Resets the inner dictionary each time so a value from the previous row can't be
            ' reused.
            dicByOrgCode = Nothing
            ' Creates the inner dictionary the first time a security key appears.
            If Not dicSecurityMaster.TryGetValue(objSecurityMasterObject.MM900_SEC_KEY, dicByOrgCode) Then
                dicByOrgCode = New Dictionary(Of String, SecurityMasterObject)
                dicSecurityMaster.Add(objSecurityMasterObject.MM900_SEC_KEY, dicByOrgCode)
            End If

            ' Uses assignment rather than Add, so when two rows share both keys the later row
            ' replaces the earlier one instead of throwing.
            dicByOrgCode(objSecurityMasterObject.MM910_ORG_CODE) = objSecurityMasterObject

        Next

        Return dicSecurityMaster

    End Function

    ''' <summary>
    ''' Returns Nothing when the security key is absent or its inner dictionary is empty. With
    ''' ablnIgnoreOrgCode True, it returns the first entry of the inner dictionary whatever
    ''' astrOrgCode is.
    ''' </summary>
    Public Shared Function GetSecurityMasterObject(ByVal aintSecCode As Integer,
                                                   ByVal astrOrgCode As String,
                                                   ByVal aobjSecurityMasterKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, SecurityMasterObject)),
                                                   Optional ByVal ablnIgnoreOrgCode As Boolean = False) As SecurityMasterObject
        Dim dicByOrgCode As Dictionary(Of String, SecurityMasterObject) = Nothing
        Dim objSecurityMasterItem As SecurityMasterObject = Nothing

        ' The Count check keeps Keys(0) from running on an empty inner dictionary.
        If aobjSecurityMasterKeyedDictionary.TryGetValue(aintSecCode, dicByOrgCode) AndAlso dicByOrgCode.Count > 0 Then

            ' grab the MasterObjectTemplate - all objects with common fields are the same 
            objSecurityMasterItem = dicByOrgCode(dicByOrgCode.Keys(0))

            ' now check for org code 
            If Not ablnIgnoreOrgCode Then
                ' The flag is read from the first entry only, and that entry stands for all
                ' entries under this security key.
                If objSecurityMasterItem.MM900_ORG_FLAG = "Y" Then
                    ' TryGetValue sets objSecurityMasterItem to Nothing when astrOrgCode is not a
                    ' key, so an unmatched org code returns Nothing rather than the first entry.
                    ' astrOrgCode must not be Nothing here, because TryGetValue throws on a null
                    ' key.
                    dicByOrgCode.TryGetValue(astrOrgCode, objSecurityMasterItem)
                Else
                    ' When the flag is not "Y", astrOrgCode is ignored and only the entry keyed by
                    ' String.Empty is returned; if there is none, the result is Nothing.
                    dicByOrgCode.TryGetValue(String.Empty, objSecurityMasterItem)

                End If
            End If

        End If

        ' The result is Nothing when the key is missing or an org code lookup fails. Otherwise it
        ' is an object taken from the dictionary itself, so changes to it are seen by every later
        ' lookup.
        Return objSecurityMasterItem

    End Function
#End Region

End Class
