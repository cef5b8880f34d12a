''' <summary>
''' Loads rows of a privilege DataTable (MM910 security key, value and org code, plus a role id)
''' into objects and groups them by integer security key and then by org code string.
''' CreateKeyedDictionary builds that structure, creating each object through the constructor with
''' one shared set of column variables. The GetAccessPrivilegeObjects overloads query it by key and
''' org code, by org code alone, or by key alone.
''' </summary>
Public Class AccessPrivilegeObject
    ''' <summary>
    ''' Passing the same ByRef column variables for every row lets the first call resolve the four
    ''' columns by name and the rest skip that lookup; the cached columns only fit rows of the same
    ''' table.
    ''' </summary>
    Public Sub New(ByVal arowAccessPrivilege As DataRow, _
                   Optional ByRef acolMM910_SEC_KEY As DataColumn = Nothing, _
                   Optional ByRef acolMM910_VALUE As DataColumn = Nothing, _
                   Optional ByRef acolMM910_ORG_CODE As DataColumn = Nothing, _
                   Optional ByRef acolMM406_ROLE_ID As DataColumn = Nothing _
                   )

        'Only the first time this sub is run will the value for acolMM910_SEC_KEY be populated with an actual DataColumn index.
        With arowAccessPrivilege
            ' Testing the key column alone relies on the four always being filled together.
            If acolMM910_SEC_KEY Is Nothing Then
                acolMM910_SEC_KEY = .Table.Columns("MM910_SEC_KEY")
                acolMM910_VALUE = .Table.Columns("MM910_VALUE")
                acolMM910_ORG_CODE = .Table.Columns("MM910_ORG_CODE")
                acolMM406_ROLE_ID = .Table.Columns("MM406_ROLE_ID")
            End If
            ' Cells are read by cached column and passed through DenullInteger or DenullString
            ' before being stored.
            Me.MM910_SEC_KEY = DenullInteger(.Item(acolMM910_SEC_KEY))
            Me.MM910_VALUE = DenullString(.Item(acolMM910_VALUE))
            Me.MM910_ORG_CODE = DenullString(.Item(acolMM910_ORG_CODE))
            Me.MM406_ROLE_ID = DenullString(.Item(acolMM406_ROLE_ID))
        End With

    End Sub

    Public Property MM910_SEC_KEY As Integer
    Public Property MM910_VALUE As String
    Public Property MM910_ORG_CODE As String
    Public Property MM406_ROLE_ID As String

    ''' <summary>
    ''' Maps a column name to the matching property; an unrecognised name returns Nothing, and the
    ''' integer key is returned boxed.
    ''' </summary>
    Public Function Item(ByVal astrPropName As String) As Object
        Select Case astrPropName
            Case "MM910_SEC_KEY"
                Return Me.MM910_SEC_KEY
            Case "MM910_VALUE"
                Return Me.MM910_VALUE
            Case "MM910_ORG_CODE"
                Return Me.MM910_ORG_CODE
            Case "MM406_ROLE_ID"
                Return Me.MM406_ROLE_ID
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Builds the key-to-org-code-to-list index in one pass over the rows. With rows (3,"B"),
    ''' (4,"B"), (3,"B") it yields {3: {"B": [row1, row3]}, 4: {"B": [row2]}}, and inner keys
    ''' compare case-sensitively.
    ''' </summary>
    Public Shared Function CreateKeyedDictionary(ByVal atblAccessPrivilege As DataTable) As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))
        Dim objliAccessPrivilege As AccessPrivilegeObject
        Dim dictlistAccessPrivilege As New Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))
        Dim dictSECKey As Dictionary(Of String, List(Of AccessPrivilegeObject))
        Dim liaccoprivorgcode As List(Of AccessPrivilegeObject)

        ' Left Nothing so the first constructor call fills them and later rows reuse them.
        Dim colMM910_SEC_KEY As DataColumn = Nothing
        Dim colMM910_VALUE As DataColumn = Nothing
        Dim colMM910_ORG_CODE As DataColumn = Nothing
        Dim colMM406_ROLE_ID As DataColumn = Nothing

        For Each rowAccessPrivilege As DataRow In atblAccessPrivilege.Rows
            objliAccessPrivilege = New AccessPrivilegeObject(rowAccessPrivilege, colMM910_SEC_KEY, colMM910_VALUE, colMM910_ORG_CODE, colMM406_ROLE_ID)
            dictSECKey = Nothing
            ' A key or org code seen for the first time gets a new container, added before the row
            ' is appended so that later rows find it.
            If Not dictlistAccessPrivilege.TryGetValue(objliAccessPrivilege.MM910_SEC_KEY, dictSECKey) Then
                dictSECKey = New Dictionary(Of String, List(Of AccessPrivilegeObject))
                dictlistAccessPrivilege.Add(key:=objliAccessPrivilege.MM910_SEC_KEY, value:=dictSECKey)
            End If
            liaccoprivorgcode = Nothing
            If Not dictSECKey.TryGetValue(objliAccessPrivilege.MM910_ORG_CODE, liaccoprivorgcode) Then
                liaccoprivorgcode = New List(Of AccessPrivilegeObject)
                dictSECKey.Add(objliAccessPrivilege.MM910_ORG_CODE, liaccoprivorgcode)
            End If
            liaccoprivorgcode.Add(objliAccessPrivilege)

        Next

        Return dictlistAccessPrivilege

    End Function


    ''' <summary>
    ''' Org code "99", or a flag other than "Y", turns into the empty string before the inner
    ''' lookup, so such calls read the rows stored with an empty org code. A missing security key
    ''' gives a new empty list.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeObjects(ByVal aintSecCode As Integer, _
                                                 ByVal astrOrgCode As String, _
                                                 ByVal astrOrgFlag As String, _
                                                 ByVal aobjAccessPrivilegeKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))) As List(Of AccessPrivilegeObject)
        Dim dictorgcode As Dictionary(Of String, List(Of AccessPrivilegeObject)) = Nothing
        Dim listAccessPrivilege As List(Of AccessPrivilegeObject) = Nothing

        If aobjAccessPrivilegeKeyedDictionary.TryGetValue(aintSecCode, dictorgcode) Then
            If astrOrgCode = "99" OrElse Not astrOrgFlag = "Y" _
            Then
                astrOrgCode = String.Empty
            End If
            ' A missing org code leaves the list Nothing for ConstructIfNeeded; a found one is the
            ' dictionary's own list, not a copy.
            dictorgcode.TryGetValue(astrOrgCode, listAccessPrivilege)
            ConstructIfNeeded(listAccessPrivilege)
        Else
            listAccessPrivilege = New List(Of AccessPrivilegeObject)
        End If
        Return listAccessPrivilege
    End Function


    ''' <summary>
    ''' Gathers the rows under the mapped org code from every security key into one new list. For
    ''' org code "5" with flag "Y", keys 3 and 4 that each hold a "5" bucket contribute both
    ''' buckets, and keys without one contribute nothing.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeObjects(ByVal astrOrgCode As String, _
                                                 ByVal astrOrgFlag As String, _
                                                 ByVal aobjAccessPrivilegeKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))) As List(Of AccessPrivilegeObject)


        Dim listAccessPrivilegetoSearch As List(Of AccessPrivilegeObject)
        Dim intseccode As Integer
        Dim objAccessPrivilege As AccessPrivilegeObject = Nothing
        If astrOrgCode = "99" OrElse Not astrOrgFlag = "Y" _
        Then
            astrOrgCode = String.Empty
        End If


        Dim listAccessPrivilegetoReturn As New List(Of AccessPrivilegeObject)

        For Each intseccode In aobjAccessPrivilegeKeyedDictionary.Keys

            Dim dictAccessPrivilege As Dictionary(Of String, List(Of AccessPrivilegeObject)) = aobjAccessPrivilegeKeyedDictionary.Item(intseccode)

            listAccessPrivilegetoSearch = Nothing

            If dictAccessPrivilege.TryGetValue(astrOrgCode, listAccessPrivilegetoSearch) Then
                For Each objAccessPrivilege In listAccessPrivilegetoSearch
                    listAccessPrivilegetoReturn.Add(objAccessPrivilege)
                Next


            End If
        Next

        Return listAccessPrivilegetoReturn

    End Function


    ''' <summary>
    ''' Flattens all org-code lists of one key into a new list; an unknown key gives an empty list.
    ''' </summary>
    Public Shared Function GetAccessPrivilegeObjects(ByVal aintSecCode As Integer, _
                                              ByVal aobjAccessPrivilegeKeyedDictionary As Dictionary(Of Integer, Dictionary(Of String, List(Of AccessPrivilegeObject)))) As List(Of AccessPrivilegeObject)

        Dim objAccessPrivilege As AccessPrivilegeObject = Nothing

        Dim listAccessPrivilegetoReturn As New List(Of AccessPrivilegeObject)

        Dim dictAccessPrivilege As Dictionary(Of String, List(Of AccessPrivilegeObject)) = Nothing

        Dim listAccessPrivilege As List(Of AccessPrivilegeObject)
        Dim strorgcode As String

        If aobjAccessPrivilegeKeyedDictionary.TryGetValue(aintSecCode, dictAccessPrivilege) Then

            For Each strorgcode In dictAccessPrivilege.Keys

                listAccessPrivilege = dictAccessPrivilege.Item(strorgcode)
                For Each objAccessPrivilege In listAccessPrivilege
                    listAccessPrivilegetoReturn.Add(objAccessPrivilege)
                Next

            Next
        End If

        Return listAccessPrivilegetoReturn
    End Function


End Class
