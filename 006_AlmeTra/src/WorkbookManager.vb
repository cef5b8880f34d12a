' Keeps a registry of USIWorkbook2 wrappers keyed by each Excel workbook's FullName, and routes
' workbook, sheet and command events to the matching wrapper. Wrappers are created only while the
' Excel application is visible, through HandleWorkbookOpen or lazily through
' HandleWorkbookActivate. They are removed through RemoveUSIWorkbook, or on deactivation once the
' wrapper reports IsClosing. Most Handle methods look the wrapper up with FindUSIWorkbook and do
' nothing when none is registered. The manager re-raises each wrapper's PropertyChanged as
' WorkbookPropertyChanged, raises WorkbookLoaded and WorkbookUnloaded around registration, and
' detaches every handler on Dispose.
Imports System.ComponentModel
Imports Microsoft.Office.Interop

<CLSCompliant(False)>
Public Class WorkbookManager
    Implements IDisposable
    ''' <summary>
    ''' One logger is shared by every instance of the manager.
    ''' </summary>
    Private Shared ReadOnly TraceLogger As TraceLog = TraceLog.GetCurrentClassInstance(OfficeApplication.Excel)

#Region "Private Members"
    ''' <summary>
    ''' Attached in CreateUSIWorkbook and detached in RemoveUSIWorkbookInternal and Dispose. The
    ''' manager becomes the sender, and TryCast yields Nothing in the event args when the sender is
    ''' not a USIWorkbook2.
    ''' </summary>
    Private Sub USIWorkbook_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        TraceLogger.TraceInformation(NameOf(e.PropertyName), e.PropertyName)
        RaiseEvent WorkbookPropertyChanged(Me, New WorkbookPropertyChangedEventArgs(TryCast(sender, USIWorkbook2), e.PropertyName))
    End Sub

    ''' <summary>
    ''' Common dispatch for the single-argument Handle methods. It validates both arguments, then
    ''' runs the action only when the workbook is registered, so commands on unregistered workbooks
    ''' are silently ignored.
    ''' </summary>
    Private Sub CallUSIWorkbookHandler(aobjWorkbook As Excel.Workbook, adelHandler As Action(Of USIWorkbook2))
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))
        If adelHandler Is Nothing Then Throw New ArgumentNullException(NameOf(adelHandler))

        Dim objUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, objUSIWorkbook) Then adelHandler.Invoke(objUSIWorkbook)
    End Sub
    ''' <summary>
    ''' Detaches the wrapper's PropertyChanged first, so a removed wrapper no longer forwards
    ''' changes, then deletes the entry by FullName. The ByRef argument is cleared, so the caller's
    ''' variable is also Nothing afterwards. The result tells whether a dictionary entry actually
    ''' existed.
    ''' </summary>
    Private Function RemoveUSIWorkbookInternal(aobjWorkbook As Excel.Workbook, ByRef aobjUSIWorkbook As USIWorkbook2) As Boolean
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))
        ' A Nothing wrapper is tolerated; in that case only the dictionary entry is removed.
        If aobjUSIWorkbook IsNot Nothing Then
            RemoveHandler aobjUSIWorkbook.PropertyChanged, AddressOf USIWorkbook_PropertyChanged
        End If
        Dim blnIsRemoved As Boolean = Workbooks.Remove(aobjWorkbook.FullName)
        aobjUSIWorkbook = Nothing
        ' Raised whether or not Remove found the key.
        RaiseEvent WorkbookUnloaded(Me, New EventArgs)
        Return blnIsRemoved
    End Function
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Keys use the default ordinal, case-sensitive string comparer, so the key is the exact
    ''' FullName text. If a workbook's FullName changes while registered, lookups with the new name
    ''' miss the old entry.
    ''' </summary>
    Private Property Workbooks As New Dictionary(Of String, USIWorkbook2)

#End Region
#Region "Public Events"
    Public Event WorkbookLoaded As EventHandler(Of USIWorkbookEventArgs)
    Public Event WorkbookUnloaded As EventHandler(Of EventArgs)
    Public Event WorkbookPhrasesChanged As EventHandler(Of WorkbookPhrasesChangedEventArgs)

    Public Event WorkbookPropertyChanged As EventHandler(Of WorkbookPropertyChangedEventArgs)
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Returns Nothing and registers nothing when the Excel application is hidden. Otherwise it
    ''' replaces any existing entry for the same FullName with a fresh wrapper.
    ''' </summary>
    Public Function CreateUSIWorkbook(aobjWorkbook As Excel.Workbook, fromNew As Boolean) As USIWorkbook2
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))

        Dim MyUSIWorkbook As USIWorkbook2
        If aobjWorkbook.Application.Visible Then
            ' Removing first detaches the old wrapper's handler and raises WorkbookUnloaded before
            ' WorkbookLoaded fires for the new one, so listeners see unload then load.
            RemoveUSIWorkbook(aobjWorkbook)
            MyUSIWorkbook = New USIWorkbook2(aobjWorkbook)
            SetGlobals(MyUSIWorkbook)
            MyUSIWorkbook.Startup(aobjWorkbook) 'use new ThisWorkBook class to implement events from excel itself
            ' WorkbookLoaded is raised before the handler is attached and before the dictionary
            ' entry is written. A listener that calls FindUSIWorkbook or IsUSIWorkbook from this
            ' event therefore does not yet find the new wrapper.
            RaiseEvent WorkbookLoaded(Me, New USIWorkbookEventArgs(MyUSIWorkbook))

            AddHandler MyUSIWorkbook.PropertyChanged, AddressOf USIWorkbook_PropertyChanged
            ' The indexer adds the entry or overwrites an existing one with the same key.
            Workbooks(aobjWorkbook.FullName) = MyUSIWorkbook
        Else
            MyUSIWorkbook = Nothing
        End If
        Return MyUSIWorkbook
    End Function

    ''' <summary>
    ''' Does nothing when the workbook has no registered wrapper.
    ''' </summary>
    Public Sub SaveWorkbook(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))

        Dim objUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, objUSIWorkbook) Then
            objUSIWorkbook.Save(aobjWorkbook)
        End If
    End Sub
    ''' <summary>
    ''' The argument is only traced; the method acts on shared add-in state. With a validated
    ''' connection and a non-Nothing org code, it resets the column master table to an empty
    ''' DataTable. Without a validated connection, it marks the add-in uninitialized and shows and
    ''' enables the ribbon's connection button, if the ribbon exists.
    ''' </summary>
    Public Sub SetGlobals(aobjWorkbook As USIWorkbook2)
        TraceLogger.TraceInformation(IfNullUse(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing", String.Empty))


        If USIOffice.IsConnectionValidated Then
            If USIOffice.EBMSInitializationModel.strOrgCode IsNot Nothing Then
                USIOffice.EBMSInitializationModel.tblColumnMasterDataTable = New DataTable
            End If
        Else
            USIOffice.IsInitalized = False
            If Globals.Ribbons.USIExcelRibbon IsNot Nothing Then
                Globals.Ribbons.USIExcelRibbon.btnConnection.Visible = True
                Globals.Ribbons.USIExcelRibbon.btnConnection.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A registered workbook counts as a USI workbook without further checks. An unregistered one
    ''' defers to the shared USIWorkbook2.IsUSIWorkbook check on the workbook itself.
    ''' </summary>
    Public Function IsUSIWorkbook(aobjWorkbook As Excel.Workbook) As Boolean
        TraceLogger.TraceVerbose(NameOf(aobjWorkbook), IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))

        Dim objRetVal As Boolean
        Dim objUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, objUSIWorkbook) Then
            objRetVal = True
        Else
            objRetVal = USIWorkbook2.IsUSIWorkbook(aobjWorkbook)
        End If
        TraceLogger.TraceVerbose(NameOf(IsUSIWorkbook), objRetVal)
        Return objRetVal
    End Function
    ''' <summary>
    ''' The ByRef result is reset to Nothing first, so callers may test it for Nothing instead of
    ''' the return value, as HandleWorkbookActivate does.
    ''' </summary>
    Public Function FindUSIWorkbook(aobjWorkbook As Excel.Workbook, ByRef aobjUSIWorkbook As USIWorkbook2) As Boolean
        TraceLogger.TraceVerbose(NameOf(aobjWorkbook), IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))

        aobjUSIWorkbook = Nothing
        ' For an empty registry this returns False without calling TryGetValue. Otherwise
        ' TryGetValue both decides the result and fills the ByRef wrapper.
        Dim objIsFound As Boolean = If(Workbooks.Any, Workbooks.TryGetValue(aobjWorkbook.FullName, aobjUSIWorkbook), False)
        TraceLogger.TraceVerbose("IsFound", objIsFound)
        Return objIsFound
    End Function

    ''' <summary>
    ''' Returns False, and raises no WorkbookUnloaded, when the workbook is not registered.
    ''' </summary>
    Public Function RemoveUSIWorkbook(aobjWorkbook As Excel.Workbook) As Boolean
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))

        Dim objUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, objUSIWorkbook) Then
            Return RemoveUSIWorkbookInternal(aobjWorkbook, objUSIWorkbook)
        Else
            TraceLogger.TraceVerbose("Is not USI Workbook")
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only failed saves are forwarded: Success = True returns without calling the wrapper.
    ''' </summary>
    Public Sub HandleAfterSave(Wb As Excel.Workbook, Success As Boolean)
        TraceLogger.TraceInformation(NameOf(Wb), Function() IfNullUse(Wb, Nothing, Wb.FullName))
        TraceLogger.TraceInformation(NameOf(Success), Success)
        TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
        TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        If Success = False AndAlso Wb IsNot Nothing AndAlso FindUSIWorkbook(Wb, MyUSIWorkbook) Then MyUSIWorkbook.HandleAfterSave(Wb, Success)

    End Sub
    Public Sub HandleAllDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleAllDefinitions(aobjWorkbook))
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference so the wrapper can stop the close. For an unregistered
    ''' workbook Cancel is left as Excel supplied it.
    ''' </summary>
    Public Sub HandleBeforeClose(Wb As Excel.Workbook, ByRef Cancel As Boolean)

        TraceLogger.TraceInformation(NameOf(Wb), Function() IfNullUse(Wb, Nothing, Wb.FullName))
        TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
        TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

        If Wb Is Nothing Then Throw New ArgumentNullException(NameOf(Wb))

        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        ' The wrapper stays registered here; removal happens later in HandleWorkbookDeactivate
        ' once the wrapper reports IsClosing.
        If FindUSIWorkbook(Wb, MyUSIWorkbook) Then MyUSIWorkbook.HandleBeforeClose(Wb, Cancel)
    End Sub

    ''' <summary>
    ''' Unregistered workbooks always report no changes.
    ''' </summary>
    Public Function HasChanges(wb As Excel.Workbook) As Boolean

        If wb Is Nothing Then Throw New ArgumentNullException(NameOf(wb))

        Dim retval As Boolean
        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(wb, MyUSIWorkbook) Then
            retval = MyUSIWorkbook.HasChanges()
        Else
            retval = False
        End If

        Return retval
    End Function
    Public Sub HandleCellCopy(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleCellCopy(aobjWorkbook))
    End Sub

    Public Sub HandleCellDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleCellDefinitions(aobjWorkbook))
    End Sub
    Public Sub HandleCellPaste(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleCellPaste(aobjWorkbook))
    End Sub
    Public Sub HandleCellRetrievals(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleCellRetrievals(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' Routes to the wrapper's HandleUpdateCell, whose name differs from this method's.
    ''' </summary>
    Public Sub HandleCellUpdate(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleUpdateCell(aobjWorkbook))
    End Sub
    Public Sub HandleColumnCopy(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleColumnCopy(aobjWorkbook))
    End Sub
    Public Sub HandleColumnDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleColumnDefinitions(aobjWorkbook))
    End Sub
    Public Sub HandleColumnPaste(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleColumnPaste(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' Routes to the wrapper's HandleColumnRetrievals, not a method named for specifications.
    ''' </summary>
    Public Sub HandleColumnSpecifications(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleColumnRetrievals(aobjWorkbook))
    End Sub
    Public Sub HandleCopyWorksheet(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleCopyWorksheet(aobjWorkbook))
    End Sub
    Public Sub HandleExport(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleExport(aobjWorkbook))
    End Sub
    Public Sub HandleImport(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleImport(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' Does not use CallUSIWorkbookHandler because it forwards a second argument. Both arguments
    ''' are validated before the trace reads FullName.
    ''' </summary>
    Public Sub HandleNewWorkSheet(aobjWorkbook As Excel.Workbook, aobjWorksheet As Excel.Worksheet)
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))
        If aobjWorksheet Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorksheet))

        TraceLogger.TraceInformation(NameOf(aobjWorkbook), aobjWorkbook.FullName)
        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, MyUSIWorkbook) Then MyUSIWorkbook.HandleNewWorkSheet(aobjWorkbook, aobjWorksheet)
    End Sub
    Public Sub HandlePasteWorksheet(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandlePasteWorksheet(aobjWorkbook))
    End Sub
    Public Sub HandleRetrievals(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRetrievals(aobjWorkbook))
    End Sub
    Public Sub HandleRowCopy(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRowCopy(aobjWorkbook))
    End Sub
    Public Sub HandleRowDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRowDefinitions(aobjWorkbook))
    End Sub
    Public Sub HandleRowPaste(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRowPaste(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' Routes to the wrapper's HandleRowRetrievals.
    ''' </summary>
    Public Sub HandleRowSpecifications(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRowRetrievals(aobjWorkbook))
    End Sub
    Public Sub HandleRun(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleRun(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' All three arguments must be non-Nothing; the range is forwarded unchanged to the registered
    ''' wrapper.
    ''' </summary>
    Public Sub HandleSheetSelectionChange(aobjWorkbook As Excel.Workbook, aobjWorksheet As Excel.Worksheet, aobjTarget As Excel.Range)
        If aobjWorkbook Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorkbook))
        If aobjWorksheet Is Nothing Then Throw New ArgumentNullException(NameOf(aobjWorksheet))
        If aobjTarget Is Nothing Then Throw New ArgumentNullException(NameOf(aobjTarget))

        TraceLogger.TraceInformation(NameOf(aobjWorkbook), aobjWorkbook.FullName)
        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        If FindUSIWorkbook(aobjWorkbook, MyUSIWorkbook) Then MyUSIWorkbook.HandleSheetSelectionChange(aobjWorkbook, aobjWorksheet, aobjTarget)
    End Sub
    Public Sub HandleTableDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleTableDefinitions(aobjWorkbook))
    End Sub
    Public Sub HandleUpdate(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleUpdate(aobjWorkbook))
    End Sub
    ''' <summary>
    ''' Registers a wrapper lazily for a qualifying workbook that is not yet in the registry, for
    ''' example one opened while Excel was hidden and later activated while visible. Any exception
    ''' is logged and swallowed, so activation never propagates an error back to Excel.
    ''' </summary>
    Public Sub HandleWorkbookActivate(Wb As Excel.Workbook, Optional ByRef ablnIsUSIWorkbook As Boolean = False)
        TraceLogger.TraceInformation(NameOf(Wb), Function() IfNullUse(Wb, Nothing, Wb.FullName))
        TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
        TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

        Dim MyUSIWorkbook As USIWorkbook2 = Nothing
        Try
            If Wb.Application.Visible = True Then
                ' The Boolean result is ignored; the ByRef wrapper being Nothing signals a miss,
                ' because FindUSIWorkbook clears it first.
                FindUSIWorkbook(Wb, MyUSIWorkbook)

                ' IsUSIWorkbook is called only for unregistered workbooks, so here it always takes
                ' the shared USIWorkbook2 check.
                If MyUSIWorkbook Is Nothing AndAlso IsUSIWorkbook(Wb) Then
                    MyUSIWorkbook = CreateUSIWorkbook(Wb, False)
                End If
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, False)
        End Try
    End Sub

    Public Sub HandleWorkbookDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleWorkbookDefinitions(aobjWorkbook))
    End Sub

    ''' <summary>
    ''' Removes the wrapper only when it reports IsClosing; a workbook merely losing focus stays
    ''' registered. Exceptions are logged and swallowed.
    ''' </summary>
    Public Sub HandleWorkbookDeactivate(Wb As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(Wb), Function() IfNullUse(Wb, Nothing, Wb.FullName))
        TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
        TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

        Dim aobjUSIWorkbook As USIWorkbook2 = Nothing
        Try
            If FindUSIWorkbook(Wb, aobjUSIWorkbook) Then
                TraceLogger.TraceVerbose($"{NameOf(Wb)}.IsClosing", aobjUSIWorkbook.IsClosing)
                If aobjUSIWorkbook.IsClosing Then
                    ' Uses the internal removal with the wrapper already found, which skips a
                    ' second lookup and still raises WorkbookUnloaded.
                    RemoveUSIWorkbookInternal(Wb, aobjUSIWorkbook)
                End If
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Every workbook opened in a visible application gets a wrapper; unlike
    ''' HandleWorkbookActivate, there is no IsUSIWorkbook check here. Exceptions are logged and
    ''' swallowed.
    ''' </summary>
    Public Sub HandleWorkbookOpen(Wb As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(Wb), Function() IfNullUse(Wb, Nothing, Wb.FullName))
        TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
        TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

        Try
            If Wb.Application.Visible = True Then

                ' The returned wrapper is discarded; the registry entry written by
                ' CreateUSIWorkbook is what later handlers use.
                CreateUSIWorkbook(Wb, False)

            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, False)
        End Try
    End Sub
    Public Sub HandleWorksheetDefinitions(aobjWorkbook As Excel.Workbook)
        TraceLogger.TraceInformation(NameOf(aobjWorkbook), Function() IfNullUse(aobjWorkbook, Nothing, aobjWorkbook.FullName))
        CallUSIWorkbookHandler(aobjWorkbook, Sub(usiWb) usiWb.HandleWorksheetDefinitions(aobjWorkbook))
    End Sub
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Makes repeated Dispose calls skip the cleanup after the first.
    ''' </summary>
    Private disposedValue As Boolean
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            If Not Me.disposedValue Then
                ' Handlers are detached before clearing, so wrappers that outlive the manager stop
                ' raising into it.
                If disposing AndAlso ClassModule.IsConstructed(Workbooks) Then
                    For Each WOOKBOOK In Workbooks
                        RemoveHandler WOOKBOOK.Value.PropertyChanged, AddressOf USIWorkbook_PropertyChanged
                    Next
                    Workbooks.Clear()
                End If
                ' The registry is set to Nothing even when disposing is False. After disposal,
                ' FindUSIWorkbook and every method built on it would fail on the missing
                ' dictionary.
                Workbooks = Nothing
            End If
            ' Set inside the Try, so an exception thrown earlier in the cleanup leaves the flag
            ' False, and a later Dispose call retries.
            Me.disposedValue = True
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

#End Region
End Class
