' Connects Word application events to a ribbon and to per-window custom task panes that host a
' SelectTemplateWildcards control. Startup brings up USIOffice. When a window is activated, the
' ribbon's save, wildcard and settings controls are refreshed. Closing and saving a document run
' through DocumentUtil to decide whether and how the document is stored. Pane position, size and
' visibility are shared through CustomTaskPaneSettings: each new pane reads them, and each pane
' writes them back when it is docked, shown or hidden, or removed. Quit and Shutdown both remove
' the panes, and a flag ensures USIOffice.Shutdown runs at most once.
Imports AddIns.Util
Imports Word = Microsoft.Office.Interop.Word
<System.CLSCompliant(False), Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObject(0), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

#Region "ContextMenu"

#End Region

#Region "Ribbon"
    ''' <summary>
    ''' Set only by CreateRibbonExtensibilityObject; it stays Nothing if that call failed, which is
    ''' why ResetRibbonButtons checks it before use.
    ''' </summary>
    Private mobjRibbon As USIRibbon

    ''' <summary>
    ''' Returns Nothing when USIOffice startup or the ribbon constructor throws, so Word then gets
    ''' no custom ribbon. The field is cleared first, so a failed attempt leaves no earlier ribbon
    ''' behind.
    ''' </summary>
    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        mobjRibbon = Nothing
        Try
            USIOffice.Startup(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.Word)
            mobjRibbon = New USIRibbon()
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
        Return mobjRibbon
    End Function

    ''' <summary>
    ''' Invalidating the three controls makes the ribbon query their callbacks again, so their state
    ''' follows the window that is now active. It does nothing before the ribbon exists.
    ''' </summary>
    Public Sub ResetRibbonButtons()
        If Bratelin.Office.ClassModule.IsConstructed(mobjRibbon) Then
            mobjRibbon.InvalidateSaveToBratelin()
            mobjRibbon.InvalidateSelectWildcards()
            mobjRibbon.InvalidateEditSettings()
        End If
    End Sub
#End Region

#Region "Startup and Closing"

    ''' <summary>
    ''' Captured once, at startup, from the active document.
    ''' </summary>
    Private _LoadedDocument As Word.Document
    ''' <summary>
    ''' Set by Application_Quit after it has shut down USIOffice, so that ThisAddIn_Shutdown does
    ''' not shut it down a second time.
    ''' </summary>
    Private _IsUSIOfficeShutDown As Boolean
    Private ReadOnly Property LoadedDocument As Word.Document
        Get
            Return _LoadedDocument
        End Get
    End Property

    Private Sub ThisAddIn_Startup(sender As Object, e As System.EventArgs) Handles Me.Startup
        Try
            ' Globals.ThisAddIn is already assigned by Initialize, which runs before the Startup
            ' event, so the host version can be read here.
            USIOffice.Startup(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.Word, Globals.ThisAddIn.Application.Version)
            _LoadedDocument = Application.ActiveDocument
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attached to a document's ContentControlOnEnter only when that document gets a pane. It does
    ''' nothing until the connection is validated and at least one pane exists. The tag goes to the
    ''' control of the first pane in the collection.
    ''' </summary>
    Private Sub HandleContentControlClick(ByVal aobjControl As Word.ContentControl)
        If USIOffice.IsConnectionValidated AndAlso Bratelin.Office.ClassModule.IsConstructed(CustomTaskPanes) AndAlso CustomTaskPanes.Count > 0 Then
            Dim objForm As SelectTemplateWildcards = CustomTaskPanes.First.Control
            objForm.SetSelectValuesFromTemplateTag(aobjControl)
        End If
    End Sub

    ''' <summary>
    ''' Panes are removed before USIOffice shuts down, so their final settings are stored first.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(sender As Object, e As System.EventArgs) Handles Me.Shutdown
        Try
            RemoveCustomTaskPanes(CustomTaskPaneRemoveType.All)
            If Not _IsUSIOfficeShutDown Then
                USIOffice.Shutdown()
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Temp files are skipped entirely. Documents that are checked in and unchanged, or are not
    ''' enabled for a valid user, lose only their pane. Otherwise DocumentUtil asks how to close,
    ''' the document bytes are handed over when the save should continue, and the answer is applied
    ''' to Word.
    ''' </summary>
    Private Sub Application_DocumentBeforeClose(Doc As Word.Document, ByRef Cancel As Boolean) Handles Application.DocumentBeforeClose
        Try
            If WordFunctions.IsTempFile(Doc) Then
                Exit Sub
            End If
            ' This runs before the checked-in and user checks, so every document that is not a
            ' temp file loses its pane on close; a cancelled close adds back a pane it had.
            Dim lblnHadPane As Boolean = Bratelin.Office.ClassModule.IsConstructed(GetCustomTaskPane_SelectWildcards(Doc))
            RemoveCustomTaskPane(Doc)

            ' A checked-in document with no unsaved changes needs no prompt, so the close goes
            ' ahead untouched.
            If DocumentUtil.IsDocumentCheckedIn(Doc.FullName) AndAlso Doc.Saved Then
                Exit Sub
            End If
            If Not DocumentUtil.IsBratelinEnabledDocumentAndValidUser(Doc.Name, False) Then
                Exit Sub
            End If

            Dim _autoSaveOption = AddIns.Constants.SaveAction.None
            ' The result picks one of the Select Case branches below. NoSave returns at once,
            ' after any save handling above has run.
            Dim _saveResult = DocumentUtil.GetCloseWindowResult(Doc.FullName, _autoSaveOption)

            If DocumentUtil.ShouldContinueSave(_saveResult) Then
                Dim _documentBytes As Byte() = WordFunctions.GetDocBytes(Doc)
                DocumentUtil.HandleDocumentResult(_saveResult, Doc.FullName, _documentBytes)
            End If

            Select Case _saveResult
                Case AddIns.Constants.CloseResult.NoSave
                    Return
                Case AddIns.Constants.CloseResult.YesSave
                    ' YesSave writes the document through Word before it closes.
                    Doc.Save()
                Case AddIns.Constants.CloseResult.Yes, AddIns.Constants.CloseResult.YesAll
                    ' Marking the document as saved stops Word from showing its own save prompt
                    ' for this close.
                    Doc.Saved = True
                Case AddIns.Constants.CloseResult.Cancel
                    ' Setting Cancel keeps the document open. The handler is detached before the
                    ' pane is added back, because AddCustomTaskPane_SelectTemplateWildcards
                    ' attaches it again, and without the removal a click would be handled twice.
                    Cancel = True
                    If lblnHadPane Then
                        RemoveHandler Doc.ContentControlOnEnter, AddressOf HandleContentControlClick
                        AddCustomTaskPane_SelectTemplateWildcards(Doc)
                    End If
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        Finally
            ' Runs on every exit path, including the early Exit Sub and Return, and releases the
            ' COM reference Word passed in.
            If Runtime.InteropServices.Marshal.IsComObject(Doc) Then Runtime.InteropServices.Marshal.ReleaseComObject(Doc)
        End Try
    End Sub

    Private Sub Application_DocumentBeforeSave(Doc As Word.Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.DocumentBeforeSave
        Try
            ' SaveAsUI is True when Word is about to show the Save As dialog. The pane is hidden
            ' then; ShowSelectWildcards never creates a pane just to hide it.
            If SaveAsUI Then
                ShowSelectWildcards(False, Doc)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        Finally
            If Runtime.InteropServices.Marshal.IsComObject(Doc) Then Runtime.InteropServices.Marshal.ReleaseComObject(Doc)
        End Try
    End Sub

    ''' <summary>
    ''' A pane whose window has gone is one left over from a closed document. Only those are removed
    ''' here, so the panes of open documents keep their state.
    ''' </summary>
    Private Sub Application_DocumentChange() Handles Application.DocumentChange
        Try
            RemoveCustomTaskPanes(CustomTaskPaneRemoveType.Orphaned)
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    Private Sub Application_WindowActivate(Doc As Word.Document, Wn As Word.Window) Handles Application.WindowActivate
        Try
            ResetRibbonButtons()
        Catch ex As Exception
            USIOffice.LogException(ex)
        Finally
            ' Doc is released after ResetRibbonButtons, which does not use it.
            If Runtime.InteropServices.Marshal.IsComObject(Doc) Then Runtime.InteropServices.Marshal.ReleaseComObject(Doc)
        End Try
    End Sub

    Private Sub Application_Quit() Handles Application.Quit
        Try
            ' The panes are removed first so their settings are stored before USIOffice shuts
            ' down. ThisAddIn_Shutdown skips USIOffice.Shutdown once it has run here.
            RemoveCustomTaskPanes(CustomTaskPaneRemoveType.All)
            USIOffice.Shutdown()
            _IsUSIOfficeShutDown = True
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

#End Region

#Region "TaskPanes"

    ''' <summary>
    ''' ShowWindowsInTaskbar decides the path. When it is True each document has its own window, so
    ''' every open document is offered a pane; otherwise only the active document is. Any error is
    ''' logged and the remaining documents are not visited.
    ''' </summary>
    Public Sub AddAllCustomTaskPanes_SelectTemplateWildcards()
        Try
            If AddIns.Extensions.HasItems(Globals.ThisAddIn.Application.Documents) Then
                If Application.ShowWindowsInTaskbar Then
                    For Each objDoc As Word.Document In Application.Documents
                        AddCustomTaskPane_SelectTemplateWildcards(objDoc)
                    Next
                Else
                    AddCustomTaskPane_SelectTemplateWildcards(Application.ActiveDocument)
                End If
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the new pane, or Nothing when the conditions fail or an error occurs. A pane is made
    ''' only when documents have their own windows and the service proxy reports the document as a
    ''' Word merge template.
    ''' </summary>
    Private Function AddCustomTaskPane_SelectTemplateWildcards(Doc As Word.Document) As Microsoft.Office.Tools.CustomTaskPane
        AddCustomTaskPane_SelectTemplateWildcards = Nothing
        Try
            If Application.ShowWindowsInTaskbar AndAlso Bratelin.Office.ClassModule.IsConstructed(Doc) AndAlso AddIns.Extensions.IsWordMergeTemplateDocument(USIOffice.ServiceProxy.GetUSIDocumentModel(Doc.Name, True)) Then
                Dim objCT As New SelectTemplateWildcards()
                AddCustomTaskPane_SelectTemplateWildcards = Globals.ThisAddIn.CustomTaskPanes.Add(objCT, USIOffice.Phrases.LookUp(176), Doc.ActiveWindow)
                ' The pane stays hidden while dock position and size are applied, so it is not
                ' drawn at the default layout first.
                AddCustomTaskPane_SelectTemplateWildcards.Visible = False
                Dim objTaskPaneSettings As New AddIns.CustomTaskPaneSettings()
                AddCustomTaskPane_SelectTemplateWildcards.DockPosition = objTaskPaneSettings.Position
                ' Horizontal docking is not allowed, so only left, right or floating placements
                ' can be chosen or restored.
                AddCustomTaskPane_SelectTemplateWildcards.DockPositionRestrict = Microsoft.Office.Core.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoHorizontal
                AddCustomTaskPane_SelectTemplateWildcards.Width = objTaskPaneSettings.Width
                ' A stored height applies only to a floating pane. Docked panes take their height
                ' from the window.
                If objTaskPaneSettings.Position = AddIns.Interfaces.DockPositions.Floating Then
                    AddCustomTaskPane_SelectTemplateWildcards.Height = objTaskPaneSettings.Height
                End If
                AddCustomTaskPane_SelectTemplateWildcards.Visible = objTaskPaneSettings.Visible
                ' The handlers are attached after the stored visibility is applied, so setting up
                ' the pane does not trigger a write back of the same settings.
                AddHandler AddCustomTaskPane_SelectTemplateWildcards.DockPositionChanged, AddressOf CustomTaskPane_DockPositionChanged
                AddHandler AddCustomTaskPane_SelectTemplateWildcards.VisibleChanged, AddressOf CustomTaskPane_VisibleChanged
                AddHandler Doc.ContentControlOnEnter, AddressOf HandleContentControlClick
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Function

    ''' <summary>
    ''' All removes every pane with the shared title. Orphaned removes only those whose window is
    ''' Nothing.
    ''' </summary>
    Public Enum CustomTaskPaneRemoveType As Integer
        All = 0
        Orphaned = 1
    End Enum

    ''' <summary>
    ''' Only panes whose title is in the list built from the looked-up pane title are touched, so
    ''' other panes in the collection survive. When reading Count fails, the count is treated as
    ''' zero and nothing is removed.
    ''' </summary>
    Public Sub RemoveCustomTaskPanes(ByVal aintRemoveType As CustomTaskPaneRemoveType)
        Dim objCTP As Microsoft.Office.Tools.CustomTaskPane
        Dim ints As List(Of String)
        Dim intCount As Integer
        Try
            intCount = CustomTaskPanes.Count
        Catch
            intCount = 0
        End Try
        If intCount > 0 Then
            Try
                ints = AddIns.Extensions.CreateList(USIOffice.Phrases.LookUp(176))
                Dim intI As Integer
                ' Walks backwards from Count - 1 down to 0 (the collection is 0-based) so that
                ' removing a pane does not shift the index of panes not yet visited.
                For intI = intCount - 1 To 0 Step -1
                    objCTP = CustomTaskPanes.Item(intI)
                    If ints.Contains(objCTP.Title) Then
                        ' Example: with the type Orphaned, two titled panes where only the second
                        ' has a Window of Nothing results in just that one being removed.
                        If aintRemoveType = CustomTaskPaneRemoveType.All OrElse (aintRemoveType = CustomTaskPaneRemoveType.Orphaned AndAlso objCTP.Window Is Nothing) Then
                            RemoveCustomTaskPane(objCTP)
                        End If
                    End If
                Next
            Catch ex As Exception
                USIOffice.LogException(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Finds the pane by the document's active window. Having no pane is not an error.
    ''' </summary>
    Private Sub RemoveCustomTaskPane(ByVal Doc As Word.Document)
        Dim objCTP As Microsoft.Office.Tools.CustomTaskPane = GetCustomTaskPane_SelectWildcards(Doc)
        If Bratelin.Office.ClassModule.IsConstructed(objCTP) Then
            RemoveCustomTaskPane(objCTP)
        End If
    End Sub

    ''' <summary>
    ''' Handlers are detached before the settings are stored and the pane is removed, so the removal
    ''' does not call UpdateCustomTaskPaneSettings again through VisibleChanged. The last position,
    ''' size and visibility are kept for the next pane.
    ''' </summary>
    Private Sub RemoveCustomTaskPane(aobjCTP As Microsoft.Office.Tools.CustomTaskPane)
        If Bratelin.Office.ClassModule.IsConstructed(aobjCTP) Then
            RemoveHandler aobjCTP.DockPositionChanged, AddressOf CustomTaskPane_DockPositionChanged
            RemoveHandler aobjCTP.VisibleChanged, AddressOf CustomTaskPane_VisibleChanged
            UpdateCustomTaskPaneSettings(aobjCTP)
            CustomTaskPanes.Remove(aobjCTP)
        End If
    End Sub

    ''' <summary>
    ''' Matches on the window alone, and returns the first pane found or Nothing. An empty
    ''' collection, or an error such as a document with no active window, also gives Nothing.
    ''' </summary>
    Public Function GetCustomTaskPane_SelectWildcards(ByVal Doc As Word.Document) As Microsoft.Office.Tools.CustomTaskPane
        GetCustomTaskPane_SelectWildcards = Nothing
        Try
            If AddIns.Extensions.HasItems(Of Microsoft.Office.Tools.CustomTaskPane)(CustomTaskPanes) Then
                Return (From pane In CustomTaskPanes Where pane.Window Is Doc.ActiveWindow).FirstOrDefault
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Function

    ''' <summary>
    ''' There are three results: True or False when the document has a pane, and Nothing when it has
    ''' none or the lookup fails. A caller can therefore tell "hidden" apart from "no pane".
    ''' </summary>
    Public Function GetIsSelectWildcardsVisible(ByVal Doc As Word.Document) As Boolean?
        GetIsSelectWildcardsVisible = Nothing
        Try
            Dim objCTP As Microsoft.Office.Tools.CustomTaskPane = Globals.ThisAddIn.GetCustomTaskPane_SelectWildcards(Doc)
            If Bratelin.Office.ClassModule.IsConstructed(objCTP) Then
                GetIsSelectWildcardsVisible = objCTP.Visible
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Showing creates the pane on demand, and that creation can still yield Nothing. Hiding never
    ''' creates one. Visible is assigned only when it differs, which avoids a needless
    ''' VisibleChanged and settings write.
    ''' </summary>
    Public Sub ShowSelectWildcards(ByVal ablnShow As Boolean, Doc As Word.Document)
        Try
            Dim objCTP As Microsoft.Office.Tools.CustomTaskPane = GetCustomTaskPane_SelectWildcards(Doc)
            If Bratelin.Office.ClassModule.IsNotConstructed(objCTP) Then
                If ablnShow Then
                    objCTP = AddCustomTaskPane_SelectTemplateWildcards(Doc)
                End If
            End If
            If Bratelin.Office.ClassModule.IsConstructed(objCTP) AndAlso objCTP.Visible <> ablnShow Then
                objCTP.Visible = ablnShow
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both pane events lead to the same settings update, so a move or a show/hide is stored as it
    ''' happens.
    ''' </summary>
    Private Sub CustomTaskPane_DockPositionChanged(sender As Object, e As EventArgs)
        UpdateCustomTaskPaneSettings(sender)
    End Sub

    Private Sub CustomTaskPane_VisibleChanged(sender As Object, e As EventArgs)
        UpdateCustomTaskPaneSettings(sender)
    End Sub

    ''' <summary>
    ''' Takes the event sender as Object. Anything that does not cast to a CustomTaskPane is
    ''' ignored.
    ''' </summary>
    Private Sub UpdateCustomTaskPaneSettings(aobjSender As Object)
        Try
            Dim objCustomTaskPane As Microsoft.Office.Tools.CustomTaskPane = Nothing
            If AddIns.Extensions.TryCastFrom(objCustomTaskPane, aobjSender) Then
                UpdateCustomTaskPaneSettings(objCustomTaskPane)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A fresh settings object is compared with the pane on all four values. All four are copied
    ''' when any one differs. Example: a pane dragged from left to floating changes Position, so the
    ''' width, height and visibility are written along with it.
    ''' </summary>
    Private Sub UpdateCustomTaskPaneSettings(aobjCustomTaskPane As Microsoft.Office.Tools.CustomTaskPane)
        Try
            If Bratelin.Office.ClassModule.IsConstructed(aobjCustomTaskPane) Then
                Dim objCustomTaskPaneSettings As New AddIns.CustomTaskPaneSettings()
                If objCustomTaskPaneSettings.Position <> aobjCustomTaskPane.DockPosition OrElse objCustomTaskPaneSettings.Height <> aobjCustomTaskPane.Height OrElse objCustomTaskPaneSettings.Visible <> aobjCustomTaskPane.Visible OrElse objCustomTaskPaneSettings.Width <> aobjCustomTaskPane.Width Then
                    objCustomTaskPaneSettings.Position = aobjCustomTaskPane.DockPosition
                    objCustomTaskPaneSettings.Height = aobjCustomTaskPane.Height
                    objCustomTaskPaneSettings.Visible = aobjCustomTaskPane.Visible
                    objCustomTaskPaneSettings.Width = aobjCustomTaskPane.Width
                End If
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Generated by VSTO"

    ''' <summary>
    ''' Filled by InitializeControls and disposed in OnShutdown. The task pane methods above read
    ''' it, and RemoveCustomTaskPanes guards against a failing Count.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection
    Friend WithEvents VstoSmartTags As Microsoft.Office.Tools.SmartTagCollection
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses above can attach Word's DocumentBeforeClose,
    ''' DocumentBeforeSave, DocumentChange, WindowActivate and Quit events.
    ''' </summary>
    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application

    <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Word.ApplicationFactory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        ' The factory is stored globally because InitializeControls uses it later to create the
        ' pane and smart tag collections.
        Globals.Factory = factory
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Word.Application)(GetType(Microsoft.Office.Interop.Word.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub FinishInitialization()
        ' Raising Startup here is what runs ThisAddIn_Startup.
        Me.OnStartup()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub InitializeDataBindings()
        ' BindToData runs between BeginInit and EndInit, so the add-in and its collections treat
        ' any binding as a single initialization batch.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeCachedData()
        ' Cached data is filled only when a data host exists and its cache is ready; otherwise
        ' nothing is filled.
        If Me.DataHost IsNot Nothing AndAlso Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
        Me.VstoSmartTags.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub EndInitialization()
        ' EndInit is called in the reverse order of BeginInitialization, inner collections first
        ' and the add-in last.
        Me.VstoSmartTags.EndInit()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeControls()
        ' Both collections belong to this add-in through the final argument, and are created from
        ' the factory stored by the constructor.
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
        Me.VstoSmartTags = Globals.Factory.CreateSmartTagCollection(Nothing, Nothing, "VstoSmartTags", "VstoSmartTags", Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub OnShutdown()
        ' The collections are disposed before the base shutdown. By this point ThisAddIn_Shutdown
        ' has already removed the panes and stored their settings.
        CType(Me.VstoSmartTags, System.IDisposable).Dispose()
        CType(Me.CustomTaskPanes, System.IDisposable).Dispose()
        MyBase.OnShutdown()
    End Sub

#End Region

End Class
