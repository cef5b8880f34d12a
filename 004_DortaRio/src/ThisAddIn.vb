' Connects an Excel add-in to Excel events: it builds the ribbon, refreshes ribbon buttons when
' workbooks or sheets change, and intercepts workbook close for Bratelin documents. The ribbon
' object is stored in mobjRibbon by CreateRibbonExtensibilityObject and is read by
' SetRibbonButtonsEnabled, which nearly every event handler calls. Each handler logs exceptions
' instead of rethrowing them, and releases the COM arguments Excel passed in from a Finally block.
' The lower half is host plumbing: the constructor stores the factory, Initialize wires
' Application and creates the task pane and smart tag collections, and OnShutdown disposes those
' collections.
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Core
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports Bratelin.Office.ClassModule
<System.CLSCompliant(False),
 Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0),
 System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

#Region "Startup & Shutdown"
    ''' <summary>
    ''' Holds the ribbon returned to the host; it stays Nothing when creating the ribbon fails.
    ''' </summary>
    Private mobjRibbon As USIRibbon

    ''' <summary>
    ''' The field is cleared first, so any exception from USIOffice.Startup or the USIRibbon
    ''' constructor leaves Nothing both stored and returned; the exception is logged, not rethrown.
    ''' </summary>
    Protected Overrides Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
        mobjRibbon = Nothing
        Try
            'Startup
            USIOffice.Startup(SharedConstants.AddInType.Excel)
            'Main AddIn
            mobjRibbon = New USIRibbon
        Catch ex As Exception
            LogException(ex)
        End Try
        Return mobjRibbon
    End Function
    ''' <summary>
    ''' Invalidating the two controls makes the ribbon query their state again, so the buttons
    ''' follow the current workbook; IsConstructed is checked first, before either invalidate call
    ''' is made.
    ''' </summary>
    Public Sub SetRibbonButtonsEnabled()
        If mobjRibbon.IsConstructed() = True Then
            mobjRibbon.InvalidateSaveToBratelin()
            mobjRibbon.InvalidateEditSettings()
        End If
    End Sub

    ''' <summary>
    ''' USIOffice.Startup is also called here, this time with the running Excel version string, in
    ''' addition to the call made while the ribbon is being created.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Startup
        Try

            USIOffice.Startup(SharedConstants.AddInType.Excel, Globals.ThisAddIn.Application.Version)
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both steps share one Try, so if CloseActiveWorkbook throws, USIOffice.Shutdown is skipped
    ''' and only the log entry remains.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        Try
            CloseActiveWorkbook()

            USIOffice.Shutdown()
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshing the ribbon here makes up for invalidations that the earlier timer-driven refresh
    ''' fails to apply.
    ''' </summary>
    Private Sub Application_NewWorkbook(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.NewWorkbook
        Try
            '   INFO: after a add-ins button is clicked, the ribbon refresh.
            '   but there is a timer that "invalidates" the buttons
            '   and when the timer executes, the Addin reports that it has a odd window created.
            '   and the ribbon refresh does not happen and the only solution is at the NewWorkbook (better than not fixing solution, but not best)
            '   this is known for excel a comon problem.

            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            ' The release sits in Finally so the event's workbook reference is released even when
            ' the refresh throws; the IsComObject check skips arguments that are not COM wrappers.
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
        End Try
    End Sub

    ''' <summary>
    ''' Switching sheets can change which ribbon buttons apply, so the buttons are refreshed and the
    ''' sheet reference is then released.
    ''' </summary>
    Private Sub Application_SheetActivate(ByVal Sh As Object) Handles Application.SheetActivate
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Sh) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Sh)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every cell edit, so the refresh cost is paid on each change; both the sheet and the
    ''' changed range are released afterwards.
    ''' </summary>
    Private Sub Application_SheetChange(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range) Handles Application.SheetChange
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Sh) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Sh)
            If System.Runtime.InteropServices.Marshal.IsComObject(Target) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Target)
        End Try
    End Sub

    ''' <summary>
    ''' Both the workbook and the window references from the event are released, each checked
    ''' separately.
    ''' </summary>
    Private Sub Application_WindowActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal Wn As Microsoft.Office.Interop.Excel.Window) Handles Application.WindowActivate
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
            If System.Runtime.InteropServices.Marshal.IsComObject(Wn) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wn)
        End Try
    End Sub

    ''' <summary>
    ''' Activating another workbook can change which ribbon buttons apply, so the buttons are
    ''' refreshed before the workbook reference is released.
    ''' </summary>
    Private Sub Application_WorkbookActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookActivate
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
        End Try
    End Sub

    ''' <summary>
    ''' Only workbooks that are not checked in, or that have unsaved changes, go on to the Bratelin
    ''' check; for example, a checked-in workbook with Saved = True closes without any prompt or
    ''' ribbon refresh.
    ''' </summary>
    Private Sub Application_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeClose
        Try
            If AddIns.Util.DocumentUtil.IsDocumentCheckedIn(Wb.FullName) = False OrElse Wb.Saved = False Then
                ' Only the file name, not the full path, is used to decide whether this is an
                ' Bratelin document for the current user, so same-named files in different folders
                ' get the same answer.
                If AddIns.Util.DocumentUtil.IsBratelinEnabledDocumentAndValidUser(IO.Path.GetFileName(Wb.FullName), False) = True Then
                    ' The close result decides both whether the content is handed on and how the
                    ' close itself proceeds.
                    Dim closeResult As AddIns.Constants.CloseResult = AddIns.Util.DocumentUtil.GetCloseWindowResult(Wb.FullName, AddIns.Constants.SaveAction.Close)

                    ' The workbook's bytes are read and passed on only when ShouldContinueSave
                    ' accepts the result, so results it rejects never touch the document content.
                    If AddIns.Util.DocumentUtil.ShouldContinueSave(closeResult) = True Then _
                        AddIns.Util.DocumentUtil.HandleDocumentResult(closeResult, Wb.FullName, ExcelFunctions.GetDocBytes(Wb))

                    ' Cancel sets the ByRef flag so Excel stops the close and the workbook stays
                    ' open. KeepOpenUnsaved writes the workbook with Save. CheckInAndContinue and
                    ' CheckOut mark it saved so Excel does not show its own save prompt. Any other
                    ' result leaves Cancel and Saved unchanged.
                    Select Case closeResult
                        Case AddIns.Constants.CloseResult.Cancel
                            Cancel = True
                        Case AddIns.Constants.CloseResult.KeepOpenUnsaved
                            Wb.Save()
                        Case AddIns.Constants.CloseResult.CheckInAndContinue, AddIns.Constants.CloseResult.CheckOut
                            Wb.Saved = True
                    End Select

                    ' The ribbon is refreshed only for Bratelin documents that reached the prompt;
                    ' other closes leave it as it was.
                    SetRibbonButtonsEnabled()
                End If
            End If
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
        End Try
    End Sub

    Private Sub Application_WorkbookBeforeSave(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeSave
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
        End Try
    End Sub

    Private Sub Application_WorkbookOpen(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookOpen
        Try
            SetRibbonButtonsEnabled()
        Catch ex As Exception
            LogException(ex)
        Finally
            If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns Nothing for a missing workbook instead of throwing; otherwise returns the workbook's
    ''' Name, which is the file name and not the full path.
    ''' </summary>
    Private Function GetWorkbookName(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) As String
        If Wb Is Nothing Then Return Nothing
        Return Wb.Name
    End Function

    ''' <summary>
    ''' Closes the active workbook only when its full path is listed in USIOffice.DeleteFiles; any
    ''' other active workbook stays open at shutdown.
    ''' </summary>
    Private Sub CloseActiveWorkbook()
        If Globals.ThisAddIn.Application.ActiveWorkbook.IsConstructed() = True AndAlso USIOffice.DeleteFiles.Contains(Globals.ThisAddIn.Application.ActiveWorkbook.FullName) Then Globals.ThisAddIn.Application.ActiveWorkbook.Close()
    End Sub

    ''' <summary>
    ''' Assigned in Initialize; WithEvents is what attaches the Handles clauses above once the field
    ''' is set.
    ''' </summary>
    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Both collections are created in InitializeControls and disposed in OnShutdown.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents VstoSmartTags As Microsoft.Office.Tools.SmartTagCollection

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As System.IServiceProvider)
        ' The factory is stored globally because InitializeControls later creates the collections
        ' through Globals.Factory, so this assignment must happen before Initialize runs.
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Application and Globals.ThisAddIn are set before anything else so that event handlers
        ' and ThisAddIn_Startup, which reads Globals.ThisAddIn.Application, find them set.
        Application = Me.GetHostItem(Of Microsoft.Office.Interop.Excel.Application)(GetType(Microsoft.Office.Interop.Excel.Application), "Application")
        Globals.ThisAddIn = Me

        Call System.Windows.Forms.Application.EnableVisualStyles()
        ' Cached data is filled before InitializeControls creates the collections.
        InitializeCachedData()
        InitializeControls()
        InitializeComponents()
        InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub FinishInitialization()
        ' OnStartup raises the Startup event, which runs ThisAddIn_Startup.
        Me.OnStartup()

    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub InitializeDataBindings()
        ' BeginInitialization and EndInitialization bracket BindToData, which is empty, so only
        ' the BeginInit and EndInit calls run.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeCachedData()
        ' Cached data is filled only when a data host exists and its cache is already initialized;
        ' otherwise this does nothing.
        If (Not (Me.DataHost) Is Nothing) Then
            If Me.DataHost.IsCacheInitialized Then
                Me.DataHost.FillCachedData(Me)
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StartCaching(ByVal MemberName As String)
        ' Forwards to the data host with this instance as the owner of the named member.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StopCaching(ByVal MemberName As String)
        ' Counterpart of StartCaching: removes the named member from the data host's cache for
        ' this instance.
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function IsCached(ByVal MemberName As String) As Boolean
        ' Answers from the data host whether the named member of this instance is cached.
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BeginInitialization()
        ' Starts with the add-in itself, and EndInitialization finishes in the reverse order, so
        ' the BeginInit and EndInit calls nest.
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub EndInitialization()
        ' Mirrors BeginInitialization in reverse: smart tags first, then task panes, then the
        ' add-in itself.
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeControls()
        ' Both collections must exist before BeginInitialization calls BeginInit on them and
        ' before OnShutdown disposes them.
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        ' Asks the data host whether the named member of this instance still has to be filled.
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub OnShutdown()
        ' The collections are disposed in the reverse of their creation order, and only then is
        ' the base shutdown run.
        CType(Me.VstoSmartTags, System.IDisposable).Dispose()
        CType(Me.CustomTaskPanes, System.IDisposable).Dispose()
        MyBase.OnShutdown()
    End Sub

End Class
