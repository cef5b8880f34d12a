' Holds the search criteria typed into the add-in's search forms and checks, for each kind of
' search, that at least one criterion was given before the search runs. Callers set the
' properties, then call the matching Validate function. Each Validate function returns True as
' soon as any of its fields is filled. When every field it checks is blank or zero, it shows one
' shared message box and returns False. Several properties, such as AccountName, EventDesc, Search
' and OrderSearch, are read by more than one validator, so a value set for one search also counts
' toward the others on the same instance.
Imports Bratelin.Office
Imports ObvaNix

Public Class OutlookValidation

  Private mstrFirstName As String
  Private mstrLastName As String
  Private mstrCompanyName As String
  Private mstrOpportunityType As String
  Private mstrAccountName As String
  Private mstrOrder As String
  Private mstrType As String
  Private mstrEvent As String
  ''' <summary>
  ''' Backs the Opportunity property, not a separate occurrence value.
  ''' </summary>
  Private mstrOccurence As String
  Private mstrNumber As String
  Private mstrRequisition As String
  Private mstrSearch As String
  Private mstrProjectDesc As String
  Private mstrProjectID As String
  ''' <summary>
  ''' These integer criteria start at 0, and the validators treat 0 as "not entered", so a real ID
  ''' of 0 cannot satisfy a search on its own.
  ''' </summary>
  Private mintEventID As Integer = 0
  Private mintRequistionNbr As Integer = 0
  Private mintPONumber As Integer = 0
  Private mintQuoteSeqNbr As Integer = 0
  Private mstrQuoteDesc As String
  Private mstrContractDesc As String
  Private mstrContractID As String
  Private _SpaceCode As String
  Private _SpaceDesc As String
  Private _SpaceType As String
  Private _ExhibitorStatus As String
  Private _ExhibitorName As String

  ''' <summary>
  ''' Only ValidateOrdersSearch reads this, and only after every string criterion of that search has
  ''' been found empty.
  ''' </summary>
  Property EventID As Integer
    Get
      Return mintEventID
    End Get
    Set(value As Integer)
      mintEventID = value
    End Set
  End Property

#Region "Outlook Validation"
  'Efficiency property for grouping orders validation data
  Property EventDesc As String
    Get
      Return mstrEvent
    End Get
    Set(value As String)
      mstrEvent = value
    End Set
  End Property
  ''' <summary>
  ''' Backed by mstrType. The field name does not say "order", so be careful when renaming.
  ''' </summary>
  Property OrderType As String
    Get
      Return mstrType
    End Get
    Set(value As String)
      mstrType = value
    End Set
  End Property
  ''' <summary>
  ''' Backed by mstrOrder. It is read by both ValidateOrdersSearch and ValidatePurchaseOrderSearch,
  ''' so one entry satisfies either check.
  ''' </summary>
  Property OrderSearch As String
    Get
      Return mstrOrder
    End Get
    Set(value As String)
      mstrOrder = value
    End Set
  End Property
  ''' <summary>
  ''' Read by seven validators: quote, contract, orders, opportunity, requisition, purchase order
  ''' and exhibitor file. A non-empty account name alone makes any of them return True.
  ''' </summary>
  Property AccountName As String
    Get
      Return mstrAccountName
    End Get
    Set(value As String)
      mstrAccountName = value
    End Set
  End Property
  Property FirstName As String
    Get
      Return mstrFirstName
    End Get
    Set(value As String)
      mstrFirstName = value
    End Set
  End Property
  Property LastName As String
    Get
      Return mstrLastName
    End Get
    Set(value As String)
      mstrLastName = value
    End Set
  End Property
  Property CompanyName As String
    Get
      Return mstrCompanyName
    End Get
    Set(value As String)
      mstrCompanyName = value
    End Set
  End Property
  ''' <summary>
  ''' Stored in mstrOccurence. It is read by ValidateOpportunitySearch and
  ''' ValidateExhibitorFileSearch.
  ''' </summary>
  Property Opportunity As String
    Get
      Return mstrOccurence
    End Get
    Set(value As String)
      mstrOccurence = value
    End Set
  End Property
  Property Number As String
    Get
      Return mstrNumber
    End Get
    Set(value As String)
      mstrNumber = value
    End Set
  End Property
  Property OpportunityType As String
    Get
      Return mstrOpportunityType
    End Get
    Set(value As String)
      mstrOpportunityType = value
    End Set
  End Property
#End Region

#Region "Requisitions Validation"
  Property RequisitionNbr As Integer
    Get
      Return mintRequistionNbr
    End Get
    Set(value As Integer)
      mintRequistionNbr = value
    End Set
  End Property
  ''' <summary>
  ''' A free-text criterion shared by the requisition and purchase order checks.
  ''' </summary>
  Property Search As String
    Get
      Return mstrSearch
    End Get
    Set(value As String)
      mstrSearch = value
    End Set
  End Property
  Property Requisition As String
    Get
      Return mstrRequisition
    End Get
    Set(value As String)
      mstrRequisition = value
    End Set
  End Property
#End Region

#Region "Purchase Order Validation"
  Property PurchaseOrderNbr As Integer
    Get
      Return mintPONumber
    End Get
    Set(value As Integer)
      mintPONumber = value
    End Set
  End Property
#End Region

#Region "Quotes Validation"
  Property QuoteSeqNbr As Integer
    Get
      Return mintQuoteSeqNbr
    End Get
    Set(value As Integer)
      mintQuoteSeqNbr = value
    End Set
  End Property
  Property QuoteDesc As String
    Get
      Return mstrQuoteDesc
    End Get
    Set(value As String)
      mstrQuoteDesc = value
    End Set
  End Property
#End Region

#Region "Contract Validation"
  Property ContractDesc As String
    Get
      Return mstrContractDesc
    End Get
    Set(value As String)
      mstrContractDesc = value
    End Set
  End Property
  Property ContractId As String
    Get
      Return mstrContractID
    End Get
    Set(value As String)
      mstrContractID = value
    End Set
  End Property
#End Region

#Region "Projects"
  Property ProjectDescription As String
    Get
      Return mstrProjectDesc
    End Get
    Set(value As String)
      mstrProjectDesc = value
    End Set
  End Property
  Property ProjectID As String
    Get
      Return mstrProjectID
    End Get
    Set(value As String)
      mstrProjectID = value
    End Set
  End Property
#End Region

#Region "Spaces"
  Property SpaceCode As String
    Get
      Return _SpaceCode
    End Get
    Set(value As String)
      _SpaceCode = value
    End Set
  End Property
  Property SpaceDesc As String
    Get
      Return _SpaceDesc
    End Get
    Set(value As String)
      _SpaceDesc = value
    End Set
  End Property
  Property SpaceType As String
    Get
      Return _SpaceType
    End Get
    Set(value As String)
      _SpaceType = value
    End Set
  End Property
#End Region

#Region "Exhibitors"
  Property ExhibitorStatus As String
    Get
      Return _ExhibitorStatus
    End Get
    Set(value As String)
      _ExhibitorStatus = value
    End Set
  End Property
  Property ExhibitorName As String
    Get
      Return _ExhibitorName
    End Get
    Set(value As String)
      _ExhibitorName = value
    End Set
  End Property
#End Region

#Region "Validation Methods"

  ''' <summary>
  ''' The nested Ifs act as an AND of emptiness. The message and False result come only when
  ''' SpaceCode, SpaceDesc and SpaceType all compare equal to String.Empty after
  ''' StdFuncs.DenullString. For example, SpaceType = "Booth" with the other two empty returns True,
  ''' and no message is shown.
  ''' </summary>
  Public Function ValidateSpaceSearch() As Boolean
    If StdFuncs.DenullString(SpaceCode) = String.Empty Then
      If StdFuncs.DenullString(SpaceDesc) = String.Empty Then
        If StdFuncs.DenullString(SpaceType) = String.Empty Then
          ShowValidationMsg()
          Return False
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateAccountSearch() As Boolean
    ' Checks name and company fields only; AccountName is not consulted here.
    If StdFuncs.DenullString(FirstName) = String.Empty Then
      If StdFuncs.DenullString(LastName) = String.Empty Then
        If StdFuncs.DenullString(CompanyName) = String.Empty Then
          ShowValidationMsg()
          Return False
        End If
      End If
    End If
    Return True
  End Function


  Public Function ValidateQuoteSearch() As Boolean
    ' Any one of account, quote description or event description is enough; QuoteSeqNbr is not
    ' checked.
    If StdFuncs.DenullString(AccountName) = String.Empty Then
      If StdFuncs.DenullString(QuoteDesc) = String.Empty Then
        If StdFuncs.DenullString(EventDesc) = String.Empty Then
          ShowValidationMsg()
          Return False
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateContractSearch() As Boolean
    ' ContractId is checked first, but order does not change the result, because the search fails
    ' only when all four fields are empty.
    If StdFuncs.DenullString(ContractId) = String.Empty Then
      If StdFuncs.DenullString(AccountName) = String.Empty Then
        If StdFuncs.DenullString(ContractDesc) = String.Empty Then
          If StdFuncs.DenullString(EventDesc) = String.Empty Then
            ShowValidationMsg()
            Return False
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateOrdersSearch() As Boolean
    If StdFuncs.DenullString(AccountName) = String.Empty Then
      If StdFuncs.DenullString(OrderSearch) = String.Empty Then
        If StdFuncs.DenullString(OrderType) = String.Empty Then
          If StdFuncs.DenullString(EventDesc) = String.Empty Then
            ' The numeric event ID is the last fallback. With all four strings empty and EventID =
            ' 0, the message appears and False is returned; with EventID = 42, the function
            ' returns True.
            If StdFuncs.DenullInteger(EventID) = 0 Then
              ShowValidationMsg()
              Return False
            End If
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateOpportunitySearch() As Boolean
    If StdFuncs.DenullString(AccountName) = String.Empty Then
      If StdFuncs.DenullString(Opportunity) = String.Empty Then
        If StdFuncs.DenullString(Number) = String.Empty Then
          If StdFuncs.DenullString(OpportunityType) = String.Empty Then
            ShowValidationMsg()
            Return False
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateRequisitionSearch() As Boolean
    ' A requisition number of 0 counts as missing. Any non-zero number passes without looking at
    ' the text fields.
    If StdFuncs.DenullInteger(RequisitionNbr) = 0 Then
      If StdFuncs.DenullString(Search) = String.Empty Then
        If StdFuncs.DenullString(AccountName) = String.Empty Then
          If StdFuncs.DenullString(Requisition) = String.Empty Then
            ShowValidationMsg()
            Return False
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidatePurchaseOrderSearch() As Boolean
    ' Mixes the purchase order number with the Search and OrderSearch text shared with other
    ' validators. A value left in OrderSearch from an orders search therefore also passes this
    ' check.
    If StdFuncs.DenullInteger(PurchaseOrderNbr) = 0 Then
      If StdFuncs.DenullString(Search) = String.Empty Then
        If StdFuncs.DenullString(OrderSearch) = String.Empty Then
          If StdFuncs.DenullString(AccountName) = String.Empty Then
            ShowValidationMsg()
            Return False
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateExhibitorFileSearch() As Boolean
    ' Checks the opportunity fields plus EventDesc. All five must be empty for the check to fail.
    If StdFuncs.DenullString(AccountName) = String.Empty Then
      If StdFuncs.DenullString(EventDesc) = String.Empty Then
        If StdFuncs.DenullString(Opportunity) = String.Empty Then
          If StdFuncs.DenullString(Number) = String.Empty Then
            If StdFuncs.DenullString(OpportunityType) = String.Empty Then
              ShowValidationMsg()
              Return False
            End If
          End If
        End If
      End If
    End If
    Return True
  End Function

  Public Function ValidateProjectSearch() As Boolean
    ' Only two criteria apply here, so the search fails only when both the description and the ID
    ' are empty.
    If StdFuncs.DenullString(ProjectDescription) = String.Empty Then
      If StdFuncs.DenullString(ProjectID) = String.Empty Then
        ShowValidationMsg()
        Return False
      End If
    End If
    Return True
  End Function

  Public Function ValidateExhibitorSearch() As Boolean
    ' EventDesc is shared with the quote, contract, orders and exhibitor file checks.
    If StdFuncs.DenullString(ExhibitorName) = String.Empty Then
      If StdFuncs.DenullString(EventDesc) = String.Empty Then
        If StdFuncs.DenullString(ExhibitorStatus) = String.Empty Then
          ShowValidationMsg()
          Return False
        End If
      End If
    End If
    Return True
  End Function

  ''' <summary>
  ''' MsgBox blocks until the user dismisses it, so each validator returns False only after the
  ''' message is closed. The text and caption are taken from Phrases.LookUp entries 266 and 265.
  ''' </summary>
  Private Sub ShowValidationMsg()
    MsgBox(Phrases.LookUp(266), MsgBoxStyle.Information, Phrases.LookUp(265))
  End Sub

#End Region

End Class
