' Connects an Excel add-in to its host. Excel application events are handed to one
' WorkbookManager, and the add-in keeps its own context-menu buttons on Excel's built-in Cell,
' Column and Row command bars in step with the workbook the manager recognises. Window and
' workbook activation look the workbook up through WorkbookManager.FindUSIWorkbook and then add or
' delete those buttons. Deactivation, closing and shutdown delete them, and the manager's Loaded,
' Unloaded and PropertyChanged events drive the same show/hide path. The seventeen button fields
' are shared state: a button is created only while its field is Nothing, so
' RemoveAllPopupMenuItems, which deletes the bar controls and clears the fields, is what lets the
' next activation build a fresh set. Most handlers release the COM arguments Excel passes in
' through a nested Marshal class, and they log their own exceptions instead of letting them reach
' Excel.
Imports AddIns.Constants
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports System.Runtime.InteropServices
Imports Bratelin.Business.ReportsAndCommunication.Services.Utils

<Global.System.CLSCompliant(False)>
<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
  Inherits Global.Microsoft.Office.Tools.AddInBase

#Region " Module-level Variables "

  ''' <summary>
  ''' One shared trace logger for the class, obtained for the Excel application; every handler
  ''' writes workbook names, flags and menu changes through it.
  ''' </summary>
  Private Shared ReadOnly TraceLogger As TraceLog = TraceLog.GetCurrentClassInstance(OfficeApplication.Excel)

#End Region

#Region " Friend Members: Properties "

  ''' <summary>
  ''' Owns per-workbook state and does the work for every event and menu click. It is created in
  ''' ThisAddIn_Startup, then disposed and set to Nothing in ThisAddIn_Shutdown. Because it is
  ''' WithEvents, assigning it wires the WorkbookManager_ handlers and clearing it unwires them.
  ''' Application_WorkbookOpen checks it with IsConstructed before use.
  ''' </summary>
  Friend WithEvents WorkbookManager As WorkbookManager

#End Region

#Region " Private Members: Properties "

  ''' <summary>
  ''' Context-menu buttons this add-in puts on Excel's Cell, Column and Row bars. Each is Nothing
  ''' until AddPopupMenuItems creates it, and again after RemoveAllPopupMenuItems releases it.
  ''' WithEvents routes all of their Click events to PopupMenuItem_Click, which tells them apart by
  ''' Tag.
  ''' </summary>
  Private WithEvents popupUSICellUpdate As CommandBarButton
  Private WithEvents popupUSIColumnCopy As CommandBarButton
  Private WithEvents popupUSIColumnDefinitions As CommandBarButton
  Private WithEvents popupUSIColumnPaste As CommandBarButton
  Private WithEvents popupUSIColumnRetrievals As CommandBarButton
  Private WithEvents popupUSICellCopy As CommandBarButton
  Private WithEvents popupUSICellDefinitions As CommandBarButton
  Private WithEvents popupUSICellPaste As CommandBarButton
  Private WithEvents popupUSICellRetrievals As CommandBarButton
  Private WithEvents popupUSIRowCopy As CommandBarButton
  Private WithEvents popupUSIRowDefinitions As CommandBarButton
  Private WithEvents popupUSIRowPaste As CommandBarButton
  Private WithEvents popupUSIRowRetrievals As CommandBarButton
  Private WithEvents popupUSITableDefinitions As CommandBarButton
  Private WithEvents popupUSIWorkbookDefinitions As CommandBarButton
  Private WithEvents popupUSIWorksheetDefinitions As CommandBarButton
  Private WithEvents popupUSIRun As CommandBarButton

#End Region

#Region " Friend Methods "

  ''' <summary>
  ''' Force the Formula Bar to refresh
  ''' </summary>
  Public Sub RetoggleFormulaBar()
    ' Turning the formula bar off and back on makes Excel redraw it;
    ' WorkbookManager_WorkbookLoaded calls this after showing the context menu. A hidden Excel
    ' instance is left untouched.
    Try
      If Application.Visible Then
        Application.DisplayFormulaBar = False
        Application.DisplayFormulaBar = True
      End If
    Catch ex As Exception
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

#End Region

#Region " Private Methods: ThisAddIn Event Handlers "

  ''' <summary>
  ''' Runs after VSTO's Initialize, so Application and Globals.ThisAddIn are already set.
  ''' USIOffice.Startup gets the host's version string before the manager exists, and the manager is
  ''' created last, which wires its events through WithEvents.
  ''' </summary>
  Private Sub ThisAddIn_Startup() Handles Me.Startup
    USIOffice.Startup(SharedConstants.AddInType.Excel, Globals.ThisAddIn.Application.Version)

    WorkbookManager = New WorkbookManager
  End Sub

  ''' <summary>
  ''' Deletes the add-in's buttons from Excel's bars while the manager still exists, then disposes
  ''' the manager and clears the field so its handlers are unhooked. IsConstructed skips the dispose
  ''' if Startup never created the manager.
  ''' </summary>
  Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    RemoveAllPopupMenuItems()
    If IsConstructed(WorkbookManager) Then
      WorkbookManager.Dispose()
      WorkbookManager = Nothing
    End If
  End Sub

#End Region

#Region " Private Methods: General Application Stuff "

#Region " Application Event Handlers "

#Region " Sheet Event Handlers "

  ''' <summary>
  ''' Only logs which sheet and workbook became active. The text is built inside a function handed
  ''' to TraceVerbose, so the COM lookups and releases inside it run only when the logger invokes
  ''' that function.
  ''' </summary>
  Private Sub Application_SheetActivate(ByVal Sh As Object) Handles Application.SheetActivate
    TraceLogger.TraceVerbose("Sheet/Workbook", Function() As String
                                                 Dim lobjSheet As Excel.Worksheet = Nothing
                                                 Dim lobjWorkbook As Excel.Workbook = Nothing
                                                 Dim lstrSheet As String = String.Empty

                                                 Try
                                                   ' When Sh is not a worksheet (TryCastFrom returns
                                                   ' False), the traced text stays empty. For a
                                                   ' worksheet whose parent is a workbook, it reads
                                                   ' like "Sheet1 | " followed by the workbook's full
                                                   ' name.
                                                   If Sh IsNot Nothing AndAlso TryCastFrom(Of Excel.Worksheet)(lobjSheet, Sh) Then
                                                     lstrSheet = lobjSheet.Name

                                                     If TryCastFrom(Of Excel.Workbook)(lobjWorkbook, lobjSheet.Parent) Then
                                                       lstrSheet &= " | " & lobjWorkbook.FullName
                                                     End If
                                                   End If
                                                 Catch ex As Exception
                                                   ErrorHandler.LogException(ex, True)
                                                 Finally
                                                   ' Releases the sheet, its workbook and the event
                                                   ' argument whether or not the lookup threw.
                                                   If lobjSheet IsNot Nothing Then Marshal.ReleaseComObject(lobjSheet)
                                                   If lobjWorkbook IsNot Nothing Then Marshal.ReleaseComObject(lobjWorkbook)
                                                   If Sh IsNot Nothing Then Marshal.ReleaseComObject(Sh)
                                                 End Try

                                                 Return lstrSheet
                                               End Function)

  End Sub

  ''' <summary>
  ''' Works out whether the new selection is whole columns, whole rows or cells and tells the
  ''' ribbon. This happens only for workbooks WorkbookManager recognises; any other workbook gets no
  ''' ribbon update from this handler.
  ''' </summary>
  Private Sub Application_SheetSelectionChange(ByVal Sh As Object, ByVal Target As Excel.Range) Handles Application.SheetSelectionChange
    Dim lobjSheet As Excel.Worksheet = Nothing
    Dim lobjWorkbook As Excel.Workbook = Nothing
    Dim lobjUSIWorkbook As USIWorkbook2 = Nothing

    If Sh Is Nothing Then
      TraceLogger.TraceInformation("Sheet is Null; exiting event handler")
      Return
    End If

    Try
      ' Both casts expect Sh to be a worksheet whose Parent is a workbook. If either cast throws,
      ' the Catch logs it and the Finally still releases whatever was obtained.
      lobjSheet = CType(Sh, Excel.Worksheet)
      lobjWorkbook = CType(lobjSheet.Parent, Excel.Workbook)
      If WorkbookManager.FindUSIWorkbook(lobjWorkbook, lobjUSIWorkbook) Then
        ' Starts at the enum's default value and keeps it when FindUSIWorkbook succeeds but
        ' returns an object IsConstructed rejects; that value is then what the ribbon receives as
        ' the workbook type.
        Dim lenumSelectionType As WorkbookType = Nothing
        If IsConstructed(lobjUSIWorkbook) Then lenumSelectionType = lobjUSIWorkbook.Type
        ' The definitions at the selected cell are listed on the ribbon.
        WorkbookManager.HandleSheetSelectionChange(lobjWorkbook, lobjSheet, Target)
        ' The ribbon's controls are refreshed for the found workbook even when the connection is
        ' not validated. Only the selection-mode update below waits for
        ' USIOffice.IsConnectionValidated.
        If Globals.Ribbons.USIExcelRibbon IsNot Nothing Then Globals.Ribbons.USIExcelRibbon.UpdateControls(lobjUSIWorkbook)

        ' manipulate the ribbon based on the type of selection made
        If Target.Columns.Count < lobjSheet.Columns.Count AndAlso
          Target.Rows.Count = lobjSheet.Rows.Count Then
          ' we have a column selection; different from a cell selection
          ' because it selected each cell in the column
          If Globals.Ribbons.USIExcelRibbon IsNot Nothing AndAlso
            USIOffice.IsConnectionValidated Then
            ' A column selection spans every row but not every column. Example: selecting columns
            ' B:C gives Target.Columns.Count 2, below the sheet's column count, and
            ' Target.Rows.Count equal to the sheet's row count. Selecting the whole sheet matches
            ' both counts, so it fails this test and the row test and is treated as a cell
            ' selection.
            Globals.Ribbons.USIExcelRibbon.SetEnabledColumnControls(ExcelSelectionType.Column, lenumSelectionType)
          End If
        ElseIf Target.Rows.Count < lobjSheet.Rows.Count AndAlso
          Target.Columns.Count = lobjSheet.Columns.Count Then
          ' we have a row selection; different from a cell selection
          ' because it selected each cell in the row
          If Globals.Ribbons.USIExcelRibbon IsNot Nothing AndAlso
            USIOffice.IsConnectionValidated Then
            ' Mirror of the column case. Example: selecting rows 5:7 gives Target.Rows.Count 3,
            ' below the sheet's row count, while the column count equals the sheet's.
            Globals.Ribbons.USIExcelRibbon.SetEnabledColumnControls(ExcelSelectionType.Row, lenumSelectionType)
          End If
        Else
          ' we have a cell selection
          If Globals.Ribbons.USIExcelRibbon IsNot Nothing AndAlso
            USIOffice.IsConnectionValidated Then
            ' Everything else reaches this branch: a single cell, a block such as A1:C3, and the
            ' whole sheet.
            Globals.Ribbons.USIExcelRibbon.SetEnabledColumnControls(ExcelSelectionType.Cell, lenumSelectionType)
          End If
        End If
      End If
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      ' Runs on every path through the Try. The early return for a missing Sh happens before the
      ' Try, so nothing is released in that case.
      If lobjSheet IsNot Nothing Then Marshal.ReleaseComObject(lobjSheet)
      If lobjWorkbook IsNot Nothing Then Marshal.ReleaseComObject(lobjWorkbook)
      If Sh IsNot Nothing Then Marshal.ReleaseComObject(Sh)
      If Target IsNot Nothing Then Marshal.ReleaseComObject(Target)
    End Try
  End Sub

#End Region

#Region " Window Event Handlers "

  ''' <summary>
  ''' Activating a window re-evaluates the context menu for its workbook. The return value of
  ''' FindUSIWorkbook is not used; if lobjUSIWorkbook comes back Nothing, ShowHideContextMenu
  ''' deletes the buttons instead of adding them.
  ''' </summary>
  Private Sub Application_WindowActivate(ByVal Wb As Excel.Workbook, ByVal Wn As Excel.Window) Handles Application.WindowActivate
    Dim lobjUSIWorkbook As USIWorkbook2 = Nothing

    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
      TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

      ' if the window is being activated, we must make sure to show the popup menu for the USI Workbook
      WorkbookManager.FindUSIWorkbook(Wb, lobjUSIWorkbook)
      ShowHideContextMenu(lobjUSIWorkbook)
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
      If Wn IsNot Nothing Then Marshal.ReleaseComObject(Wn)
    End Try
  End Sub

  ''' <summary>
  ''' Leaving any workbook window strips the add-in's buttons from Excel's shared command bars. The
  ''' next WindowActivate rebuilds them if the newly active workbook is one the manager recognises.
  ''' </summary>
  Private Sub Application_WindowDeactivate(ByVal Wb As Excel.Workbook, ByVal Wn As Excel.Window) Handles Application.WindowDeactivate
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
      TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)

      ' if the window is being deactivated, then remove the popup menu
      RemoveAllPopupMenuItems()
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
      If Wn IsNot Nothing Then Marshal.ReleaseComObject(Wn)
    End Try
  End Sub

#End Region

#Region " Workbook Event Handlers "

  ''' <summary>
  ''' This event occurs after a workbook is made the active workbook.
  ''' </summary>
  Private Sub Application_WorkbookActivate(ByVal Wb As Excel.Workbook) Handles Application.WorkbookActivate
    Dim lblnSuppressAlerts As Boolean

    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      ' The manager reports through lblnSuppressAlerts, which is False unless it sets it. The next
      ' line brings Application.DisplayAlerts to the opposite of that flag and writes only when
      ' the value differs. Example: True leaves DisplayAlerts False, and False turns DisplayAlerts
      ' back to True.
      WorkbookManager.HandleWorkbookActivate(Wb, lblnSuppressAlerts)
      ' If alerts are suppressed turn them back on if they are still off
      If Application.DisplayAlerts <> Not lblnSuppressAlerts Then Application.DisplayAlerts = Not lblnSuppressAlerts
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
    End Try
  End Sub

  ''' <summary>
  ''' This event occurs after the workbook is saved
  ''' </summary>
  ''' <param name="Wb">workbook being saved</param>
  ''' <param name="Success">true if the save was successful; false otherwise</param>
  Private Sub Application_WorkbookAfterSave(ByVal Wb As Excel.Workbook, ByVal Success As Boolean) Handles Application.WorkbookAfterSave
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      ' The Success flag is passed through unchanged, so the manager hears about failed saves as
      ' well as successful ones.
      WorkbookManager.HandleAfterSave(Wb, Success)
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
    End Try
  End Sub

  ''' <summary>
  ''' This event occurs just before a workbook is closed.
  ''' </summary>
  ''' <param name="Wb">workbook being closed</param>
  ''' <param name="Cancel">Return True to cancel the event; return False to have the workbook close.</param>
  Private Sub Application_WorkbookBeforeClose(ByVal Wb As Excel.Workbook, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeClose
    ' Set only on the Cancel path, where the workbook stays open, so that the Finally leaves Wb
    ' unreleased in that case.
    Dim lblnClosingActiveWorkbook As Boolean

    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))

      ' if the workbook may have been changed, ask the user if they want to save their changes
      ' -> this need to happen before all popum menu items are removed
      If WorkbookManager.HasChanges(Wb) Then
        ' Three-way prompt, shown only when the manager reports changed definitions: Yes saves,
        ' Cancel stops the close, and No closes without saving.
        Select Case MsgBox("The workbook definitions have changed. Would you like to save your changes?", System.Windows.Forms.MessageBoxButtons.YesNoCancel, "Save Changes")
          ' Wb.Save raises Excel's WorkbookBeforeSave event, so Application_WorkbookBeforeSave
          ' runs WorkbookManager.SaveWorkbook as part of this save.
          Case System.Windows.Forms.DialogResult.Yes : Wb.Save()
          ' Setting Cancel keeps the workbook open. Exit Sub still runs the Finally, where the
          ' flag set here stops Wb from being released.
          Case System.Windows.Forms.DialogResult.Cancel : Cancel = True : lblnClosingActiveWorkbook = True : Exit Sub
          Case System.Windows.Forms.DialogResult.No
            ' For No, the choice is written to the workbook's _USISaveChanges custom property:
            ' updated when it exists, added as a Boolean otherwise. If there are no custom
            ' properties, this step is skipped.
            Dim lobjCustProps As DocumentProperties = CType(Wb.CustomDocumentProperties, DocumentProperties)
            If IsConstructed(lobjCustProps) Then
              ' don't save the workbook if the user doesn't want to save their changes
              Dim lobjSaveChangesProp As DocumentProperty = USIWorkbook2.FindDocumentProperty(lobjCustProps, "_USISaveChanges")
              If IsConstructed(lobjSaveChangesProp) Then
                lobjSaveChangesProp.Value = False
              Else
                lobjCustProps.Add("_USISaveChanges", False, MsoDocProperties.msoPropertyTypeBoolean, False)
              End If
            End If
            ' Marking the workbook as saved stops Excel from asking its own save question, so the
            ' workbook closes without its changes.
            Wb.Saved = True
        End Select
      End If

      ' Reached after Yes, after No, and when nothing changed, but never after Cancel.
      RemoveAllPopupMenuItems()

      ' The manager handles the close last, after the prompt and after the buttons are gone.
      WorkbookManager.HandleBeforeClose(Wb, Cancel)

    Catch ex As Exception
      ErrorHandler.LogException(ex, False)
    Finally
      If Not lblnClosingActiveWorkbook Then
        Marshal.ReleaseComObject(Wb)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' This event occurs before a workbook is saved
  ''' </summary>
  ''' <param name="Wb">workbook being saved</param>
  ''' <param name="SaveAsUI">true if the save will invoke the Save As user interface</param>
  ''' <param name="Cancel">Set Cancel to True to cancel the save; false (default) to keep the save in progress</param>
  Private Sub Application_WorkbookBeforeSave(ByVal Wb As Excel.Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeSave
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))

      ' Runs before Excel writes the file, so any changes SaveWorkbook makes to the workbook go
      ' into the saved file. This also covers saves started by the Yes answer in
      ' Application_WorkbookBeforeClose.
      WorkbookManager.SaveWorkbook(Wb)
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
    End Try
  End Sub

  ''' <summary>
  ''' This event occurs after another workbook is made the active workbook.
  ''' </summary>
  Private Sub Application_WorkbookDeactivate(ByVal Wb As Excel.Workbook) Handles Application.WorkbookDeactivate
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      ' Buttons are removed before the manager handles the deactivation, as on the
      ' window-deactivate path. The next activation rebuilds them for the newly active workbook.
      RemoveAllPopupMenuItems()
      WorkbookManager.HandleWorkbookDeactivate(Wb)
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
    End Try

  End Sub

  ''' <summary>
  ''' This event occurs when a new sheet is created in a workbook.
  ''' </summary>
  ''' <param name="Wb">The workbook that contains the new sheet.</param>
  ''' <param name="Sh">The new sheet.</param>
  Private Sub Application_WorkbookNewSheet(ByVal Wb As Excel.Workbook, ByVal Sh As Object) Handles Application.WorkbookNewSheet
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      ' A new sheet that is not a worksheet makes this cast throw. The Catch logs it, and the
      ' manager is not told about that sheet.
      Dim lobjWorksheet As Excel.Worksheet = CType(Sh, Excel.Worksheet)
      WorkbookManager.HandleNewWorkSheet(Wb, lobjWorksheet)
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
      If Sh IsNot Nothing Then Marshal.ReleaseComObject(Sh)
    End Try
  End Sub

  ''' <summary>
  ''' This event occurs when an existing workbook is opened.
  ''' </summary>
  ''' <param name="Wb">Workbook being opened.</param>
  Private Sub Application_WorkbookOpen(ByVal Wb As Excel.Workbook) Handles Application.WorkbookOpen
    Try
      TraceLogger.TraceInformation("Wb", IfNullUse(Of Excel.Workbook, String)(Wb, Nothing, Wb.FullName))
      TraceLogger.TraceVerbose("Application.Visible", Wb.Application.Visible)
      TraceLogger.TraceVerbose("Application.ScreenUpdating", Wb.Application.ScreenUpdating)
      ' Runs on every open, whether or not the manager exists yet.
      USIWorkbook2.SetApplicationIgnoreRemoteRequests(Me.Application, True)
      ' Guarded because the field is Nothing before ThisAddIn_Startup assigns it and after
      ' ThisAddIn_Shutdown clears it.
      If IsConstructed(WorkbookManager) Then WorkbookManager.HandleWorkbookOpen(Wb)

    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    Finally
      If Wb IsNot Nothing Then Marshal.ReleaseComObject(Wb)
    End Try
  End Sub

#End Region

#End Region

#Region " Menu Item Methods "

  ''' <summary>
  ''' Gets the command bar (or toolbar) based on the selection type
  ''' </summary>
  ''' <param name="aenumSelectionType">Selection type</param>
  ''' <returns>Properly named command bar for the selection type</returns>
  Private Function GetCommandBar(ByVal aenumSelectionType As ExcelSelectionType) As CommandBar
    Try
      TraceLogger.TraceVerbose("aenumSelectionType", aenumSelectionType)

      Select Case aenumSelectionType
        ' Maps the selection type to Excel's built-in context menus named Cell, Column and Row.
        ' Any other value returns Nothing, and so does an exception, after it is logged.
        Case ExcelSelectionType.Cell : Return Me.Application.CommandBars("Cell")
        Case ExcelSelectionType.Column : Return Me.Application.CommandBars("Column")
        Case ExcelSelectionType.Row : Return Me.Application.CommandBars("Row")
        Case Else : Return Nothing
      End Select
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' Resets the command bar
  ''' </summary>
  ''' <param name="aenumSelectionType">Selection type</param>
  Private Sub ResetCommandBar(ByVal aenumSelectionType As ExcelSelectionType)
    TraceLogger.TraceInformation("aenumSelectionType", aenumSelectionType)

    ' CommandBar.Reset returns a built-in bar to its default controls, which also drops any
    ' buttons added to it. A selection type with no bar yields Nothing, so the call throws into
    ' the Catch.
    Try
      ' Call the Reset method to make any changes to the menu bar permanent
      GetCommandBar(aenumSelectionType).Reset()
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' Hides the popup if the sheet is not a USI Workbook
  ''' </summary>
  ''' <param name="aobjUSIWorkbook"></param>
  Private Sub ShowHideContextMenu(ByVal aobjUSIWorkbook As USIWorkbook2)
    Try
      ' Nothing means the workbook is not one the manager handles, so the buttons are deleted.
      ' Otherwise, missing buttons are created and all of them are refreshed.
      If aobjUSIWorkbook Is Nothing Then
        TraceLogger.TraceInformation("Is not USI Workbook; hide context menu items")
        RemoveAllPopupMenuItems()
      Else
        TraceLogger.TraceInformation("Is USI Workbook; show context menu items")
        AddPopupMenuItems(aobjUSIWorkbook)
      End If
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' Creates each missing button, then refreshes captions and enabled and visible states. A button
  ''' is created only while its field is Nothing, so repeated calls never stack duplicates on the
  ''' bars; after RemoveAllPopupMenuItems clears the fields, the next call builds a fresh set.
  ''' </summary>
  Private Sub AddPopupMenuItems(ByVal aobjUSIWorkbook As USIWorkbook2)
    Try

      ' Only add menu items if the excel application is visible
      If Not Application.Visible Then Return


      ' For a hidden Excel, the early return above skips everything, including
      ' SetPopupMenuAndRibbonProperties and its ribbon update.
      If popupUSIWorkbookDefinitions Is Nothing Then
        popupUSIWorkbookDefinitions = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSIWorkbookDefinitions)
      End If

      If popupUSIWorksheetDefinitions Is Nothing Then
        popupUSIWorksheetDefinitions = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSIWorksheetDefinitions)
      End If

      If popupUSIRun Is Nothing Then
        popupUSIRun = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSIRun)
      End If

#Region " Cell Selection "

      If popupUSICellRetrievals Is Nothing Then
        ' True sets BeginGroup, which draws a separator above this button. Buttons are appended in
        ' creation order, so on the Cell bar it divides the workbook, worksheet and run items from
        ' the cell items.
        popupUSICellRetrievals = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSICellRetrievals, True)
      End If

      If popupUSICellDefinitions Is Nothing Then
        popupUSICellDefinitions = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSICellDefinitions)
      End If

      If popupUSITableDefinitions Is Nothing Then
        popupUSITableDefinitions = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSITableDefinitions)
      End If

      If popupUSICellCopy Is Nothing Then
        popupUSICellCopy = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSICellCopy)
      End If

      If popupUSICellPaste Is Nothing Then
        popupUSICellPaste = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSICellPaste)
      End If

      If popupUSICellUpdate Is Nothing Then
        popupUSICellUpdate = AddPopupMenuItem(ExcelSelectionType.Cell, USIWorkbook2.PopupMenuItemNames.popupUSICellUpdate)
      End If

#End Region

#Region " Column Selection "

      ' Metadata workbooks get only Cell bar items; no column or row buttons are created here. The
      ' enable and visible setters skip any field that is Nothing.
      If aobjUSIWorkbook.Type <> WorkbookType.Metadata Then

        If popupUSIColumnRetrievals Is Nothing Then
          ' As on the Cell bar, the retrievals item opens the Column bar group with a separator;
          ' the Row bar below does the same.
          popupUSIColumnRetrievals = AddPopupMenuItem(ExcelSelectionType.Column, USIWorkbook2.PopupMenuItemNames.popupUSIColumnRetrievals, True)
        End If

        If popupUSIColumnDefinitions Is Nothing Then
          popupUSIColumnDefinitions = AddPopupMenuItem(ExcelSelectionType.Column, USIWorkbook2.PopupMenuItemNames.popupUSIColumnDefinitions)
        End If

        If popupUSIColumnCopy Is Nothing Then
          popupUSIColumnCopy = AddPopupMenuItem(ExcelSelectionType.Column, USIWorkbook2.PopupMenuItemNames.popupUSIColumnCopy)
        End If

        If popupUSIColumnPaste Is Nothing Then
          popupUSIColumnPaste = AddPopupMenuItem(ExcelSelectionType.Column, USIWorkbook2.PopupMenuItemNames.popupUSIColumnPaste)
        End If

#End Region

#Region " Row Selection "

        If popupUSIRowRetrievals Is Nothing Then
          popupUSIRowRetrievals = AddPopupMenuItem(ExcelSelectionType.Row, USIWorkbook2.PopupMenuItemNames.popupUSIRowRetrievals, True)
        End If

        If popupUSIRowDefinitions Is Nothing Then
          popupUSIRowDefinitions = AddPopupMenuItem(ExcelSelectionType.Row, USIWorkbook2.PopupMenuItemNames.popupUSIRowDefinitions)
        End If

        If popupUSIRowCopy Is Nothing Then
          popupUSIRowCopy = AddPopupMenuItem(ExcelSelectionType.Row, USIWorkbook2.PopupMenuItemNames.popupUSIRowCopy)
        End If

        If popupUSIRowPaste Is Nothing Then
          popupUSIRowPaste = AddPopupMenuItem(ExcelSelectionType.Row, USIWorkbook2.PopupMenuItemNames.popupUSIRowPaste)
        End If

      End If

#End Region

      ' Runs after every needed button exists, so captions and states are applied to the full set
      ' in one pass.
      SetPopupMenuAndRibbonProperties(aobjUSIWorkbook)

    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub


  ''' <summary>
  ''' Appends one caption-only button to the bar for the selection type and returns it. If anything
  ''' fails, it returns Nothing; the caller's field then stays Nothing and the next
  ''' AddPopupMenuItems tries again.
  ''' </summary>
  Private Function AddPopupMenuItem(ByVal aenumSelectionType As ExcelSelectionType, _
                           ByVal astrID As String, _
                           Optional ByVal ablnInsertSeparator As Boolean = False) As CommandBarButton
    Dim lobjCbBtn As CommandBarButton = Nothing
    Try
      TraceLogger.TraceInformation($"{astrID} | {aenumSelectionType} context menu " & _
                                    If(ablnInsertSeparator, "| Insert Separator", String.Empty))

      ' The last argument is Temporary:=True, so Excel does not keep the button after the
      ' application closes. The Missing arguments leave id, parameter and position at their
      ' defaults, which appends the control to the end of the bar.
      lobjCbBtn = DirectCast(GetCommandBar(aenumSelectionType).Controls.Add(MsoControlType.msoControlButton, System.Type.Missing, System.Type.Missing, System.Type.Missing, True), CommandBarButton)
      lobjCbBtn.BeginGroup = ablnInsertSeparator
      ' Buttons begin disabled and hidden; SetPopupMenuItemsEnabled and SetPopupMenuItemsVisible
      ' decide their real state afterwards.
      lobjCbBtn.Enabled = False ' start with False
      lobjCbBtn.Style = MsoButtonStyle.msoButtonCaption
      ' The Tag carries the item ID. PopupMenuItem_Click dispatches on it, and
      ' RemovePopupMenuItems deletes only controls whose Tag starts with popupUSI, so an ID must
      ' keep that prefix to be cleaned up.
      lobjCbBtn.Tag = astrID
      lobjCbBtn.Visible = False  ' start with False
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
    Return lobjCbBtn
  End Function

  ''' <summary>
  ''' Works in two stages. First, every tagged add-in control is deleted from the three bars,
  ''' including any that no field points at. Then each field's COM wrapper is released and the field
  ''' is set to Nothing, so AddPopupMenuItems will recreate it.
  ''' </summary>
  Private Sub RemoveAllPopupMenuItems()
    Try
      TraceLogger.TraceInformation($"Removing context menu items")

      RemovePopupMenuItems(ExcelSelectionType.Cell)
      RemovePopupMenuItems(ExcelSelectionType.Column)
      RemovePopupMenuItems(ExcelSelectionType.Row)

      TraceLogger.TraceVerbose($"Releasing Com Objects for context menu items")
      ' Each line releases and clears one field and skips a field that is already Nothing, so
      ' calling this method twice in a row does nothing extra the second time.
      If popupUSICellRetrievals IsNot Nothing Then Marshal.ReleaseComObject(popupUSICellRetrievals) : popupUSICellRetrievals = Nothing
      If popupUSICellDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSICellDefinitions) : popupUSICellDefinitions = Nothing
      If popupUSITableDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSITableDefinitions) : popupUSITableDefinitions = Nothing
      If popupUSICellCopy IsNot Nothing Then Marshal.ReleaseComObject(popupUSICellCopy) : popupUSICellCopy = Nothing
      If popupUSICellPaste IsNot Nothing Then Marshal.ReleaseComObject(popupUSICellPaste) : popupUSICellPaste = Nothing
      If popupUSICellUpdate IsNot Nothing Then Marshal.ReleaseComObject(popupUSICellUpdate) : popupUSICellUpdate = Nothing
      If popupUSIRun IsNot Nothing Then Marshal.ReleaseComObject(popupUSIRun) : popupUSIRun = Nothing
      If popupUSIWorkbookDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSIWorkbookDefinitions) : popupUSIWorkbookDefinitions = Nothing
      If popupUSIWorksheetDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSIWorksheetDefinitions) : popupUSIWorksheetDefinitions = Nothing
      If popupUSIColumnRetrievals IsNot Nothing Then Marshal.ReleaseComObject(popupUSIColumnRetrievals) : popupUSIColumnRetrievals = Nothing
      If popupUSIColumnDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSIColumnDefinitions) : popupUSIColumnDefinitions = Nothing
      If popupUSIColumnCopy IsNot Nothing Then Marshal.ReleaseComObject(popupUSIColumnCopy) : popupUSIColumnCopy = Nothing
      If popupUSIColumnPaste IsNot Nothing Then Marshal.ReleaseComObject(popupUSIColumnPaste) : popupUSIColumnPaste = Nothing
      If popupUSIRowRetrievals IsNot Nothing Then Marshal.ReleaseComObject(popupUSIRowRetrievals) : popupUSIRowRetrievals = Nothing
      If popupUSIRowDefinitions IsNot Nothing Then Marshal.ReleaseComObject(popupUSIRowDefinitions) : popupUSIRowDefinitions = Nothing
      If popupUSIRowCopy IsNot Nothing Then Marshal.ReleaseComObject(popupUSIRowCopy) : popupUSIRowCopy = Nothing
      If popupUSIRowPaste IsNot Nothing Then Marshal.ReleaseComObject(popupUSIRowPaste) : popupUSIRowPaste = Nothing
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' Deletes this add-in's items (tagged popupUSI…) from the command bar of the selection type.
  ''' </summary>
  Private Sub RemovePopupMenuItems(ByVal aenumSelectionType As ExcelSelectionType)
    Try
      Dim lobjBar As CommandBar = GetCommandBar(aenumSelectionType)
      ' Walks from the last index down to 1 because Delete shifts later items left; counting up
      ' would skip the item after each deletion. Example: with 5 controls and matches at 4 and 5,
      ' deleting 5 and then 4 leaves 1 to 3 untouched.
      For lintItem As Integer = lobjBar.Controls.Count To 1 Step -1
        ' Controls whose Tag lacks the popupUSI prefix are left on the bar.
        If lobjBar.Controls(lintItem).Tag.StartsWith("popupUSI") Then lobjBar.Controls(lintItem).Delete()
      Next
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' The handlers' Marshal.ReleaseComObject: only a COM object is released (the stand-in host's are not).
  ''' </summary>
  Private NotInheritable Class Marshal
    ''' <summary>
    ''' Inside ThisAddIn, this nested class hides System.Runtime.InteropServices.Marshal, so every
    ''' bare Marshal.ReleaseComObject call in the handlers lands here. It forwards only objects that
    ''' IsComObject reports as COM objects, which is why the real class is named in full on the next
    ''' line.
    ''' </summary>
    Public Shared Sub ReleaseComObject(ByVal aobjObject As Object)
      If Runtime.InteropServices.Marshal.IsComObject(aobjObject) Then Runtime.InteropServices.Marshal.ReleaseComObject(aobjObject)
    End Sub
  End Class

  ''' <summary>
  ''' Each context menu item runs the WorkbookManager job its name says on the active workbook.
  ''' </summary>
  Private Sub PopupMenuItem_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) Handles popupUSICellUpdate.Click, popupUSIColumnCopy.Click,
    popupUSIColumnDefinitions.Click, popupUSIColumnPaste.Click, popupUSIColumnRetrievals.Click, popupUSICellCopy.Click, popupUSICellDefinitions.Click,
    popupUSICellPaste.Click, popupUSICellRetrievals.Click, popupUSIRowCopy.Click, popupUSIRowDefinitions.Click, popupUSIRowPaste.Click,
    popupUSIRowRetrievals.Click, popupUSITableDefinitions.Click, popupUSIWorkbookDefinitions.Click, popupUSIWorksheetDefinitions.Click, popupUSIRun.Click
    ' Acts on whichever workbook is active at click time, not on the bar the button sits on.
    Dim lobjWorkbook As Excel.Workbook = Application.ActiveWorkbook
    Try
      ' Ctrl.Tag holds the ID given in AddPopupMenuItem; a tag matching no case does nothing. The
      ' column and row retrievals items go to HandleColumnSpecifications and
      ' HandleRowSpecifications.
      Select Case Ctrl.Tag
        Case USIWorkbook2.PopupMenuItemNames.popupUSICellUpdate : WorkbookManager.HandleCellUpdate(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIColumnCopy : WorkbookManager.HandleColumnCopy(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIColumnDefinitions : WorkbookManager.HandleColumnDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIColumnPaste : WorkbookManager.HandleColumnPaste(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIColumnRetrievals : WorkbookManager.HandleColumnSpecifications(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSICellCopy : WorkbookManager.HandleCellCopy(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSICellDefinitions : WorkbookManager.HandleCellDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSICellPaste : WorkbookManager.HandleCellPaste(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSICellRetrievals : WorkbookManager.HandleCellRetrievals(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIRowCopy : WorkbookManager.HandleRowCopy(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIRowDefinitions : WorkbookManager.HandleRowDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIRowPaste : WorkbookManager.HandleRowPaste(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIRowRetrievals : WorkbookManager.HandleRowSpecifications(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSITableDefinitions : WorkbookManager.HandleTableDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIWorkbookDefinitions : WorkbookManager.HandleWorkbookDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIWorksheetDefinitions : WorkbookManager.HandleWorksheetDefinitions(lobjWorkbook)
        Case USIWorkbook2.PopupMenuItemNames.popupUSIRun : WorkbookManager.HandleRun(lobjWorkbook)
      End Select
    Catch ex As Exception
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' Refreshes the ribbon first, only when it exists and the connection is validated, then the
  ''' buttons. Captions are skipped for a workbook IsConstructed rejects. Enabled and visible states
  ''' are still set and come out False when the workbook is Nothing.
  ''' </summary>
  Private Sub SetPopupMenuAndRibbonProperties(ByVal aobjWorkbook As USIWorkbook2)
    Try
      TraceLogger.TraceInformation(IfNullUse(Of USIWorkbook2, String)(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing", String.Empty))

      If Globals.Ribbons.USIExcelRibbon IsNot Nothing AndAlso
        USIOffice.IsConnectionValidated Then
        Globals.Ribbons.USIExcelRibbon.UpdateControls(aobjWorkbook)
      End If

      ' set context menu
      If IsConstructed(aobjWorkbook) Then
        SetPopupMenuItemCaptions(aobjWorkbook)
      End If
      SetPopupMenuItemsEnabled(aobjWorkbook)
      SetPopupMenuItemsVisible(aobjWorkbook)
    Catch ex As Exception
      TraceLogger.TraceInformation($"Problem setting properties for a context menu item")
      ErrorHandler.LogException(ex, True)
    End Try
  End Sub

  ''' <summary>
  ''' Captions come from the workbook's Phrases, so they follow each workbook; the workbook,
  ''' worksheet and run items use fixed text. Column and row retrievals and definitions reuse the
  ''' cell phrases, while each bar's copy and paste items have their own.
  ''' </summary>
  Private Sub SetPopupMenuItemCaptions(ByVal aobjWorkbook As USIWorkbook2)
    Try
      TraceLogger.TraceVerbose(IfNullUse(Of USIWorkbook2, String)(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing; exiting method", String.Empty))
      TraceLogger.TraceVerbose(IfNullUse(Of WorkbookPhrases, String)(aobjWorkbook.Phrases, $"{NameOf(aobjWorkbook)}.Phrases Is Nothing; exiting method", String.Empty))

      ' A missing workbook or Phrases object leaves every caption as it was.
      If aobjWorkbook Is Nothing Then Exit Sub
      If aobjWorkbook.Phrases Is Nothing Then Exit Sub

      SetCommandBarButtonCaption(popupUSICellRetrievals, aobjWorkbook.Phrases.MsgPopupRetrievals)
      SetCommandBarButtonCaption(popupUSICellDefinitions, aobjWorkbook.Phrases.MsgPopupDefinitions)
      SetCommandBarButtonCaption(popupUSITableDefinitions, aobjWorkbook.Phrases.MsgPopupTableDefinitions)
      SetCommandBarButtonCaption(popupUSICellCopy, aobjWorkbook.Phrases.MsgMnuCopyCellRetrievals)
      SetCommandBarButtonCaption(popupUSICellPaste, aobjWorkbook.Phrases.MsgMnuPasteCellRetrievals)
      SetCommandBarButtonCaption(popupUSICellUpdate, aobjWorkbook.Phrases.MsgPopupCellUpdate)
      SetCommandBarButtonCaption(popupUSIWorkbookDefinitions, "Workbook")
      SetCommandBarButtonCaption(popupUSIWorksheetDefinitions, "Worksheet")
      SetCommandBarButtonCaption(popupUSIRun, "Run")
      SetCommandBarButtonCaption(popupUSIColumnRetrievals, aobjWorkbook.Phrases.MsgPopupRetrievals)
      SetCommandBarButtonCaption(popupUSIColumnDefinitions, aobjWorkbook.Phrases.MsgPopupDefinitions)
      SetCommandBarButtonCaption(popupUSIColumnCopy, aobjWorkbook.Phrases.MsgMnuCopyColumnDefinitions)
      SetCommandBarButtonCaption(popupUSIColumnPaste, aobjWorkbook.Phrases.MsgMnuPasteColumnDefinitions)
      SetCommandBarButtonCaption(popupUSIRowRetrievals, aobjWorkbook.Phrases.MsgPopupRetrievals)
      SetCommandBarButtonCaption(popupUSIRowDefinitions, aobjWorkbook.Phrases.MsgPopupDefinitions)
      SetCommandBarButtonCaption(popupUSIRowCopy, aobjWorkbook.Phrases.MsgMnuCopyRowRetrievals)
      SetCommandBarButtonCaption(popupUSIRowPaste, aobjWorkbook.Phrases.MsgMnuPasteRowRetrievals)
    Catch ex As Exception
      TraceLogger.TraceInformation($"Problem setting Caption property for a context menu item")
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

  Private Sub SetPopupMenuItemsEnabled(ByVal aobjWorkbook As USIWorkbook2)
    Try
      TraceLogger.TraceVerbose(IfNullUse(Of USIWorkbook2, String)(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing", String.Empty))

#Region " Cell Selection "

      ' Cell items need a workbook that is present, not locked and enabled. Example: a locked
      ' workbook gives False here, so all nine Cell bar items are disabled while they stay
      ' visible.
      Dim lblnEnableCells As Boolean = (aobjWorkbook IsNot Nothing AndAlso
                                        aobjWorkbook.IsLocked = False AndAlso
                                        aobjWorkbook.IsEnabled = True)

      SetCommandBarButtonEnabled(popupUSICellRetrievals, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSICellDefinitions, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSITableDefinitions, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSICellCopy, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSICellPaste, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSICellUpdate, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSIRun, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSIWorksheetDefinitions, lblnEnableCells)
      SetCommandBarButtonEnabled(popupUSIWorkbookDefinitions, lblnEnableCells)
#End Region

#Region " Column Selection "

      ' Column items add one more condition: a Metadata workbook keeps them disabled even when it
      ' is unlocked and enabled.
      Dim lblnEnableColumns As Boolean = (aobjWorkbook IsNot Nothing AndAlso
                                          aobjWorkbook.IsLocked = False AndAlso
                                          aobjWorkbook.IsEnabled = True AndAlso
                                          aobjWorkbook.Type <> WorkbookType.Metadata)

      SetCommandBarButtonEnabled(popupUSIColumnRetrievals, lblnEnableColumns)
      SetCommandBarButtonEnabled(popupUSIColumnDefinitions, lblnEnableColumns)
      SetCommandBarButtonEnabled(popupUSIColumnCopy, lblnEnableColumns)
      SetCommandBarButtonEnabled(popupUSIColumnPaste, lblnEnableColumns)

#End Region

#Region " Row Selection "

      ' Rows follow exactly the same rule as columns.
      Dim lblnEnableRows As Boolean = lblnEnableColumns

      SetCommandBarButtonEnabled(popupUSIRowRetrievals, lblnEnableRows)
      SetCommandBarButtonEnabled(popupUSIRowDefinitions, lblnEnableRows)
      SetCommandBarButtonEnabled(popupUSIRowCopy, lblnEnableRows)
      SetCommandBarButtonEnabled(popupUSIRowPaste, lblnEnableRows)

#End Region

    Catch ex As Exception
      TraceLogger.TraceInformation($"Problem setting Enable property for a context menu item")
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

  Private Sub SetPopupMenuItemsVisible(ByVal aobjWorkbook As USIWorkbook2)
    Try
      TraceLogger.TraceVerbose(IfNullUse(Of USIWorkbook2, String)(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing", String.Empty))


#Region " Cell Selection "
      ' Visibility ignores lock, enabled and type: every existing button shows whenever Excel is
      ' visible and a workbook is given. Buttons that were never created are skipped by
      ' SetCommandBarButtonVisible.
      Dim lblnVisible As Boolean = (Application.Visible AndAlso
                                    aobjWorkbook IsNot Nothing)

      SetCommandBarButtonVisible(popupUSICellRetrievals, lblnVisible)
      SetCommandBarButtonVisible(popupUSICellDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSITableDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSICellCopy, lblnVisible)
      SetCommandBarButtonVisible(popupUSICellPaste, lblnVisible)
      SetCommandBarButtonVisible(popupUSICellUpdate, lblnVisible)
      SetCommandBarButtonVisible(popupUSIWorkbookDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSIWorksheetDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSIRun, lblnVisible)
#End Region

#Region " Column Selection "
      SetCommandBarButtonVisible(popupUSIColumnRetrievals, lblnVisible)
      SetCommandBarButtonVisible(popupUSIColumnDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSIColumnCopy, lblnVisible)
      SetCommandBarButtonVisible(popupUSIColumnPaste, lblnVisible)
#End Region

#Region " Row Selection "
      SetCommandBarButtonVisible(popupUSIRowRetrievals, lblnVisible)
      SetCommandBarButtonVisible(popupUSIRowDefinitions, lblnVisible)
      SetCommandBarButtonVisible(popupUSIRowCopy, lblnVisible)
      SetCommandBarButtonVisible(popupUSIRowPaste, lblnVisible)
#End Region

    Catch ex As Exception
      TraceLogger.TraceInformation($"Problem setting Visible property for a context menu item")
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the caption only when it differs under ordinal comparison, so an unchanged caption
  ''' costs one COM read and a trace line. A Nothing button is skipped.
  ''' </summary>
  Private Sub SetCommandBarButtonCaption(ByVal aobjCommandBarButton As CommandBarButton,
                                         ByVal astrCaption As String)
    If aobjCommandBarButton IsNot Nothing Then
      Try
        If String.Equals(aobjCommandBarButton.Caption, astrCaption, StringComparison.Ordinal) Then
          TraceLogger.TraceVerbose($"No Change: {aobjCommandBarButton.Tag}.Caption = {aobjCommandBarButton.Caption} | Proposed : {astrCaption}")
        Else
          TraceLogger.TraceVerbose($"Set: {aobjCommandBarButton.Tag}.Caption = {astrCaption} | Previous : {aobjCommandBarButton.Caption}")
          aobjCommandBarButton.Caption = astrCaption
        End If
      Catch ex As Exception
        ' Failures are logged per button and not rethrown, so the calling method goes on with the
        ' remaining buttons; the Enabled and Visible setters below behave the same way.
        TraceLogger.TraceInformation($"Problem setting {NameOf(aobjCommandBarButton.Caption)} to {astrCaption} for {aobjCommandBarButton.Tag}")
        ErrorHandler.LogException(ex, False)
      End Try
    End If
  End Sub

  Private Sub SetCommandBarButtonEnabled(ByVal aobjCommandBarButton As CommandBarButton,
                                         ByVal ablnEnabled As Boolean)
    If aobjCommandBarButton IsNot Nothing Then
      Try
        ' Same compare-then-write pattern as the caption setter, applied to Enabled.
        If aobjCommandBarButton.Enabled = ablnEnabled Then
          TraceLogger.TraceVerbose($"No Change: {aobjCommandBarButton.Tag}.Enabled = {aobjCommandBarButton.Enabled} | Proposed : {ablnEnabled}")
        Else
          TraceLogger.TraceVerbose($"Set: {aobjCommandBarButton.Tag}.Enabled = {ablnEnabled} | Previous : {aobjCommandBarButton.Enabled}")
          aobjCommandBarButton.Enabled = ablnEnabled
        End If
      Catch ex As Exception
        TraceLogger.TraceInformation($"Problem setting {NameOf(aobjCommandBarButton.Enabled)} to {ablnEnabled} for {aobjCommandBarButton.Tag}")
        ErrorHandler.LogException(ex, False)
      End Try
    End If
  End Sub

  Private Sub SetCommandBarButtonVisible(ByVal aobjCommandBarButton As CommandBarButton,
                                         ByVal ablnVisible As Boolean)
    If aobjCommandBarButton IsNot Nothing Then
      Try
        ' Same compare-then-write pattern, applied to Visible.
        If aobjCommandBarButton.Visible = ablnVisible Then
          TraceLogger.TraceVerbose($"No Change: {aobjCommandBarButton.Tag}.Visible = {aobjCommandBarButton.Visible} | Proposed : {ablnVisible}")
        Else
          TraceLogger.TraceVerbose($"Set: {aobjCommandBarButton.Tag}.Visible = {ablnVisible} | Previous : {aobjCommandBarButton.Visible}")
          aobjCommandBarButton.Visible = ablnVisible
        End If
      Catch ex As Exception
        TraceLogger.TraceInformation($"Problem setting {NameOf(aobjCommandBarButton.Visible)} to {ablnVisible} for {aobjCommandBarButton.Tag}")
        ErrorHandler.LogException(ex, False)
      End Try
    End If
  End Sub

#End Region

#End Region

#Region " WorkbookManager Event Handlers "

  ''' <summary>
  ''' Re-evaluates the buttons whenever the manager reports a workbook property change. A
  ''' constructed workbook in the event args shows and refreshes them; anything else deletes them.
  ''' </summary>
  Private Sub WorkbookManager_WorkbookPropertyChanged(sender As Object, e As WorkbookPropertyChangedEventArgs) Handles WorkbookManager.WorkbookPropertyChanged
    Try
      TraceLogger.TraceInformation(e.PropertyName)

      ' if everything checks out show the popup menu
      If IsConstructed(e) AndAlso
        IsConstructed(e.Workbook) Then
        ShowHideContextMenu(e.Workbook)
      Else
        ShowHideContextMenu(Nothing)
      End If

    Catch ex As Exception
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

  ''' <summary>
  ''' A loaded workbook shows the buttons and then forces the formula bar to redraw. Missing args or
  ''' a missing workbook deletes the buttons and skips the redraw.
  ''' </summary>
  Private Sub WorkbookManager_WorkbookLoaded(sender As Object, e As USIWorkbookEventArgs) Handles WorkbookManager.WorkbookLoaded
    Try
      ' if everything checks out show the popup menu
      If IsConstructed(e) AndAlso
        IsConstructed(e.USIWorkbook) Then
        ShowHideContextMenu(e.USIWorkbook)
        RetoggleFormulaBar()
      Else
        ShowHideContextMenu(Nothing)
      End If
    Catch ex As Exception
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

  ''' <summary>
  ''' An unloaded workbook always removes the buttons, whichever workbook it was.
  ''' </summary>
  Private Sub WorkbookManager_WorkbookUnloaded(sender As Object, e As EventArgs) Handles WorkbookManager.WorkbookUnloaded
    Try
      ShowHideContextMenu(Nothing)
    Catch ex As Exception
      ErrorHandler.LogException(ex, False)
    End Try
  End Sub

#End Region

#Region " Ribbon Override "

  ''' <summary>
  ''' Gives Office the ribbon by wrapping a new USIExcelRibbon in a ribbon manager from
  ''' Globals.Factory, which the constructor set. USIOffice.Startup is called here without the
  ''' version argument, so it is reached both from here and from ThisAddIn_Startup.
  ''' </summary>
  Protected Overrides Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
    USIOffice.Startup(SharedConstants.AddInType.Excel)

    Return Globals.Factory.GetRibbonFactory().CreateRibbonManager(New Global.Microsoft.Office.Tools.Ribbon.IRibbonExtension() {New USIExcelRibbon()})
  End Function

#End Region

#Region " Native Methods "

  ''' <summary>
  ''' Declares kernel32's ANSI GetCommandLineA, which returns a pointer to the current process's
  ''' command-line string.
  ''' </summary>
  <DllImport("Kernel32", EntryPoint:="GetCommandLineA", _
 CharSet:=CharSet.Ansi, ExactSpelling:=True, _
 SetLastError:=True)> _
 Private Shared Function NativeGetCommandLineA() As IntPtr
  End Function

  Public Shared Function GetCommandLineA() As String
    ' The pointer belongs to the process and is not freed here; PtrToStringAnsi copies the text
    ' into a managed string. The full namespace is needed because the bare name Marshal means the
    ' nested class in this file.
    Return System.Runtime.InteropServices.Marshal.PtrToStringAnsi(NativeGetCommandLineA())
  End Function

#End Region

#Region " VSTO generated code "

  ''' <summary>
  ''' Created in InitializeControls, bracketed by BeginInitialization and EndInitialization, and
  ''' disposed in OnShutdown.
  ''' </summary>
  Friend WithEvents CustomTaskPanes As Global.Microsoft.Office.Tools.CustomTaskPaneCollection

  Friend WithEvents VstoSmartTags As Global.Microsoft.Office.Tools.SmartTagCollection

  ''' <summary>
  ''' The Excel host object. Because it is WithEvents, the assignment in Initialize is what hooks up
  ''' every Application_ handler above.
  ''' </summary>
  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0")> _
  Friend WithEvents Application As Excel.Application

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As Global.System.IServiceProvider)
    ' The factory is stored in Globals.Factory so that InitializeControls and
    ' CreateRibbonExtensibilityObject can use it later.
    MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
    Globals.Factory = factory
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Protected Overrides Sub Initialize()
    MyBase.Initialize()
    ' Application and Globals.ThisAddIn are set before controls and data are initialised, and
    ' ThisAddIn_Startup reads both later.
    Me.Application = Me.GetHostItem(Of Excel.Application)(GetType(Excel.Application), "Application")
    Globals.ThisAddIn = Me
    Global.System.Windows.Forms.Application.EnableVisualStyles()
    Me.InitializeCachedData()
    Me.InitializeControls()
    Me.InitializeComponents()
    Me.InitializeData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Protected Overrides Sub FinishInitialization()
    ' Raising Startup here runs ThisAddIn_Startup, which creates the WorkbookManager.
    Me.OnStartup()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Protected Overrides Sub InitializeDataBindings()
    ' Puts the add-in and both collections into initialisation mode around BindToData.
    Me.BeginInitialization()
    Me.BindToData()
    Me.EndInitialization()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub InitializeCachedData()
    ' Cached data is filled only when a data host exists and reports its cache as initialised;
    ' otherwise nothing is loaded.
    If Me.DataHost IsNot Nothing AndAlso Me.DataHost.IsCacheInitialized Then
      Me.DataHost.FillCachedData(Me)
    End If
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub InitializeData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub BindToData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Private Sub StartCaching(ByVal MemberName As String)
    ' StartCaching, StopCaching, IsCached and NeedsFill pass the member name to DataHost with this
    ' add-in as the owner.
    Me.DataHost.StartCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Private Sub StopCaching(ByVal MemberName As String)
    Me.DataHost.StopCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Private Function IsCached(ByVal MemberName As String) As Boolean
    Return Me.DataHost.IsCached(Me, MemberName)
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub BeginInitialization()
    ' Begins on the add-in first, then the task panes, then the smart tags.
    Me.BeginInit()
    Me.CustomTaskPanes.BeginInit()
    Me.VstoSmartTags.BeginInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub EndInitialization()
    ' Ends in the reverse order of BeginInitialization: smart tags, task panes, then the add-in.
    Me.VstoSmartTags.EndInit()
    Me.CustomTaskPanes.EndInit()
    Me.EndInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub InitializeControls()
    ' Both collections come from Globals.Factory with this add-in as owner; BeginInitialization,
    ' EndInitialization and OnShutdown use them without checking for Nothing.
    Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Private Sub InitializeComponents()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Private Function NeedsFill(ByVal MemberName As String) As Boolean
    Return Me.DataHost.NeedsFill(Me, MemberName)
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
  Protected Overrides Sub OnShutdown()
    ' The two collections are disposed before the base class finishes shutting down.
    Me.VstoSmartTags.Dispose()
    Me.CustomTaskPanes.Dispose()
    MyBase.OnShutdown()
  End Sub

#End Region

End Class
