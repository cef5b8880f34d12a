' Tracks and opens the application's forms, all derived from USIExcelBaseForm, through one shared
' WindowManager instance. Menu picks enter through the long OpenWindow overload, which turns a
' menu line's execution mode and command line into a window name, an assembly name and a
' SortedList of parameters, then routes to OpenFavorite, OpenPanelWindow or the string OpenWindow.
' Those paths go through CreateForm, which builds a window key from the type name plus a data
' suffix and reuses an open form with that key instead of creating another. The open-window table,
' the current form and the panel flag are shared state across these calls, and the constructor
' fills a table of message codes to phrase text.
Imports System.Xml
Imports System.Reflection


Public Class WindowManager

#Region " Variables and Events "
    ''' <summary>
    ''' Declared as Private, so handlers for this event can only be attached from inside this class.
    ''' </summary>
    Private Event ExitApplicationEvent()

    ''' <summary>
    ''' Event raised to close EBMS. The ExitEventArgs object but should be filled with approriate information.
    ''' </summary>
    ''' <remarks></remarks>
    Private Event ExitEbms As ExitEbmsHandler


    ''' <summary>
    ''' The form most recently shown as a docked panel. The private OpenPanelWindow sets it and
    ''' closes the form it replaces, and CreateForm compares against it before bringing a reused
    ''' form to the front.
    ''' </summary>
    Friend mobjCurrentForm As USIExcelBaseForm
    ''' <summary>
    ''' Maps each window key (type name, optional "|" data suffix, spaces turned into underscores)
    ''' to its open form. Forms are added only after they pass CheckSecurity, and removed when
    ''' creation or showing throws.
    ''' </summary>
    Friend mobjWindows As New Hashtable
    ''' <summary>
    ''' Set only while the public OpenPanelWindow runs. CreateForm copies it into IsPanel on each
    ''' new form, so a form built during that call is flagged as a panel before SetFormData and
    ''' BuildLayoutMap run.
    ''' </summary>
    Private mblnOpeningPanel As Boolean
#End Region

#Region " Singleton Objects "
    ''' <summary>
    ''' The shared instance returned by Ref. The constructor assigns it too, so the most recently
    ''' constructed manager becomes the shared one.
    ''' </summary>
    Private Shared mobjWinMgr As WindowManager
    ''' <summary>
    ''' Holds "MenuCode|MenuLineCode" strings added by OpenFavorite. It stays Nothing until the
    ''' first favorite is opened, so FavoriteWindows returns Nothing before then.
    ''' </summary>
    Private mobjFavoriteWindows As System.Collections.ArrayList
    ''' <summary>
    ''' Phrase table keyed by Long values from MapMessage. A boxed Integer never equals a boxed Long
    ''' in a Hashtable, so any lookup has to use the same Long key, not the raw Integer code.
    ''' </summary>
    Private mobjMessageMap As Hashtable



#Region "Message Phrases and Indexes"
    ''' <summary>
    ''' Each message code is scaled by this factor to form its table key. For example, code 101
    ''' becomes 101,000,000,000,000. Codes above roughly 9.2 million would overflow a Long and
    ''' throw.
    ''' </summary>
    Private Const lngDictionaryKeyMultiplier As Long = 1000000000000
    ' ENDPHRASEMAPCODE

    ' BEGINPHRASECODE

    ' 10 == US-1048
    Const MsgCannotAddPriceListItemsHdg As Integer = 101

    ' 20 == US-1048
    Const MsgCannotEditRegistrationOrderHdg As Integer = 102   'WindowManager

    ' 30 == All
    Const MsgCannotMovePaymentHdg As Integer = 103
    Const MsgCannotOpenCAD As Integer = 104
    Const MsgCannotOpenPriceListHdg As Integer = 105

    ' 40 == All
    Const MsgCannotPrintInvoiceHdg As Integer = 106   ' rptARReceiptMain
    Const MsgCannotPrintInvoiceTxt As Integer = 107   ' rptARReceiptMain
    Const MsgCannotSendEMail As Integer = 108  'weSendEMail
    Const MsgCannotVoidCCTransactionTxt As Integer = 109
    Const MsgCannotVoidPaymentHdg As Integer = 110
    Const MsgCannotVoidTransactionTxt As Integer = 111

    ' 50 == All
    Const MsgDataChangedHdg As Integer = 112
    Const MsgDataChangedTxt As Integer = 113

    ' 60 == All
    Const MsgInvalidSelectionHdg As Integer = 114
    Const MsgManualStepLockedTxt As Integer = 115
    Const MsgMassPrintPaymentsTxt As Integer = 116
    Const MsgNoDrawingAttachedTxt As Integer = 117
    Const MsgNotEditLedgerTxt As Integer = 118
    Const MsgNotReprintInvoicesTxt As Integer = 119
    Const MsgNotRunReportTxt As Integer = 120
    Const MsgOpenNote As Integer = 121
    Const MsgOptionForPaymentsOnlyHdg As Integer = 122
    Const MsgOptionNotForInvoiceTxt As Integer = 123
    Const MsgOptionNotForPayPlanTxt As Integer = 124
    Const MsgOptionNotValid As Integer = 125
    Const MsgOptionUnavailableHdg As Integer = 126
    Const MsgOrgAccountOnlyOptionTxt As Integer = 127
    Const MsgPaymentNotFoundHdg As Integer = 128
    Const MsgPaymentNotFoundTxt As Integer = 129
    Const MsgPaymentNotMovedTxt As Integer = 130
    Const MsgPaymentNotVoidedTxt As Integer = 131
    Const MsgPaymentOnlyOptionTxt As Integer = 132
    Const MsgPaymentReversedTxt As Integer = 133
    Const MsgPaymentTransOnlyOptionTxt As Integer = 134
    Const MsgPriceListDeletedTxt As Integer = 135
    Const MsgPriceListItemNotAddTxt As Integer = 136
    Const MsgPriceListNotFoundTxt As Integer = 137
    Const MsgReprintInvoiceHdg As Integer = 138
    Const MsgReprintInvoiceTxt As Integer = 139
    Const MsgSameDesignationTxt As Integer = 140
    Const MsgSecurityRestrictionHdg As Integer = 141
    Const MsgSelectAnAccountHdg As Integer = 142
    Const MsgSelectAnAccountTxt As Integer = 143
    Const MsgSelectAnEventHdg As Integer = 144
    Const MsgSelectAnEventTxt As Integer = 145
    Const MsgSelectAnOrderHdg As Integer = 146
    Const MsgSelectAnOrderTxt As Integer = 147
    Const MsgSelectedTransaction As Integer = 148
    Const MsgSelectLikeSourcesHdg As Integer = 149
    Const MsgSelectLikeSourcesTxt As Integer = 150
    Const MsgSelectNoteTypeHdg As Integer = 151
    Const MsgSelectNoteTypeTxt As Integer = 152
    Const MsgSelectOnePaymentTxt As Integer = 153
    Const MsgSelectSingleSourceHdg As Integer = 154
    Const MsgSelectSingleSourceTxt As Integer = 155
    Const MsgShowNotes As Integer = 156
    Const MsgStepIsLockedHdg As Integer = 157
    Const MsgTheInvoice As Integer = 158
    Const MsgTransactionNotPulledTxt As Integer = 159
    Const MsgTransactionSourceOnlyOptionTxt As Integer = 160
    Const MsgTransactionTypeOnlyOptionTxt As Integer = 161

    ' 160 == Security
    Const MsgUser As Integer = 162
    Const MsgNoSecurity As Integer = 163

    Const MsgSecurityRestriction As Integer = 164
    Const MsgChangePrinter As Integer = 165
    Const MsgInvalidPrinter As Integer = 166

    Const MsgNotAllowed As Integer = 167
    Const MsgRestrictedSecOption As Integer = 168

    Const MsgSetBarcodeOrgParms As Integer = 169
    Const MsgInvalidOrgParms As Integer = 170

    ' 120 == PO Purchasing
    Const MsgPurchaseOrderNotFoundPrompt As Integer = 171
    Const MsgCannotIssuePurchaseOrder As Integer = 172
    Const MsgCannotIssuePurchaseOrderPrompt As Integer = 173
    Const MsgPurchaseOrderIsLocked As Integer = 174
    Const MsgOneOrMoreLocked As Integer = 175
    Const MsgOneOrMoreLockedTitle As Integer = 176

    ' 130 == ND Direct Marketing
    Const MsgNotAddChangeAccount As Integer = 177
    Const MsgNoPersonnelAssign As Integer = 178
    Const MsgOptionNotAvailable As Integer = 179

    Const MsgCannotReprintInvoices As Integer = 180
    Const MsgSelectedOrderHasNoFinalInvoiceOnPaymentPlan As Integer = 181

    ' 170 == ND Direct Marketing
    Const MsgItemsAreDeleted As Integer = 182
    Const MsgItemsAreDeletedTitle As Integer = 183
    Const MsgEmailNotSendPers As Integer = 184
    Const MsgExceedMaxSendEMail As Integer = 185
    Const MsgNotAllowSendEmail As Integer = 186

    Const MsgAccounts As Integer = 187
    Const MsgAccount As Integer = 188

    Const MsgOrdersOnSameEvent As Integer = 189
    Const MsgCannotRestorePurgedEvent As Integer = 190
    Const MsgPurgeIndDetailPurged As Integer = 191

    Const MsgCannotPerformAction As Integer = 192
    Const MsgSelectEventProfileHdg As Integer = 193
    Const MsgSelectEventProfileTxt As Integer = 194

    Const MsgMultiAccountNotAvailable As Integer = 195
    Const MsgTitleMultiAccountNotAvailable As Integer = 196

    ' Payment Plans Messages
    Const MsgUnableToCreatePaymentPlan As Integer = 197
    Const MsgOrdersAlreadyInPlan As Integer = 198
    Const MsgBillToCustAndContSame As Integer = 199
    Const MsgInvalidOrderStatus As Integer = 200
    Const MsgCannotEditPayPlan As Integer = 201
    Const MsgDiffPayPlans As Integer = 202
    Const MsgNotSameContract As Integer = 203
    Const MsgNotSameCurrency As Integer = 204
    Const MsgNoOrders As Integer = 205
    Const MsgAddPaymentPlanOptions As Integer = 206
    Const MsgAddOrdersToOnePaymentPlan As Integer = 207
    Const MsgCreatePaymentPlanForEachOrderBillTo As Integer = 208
    Const MsgOptions As Integer = 209

    'CAD Drawings
    Const MsgCADCopySuccessful As Integer = 210
    Const MsgCopyCadDrawings As Integer = 211
    Const MsgCadFailure As Integer = 212

    'Custom Reports
    Const MsgCustomReportImport As Integer = 213  ' Window Title
    Const MsgCustomReportImportSuccessfulPrompt As Integer = 214  'Part 2 of prompt:  {0} custom reports were imported successfully.
    Const MsgNoCustomReportsFound As Integer = 216   'There were no custom reports found to import.
    Const MsgCustomReportImportUnsuccessfulPrompt As Integer = 215
    Const MsgCADDrawingNotCopied As Integer = 217
    Const MsgOutOf As Integer = 218
    Const MsgXrefsNotCopied As Integer = 219
    Const MsgDrawingModified As Integer = 220
    Const MsgAccountNotMembership As Integer = 221
    Const MsgCannotOpenMembershipDemographics As Integer = 222

    Const MsgUndoWarning As Integer = 223  ' Window Title
    Const MsgUndoWarningPrompt As Integer = 224
    Const MsgCannotUndoTransferred As Integer = 225
    Const MsgCannotUndoPrompt As Integer = 226
    Const MsgCannotUndoPartiallyTransferred As Integer = 227

    'GetCurrentStep
    Const MsgStatusNotChangedPrompt As Integer = 228 ' Part 2 of prompt:  {1}
    Const MsgStatusNotChanged As Integer = 229
    Const MsgStatusChanged As Integer = 230
    Const MsgStatusChangedToPostedAR As Integer = 231
    Const MsgStatusChangedToTransferred As Integer = 232

#End Region

    ''' <summary>
    ''' Called from the constructor after the map exists. Because MapMessage replaces an existing
    ''' key, calling this again rebuilds the same entries without raising a duplicate-key error, and
    ''' a code mapped twice keeps its last text.
    ''' </summary>
    Public Sub BuildPhraseMap()
        MapMessage(MsgCannotUndoPrompt, "Cannot Undo Batch")
        MapMessage(MsgStatusChanged, "Status Changed")
        MapMessage(MsgStatusNotChangedPrompt, "The status of the batch is correct.")
        MapMessage(MsgStatusNotChanged, "Status Not Changed")
        MapMessage(MsgUndoWarning, "Undo Warning")
        MapMessage(MsgUndoWarningPrompt, "This option will remove the selected batch id from all transactions in the batch.  The batch header will be deleted as well.  Do you want to continue?")
        MapMessage(MsgUndoWarning, "Undo Warning")
        MapMessage(MsgCannotUndoTransferred, "This option is not available for batches which have already been transferred to the general ledger.")
        MapMessage(MsgStatusChangedToPostedAR, "Status of the batch has been changed to Posted AR, as none of the items in the batch have been transferred to the General Ledger.")
        MapMessage(MsgStatusChangedToTransferred, "Status of the batch has been changed to JE Created, as all of the items in the batch have been transferred to the General Ledger.")
        MapMessage(MsgCannotUndoPartiallyTransferred, "This batch contains items which have already been transferred to the general ledger.")

        MapMessage(MsgCannotAddPriceListItemsHdg, "Cannot Add Price List Items")
        MapMessage(MsgCannotEditRegistrationOrderHdg, "Cannot Edit Registration Order")
        MapMessage(MsgCannotMovePaymentHdg, "Cannot Move Payment")
        MapMessage(MsgCannotOpenCAD, "Cannot Open CAD Drawing")
        MapMessage(MsgCannotOpenPriceListHdg, "Cannot Open Price List")
        MapMessage(MsgCannotPrintInvoiceHdg, "Cannot Print Invoice")
        MapMessage(MsgCannotPrintInvoiceTxt, "Cannot print invoice since the selected invoice does not have an account.")  ' rptARReceiptMain
        MapMessage(MsgCannotSendEMail, "E-mail cannot be sent because you do not have a personnel account specified. Please contact your system administrator.")
        MapMessage(MsgCannotVoidCCTransactionTxt, "You cannot void credit card transactions. You must issue a refund for these transactions.")
        MapMessage(MsgCannotVoidPaymentHdg, "Cannot Void Payment")
        MapMessage(MsgCannotVoidTransactionTxt, "You cannot void a transaction that has been used to void another transaction.")
        MapMessage(MsgDataChangedHdg, "Data Changed")
        MapMessage(MsgDataChangedTxt, "The underlying data has changed. Please refresh the window and try your request again.")
        MapMessage(MsgInvalidSelectionHdg, "Invalid Selection")
        MapMessage(MsgManualStepLockedTxt, "Manual steps may not be edited.")
        MapMessage(MsgMassPrintPaymentsTxt, "You can only print in mass with payments")
        MapMessage(MsgNoDrawingAttachedTxt, "No drawing has been attached to the function.")
        ' The leading space and trailing colon show that this text is joined between a user name
        ' and a security option name, not shown on its own.
        MapMessage(MsgNotEditLedgerTxt, " is not allowed to edit from the ledger. User restricted by security option: ")
        MapMessage(MsgNotReprintInvoicesTxt, " is not allowed to reprint invoices. User restricted by security option: ")
        MapMessage(MsgNotRunReportTxt, " is not allowed to run this report. User restricted by security option: ")
        MapMessage(MsgOpenNote, "Open Invoice/Transaction Note")
        MapMessage(MsgOptionForPaymentsOnlyHdg, "Option For Payments Only")
        MapMessage(MsgOptionNotForInvoiceTxt, "This option is not available for the selected invoice.")
        MapMessage(MsgOptionNotForPayPlanTxt, "The selected option is not available for interim payment plan invoices.")
        MapMessage(MsgOptionNotValid, "Option Not Valid")
        MapMessage(MsgOptionUnavailableHdg, "Option Unavailable")
        MapMessage(MsgOrgAccountOnlyOptionTxt, "This option is only available for organization accounts.")
        MapMessage(MsgPaymentNotFoundHdg, "Payment Not Found")
        MapMessage(MsgPaymentNotFoundTxt, "The selected payment cannot be found in the system. Please refresh the screen and try your request again.")
        MapMessage(MsgPaymentNotMovedTxt, "The selected payment cannot be moved because it has already been applied to another transaction.")
        MapMessage(MsgPaymentNotVoidedTxt, "The selected payment cannot be voided because it has already been applied to another transaction.")
        MapMessage(MsgPaymentOnlyOptionTxt, "The selected option is applicable to payments only. Please select a different record and try your request again.")
        MapMessage(MsgPaymentReversedTxt, "The selected payment has been reversed and cannot be voided.")
        MapMessage(MsgPaymentTransOnlyOptionTxt, "This option is only available for payment transactions.")
        MapMessage(MsgPriceListDeletedTxt, "The price list you have selected no longer exists in the database. It was most likely deleted by another user.")
        MapMessage(MsgPriceListItemNotAddTxt, "Price List Items cannot be added because no order forms exist. Please add order forms before adding items to a price list.")
        MapMessage(MsgPriceListNotFoundTxt, "Price List could not be found.")
        MapMessage(MsgReprintInvoiceHdg, "Reprint Invoice")
        MapMessage(MsgReprintInvoiceTxt, "One or more of the selected invoices is a reprint. Would you like to to print the original copies?")
        MapMessage(MsgSameDesignationTxt, "All selected accounts must have the same designation: ")
        MapMessage(MsgSecurityRestrictionHdg, "Security Restriction")
        MapMessage(MsgSelectAnAccountHdg, "Please Select Account")
        MapMessage(MsgSelectAnAccountTxt, "Please select an account in order to continue.")
        MapMessage(MsgSelectAnEventHdg, "Please Select Event")
        MapMessage(MsgSelectAnEventTxt, "Please select an event in order to continue.")
        MapMessage(MsgSelectAnOrderHdg, "Please Select Order")
        MapMessage(MsgSelectAnOrderTxt, "Please select an order to continue.")
        MapMessage(MsgSelectedTransaction, "The Selected Transaction")
        MapMessage(MsgSelectLikeSourcesHdg, "Select Like Sources")
        MapMessage(MsgSelectLikeSourcesTxt, "You must select like transaction sources before selecting this option.")
        MapMessage(MsgSelectNoteTypeHdg, "Please Select Note Type")
        MapMessage(MsgSelectNoteTypeTxt, "Please select a note type in order to continue.")
        MapMessage(MsgSelectOnePaymentTxt, "You must select at least one payment entry or one invoice entry.")
        MapMessage(MsgSelectSingleSourceHdg, "Select Single Source")
        MapMessage(MsgSelectSingleSourceTxt, "Please select a single source before selecting this option.")
        MapMessage(MsgShowNotes, "Show Notes For")
        MapMessage(MsgStepIsLockedHdg, "Step Is Locked")
        MapMessage(MsgTheInvoice, "The Invoice")
        MapMessage(MsgTransactionNotPulledTxt, "The selected transaction has not yet been pulled to the general ledger.")
        MapMessage(MsgTransactionSourceOnlyOptionTxt, "This option is only available for transactions of source: EV, FF, MB and PP")
        MapMessage(MsgTransactionTypeOnlyOptionTxt, "This option is only available for transactions of type: INV")
        MapMessage(MsgUser, "User ")
        MapMessage(MsgNoSecurity, "is not allowed to run this report. User restricted by security option")
        MapMessage(MsgSecurityRestriction, "Security Restriction")
        MapMessage(MsgChangePrinter, "No default printer was detected on your workstation.  Please check your printer settings and try running the report again.")
        MapMessage(MsgInvalidPrinter, "Invalid Printer")
        MapMessage(MsgNotAllowed, "is not allowed to run managerial reports.")
        MapMessage(MsgRestrictedSecOption, "User restricted by security option:")
        MapMessage(MsgSetBarcodeOrgParms, "Please check that all 2D barcode org parms have been set correctly, then try running the report again.")
        MapMessage(MsgInvalidOrgParms, "Invalid Organization Parameters")
        ' Ends without punctuation, so the caller is expected to append the name of whoever holds
        ' the lock.
        MapMessage(MsgPurchaseOrderIsLocked, "This Purchase Order cannot be opened at the present time.  It is locked by")
        MapMessage(MsgPurchaseOrderNotFoundPrompt, "The specified Purchase Order cannot be found.  It was most likely deleted by another user.  Please refresh the window and try your request again.")
        MapMessage(MsgCannotIssuePurchaseOrder, "Cannot Issue Purchase Order")
        MapMessage(MsgCannotIssuePurchaseOrderPrompt, "The status of the Purchase Order prevents it from being issued.")
        MapMessage(MsgOneOrMoreLocked, "One or more orders cannot be issued because they are locked.")
        MapMessage(MsgOneOrMoreLockedTitle, "Locked Orders")
        MapMessage(MsgNotAddChangeAccount, "not allowed to Add/Change/Delete this account")
        MapMessage(MsgNoPersonnelAssign, "There are no items or services on this work order which require personnel scheduling.")
        MapMessage(MsgOptionNotAvailable, "Option Not Available")
        MapMessage(MsgCannotReprintInvoices, "is not allowed to reprint invoices. User restricted by security option")
        MapMessage(MsgSelectedOrderHasNoFinalInvoiceOnPaymentPlan, "One of the orders you have selected has a payment plan that is missing a final invoice.  Please use payment plan invoicing for order(s):")
        MapMessage(MsgItemsAreDeleted, "Some or all of the items selected exist on orders which have already been deleted.")
        MapMessage(MsgItemsAreDeletedTitle, "Deleted Items Exist")
        MapMessage(MsgEmailNotSendPers, "E-mail cannot be sent because you do not have a personnel account specified.  Please contact your system administrator.")
        ' A sentence fragment: it needs a subject before it and a number after it, with the
        ' MsgAccounts or MsgAccount text likely following.
        MapMessage(MsgExceedMaxSendEMail, "not allowed to mass e-mail to more than")
        MapMessage(MsgNotAllowSendEmail, "not allowed to mass e-mail to accounts")
        MapMessage(MsgAccounts, "accounts")
        MapMessage(MsgAccount, "account")

        MapMessage(MsgOrdersOnSameEvent, "This option is only available for orders that belong to the same event.")
        MapMessage(MsgCannotRestorePurgedEvent, "This option is not available for the Purged Event")
        MapMessage(MsgPurgeIndDetailPurged, "Detail Purged")
        MapMessage(MsgCannotPerformAction, "not allowed to perform this action.  User restricted by security option:")
        MapMessage(MsgSelectEventProfileHdg, "Please Select an Event Profile")
        MapMessage(MsgSelectEventProfileTxt, "Please select an event profile in order to continue.")

        MapMessage(MsgMultiAccountNotAvailable, "This action is only permitted on transactions from the same account.  Please change your selection and try your request again.")
        MapMessage(MsgTitleMultiAccountNotAvailable, "Action Unavailable")

        ' Payment Plans
        MapMessage(MsgUnableToCreatePaymentPlan, "Unable To Create Payment Plan")
        MapMessage(MsgNoOrders, "There are no orders to add to a payment plan.")
        MapMessage(MsgOrdersAlreadyInPlan, "An order you have selected is already attached to a payment plan.")
        MapMessage(MsgBillToCustAndContSame, "Bill To Customer and Bill To Contact should be the same for all orders to be in a single payment plan.")
        MapMessage(MsgInvalidOrderStatus, "An order you have selected has status that makes it invalid to add to a new payment plan. Please verify and try your request again.")
        MapMessage(MsgCannotEditPayPlan, "Edit Customer Payment Plan")
        MapMessage(MsgDiffPayPlans, "The orders you have selected are in different payment plans. Please change your selection and try your request again.")
        MapMessage(MsgNotSameContract, "The orders you have selected are not on the same contract. Please change your selection and try your request again.")
        MapMessage(MsgNotSameCurrency, "The orders you have selected do not have the same currency.  Please change your selection and try your request again.")
        MapMessage(MsgAddPaymentPlanOptions, "Add Payment Plan Options")
        MapMessage(MsgAddOrdersToOnePaymentPlan, "Add orders to a single payment plan")
        MapMessage(MsgCreatePaymentPlanForEachOrderBillTo, "Create pay plan for each order bill-to account and contact")
        MapMessage(MsgOptions, "Options")

        'CAD Drawings
        MapMessage(MsgCADCopySuccessful, "The CAD drawings were copied successfully.")  'Cad Drawings
        MapMessage(MsgCustomReportImport, "Import Custom Reports") 'Custom Reports
        ' Only the second half of a prompt; the count of imported reports goes in front of it.
        MapMessage(MsgCustomReportImportSuccessfulPrompt, "custom report(s) were imported successfully.")
        MapMessage(MsgNoCustomReportsFound, "There were no custom reports found to import.")
        MapMessage(MsgCustomReportImportUnsuccessfulPrompt, "There was a problem trying to import your custom reports.  See the full error message below.")
        MapMessage(MsgCopyCadDrawings, "Copy CAD Drawing(s)")
        MapMessage(MsgCadFailure, "The CAD drawings were not copied.  Retry by selecting Event > Tools > Sync CAD Drawings from Copied Event.")
        MapMessage(MsgCADDrawingNotCopied, "CAD drawing file was not copied.")
        MapMessage(MsgOutOf, "out of")
        MapMessage(MsgXrefsNotCopied, "CAD Xref files were not copied.")
        MapMessage(MsgDrawingModified, "Drawings cannot be synced as the base drawing has been modified after the data has been copied to the new event.")
        MapMessage(MsgAccountNotMembership, "The account you have selected is no longer marked with a membership designation.  Please mark the account as a membership account before trying to open the demographics window.")
        MapMessage(MsgCannotOpenMembershipDemographics, "Cannot Open Membership Demographics")
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Provides access to active windows by key, see <see cref="USIExcelBaseForm.mstrWindowKey"></see>
    ''' </summary>
    ''' <param name="astrKey"></param>
    ''' <value>The window matching the given key, if it exists.</value>
    ''' <remarks></remarks>
    Default Public ReadOnly Property AppWindows(ByVal astrKey As String) As USIExcelBaseForm
        Get
            ' An unknown key gives Nothing rather than an exception. Hashtable keys are
            ' case-sensitive here, and stored keys have underscores in place of spaces, so callers
            ' must pass the key in that form.
            If mobjWindows.Contains(astrKey) Then
                Return CType(mobjWindows(astrKey), USIExcelBaseForm)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Provides access to all active windows
    ''' </summary>
    ''' <value>A hashtable containing all active windows.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ActiveWindows() As Hashtable
        Get
            ' Returns the live table, not a copy. Adding or removing entries through it changes
            ' which forms CreateForm will reuse.
            Return mobjWindows
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the current form.
    ''' </summary>
    ''' <value>The latest window selected by the user.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentForm() As USIExcelBaseForm
        Get
            ' Only the private OpenPanelWindow changes this, so it is the last panel form, not
            ' simply whichever window has focus.
            Return mobjCurrentForm
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the keys of the favorite windows.
    ''' </summary>
    ''' <value>The menu keys of the windows opened as favorites.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property FavoriteWindows() As System.Collections.ArrayList
        Get
            ' Returns the live list, which is Nothing until OpenFavorite first runs.
            Return mobjFavoriteWindows
        End Get
    End Property


#End Region

#Region " Methods - Friend "

    ''' <summary>
    ''' Build the Phrase Map.  This is used at runtime to substitute phrases for codes.
    ''' </summary>
    ''' <param name="aintID">The phrase code to add to the list.</param>
    ''' <param name="astrMessage">The text to replace the phrase code with at runtime.</param>
    ''' <remarks></remarks>
    Private Sub MapMessage(ByVal aintID As Integer, ByVal astrMessage As String)
        ' Adding a new code means adding a Const and a MapMessage call with it. The key is the
        ' code times lngDictionaryKeyMultiplier, so code 229 is stored under 229,000,000,000,000.
        Dim lngKeyValue As Long
        lngKeyValue = lngDictionaryKeyMultiplier * aintID
        ' The entry is removed before being added because Hashtable.Add throws on an existing key.
        ' That makes a repeated mapping a replacement.
        If mobjMessageMap.Contains(lngKeyValue) Then
            mobjMessageMap.Remove(lngKeyValue)
        End If
        mobjMessageMap.Add(lngKeyValue, astrMessage)
    End Sub

#End Region

#Region " Methods - Public "

    ''' <summary>
    ''' Load the specified context and create a new window.
    ''' </summary>
    ''' <param name="astrWindow">The name of the window to create.</param>
    ''' <param name="astrAssembly">The assembly containing the specified window.</param>
    ''' <param name="aobjData">Data specified for the new form.  For more information see <see cref="USIExcelBaseForm.SetFormData"></see></param>
    ''' <returns>The newly created window.</returns>
    ''' <remarks></remarks>
    Public Function CreateForm(ByVal astrWindow As String, ByVal astrAssembly As String, ByVal aobjData As SortedList,
                               Optional ByRef ablnExists As Boolean = False, Optional ByVal ablnForceNew As Boolean = False,
                               Optional aobjAddFormData As SortedList = Nothing) As USIExcelBaseForm

        ' Reuses the form open under the same key unless ablnForceNew is set. Otherwise it creates
        ' the type by name from this assembly, sets it up in a fixed order (panel flag, key,
        ' favorite key, SetFormData, BuildLayoutMap), and registers it only if CheckSecurity
        ' passes. ablnExists tells the caller which path ran, so it knows whether the form still
        ' needs showing. Any exception is reported in a message box and gives Nothing.
        Dim lfrmNewForm As USIExcelBaseForm
        Dim lblnFav As Boolean
        Dim lstrWindowKey As String = astrWindow
        Dim larrParams(0) As SortedList

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim lasmThisAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim ltypNew As Type

            ' The type is looked up only in the executing assembly, by its full name with
            ' surrounding spaces trimmed. If no such type exists, the later GetMethod or
            ' CreateInstance call throws, and the Catch turns that into a message box and a
            ' Nothing result.
            ltypNew = lasmThisAssembly.GetType(astrWindow.Trim)

            Dim lstrDataSuffix As String

            If aobjData IsNot Nothing Then
                Dim lmthKeyFormat As MethodInfo

                ' FormatKey is optional on a form type. It is invoked with a Nothing target, so it
                ' must be Shared and take a single SortedList; its text lets one form type stay
                ' open several times, once per distinct data.
                lmthKeyFormat = ltypNew.GetMethod("FormatKey")
                If lmthKeyFormat IsNot Nothing Then
                    larrParams(0) = aobjData
                    lstrDataSuffix = CStr(lmthKeyFormat.Invoke(Nothing, larrParams))
                    If lstrDataSuffix <> "" Then
                        ' For example, window "NS.wdOrder" with suffix "ABC 12" gives
                        ' "NS.wdOrder|ABC 12", which the Replace below turns into
                        ' "NS.wdOrder|ABC_12". An empty suffix leaves the key as the window name
                        ' alone.
                        lstrWindowKey = lstrWindowKey & "|" & lstrDataSuffix
                    End If

                    ' The favorite flag is read only when the type has FormatKey, so data for a
                    ' type without it never marks the form as a favorite.
                    If aobjData.ContainsKey("MainMenuFavorite") AndAlso CBool(aobjData.Item("MainMenuFavorite")) Then
                        lblnFav = True
                    End If
                End If

            End If

            ' Spaces are normalized after the suffix is added, so two requests whose keys differ
            ' only by spaces versus underscores resolve to the same window.
            lstrWindowKey = lstrWindowKey.Replace(" ", "_")

            ' if the window already exists then reactivate it.
            If mobjWindows.ContainsKey(lstrWindowKey) AndAlso Not ablnForceNew Then
                ablnExists = True
                lfrmNewForm = AppWindows(lstrWindowKey)
                ' The current panel form is left where it is. Any other match is restored from
                ' minimized and raised so the user sees the form they asked for.
                If lfrmNewForm IsNot CurrentForm Then
                    If lfrmNewForm.WindowState = FormWindowState.Minimized Then
                        lfrmNewForm.WindowState = FormWindowState.Normal
                    End If
                    lfrmNewForm.BringToFront()
                End If
                If aobjAddFormData IsNot Nothing Then
                    ' New data is merged into the reused form through AddFormData. SetFormData
                    ' runs only for freshly created forms.
                    lfrmNewForm.AddFormData(aobjAddFormData)
                End If
                Cursor.Current = Cursors.Arrow
                Return lfrmNewForm
            Else
                ablnExists = False
                ' Reached for a new key or when ablnForceNew is set. In the forced case, a form
                ' already under this key is replaced in the table below, and the earlier form is
                ' no longer tracked here.
                lfrmNewForm = CType(Activator.CreateInstance(lasmThisAssembly.GetType(astrWindow.Trim)), USIExcelBaseForm)
                lfrmNewForm.IsPanel = mblnOpeningPanel
                lfrmNewForm.mstrWindowKey = lstrWindowKey
                If lblnFav Then
                    ' The favorite key comes from the global menu codes at the time of the call,
                    ' not from aobjData.
                    lfrmNewForm.FavoriteKey = gstrFavoritesMenuCode & "|" & gstrMenuLineCode
                End If
                lfrmNewForm.SetFormData(aobjData)
                lfrmNewForm.BuildLayoutMap()
                ' A form that fails CheckSecurity is closed and never enters mobjWindows, so
                ' callers must treat Nothing as "not allowed or failed".
                If lfrmNewForm.CheckSecurity Then
                    If mobjWindows.ContainsKey(lstrWindowKey) Then
                        mobjWindows(lstrWindowKey) = lfrmNewForm
                    Else
                        mobjWindows.Add(lstrWindowKey, lfrmNewForm)
                    End If

                    Return lfrmNewForm
                Else
                    lfrmNewForm.Close()
                    lfrmNewForm = Nothing
                    Return Nothing
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' The form is removed from the table only if it was registered under its key. A
            ' failure before the key was assigned leaves the table unchanged.
            If Not IsNothing(lfrmNewForm) Then
                If Not IsNothing(lfrmNewForm.mstrWindowKey) Then
                    If mobjWindows.Contains(lfrmNewForm.mstrWindowKey) Then
                        mobjWindows.Remove(lfrmNewForm.mstrWindowKey)
                    End If
                End If
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Create a new window to render within Excel as an add-in feature of Excel
    ''' Concentrates on restoring ability to print reports to Excel objects
    ''' </summary>
    ''' <param name="aobjWindowType">The name of the window providing feature</param>
    ''' <param name="aobjData">The report feature mapping data</param>
    ''' <returns></returns>
    Public Function CreateFormForExcelAddin(ByVal aobjWindowType As Type, ByVal aobjData As SortedList, Optional ByRef ablnExists As Boolean = False,
                                       Optional ByVal ablnForceNew As Boolean = False, Optional aobjAddFormData As SortedList = Nothing) As USIExcelBaseForm


        ' Works like CreateForm, except the caller supplies the Type directly. The key starts from
        ' the type's short Name without its namespace, so these keys do not match keys from
        ' CreateForm for the same window.
        Dim lfrmNewForm As USIExcelBaseForm
        Dim lblnFav As Boolean
        Dim lstrWindowKey As String = aobjWindowType.Name
        Dim larrParams(0) As SortedList

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim lstrDataSuffix As String

            If aobjData IsNot Nothing Then
                ' Same optional Shared FormatKey convention as CreateForm: one SortedList argument
                ' and a Nothing target.
                Dim lmthKeyFormat As MethodInfo = aobjWindowType.GetMethod("FormatKey")
                If lmthKeyFormat IsNot Nothing Then
                    larrParams(0) = aobjData
                    lstrDataSuffix = CStr(lmthKeyFormat.Invoke(Nothing, larrParams))
                    If lstrDataSuffix <> "" Then
                        lstrWindowKey = lstrWindowKey & "|" & lstrDataSuffix
                    End If

                    If aobjData.ContainsKey("MainMenuFavorite") AndAlso CBool(aobjData.Item("MainMenuFavorite")) Then
                        lblnFav = True
                    End If
                End If

            End If

            ' Spaces become underscores so keys built here match keys looked up through
            ' AppWindows.
            lstrWindowKey = lstrWindowKey.Replace(" ", "_")

            ' if the window already exists then reactivate it.
            If mobjWindows.ContainsKey(lstrWindowKey) AndAlso Not ablnForceNew Then
                ablnExists = True
                lfrmNewForm = AppWindows(lstrWindowKey)
                If lfrmNewForm IsNot CurrentForm Then
                    If lfrmNewForm.WindowState = FormWindowState.Minimized Then
                        lfrmNewForm.WindowState = FormWindowState.Normal
                    End If
                    ' Unlike CreateForm, this checks IsDisposed before BringToFront, since a form
                    ' still in the table may already have been disposed.
                    If Not lfrmNewForm.IsDisposed Then
                        lfrmNewForm.BringToFront()
                    End If

                End If
                If aobjAddFormData IsNot Nothing Then
                    lfrmNewForm.AddFormData(aobjAddFormData)
                End If
                Cursor.Current = Cursors.Arrow
                Return lfrmNewForm
            Else
                ablnExists = False
                ' The form is created from the given Type with its parameterless constructor and
                ' then goes through the same setup order and security check as in CreateForm.
                lfrmNewForm = CType(Activator.CreateInstance(aobjWindowType), USIExcelBaseForm)
                lfrmNewForm.IsPanel = mblnOpeningPanel
                lfrmNewForm.mstrWindowKey = lstrWindowKey
                If lblnFav Then
                    lfrmNewForm.FavoriteKey = gstrFavoritesMenuCode & "|" & gstrMenuLineCode
                End If
                lfrmNewForm.SetFormData(aobjData)
                lfrmNewForm.BuildLayoutMap()
                If lfrmNewForm.CheckSecurity Then
                    If mobjWindows.ContainsKey(lstrWindowKey) Then
                        mobjWindows(lstrWindowKey) = lfrmNewForm
                    Else
                        mobjWindows.Add(lstrWindowKey, lfrmNewForm)
                    End If

                    Return lfrmNewForm
                Else
                    lfrmNewForm.Close()
                    lfrmNewForm = Nothing
                    Return Nothing
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On failure, a form registered under its key is removed so a later call does not
            ' reuse a half-built window.
            If Not IsNothing(lfrmNewForm) Then
                If Not IsNothing(lfrmNewForm.mstrWindowKey) Then
                    If mobjWindows.Contains(lfrmNewForm.mstrWindowKey) Then
                        mobjWindows.Remove(lfrmNewForm.mstrWindowKey)
                    End If
                End If
            End If
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Show the suggest close EBMS message and pass off the close event.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseEbms()
        ' Asks for the session to be removed. Only RemoveSession is passed on by the overload
        ' below; KillProcess is not read there.
        Dim lobjOptions As New EbmsCloseOptions
        lobjOptions.RemoveSession = True

        CloseEbms(lobjOptions)

    End Sub
    ''' <summary>
    ''' Close EBMS
    ''' </summary>
    ''' <param name="Options">The options for closing</param>
    ''' <remarks></remarks>
    Public Sub CloseEbms(ByVal Options As EbmsCloseOptions)
        ' The two other constructor arguments of EbmsExitEventArgs are always False from here, so
        ' callers can choose only whether the session is removed.
        RaiseEvent ExitEbms(Me, New EbmsExitEventArgs(False, Options.RemoveSession, False))
    End Sub

    ''' <summary>
    ''' The message map must exist before BuildPhraseMap, because MapMessage writes into it. The
    ''' instance then registers itself as the shared one returned by Ref.
    ''' </summary>
    Public Sub New()
        mobjMessageMap = New Hashtable
        BuildPhraseMap()
        mobjWinMgr = Me
    End Sub

    ''' <summary>
    ''' Open a new window and let the system know that it is a favorite window and should be reload
    ''' </summary>


    Public Function OpenFavorite(astrWindow As String, astrAssembly As String, aobjData As SortedList, ablnPanel As Boolean) As USIExcelBaseForm
        ' A panel opens through OpenPanelWindow. Otherwise the form comes from CreateForm and is
        ' shown only when lblnNew, which receives CreateForm's "already exists" flag, is False,
        ' meaning the form was just created. The assembly name gets the start-up and
        ' assembly-folder prefixes here, so callers pass it bare.
        Dim lfrmNewForm As USIExcelBaseForm
        Dim lstrKey As String
        Dim lblnNew As Boolean

        If ablnPanel Then
            lfrmNewForm = Ref.OpenPanelWindow(astrWindow, gstrAppStartUp & gstrAssemblyFolder & astrAssembly, aobjData)
        Else
            lfrmNewForm = Ref.CreateForm(astrWindow, gstrAppStartUp & gstrAssemblyFolder & astrAssembly, aobjData, lblnNew)
            If lfrmNewForm IsNot Nothing Then
                If Not lblnNew Then
                    Ref.OpenWindow(lfrmNewForm)
                End If
            End If
        End If

        ' The list is created on first use, which is why FavoriteWindows is Nothing until a
        ' favorite has been opened.
        If mobjFavoriteWindows Is Nothing Then
            mobjFavoriteWindows = New ArrayList
        End If
        ' BEGIN - Set up the favorites array.
        lstrKey = CType(aobjData("MenuCode"), String) & "|" & CType(aobjData("MenuLineCode"), String)
        mobjFavoriteWindows.Add(lstrKey)
        ' END - Set up the favorites array.

        Return lfrmNewForm
    End Function

    Public Function OpenPanelWindow(ByVal astrWindow As String, ByVal astrAssembly As String, ByVal aobjData As SortedList) As USIExcelBaseForm
        ' Builds a form flagged as a panel and docks it in place of the current one. While
        ' mblnOpeningPanel is set, a further call returns Nothing without creating anything; the
        ' Finally clears the flag on every exit, including the early returns.
        Try
            ' Allow only one call to the method per thread.
            '---Added because data was being manipulated in OpenPanelWindow---
            '---while CreateForm was expecting a static variable---
            If mblnOpeningPanel Then
                Return Nothing
            End If
            ' Set before CreateForm so that CreateForm marks the new form as a panel before its
            ' data and layout are loaded.
            mblnOpeningPanel = True

            Dim blnExists As Boolean
            Dim lfrmForm As USIExcelBaseForm
            ' ablnForceNew is True, so a new form is always built even when one with the same key
            ' is open. When a form is returned, blnExists is therefore False and the panel is
            ' shown below.
            lfrmForm = CreateForm(astrWindow, astrAssembly, aobjData, blnExists, True)
            If lfrmForm Is Nothing Then
                Return Nothing
            End If
            ' Ensure the current form is created as a panel
            lfrmForm.IsPanel = True
            If Not blnExists Then
                OpenPanelWindow(lfrmForm)
            End If
            Return lfrmForm
        Finally
            mblnOpeningPanel = False
        End Try
    End Function

    ''' <summary>
    ''' Swaps the current panel. The new form becomes the current form and is shown, borderless and
    ''' filling its container, and only then is the previous current form closed, so there is never
    ''' a moment without a panel. Layout is suspended for the whole swap and resumed in Finally even
    ''' on error.
    ''' </summary>
    Private Sub OpenPanelWindow(aobjForm As USIExcelBaseForm)
        Dim lfrmOldForm As USIExcelBaseForm
        Try
            Cursor.Current = Cursors.WaitCursor
            ' keep track of the old form and then unload it.
            lfrmOldForm = CurrentForm
            ' Set before Show, so anything reacting to the form's load already sees it as the
            ' current form.
            mobjCurrentForm = aobjForm

            With aobjForm
                .SuspendLayout()

                ' now set up the current form
                .IsPanel = True

                ' Border, docking and box settings are applied after Show, while layout is still
                ' suspended, so they take effect together when ResumeLayout runs.
                .Show()


                .FormBorderStyle = FormBorderStyle.None
                .Dock = DockStyle.Fill
                .ControlBox = False
                .MaximizeBox = False
                .MinimizeBox = False

                ' The previous form is closed here, but this method does not remove it from
                ' mobjWindows.
                If lfrmOldForm IsNot Nothing Then
                    lfrmOldForm.Close()
                End If
            End With

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
        Finally
            lfrmOldForm = Nothing
            Cursor.Current = Cursors.Default
            aobjForm.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' The result's BaseForm stays unset when CreateForm returns Nothing, for example after a
    ''' failed security check. An existing form is only restored from minimized, and its
    ''' DialogResult stays at the default; a new one is shown modally or modelessly.
    ''' </summary>
    Public Function OpenWindow(ByVal astrWindow As String, ByVal astrAssembly As String, ByVal aobjData As SortedList, Optional ablnModal As Boolean = False) As DialogWindowResult

        Dim lobjResult As New DialogWindowResult
        Dim lfrmForm As USIExcelBaseForm
        Dim blnExists As Boolean

        lfrmForm = CreateForm(astrWindow, astrAssembly, aobjData, blnExists)

        If lfrmForm Is Nothing Then
            'This window doesn't support excel output format... don't open it.
            Return lobjResult
        Else
            lobjResult.BaseForm = lfrmForm
        End If

        If blnExists Then
            If lfrmForm.WindowState = FormWindowState.Minimized Then
                lfrmForm.WindowState = FormWindowState.Normal
            End If
        Else
            ' Only a newly created form is shown here. For a modal form, this blocks until it
            ' closes and returns its DialogResult.
            lobjResult.DialogResult = OpenWindow(lfrmForm, ablnModal)
        End If
        Return lobjResult
    End Function

    ''' <summary>
    ''' Returns DialogResult.None for modeless windows and when showing fails. A modal form is
    ''' closed and disposed after ShowDialog returns, so the caller must not use it afterwards.
    ''' </summary>
    Public Function OpenWindow(ByVal afrmWindow As USIExcelBaseForm, Optional ablnModal As Boolean = False) As System.Windows.Forms.DialogResult

        OpenWindow = System.Windows.Forms.DialogResult.None

        Try

            Cursor.Current = Cursors.WaitCursor

            If ablnModal Then
                '* NOTE:  this will only work for forms that are called from classic code.
                '* All other forms should just open modelessly.
                OpenWindow = afrmWindow.ShowDialog()
                afrmWindow.Close()
                afrmWindow.Dispose()
                afrmWindow = Nothing
            Else
                afrmWindow.Show()
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)

            ' A form that fails to show is removed from the table, so the next request builds it
            ' again instead of reusing it.
            If Not IsNothing(afrmWindow) Then
                If mobjWindows.Contains(afrmWindow.mstrWindowKey) Then
                    mobjWindows.Remove(afrmWindow.mstrWindowKey)
                End If
            End If

        Finally
            Cursor.Current = Cursors.Arrow
        End Try
    End Function

    ''' <summary>
    ''' Returns an instance of the window manager.
    ''' </summary>
    ''' <returns>The shared window manager instance.</returns>
    Public Shared Function Ref() As WindowManager
        ' Creates the manager on first use. The constructor stores itself in mobjWinMgr, so later
        ' calls return that same instance.
        If IsNotConstructed(mobjWinMgr) Then
            mobjWinMgr = New WindowManager
        End If
        Return mobjWinMgr
    End Function

    ''' <summary>
    ''' Returns the standardized message to display when someone attempts to push them out of 
    ''' version 19 prior to this version of the service pack write the message to the system 
    ''' </summary>
    ''' <returns>The standardized message for throwing when a user tries to leave v19 and VB6 client</returns>
    ''' <remarks>Added for service pack 48698</remarks>
    Public Shared Function GetNoAccessToV19Message() As String
        ' Builds a fixed message of three parts, with a blank line after each of the first two
        ' from the double NewLine.
        Dim strReturnMessage As String
        strReturnMessage = "The ability to directly access version 19 of Bratelin Software is no longer available." & System.Environment.NewLine & System.Environment.NewLine
        strReturnMessage = strReturnMessage & "Please use the browser-based version of Bratelin Software instead." & System.Environment.NewLine & System.Environment.NewLine
        strReturnMessage = strReturnMessage & "Thank you."

        Return strReturnMessage
    End Function

#End Region

    ''' <summary>
    ''' Turns one menu line into an action based on astrExecMode: "B" opens a form described by the
    ''' command line, "R" opens the report list, "X" and "S" start external programs, and "W" or any
    ''' other code does nothing. The "-FAV" suffix on the menu code sends form openings through
    ''' OpenFavorite. Only the form-opening modes can return a form; the others return Nothing.
    ''' </summary>
    Public Function OpenWindow(ByVal ablnOpenNewWindow As Boolean, ByVal astrMasterMenuLineCode As String, ByVal astrMenuCode As String, ByVal astrMenuLineCode As String, ByVal astrExecMode As String, ByVal astrDesc As String, ByVal astrCmdLine As String,
                               ByVal astrUseOrg As String, ByVal astrMenuLineOrgCode As String, ByVal astrOrgCode As String) As USIExcelBaseForm
        Dim lblnPanel As Boolean


        Dim lobjParms As SortedList
        Dim lxmlDoc As XmlDocument
        Dim lxmlAttr As XmlAttribute
        Dim lstrWindowName As String = String.Empty
        Dim lstrAssembly As String = String.Empty
        Dim lstrTemp As String
        Dim lblnFav As Boolean
        Dim lxmlNodes As XmlNodeList
        Dim lxmlNode As XmlElement

        Dim lfrmNewForm As USIExcelBaseForm = Nothing

        ' Guards the EndsWith call below against a Nothing menu code.
        If astrMenuCode Is Nothing Then astrMenuCode = String.Empty

        If astrMenuCode.EndsWith("-FAV") Then
            ' "-Fav" represents a Favorites group
            lblnFav = True
        Else
            lblnFav = False
        End If


        Select Case astrExecMode
            Case "B"  'Bridge
                lobjParms = New SortedList

                If astrCmdLine.Length > 0 Then
                    ' A command line starting with "<" is read as XML. Anything else is read as
                    ' "WindowName|Assembly" text.
                    If astrCmdLine.Chars(0) = "<" Then

                        Try
                            lxmlDoc = New XmlDocument
                            Try
                                ' Malformed XML gives Nothing straight away, with no message,
                                ' unlike the other failures in this block.
                                lxmlDoc.LoadXml(astrCmdLine)
                            Catch ex As System.Xml.XmlException
                                Return Nothing
                            End Try

                            lxmlAttr = CType(lxmlDoc.SelectSingleNode("command/@window"), XmlAttribute)
                            ' The window attribute is a name relative to gstrNamespace. The
                            ' assembly attribute is a bare file name that gets its folder prefix
                            ' later.
                            lstrWindowName = gstrNamespace & lxmlAttr.InnerXml
                            lxmlAttr = CType(lxmlDoc.SelectSingleNode("command/@assembly"), XmlAttribute)
                            lstrAssembly = lxmlAttr.InnerXml

                            ' A panel is chosen only when the caller does not ask for a new
                            ' window, the command has panel="true", and displaymode is missing or
                            ' "panel". Every other combination opens a normal window.
                            If Not ablnOpenNewWindow Then ' Favorites
                                lxmlAttr = CType(lxmlDoc.SelectSingleNode("command/@panel"), XmlAttribute)
                                If lxmlAttr IsNot Nothing AndAlso lxmlAttr.InnerText = "true" Then
                                    lxmlAttr = CType(lxmlDoc.SelectSingleNode("command/@displaymode"), XmlAttribute)
                                    If lxmlAttr Is Nothing OrElse lxmlAttr.InnerText = "panel" Then
                                        lblnPanel = True
                                    Else
                                        lblnPanel = False
                                    End If
                                Else
                                    lblnPanel = False
                                End If
                            Else
                                lblnPanel = False
                            End If

                            lxmlNodes = lxmlDoc.SelectNodes("command/parameters/parm")

                            ' Each parm element becomes one SortedList entry, named by its "name"
                            ' attribute and typed by its "type" attribute. Types other than int,
                            ' string and date are skipped. A repeated name makes SortedList.Add
                            ' throw, which the outer Catch turns into a message box and a Nothing
                            ' result.
                            For Each lxmlNode In lxmlNodes
                                Select Case lxmlNode.GetAttribute("type")
                                    Case "int"
                                        lobjParms.Add(lxmlNode.GetAttribute("name"), CType(lxmlNode.InnerXml, Integer))

                                    Case "string"
                                        lobjParms.Add(lxmlNode.GetAttribute("name"), lxmlNode.InnerText)

                                    Case "date"
                                        ' Dates must be exactly in month-day-year form with
                                        ' dashes, two-digit month and day and a four-digit year;
                                        ' other layouts throw and end the call with Nothing.
                                        lobjParms.Add(lxmlNode.GetAttribute("name"), Date.ParseExact(lxmlNode.InnerText, "MM-dd-yyyy", Nothing))

                                End Select
                            Next

                            ' Hard coded datapoint for main menu reports
                            lobjParms.Add("MainMenuReport", True)

                        Catch ex As Exception
                            MsgBox(ex.ToString)
                            Return Nothing
                        End Try
                    Else
                        ' For plain text command lines, the panel choice is simply the opposite of
                        ' ablnOpenNewWindow, with no attribute to override it.
                        If ablnOpenNewWindow Then
                            lblnPanel = False
                        Else
                            lblnPanel = True
                        End If

                        Dim lstrTokens As String()
                        lstrTokens = astrCmdLine.Split("|"c)
                        ' At least two "|" tokens are needed. With fewer, the window and assembly
                        ' names stay empty and the later CreateForm call fails.
                        If lstrTokens.GetUpperBound(0) >= 1 Then
                            lstrWindowName = gstrNamespace & lstrTokens(0)
                            lstrAssembly = CStr(lstrTokens(1))
                        End If

                    End If

                End If

                ' "Y" takes the org code from the menu line, anything else from astrOrgCode.
                ' Either way it becomes the global user org as a side effect, before any window
                ' opens.
                If astrUseOrg = "Y" Then
                    lstrTemp = astrMenuLineOrgCode
                    If lstrTemp <> gstrUserOrg Then
                        gstrUserOrg = lstrTemp
                    End If
                Else
                    lstrTemp = astrOrgCode
                    If lstrTemp <> gstrUserOrg Then
                        gstrUserOrg = lstrTemp
                    End If

                End If
                ' Specify the org code, but the user may overwrite it's value.
                If Not lobjParms.ContainsKey("OrgCode") Then lobjParms.Add("OrgCode", lstrTemp)
                lobjParms.Add("MenuCode", astrMenuCode)
                lobjParms.Add("MenuLineCode", astrMenuLineCode)
                lobjParms.Add("MenuItemDesc", astrDesc)

                Try
                    ' Favorites take precedence over the panel choice, and OpenFavorite gets the
                    ' bare assembly name because it adds the folder prefix itself. The other two
                    ' paths add the prefix here.
                    If lblnFav Then
                        ' Handle favorites
                        ' ( 08/2011  -  Added return variable since favorites will always open a new window ) 
                        lfrmNewForm = Ref.OpenFavorite(lstrWindowName, lstrAssembly, lobjParms, lblnPanel)
                    ElseIf lblnPanel AndAlso Not ablnOpenNewWindow Then
                        lfrmNewForm = Ref.OpenPanelWindow(lstrWindowName, gstrAppStartUp & gstrAssemblyFolder & lstrAssembly, lobjParms)
                    Else
                        ' This branch returns the form whether it was newly shown or already open
                        ' and restored.
                        lfrmNewForm = OpenWindow(lstrWindowName, gstrAppStartUp & gstrAssemblyFolder & lstrAssembly, lobjParms).BaseForm
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

            Case "R"  'Report
                ' Report picks always open the report list window from a fixed assembly, passing
                ' the command line as ReportID. The favorite and normal paths get the same
                ' parameters.
                lobjParms = New SortedList
                lobjParms.Add("OrgCode", astrOrgCode)
                lobjParms.Add("MenuCode", astrMenuCode)
                lobjParms.Add("MenuLineCode", astrMenuLineCode)
                lobjParms.Add("MenuItemDesc", astrDesc)
                lobjParms.Add("ReportID", astrCmdLine)

                ' The designation is fixed to "C" here rather than read from the menu data.
                lobjParms.Add("Desig", "C") ' A menu pick will always be Custom
                lobjParms.Add("MainMenuReport", True)

                If lblnFav Then
                    lfrmNewForm = Ref.OpenFavorite(gstrNamespace & "wdReportList", "USIUIS01.dll", lobjParms, False)
                Else
                    lfrmNewForm = Ref.OpenWindow(gstrNamespace & "wdReportList", gstrAppStartUp & gstrAssemblyFolder & "USIUIS01.dll", lobjParms).BaseForm
                End If

            ' The command line is passed unchanged to Shell, which starts a program; no form is
            ' returned.
            Case "X"  'Executable
                Try
                    ' Errors from starting the program are shown in a message box, and no form is returned.
                    Shell(astrCmdLine)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

            Case "S"  'Shell - Opens exe files, documents such as Word, Excel, a pdf and URLs. 

                Try
                    ' EBM-10438 An alias for documents can override the default app opened for the file extension
                    ' EBM-10439 Alias usage for documents with default application

                    Dim lintPos As Integer = InStr(astrCmdLine, "@P=")
                    ' "@P=" splits the command into program and arguments. For "app.exe
                    ' @P=file.doc", "@" is at position 9, so the program is "app.exe" and the
                    ' argument is "file.doc". Failures to start are shown in a message box.
                    If lintPos > 0 Then
                        ' The three characters of "@P=" are dropped by starting the argument three
                        ' places after the marker, and both halves are trimmed.
                        Dim lstrLeft As String = Mid(astrCmdLine, 1, lintPos - 1).Trim
                        Dim lstrRight As String = Mid(astrCmdLine, lintPos + 3).Trim
                        System.Diagnostics.Process.Start(lstrLeft, lstrRight)
                    Else
                        'Shell command to expect an exe to start, therefore failed to open url and other type of documents such as MS word, excel and pdf documents.
                        'Use system.diagnostic.process.start to open doc files, weburls, other apps
                        System.Diagnostics.Process.Start(astrCmdLine)
                    End If

                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

            Case "W" 'WebSite
                ' Exits with the function's default return value of Nothing, the same result as an
                ' unmatched mode.
                Exit Function
        End Select

        Return lfrmNewForm

    End Function

    ''' <summary>
    ''' True only for the payment window in the USIORD02 assembly when the data has "ACH" equal to
    ''' "Y". The matches are case-sensitive substring tests, so a name that merely contains these
    ''' strings also qualifies.
    ''' </summary>
    Private Function ShouldReverseBridgeForAddPayment(ByVal aobjData As SortedList, astrAssembly As String, astrWindowName As String) As Boolean
        If (astrAssembly.Contains("USIORD02") AndAlso astrWindowName.Contains("weaPayment")) AndAlso (IsConstructed(aobjData)) AndAlso (aobjData.ContainsKey("ACH")) AndAlso (DenullString(aobjData("ACH")) = "Y") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Picks a handler by case-sensitive substring tests on assembly and window names. A
    ''' combination matching neither branch does nothing.
    ''' </summary>
    Private Sub OpenWindowInV20(ByVal aobjData As SortedList, ByVal astrAssembly As String, ByVal astrWindowName As String)
        If (astrAssembly.Contains("USIPUR00") AndAlso astrWindowName.Contains("wePurchaseOrder")) Then
            OpenEditPurchaseOrderInV20(aobjData)
        ElseIf (astrAssembly.Contains("USIORD02") AndAlso astrWindowName.Contains("weaPayment")) Then
            OpenAddPaymentInV20(aobjData)
        End If
    End Sub

    Private Sub OpenEditPurchaseOrderInV20(ByVal aobjData As SortedList)

        Try

            ' OrgCode and PONumber are read through the Denull helpers before being passed on. Any
            ' exception is shown in a message box instead of being thrown to the caller, and the
            ' cursor is reset to Default in every case.
            Dim strOrgCode As String = DenullString(aobjData.Item("OrgCode"))
            Dim intPONumber As Integer = DenullInteger(aobjData.Item("PONumber"))
            CreateParamArray(strOrgCode, intPONumber)

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Sub OpenAddPaymentInV20(ByVal aobjData As SortedList)

        Try

            ' Only the "ACH" value is copied into the new parameter list; other entries in
            ' aobjData are not passed on except OrgCode, which goes as a separate argument. Errors
            ' are reported in a message box and the cursor is reset in Finally.
            Dim lobjParams As New SortedList()

            lobjParams.Add("ACH", DenullString(aobjData.Item("ACH")))
            CreateParamArray(DenullString(aobjData.Item("OrgCode")), lobjParams)

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Options read by CloseEbms. RemoveSession defaults to True and KillProcess to False, so a new
    ''' instance asks to remove the session unless told otherwise.
    ''' </summary>
    Public Class EbmsCloseOptions
#Region "Properties"
        Public Property KillProcess() As Boolean
            Get
                Return mblnKillProcess
            End Get
            Set(ByVal Value As Boolean)
                mblnKillProcess = Value
            End Set
        End Property
        Public Property RemoveSession() As Boolean
            Get
                Return mblnRemoveSession
            End Get
            Set(ByVal Value As Boolean)
                mblnRemoveSession = Value
            End Set
        End Property
#End Region

#Region "Variables"
        ''' <summary>
        ''' Starts as True, so the parameterless CloseEbms setting it to True again does not change
        ''' the outcome.
        ''' </summary>
        Private mblnRemoveSession As Boolean = True
        Private mblnKillProcess As Boolean
#End Region

    End Class
End Class
