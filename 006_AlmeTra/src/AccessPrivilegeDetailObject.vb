''' <summary>
''' Turns rows of a privilege-detail DataTable into objects and indexes them in a two-level
''' dictionary. The outer key is the integer MM911_SEC_KEY, the inner key is the MM911_ORG_CODE
''' string, and each inner value is a list of rows in table order. CreateKeyedDictionary must run
''' first: it builds each object through the constructor, sharing one set of column variables so
''' that column names are resolved once per table. The three GetAccessPrivilegeDetailObjects
''' overloads then read that dictionary by security key plus org code, by org code across all keys,
''' or by key across all org codes.
''' </summary>
Public Class AccessPrivilegeDetailObject
    ''' <summary>
    ''' The DataColumn parameters are ByRef so a caller looping over rows can pass the same
    ''' variables each time: the first call fills them from the row's table and later calls reuse
    ''' them. Every row passed with one cached set must belong to the table those columns came from,
    ''' because DataRow.Item rejects a column of another table.
    ''' </summary>
    Public Sub New(ByVal arowAccessPrivilegeDetail As DataRow, _
                   Optional ByRef acolMM911_SEC_KEY As DataColumn = Nothing, _
                   Optional ByRef acolMM911_VALUE As DataColumn = Nothing, _
                   Optional ByRef acolMM911_ORG_CODE As DataColumn = Nothing, _
                   Optional ByRef acolMM911_VIEW_ONLY As DataColumn = Nothing, _
                   Optional ByRef acolMM911_SEC_VALUE As DataColumn = Nothing, _
                   Optional ByRef acolMM406_ROLE_ID As DataColumn = Nothing _
                   )

        'Only the first time this sub is run will the value for acolMM911_SEC_KEY be populated with an actual DataColumn index.
        
        With arowAccessPrivilegeDetail
            ' Only the first column is tested, since the six are filled together; a caller must
            ' pass either all of them or none.
            If acolMM911_SEC_KEY Is Nothing Then
                ' DataColumnCollection returns Nothing for a name it lacks, so the table needs all
                ' six columns for the reads below to work.
                acolMM911_SEC_KEY = .Table.Columns("MM911_SEC_KEY")
                acolMM911_VALUE = .Table.Columns("MM911_VALUE")
                acolMM911_ORG_CODE = .Table.Columns("MM911_ORG_CODE")
                acolMM911_VIEW_ONLY = .Table.Columns("MM911_VIEW_ONLY")
                acolMM911_SEC_VALUE = .Table.Columns("MM911_SEC_VALUE")
                acolMM406_ROLE_ID = .Table.Columns("MM406_ROLE_ID")
            End If
            ' Each cell is read by its cached DataColumn and passed through DenullInteger or
            ' DenullString before being stored.
            Me.MM911_SEC_KEY = DenullInteger(.Item(acolMM911_SEC_KEY))
            Me.MM911_VALUE = DenullString(.Item(acolMM911_VALUE))
            Me.MM911_ORG_CODE = DenullString(.Item(acolMM911_ORG_CODE))
            Me.MM911_VIEW_ONLY = DenullString(.Item(acolMM911_VIEW_ONLY))
            Me.MM911_SEC_VALUE = DenullString(.Item(acolMM911_SEC_VALUE))
            Me.MM406_ROLE_ID = DenullString(.Item(acolMM406_ROLE_ID))
        End With
    End Sub

    Public Property MM911_SEC_KEY As Integer
    Public Property MM911_VALUE As String
    Public Property MM911_ORG_CODE As String
    Public Property MM911_VIEW_ONLY As String
    Public Property MM911_SEC_VALUE As String
    Public Property MM406_ROLE_ID As String

    ''' <summary>
    ''' Returns the property whose name matches the column it was loaded from; the integer key comes
    ''' back boxed, and any other name yields Nothing rather than an error.
    ''' </summary>
    Public Function Item(ByVal astrPropName As String) As Object
        Select Case astrPropName
            Case "MM911_SEC_KEY"
                Return Me.MM911_SEC_KEY
            Case "MM911_VALUE"
                Return Me.MM911_VALUE
            Case "MM911_ORG_CODE"
                Return Me.MM911_ORG_CODE
            Case "MM911_VIEW_ONLY"
                Return Me.MM911_VIEW_ONLY
            Case "MM911_SEC_VALUE"
                Return Me.MM911_SEC_VALUE
            Case "MM406_ROLE_ID"
                Return Me.MM406_ROLE_ID
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Groups every row by security key, then by org code. For rows (5,"A"), (5,""), (5,"A") the
    ''' result is {5: {"A": [row1, row3], "": [row2]}}, and an empty table gives an empty
    ''' dictionary. Inner keys use the default case-sensitive string comparer.
    ''' </summary>
    Public Shared Function CreateKeyedDictionary(ByVal atblAccessPrivilegeDetail As DataTable) As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))
        Dim objliAccessPrivilegeDetail As AccessPrivilegeDetailObject
        Dim dictlistAccessPrivilegeDetail As New Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))
        Dim dictSECKey As Dictionary(Of String, List(Of AccessPrivilegeDetailObject))
        Dim liaccoprivdetailorgcode As List(Of AccessPrivilegeDetailObject)

        ' Declared outside the loop and left Nothing so that the first constructor call resolves
        ' the columns and later rows reuse them.
        Dim colMM911_SEC_KEY As DataColumn = Nothing
        Dim colMM911_VALUE As DataColumn = Nothing
        Dim colMM911_ORG_CODE As DataColumn = Nothing
        Dim colMM911_VIEW_ONLY As DataColumn = Nothing
        Dim colMM911_SEC_VALUE As DataColumn = Nothing
        Dim colMM406_ROLE_ID As DataColumn = Nothing

        For Each rowAccessPrivilegeDetail As DataRow In atblAccessPrivilegeDetail.Rows
            objliAccessPrivilegeDetail = New AccessPrivilegeDetailObject(rowAccessPrivilegeDetail, colMM911_SEC_KEY, colMM911_VALUE, colMM911_ORG_CODE, colMM911_VIEW_ONLY, colMM911_SEC_VALUE, colMM406_ROLE_ID)
            dictSECKey = Nothing
            ' A security key or org code seen for the first time gets a new container, added
            ' before the row is appended so later rows with the same keys find it.
            If Not dictlistAccessPrivilegeDetail.TryGetValue(objliAccessPrivilegeDetail.MM911_SEC_KEY, dictSECKey) Then
                dictSECKey = New Dictionary(Of String, List(Of AccessPrivilegeDetailObject))
                dictlistAccessPrivilegeDetail.Add(key:=objliAccessPrivilegeDetail.MM911_SEC_KEY, value:=dictSECKey)
            End If
            liaccoprivdetailorgcode = Nothing
            If Not dictSECKey.TryGetValue(objliAccessPrivilegeDetail.MM911_ORG_CODE, liaccoprivdetailorgcode) Then
                liaccoprivdetailorgcode = New List(Of AccessPrivilegeDetailObject)
                dictSECKey.Add(objliAccessPrivilegeDetail.MM911_ORG_CODE, liaccoprivdetailorgcode)
            End If
            liaccoprivdetailorgcode.Add(objliAccessPrivilegeDetail)

        Next

        Return dictlistAccessPrivilegeDetail

    End Function

    ''' <summary>
    ''' Looks up one security key and one org code. An org code of "99", or any flag other than "Y",
    ''' becomes the empty string, so ("12","N") and ("99","Y") both read the "" bucket while
    ''' ("12","Y") reads "12". An unknown security key returns a new empty list.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeDetailObjects(ByVal aintSecCode As Integer, _
                                                 ByVal astrOrgCode As String, _
                                                 ByVal astrOrgFlag As String, _
                                                 ByVal aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As List(Of AccessPrivilegeDetailObject)
        Dim dictorgcode As Dictionary(Of String, List(Of AccessPrivilegeDetailObject)) = Nothing
        Dim listAccessPrivilegeDetail As List(Of AccessPrivilegeDetailObject) = Nothing

        If aobjAccessPrivilegeDetailKeyedDictionary.TryGetValue(aintSecCode, dictorgcode) Then
            If astrOrgCode = "99" OrElse Not astrOrgFlag = "Y" _
            Then
                astrOrgCode = String.Empty
            End If
            ' When the org code has no bucket the list stays Nothing before going to
            ' ConstructIfNeeded; when it has one, the list passed on is the dictionary's own
            ' instance, so changes to it reach the dictionary.
            dictorgcode.TryGetValue(astrOrgCode, listAccessPrivilegeDetail)
            ConstructIfNeeded(listAccessPrivilegeDetail)
        Else
            listAccessPrivilegeDetail = New List(Of AccessPrivilegeDetailObject)
        End If
        Return listAccessPrivilegeDetail
    End Function


    ''' <summary>
    ''' Applies the same "99"/flag mapping, then walks every security key and copies that org code's
    ''' rows into a fresh list, in the order the outer dictionary enumerates its keys. Keys without
    ''' that org code add nothing, and the objects themselves are shared with the dictionary.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeDetailObjects(ByVal astrOrgCode As String, _
                                             ByVal astrOrgFlag As String, _
                                             ByVal aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As List(Of AccessPrivilegeDetailObject)

        Dim listAccessPrivilegeDetailtoSearch As List(Of AccessPrivilegeDetailObject)
        Dim intseccode As Integer
        Dim objAccessPrivilegeDetail As AccessPrivilegeDetailObject = Nothing
        If astrOrgCode = "99" OrElse Not astrOrgFlag = "Y" _
        Then
            astrOrgCode = String.Empty
        End If

        Dim listAccessPrivilegeDetailtoReturn As New List(Of AccessPrivilegeDetailObject)

        For Each intseccode In aobjAccessPrivilegeDetailKeyedDictionary.Keys

            Dim dictAccessPrivilegeDetail As Dictionary(Of String, List(Of AccessPrivilegeDetailObject)) = aobjAccessPrivilegeDetailKeyedDictionary.Item(intseccode)

            listAccessPrivilegeDetailtoSearch = Nothing

            If dictAccessPrivilegeDetail.TryGetValue(astrOrgCode, listAccessPrivilegeDetailtoSearch) Then
                For Each objAccessPrivilegeDetail In listAccessPrivilegeDetailtoSearch
                    listAccessPrivilegeDetailtoReturn.Add(objAccessPrivilegeDetail)
                Next


            End If
        Next

        Return listAccessPrivilegeDetailtoReturn

    End Function

    ''' <summary>
    ''' Collects every row under one security key, across all its org codes, into a new list; an
    ''' absent key gives an empty list.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeDetailObjects(ByVal aintSecCode As Integer, _
                                              ByVal aobjAccessPrivilegeDetailKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeDetailObject)))) As List(Of AccessPrivilegeDetailObject)

        Dim objAccessPrivilegeDetail As AccessPrivilegeDetailObject = Nothing

        Dim listAccessPrivilegeDetailtoReturn As New List(Of AccessPrivilegeDetailObject)

        Dim dictAccessPrivilege As Dictionary(Of String, List(Of AccessPrivilegeDetailObject)) = Nothing

        Dim listAccessPrivilegeDetail As List(Of AccessPrivilegeDetailObject)
        Dim strorgcode As String


        If aobjAccessPrivilegeDetailKeyedDictionary.TryGetValue(aintSecCode, dictAccessPrivilege) Then

            For Each strorgcode In dictAccessPrivilege.Keys

                listAccessPrivilegeDetail = dictAccessPrivilege.Item(strorgcode)
                For Each objAccessPrivilegeDetail In listAccessPrivilegeDetail
                    listAccessPrivilegeDetailtoReturn.Add(objAccessPrivilegeDetail)
                Next


            Next
        End If

        Return listAccessPrivilegeDetailtoReturn
    End Function


End Class
