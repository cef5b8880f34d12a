' The loaders USIComboBox's LoadFunctions, LoadAbtractTopics and ReloadUsingLastUsedSQL call.
Partial Public Class USIComboBox

    ''' <summary>
    ''' The table comes straight from GetFunctionsDataTable for the organization and event. FUNC_ID
    ''' and FUNC_DESC are named as its value and display columns.
    ''' </summary>
    Private Sub LoadFunctionsTable(ByVal astrOrgCode As String, ByVal aintEventID As Integer, ByVal astrSelectedValue As String, ByVal aintSelectedValue As Integer, _
                                   ByVal ablnAddBlankRow As Boolean, ByVal ablnShowCodeInParen As Boolean, ByVal ablnSortDataView As Boolean, _
                                   ByVal aobjRowsToAdd As Specialized.ListDictionary, ByVal ablnFromServer As Boolean)
        ' The last argument sits where LoadComboBox passes ablnAddDeletedValueRow; here it is
        ' always True.
        LoadComboBoxByTable(USIOffice.InternalAccess.GetFunctionsDataTable(astrOrgCode, aintEventID), astrSelectedValue, aintSelectedValue, _
                            ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, False, "FUNC_ID", "FUNC_DESC", True)
    End Sub

    Private Sub LoadAbtractTopicsTable(ByVal astrOrgCode As String, ByVal aintEventID As Integer, ByVal astrSelectedValue As String, ByVal aintSelectedValue As Integer, _
                                       ByVal ablnAddBlankRow As Boolean, ByVal ablnShowCodeInParen As Boolean, ByVal ablnSortDataView As Boolean, _
                                       ByVal aobjRowsToAdd As Specialized.ListDictionary, ByVal ablnExcludeInactiveRows As Boolean, ByVal ablnFromServer As Boolean)
        ' The server method is picked by name in strMethodName. Every query parameter travels as a
        ' string: an event ID of 42 becomes "42", and CStr(True) becomes "True".
        Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        objModel.strMethodName = "GetAbstractTopicsForDropDown"
        objModel.objQueryParams = New Dictionary(Of String, String) From {{"OrgCode", astrOrgCode}, {"EventID", CStr(aintEventID)}, {"ExcludeInactive", CStr(ablnExcludeInactiveRows)}}
        ' The returned model replaces the request. A Nothing model, or one without a table, is
        ' caught by the check below.
        objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
        ' When the server gives back no table, LoadComboBoxByTable is not called and the combo
        ' keeps whatever it held before.
        If objModel IsNot Nothing AndAlso objModel.tblReturnDataTable IsNot Nothing Then
            ' Unlike the functions loader, this call passes empty strings for the two column
            ' names.
            LoadComboBoxByTable(objModel.tblReturnDataTable, astrSelectedValue, aintSelectedValue, ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, False, "", "", True)
        End If
    End Sub

    ''' <summary>Loads the rows the SQL returns (run by the server's RunGenericInputSqlStatement) and keeps the SQL for a reload.</summary>
    Public Overloads Sub LoadComboBox(ByVal astrSQL As String, ByVal astrSelectedValue As String, ByVal ablnAddBlankRow As Boolean, ByVal ablnShowCodeInParen As Boolean, _
                                      ByVal ablnSortDataView As Boolean, ByVal aobjRowsToAdd As Specialized.ListDictionary, ByVal ablnAddDeletedValueRow As Boolean)
        ' A null or empty SQL string returns at once, leaving the list and mstrLastSQLUsed as they
        ' were.
        If String.IsNullOrEmpty(astrSQL) Then Exit Sub
        Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
        objModel.strMethodName = "RunGenericInputSqlStatement"
        ' The SQL text is sent unchanged as the single strSQL parameter.
        objModel.objQueryParams = New Dictionary(Of String, String) From {{"strSQL", astrSQL}}
        objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
        If objModel IsNot Nothing AndAlso objModel.tblReturnDataTable IsNot Nothing Then
            ' The SQL is stored only after a table has come back, so the SQL kept for a reload is
            ' always one that returned a table.
            mstrLastSQLUsed = astrSQL
            ' Only a string selection is taken by this overload, so 0 is passed for the integer
            ' selected value.
            LoadComboBoxByTable(objModel.tblReturnDataTable, astrSelectedValue, 0, ablnAddBlankRow, ablnShowCodeInParen, ablnSortDataView, False, "", "", ablnAddDeletedValueRow)
        End If
    End Sub

End Class
