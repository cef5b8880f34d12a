' Provides a task-pane control for Word merge templates. The user picks a template source and, for
' EZWriter sources, a format section, then browses that section's wildcards and inserts one into
' the active document as a tagged content control by button, double-click or drag. Lists are
' loaded along Load → LoadSourcesControls → LoadSourcesControl →
' RunBackgroundWorker_LoadWildcardsControl → LoadWildcardsControl → GetWildcards, and each source
' object caches its wildcards after the first service call. An insert checks the range against
' every existing content control, moves a caret off a control boundary, and records the field in a
' custom XML part before adding the control. SetSelectValuesFromTemplateTag works the other way,
' setting the combos from an existing control's tag; ManualSetSourceWildCards and LastInsertedTag
' stop it from reloading twice or reacting to its own inserts.
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Word
Imports AddIns
Imports Bratelin.Office
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports DTO = AddIns.DTO
Imports Log = AddIns.Log

Public Class SelectTemplateWildcards

    ''' <summary>
    ''' Outcomes of ValidateInsertRange. Unknown means the check threw. InsertWildcardContentControl
    ''' shows a separate error phrase for each conflict, while Unknown and any boundary match still
    ''' present after the shift share the generic one.
    ''' </summary>
    Private Enum InsertRangeValidationResult
        Unknown
        Valid
        ContainsContentControl
        InsideContentControl
        IntersectsContentControl
        MatchesContentControlStart
        MatchesContentControlEnd
    End Enum

    ''' <summary>
    ''' Result of an insert attempt. Unknown is the starting value, and it stays that way when the
    ''' range, wildcard or document is missing or when the drop lands outside the document. The drag
    ''' handler undoes its record for any value other than Inserted.
    ''' </summary>
    Private Enum InsertWildcardResult
        Unknown
        Inserted
        Failed
    End Enum

#Region "Properties"
    ''' <summary>
    ''' Placeholder entries shown, disabled and unselected, when a source or a source's chosen
    ''' section has no wildcards. Integer.MinValue IDs and the NotSet source type set them apart
    ''' from fields returned by the service.
    ''' </summary>
    Public Class SystemDefinedWildcards
        ''' <summary>
        ''' Shown for Subject sources that returned no wildcards.
        ''' </summary>
        Public Shared ReadOnly TemplateSourceHasNoWildcards As New DTO.MergeTemplateWildCard() With
                {
                    .Description = USIOffice.Phrases.LookUp(193),
                    .ID = Integer.MinValue,
                    .SourceID = Integer.MinValue,
                    .SourceType = Constants.TemplateSourceType.NotSet
                }
        ''' <summary>
        ''' Shown for EZWriter sources whose selected format section returned no wildcards.
        ''' </summary>
        Public Shared ReadOnly TemplateSourceFormatTypeHasNoWildcards As New DTO.MergeTemplateWildCard() With
                {
                    .Description = USIOffice.Phrases.LookUp(194),
                    .ID = Integer.MinValue,
                    .SourceID = Integer.MinValue,
                    .SourceType = Constants.TemplateSourceType.NotSet
                }
    End Class

#End Region


#Region "Properties"

    ''' <summary>
    ''' Model of the active document, fetched once in Load. When it is Nothing,
    ''' RunBackgroundWorker_LoadWildcardsControl does nothing, so no list is ever loaded.
    ''' </summary>
    Private Property DocumentInformation() As USIDocumentModel

    ''' <summary>
    ''' Sorted sources, and the same list object bound to cbSource, so an index here is also the
    ''' combo index. The wildcard lists cached on these objects persist for the life of the pane.
    ''' </summary>
    Private Property TemplateSources() As List(Of DTO.MergeTemplateSource)

#End Region

#Region "Drag and Drop"
    ''' <summary>
    ''' Screen bounds of the host process's main window, from GetWindowRect. The drag handler
    ''' inserts only when the cursor ends inside these bounds.
    ''' </summary>
    Private Function GetDocumentWindowRectangle() As System.Drawing.Rectangle
        Dim rect As System.Drawing.Rectangle
        Dim hWnd As IntPtr
        hWnd = Process.GetCurrentProcess().MainWindowHandle
        WinAPI.GetWindowRect(hWnd, rect)
        Return rect
    End Function

    ''' <summary>
    ''' Handle is this control's own window, so this gives the task pane's screen bounds. A drop
    ''' released over the pane is treated as no drop.
    ''' </summary>
    Private Function GetTaskPaneRectangle() As System.Drawing.Rectangle
        Dim rect As System.Drawing.Rectangle
        WinAPI.GetWindowRect(Handle, rect)
        Return rect
    End Function

    ''' <summary>
    ''' Gets the screen rectangle of the document content from Window.GetPoint and tests the cursor
    ''' against it. When either object is missing or the call throws, nothing is returned, so the
    ''' Boolean default False comes back. Only the diagnostics timer calls it.
    ''' </summary>
    Private Function GetIsMouseOverDocument(Window As Window, Doc As Document) As Boolean
        Try
            If ClassModule.IsConstructed(Of Window)(Window) AndAlso ClassModule.IsConstructed(Of Document)(Doc) Then
                Dim X, Y, Width, Height As Integer
                Window.GetPoint(X, Y, Width, Height, Doc.Content)
                Dim rect As New System.Drawing.Rectangle(X, Y, Width, Height)
                Return rect.Contains(Cursor.Position)
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Function
#End Region

#Region "Diagnostic Timer"

    ''' <summary>
    ''' Compile-time switch. While False, the diagnostics group stays hidden and the timer is never
    ''' started.
    ''' </summary>
    Private Const DiagnosticsEnabled As Boolean = False

    ''' <summary>
    ''' Ticks every 100 ms once InitializeDiagnostics starts it, and refreshes the diagnostics
    ''' labels.
    ''' </summary>
    Private WithEvents mobjTimer As Timer = New Timer() With {.Interval = 100}

#End Region

#Region "Methods"

    ''' <summary>
    ''' When diagnostics are on, the wildcard group is undocked so the diagnostics group has room
    ''' beside it. Otherwise the wildcard group fills the pane.
    ''' </summary>
    Private Sub InitializeDiagnostics()
        gbDiagnostics.Visible = DiagnosticsEnabled
        If DiagnosticsEnabled Then
            gbWildcards.Dock = DockStyle.None
            mobjTimer.Start()
        Else
            gbWildcards.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' Shows the cursor position, the selection range, the range under the cursor, and whether the
    ''' cursor is over the document, the main window and the task pane (green inside, red outside).
    ''' These are the same rectangles the drag handler tests, which makes its drop decisions
    ''' visible.
    ''' </summary>
    Private Sub mobjTimer_Tick(sender As Object, e As EventArgs) Handles mobjTimer.Tick
        Dim ActiveWindow = Globals.ThisAddIn.Application.ActiveWindow

        Dim cursorPoint = Cursor.Position
        lblCursor.Text = String.Format("({0}, {1})", cursorPoint.X, cursorPoint.Y)

        Dim selectionRange = ActiveWindow.Selection.Range
        If ClassModule.IsConstructed(Of Range)(selectionRange) Then
            lblSelectionRange.Text = String.Format("({0}, {1})", selectionRange.Start, selectionRange.End)
        End If

        ' RangeFromPoint returns an Object. TryCast yields Nothing when no range lies under the
        ' point, and the label then keeps its previous text.
        Dim pointRange = TryCast(ActiveWindow.RangeFromPoint(Cursor.Position.X, Cursor.Position.Y), Range)
        If ClassModule.IsConstructed(Of Range)(pointRange) Then
            lblPointToRange.Text = String.Format("({0}, {1})", pointRange.Start, pointRange.End)
        End If

        Dim Document = Globals.ThisAddIn.Application.ActiveDocument
        Dim X, Y, Width, Height As Integer
        ActiveWindow.GetPoint(X, Y, Width, Height, Document.Content)
        lblDocument.ForeColor = If(GetIsMouseOverDocument(ActiveWindow, Document), Color.Green, Color.Red)
        lblDocumentPosition.Text = String.Format("{0}, {1}, {2}, {3}", X, Y, X + Width, Y + Height)

        Dim windowRect = GetDocumentWindowRectangle()
        lblWindow.ForeColor = If(Not windowRect.IsEmpty AndAlso windowRect.Contains(Cursor.Position), Color.Green, Color.Red)
        lblWindowPosition.Text = String.Format("{0}, {1}, {2}, {3}", windowRect.Left, windowRect.Top, windowRect.Left + windowRect.Width, windowRect.Top + windowRect.Height)

        Dim taskPaneRect = GetTaskPaneRectangle()
        lblTaskPane.Text = "Task Pane"
        lblTaskPane.ForeColor = If(Not taskPaneRect.IsEmpty AndAlso taskPaneRect.Contains(Cursor.Position), Color.Green, Color.Red)
        lblTaskPanePosition.Text = String.Format("{0}, {1}, {2}, {3}", taskPaneRect.Left, taskPaneRect.Top, taskPaneRect.Left + taskPaneRect.Width, taskPaneRect.Top + taskPaneRect.Height)
    End Sub

    ''' <summary>
    ''' Tag of the control this pane inserted most recently. SetSelectValuesFromTemplateTag ignores
    ''' controls carrying this tag until it syncs a different tag, which then clears it.
    ''' </summary>
    Private Property LastInsertedTag As String
    ''' <summary>
    ''' Source ID last chosen in the combo or read from a tag.
    ''' </summary>
    Private Property CurrentSource() As Integer
    Private Property CurrentDetail() As Constants.MergeWildcardSection
    ''' <summary>
    ''' Suppresses one LoadWildcardsControl reload; SetSelectValuesFromTemplateTag sets it.
    ''' </summary>
    Private Property ManualSetSourceWildCards As Boolean

    ''' <summary>
    ''' Parses the control's tag into source ID, source type, section, wildcard ID and column name,
    ''' finds the matching source, and sets the format and source combos from them. It then rebinds
    ''' the list and selects the matching wildcard. Subject wildcards are matched by source ID and
    ''' wildcard ID, EZWriter wildcards by column name. Nothing happens when no sources are loaded,
    ''' the tag does not parse, or the tag equals LastInsertedTag.
    ''' </summary>
    Public Sub SetSelectValuesFromTemplateTag(ByVal aobjControl As ContentControl)
        If TemplateSources.HasItems Then
            Dim strTagID As String = String.Empty
            Dim intTagSourceID As Integer
            Dim intTagSourceType As Integer
            Dim intTagID As Integer
            Dim eValueType As Constants.MergeWildcardSection
            If Not aobjControl.Tag = LastInsertedTag AndAlso DTO.MergeTemplateWildCard.TryParseTag(aobjControl.Tag, intTagSourceID, intTagSourceType, eValueType, intTagID, strTagID) Then
                ' The next LoadWildcardsControl call skips its reload and resets this flag. That
                ' keeps the list bound here from being replaced by the first change event the
                ' combo box assignments below raise. The flag is cleared when the sync ends.
                ManualSetSourceWildCards = True
                LastInsertedTag = String.Empty
                ' The source must match on both ID and type.
                Dim templateSource As DTO.MergeTemplateSource = TemplateSources.Where(Function(source) source.ID = intTagSourceID AndAlso source.Type = intTagSourceType).FirstOrDefault()
                If ClassModule.IsConstructed(templateSource) Then
                    ' Fetched before the combos change, so the source's cache is filled from the
                    ' service on first use and later event-driven loads read the cache.
                    Dim WildCardList As List(Of DTO.MergeTemplateWildCard) = GetWildcards(templateSource, eValueType)
                    Select Case eValueType
                        Case Constants.MergeWildcardSection.Detail
                            ' These keys match the dictionary keys bound in
                            ' SetupWildcardFormatTypeDropDown. Assigning SelectedValue can raise
                            ' the combo's change handler, and the one-shot flag absorbs the first
                            ' such reload.
                            cbTemplateFormatType.SelectedValue = "D"
                        Case Constants.MergeWildcardSection.Summary
                            cbTemplateFormatType.SelectedValue = "S"
                        Case Else
                            cbTemplateFormatType.SelectedValue = "H"
                    End Select
                    ' IndexOf works because TemplateSources is the combo's own data source. A
                    ' source change reloads the list unless the flag is still set.
                    cbSource.SelectedIndex = TemplateSources.IndexOf(templateSource)
                    If WildCardList.HasItems Then
                        Dim objFieldList As DTO.MergeTemplateWildCard = WildCardList.Where(Function(objWildCards) ((objWildCards.SourceID = intTagSourceID) AndAlso (objWildCards.ID = intTagID) AndAlso (objWildCards.SourceType = Constants.TemplateSourceType.Subject)) OrElse
                                                                                                                    ((objWildCards.ColumnName = strTagID) AndAlso (objWildCards.SourceType = Constants.TemplateSourceType.EZWriter))).FirstOrDefault()

                        If ClassModule.IsConstructed(objFieldList) Then
                            ' Rebinding after the combos have changed ensures the list shows the
                            ' tag's section, whatever the change handlers left behind, so the
                            ' index found in WildCardList is valid in the control. If no wildcard
                            ' matches, the list stays as the handlers left it.
                            Me.lbWildcards.DataSource = New BindingSource(WildCardList, Nothing)
                            Me.lbWildcards.ValueMember = "ID"
                            Me.lbWildcards.DisplayMember = "Description"

                            lbWildcards.SelectedIndex = WildCardList.IndexOf(objFieldList)
                            SetIsEnabled_WildcardControls(True)
                        End If
                    End If
                End If
                ' Cleared here too, in case no change event consumed the flag, for example when
                ' both combos already held these values.
                ManualSetSourceWildCards = False
                CurrentDetail = eValueType
                CurrentSource = intTagSourceID
            End If
        End If

    End Sub
#End Region

#Region "Methods - Load"

    ''' <summary>
    ''' Runs once when the pane loads. It creates the undo proxy, localizes the labels and fetches
    ''' the document model. Only merge-template documents get sources, the format drop-down and
    ''' diagnostics; any other document gets a warning and a disabled pane. The first wildcard load
    ''' happens before the format drop-down is bound, so GetSelectedDetailType sees no value yet and
    ''' falls back to Header.
    ''' </summary>
    Private Sub SelectTemplateWildcards_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UndoRecord = New UndoRecordProxy(USIOffice.OfficeVersion)
        Me.BackColor = Color.Transparent
        Try
            SetControlPhrases()
            Dim Document = Globals.ThisAddIn.Application.ActiveDocument
            DocumentInformation = GetDocumentInformation(Document)
            If ClassModule.IsConstructed(Of USIDocumentModel)(DocumentInformation) AndAlso (DocumentInformation.IsWordMergeTemplateDocument) Then
                LoadSourcesControls(DocumentInformation)
                SetupWildcardFormatTypeDropDown()
                InitializeDiagnostics()
            Else
                ShowMessageWindow(USIOffice.Phrases.LookUp(192), USIOffice.Phrases.LookUp(137), AddIns.Windows.MessageWindowStatus.Warning)
                SetIsEnabled_AllControls(False)
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears LockContents on the tagged wildcard controls, in one undo record.
    ''' </summary>
    Private Sub btnFixExistingWildcardContentControls_Click(sender As Object, e As EventArgs) Handles btnFixExistingWildcardContentControls.Click
        FixExistingWildcardContentControls(Globals.ThisAddIn.Application.ActiveDocument)
    End Sub

    ''' <summary>
    ''' Records the new source, enables the format combo only for EZWriter sources and reloads the
    ''' list. For any other type GetSelectedDetailType returns Header, whatever the disabled combo
    ''' shows.
    ''' </summary>
    Private Sub cbSource_SelectionChanged(sender As Object, e As EventArgs) Handles cbSource.SelectedValueChanged
        Dim objSelectedSource As DTO.MergeTemplateSource = TryCast(cbSource.SelectedItem, DTO.MergeTemplateSource)
        If ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(objSelectedSource) Then
            CurrentSource = objSelectedSource.ID
        End If
        Me.cbTemplateFormatType.Enabled = ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(objSelectedSource) AndAlso objSelectedSource.Type = Constants.TemplateSourceType.EZWriter
        If ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(objSelectedSource) Then
            Dim SelectedDetailType As Constants.MergeWildcardSection = GetSelectedDetailType(objSelectedSource)
            RunBackgroundWorker_LoadWildcardsControl(DocumentInformation, objSelectedSource, cbSource, SelectedDetailType)
        End If
    End Sub
    ''' <summary>
    ''' Reloads the list for the newly chosen section and remembers that section in CurrentDetail.
    ''' </summary>
    Private Sub cbTemplateFormatType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTemplateFormatType.SelectedIndexChanged
        Dim objSelectedSource As DTO.MergeTemplateSource = TryCast(cbSource.SelectedValue, DTO.MergeTemplateSource)
        CurrentDetail = GetSelectedDetailType(objSelectedSource)
        RunBackgroundWorker_LoadWildcardsControl(DocumentInformation, objSelectedSource, cbTemplateFormatType, CurrentDetail)
    End Sub


    ''' <summary>
    ''' Refilters on each keystroke by calling LoadWildcardsControl directly, without clearing the
    ''' list or disabling the panel first. Once a source's cache is filled, filtering causes no
    ''' service call.
    ''' </summary>
    Private Sub txtWildcardFilter_TextChanged(sender As Object, e As EventArgs) Handles txtWildcardFilter.TextChanged
        Dim objSelectedSource As DTO.MergeTemplateSource = TryCast(cbSource.SelectedValue, DTO.MergeTemplateSource)
        Dim SelectedDetailType As Constants.MergeWildcardSection = GetSelectedDetailType(objSelectedSource)
        LoadWildcardsControl(objSelectedSource, SelectedDetailType)
    End Sub

    ''' <summary>
    ''' Inserts the selected wildcard at Word's current selection.
    ''' </summary>
    Private Sub lbWildcards_DoubleClick(sender As Object, e As EventArgs) Handles lbWildcards.DoubleClick
        InsertWildcard(Globals.ThisAddIn.Application.ActiveDocument)
    End Sub

    ''' <summary>
    ''' Builds a drag-threshold box centred on the press point; MouseMove starts a drag only once
    ''' the cursor leaves it. Example: with DragSize 4×4 and a press at (50, 20), the box starts at
    ''' (48, 18) and is 4×4.
    ''' </summary>
    Private Sub lbWildcards_MouseDown(sender As Object, e As MouseEventArgs) Handles lbWildcards.MouseDown
        Dim DragSize = SystemInformation.DragSize
        Dim dblLeft As Double = e.X - DragSize.Width / 2
        Dim dblTop As Double = e.Y - DragSize.Height / 2
        Dim DragLocation As New System.Drawing.Point(Convert.ToInt32(dblLeft), Convert.ToInt32(dblTop))
        MouseDownDragBox = New System.Drawing.Rectangle(DragLocation, DragSize)
    End Sub

    ''' <summary>
    ''' Starts a drag once the left button is held and the cursor has left the threshold box. The
    ''' whole insert runs inside one custom undo record named after the wildcard. Controls that were
    ''' unlocked are locked for the drag, and their list lets the Finally block restore exactly
    ''' those.
    ''' </summary>
    Private Sub lbWildcards_MouseMove(sender As Object, e As MouseEventArgs) Handles lbWildcards.MouseMove
        Dim Result As InsertWildcardResult
        If (e.Button And MouseButtons.Left) = MouseButtons.Left AndAlso MouseDownDragBox <> System.Drawing.Rectangle.Empty AndAlso Not MouseDownDragBox.Contains(e.X, e.Y) Then
            Dim Doc As Document = Nothing
            Dim objSelectionRange As Range
            Dim objPointRange As Range
            Dim objInsertRange As Range
            Dim objSelectedSource As DTO.MergeTemplateSource
            Dim objSelectedWildcard As DTO.MergeTemplateWildCard
            Dim TaskPaneRect As System.Drawing.Rectangle
            Dim WindowRect As System.Drawing.Rectangle
            Dim UndoRecordName As String
            Dim UndoName As MethodBase = Nothing
            Try
                Doc = Globals.ThisAddIn.Application.ActiveDocument
                objSelectedSource = TryCast(cbSource.SelectedValue, DTO.MergeTemplateSource)
                objSelectedWildcard = GetSelectedWildcard()
                If ClassModule.IsConstructed(Of DTO.MergeTemplateWildCard)(objSelectedWildcard) Then
                    UndoRecordName = GetCustomUndoRecordName(objSelectedWildcard)
                    UndoName = MethodBase.GetCurrentMethod()
                    UndoRecord.StartUndoRecord(UndoRecordName, UndoName)
                    LockContentControls(Doc)
                    ' DoDragDrop blocks until the user releases the button. The payload is an
                    ' empty string, so the insert below is driven by the cursor position and
                    ' Word's selection, not by the drop data.
                    Me.DoDragDrop(String.Empty, DragDropEffects.All)
                    TaskPaneRect = GetTaskPaneRectangle()
                    ' A release over the task pane itself inserts nothing, so Result stays Unknown
                    ' and the record is undone.
                    If Not TaskPaneRect.Contains(Cursor.Position) Then
                        WindowRect = GetDocumentWindowRectangle()
                        If WindowRect.Contains(Cursor.Position) Then
                            objSelectionRange = Globals.ThisAddIn.Application.Selection.Range
                            objPointRange = TryCast(Globals.ThisAddIn.Application.ActiveWindow.RangeFromPoint(Cursor.Position.X, Cursor.Position.Y), Range)
                            ' Uses the selection when its start is within one character of the
                            ' range under the cursor. Example: selection start 100 and point start
                            ' 101 use the selection, while a point start of 140 uses the point
                            ' range. The two clauses test the same ±1 window from either side.
                            If objPointRange.Start - 1 <= objSelectionRange.Start AndAlso objSelectionRange.Start <= objPointRange.Start + 1 OrElse
                               objSelectionRange.Start - 1 <= objPointRange.Start AndAlso objPointRange.Start <= objSelectionRange.Start + 1 Then
                                objInsertRange = objSelectionRange
                            Else
                                objInsertRange = objPointRange
                            End If
                            Result = InsertWildcardContentControl(Doc, objInsertRange, objSelectedWildcard, objSelectedSource)
                        End If
                    End If
                End If
            Catch ex As Exception
                LogException(ex)
            Finally
                ' Runs on every path. It unlocks the controls locked above, closes the undo
                ' record, and undoes one step unless a control was inserted, which reverts the
                ' recorded changes.
                If mobjLockedContentControls.HasItems Then
                    UnlockContentControls(Doc)
                End If
                If UndoRecord.IsRecordingCustomRecord Then
                    UndoRecord.EndUndoRecord(UndoName)
                    If Result <> InsertWildcardResult.Inserted Then
                        Doc.Undo(1)
                    End If
                End If
                ' Reset so a further move without a new press cannot start another drag.
                MouseDownDragBox = System.Drawing.Rectangle.Empty
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A click that never left the threshold box clears it here.
    ''' </summary>
    Private Sub lbWildcards_MouseUp(sender As Object, e As MouseEventArgs) Handles lbWildcards.MouseUp
        MouseDownDragBox = System.Drawing.Rectangle.Empty
    End Sub

    Private Sub btnInsertWildcard_Click(sender As Object, e As EventArgs) Handles btnInsertWildcard.Click
        InsertWildcard(Globals.ThisAddIn.Application.ActiveDocument)
    End Sub

    ''' <summary>
    ''' Keeps every control disabled while the sources are fetched for the document's organization
    ''' code, logs them and binds them.
    ''' </summary>
    Private Sub LoadSourcesControls(ByVal aobjDocumentInformation As USIDocumentModel)
        SetIsEnabled_AllControls(False)
        Dim Sources As List(Of DTO.MergeTemplateSource) = ServiceProxy.GetTemplateSources(aobjDocumentInformation.OrganizationCode)
        Log.WriteVerboseLog("Subjects", Sources.Count.ToString, Sources)
        LoadSourcesControl(Sources)
        SetIsEnabled_AllControls(True)
    End Sub

    ''' <summary>
    ''' Sorts the sources by ToString, binds them and loads the first source's wildcards. A Nothing
    ''' list unbinds the combo. Both paths re-enable the controls.
    ''' </summary>
    Private Sub LoadSourcesControl(ByVal aobjTemplateSources As List(Of DTO.MergeTemplateSource))
        If ClassModule.IsConstructed(Of List(Of DTO.MergeTemplateSource))(aobjTemplateSources) Then
            TemplateSources = aobjTemplateSources.OrderBy(Function(Template) Template.ToString).ToList()
            cbSource.DataSource = TemplateSources
            Dim Source As DTO.MergeTemplateSource = TemplateSources.FirstOrDefault()
            Me.cbTemplateFormatType.Enabled = ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(Source) AndAlso Source.Type = Constants.TemplateSourceType.EZWriter
            Dim SelectedDetailType As Constants.MergeWildcardSection = GetSelectedDetailType(Source)
            RunBackgroundWorker_LoadWildcardsControl(DocumentInformation, Source, cbSource, SelectedDetailType)
        Else
            cbSource.DataSource = Nothing
        End If
        SetIsEnabled_AllControls(True)
    End Sub

    ''' <summary>
    ''' Reads the source's cached list for the section first and asks the service only when that
    ''' list is empty, then reads it again. If the service returns nothing, the cache stays empty
    ''' and every later call asks again.
    ''' </summary>
    Private Function GetWildcards(aobjSelectedTemplateSource As DTO.MergeTemplateSource, aobjDetailType As Constants.MergeWildcardSection) As List(Of DTO.MergeTemplateWildCard)
        Dim WildCardList As List(Of DTO.MergeTemplateWildCard) = aobjSelectedTemplateSource.GetWildCards(aobjDetailType)
        If Not WildCardList.HasItems Then
            ' Caches the template sources wildcards if not already loaded.
            LoadWildcardsFromOfficeService(aobjSelectedTemplateSource, aobjDetailType)
            WildCardList = aobjSelectedTemplateSource.GetWildCards(aobjDetailType)
        End If
        Return WildCardList
    End Function

    ''' <summary>
    ''' Runs only while the connection is validated and ServiceProxy exists. EZWriter sources send
    ''' the section as a D, S or H code; Subject sources are fetched by organization code without a
    ''' section. Results are sorted by Description and stored in the list for the requested section.
    ''' Service errors are logged and leave the cache unchanged.
    ''' </summary>
    Private Sub LoadWildcardsFromOfficeService(ByVal aobjSelectedTemplateSource As DTO.MergeTemplateSource, aobjDetailType As Constants.MergeWildcardSection)
        If IsConnectionValidated Then
            Dim WildcardList As List(Of DTO.MergeTemplateWildCard) = Nothing
            Try
                If ClassModule.IsConstructed(Of Interfaces.IServerAccess)(ServiceProxy) Then
                    Select Case aobjSelectedTemplateSource.Type
                        Case Constants.TemplateSourceType.EZWriter
                            Dim FormatType As String
                            Select Case aobjDetailType
                                Case Constants.MergeWildcardSection.Detail
                                    FormatType = "D"
                                Case Constants.MergeWildcardSection.Summary
                                    FormatType = "S"
                                Case Else
                                    FormatType = "H"
                            End Select
                            WildcardList = ServiceProxy.GetEZWriterWildcards(aobjSelectedTemplateSource.ID, aobjSelectedTemplateSource, FormatType)
                        Case Constants.TemplateSourceType.Subject
                            WildcardList = ServiceProxy.GetSubjectWildcards(DocumentInformation.OrganizationCode, aobjSelectedTemplateSource)
                    End Select
                End If
            Catch ex As Exception
                LogException(ex)
            End Try
            If WildcardList.HasItems Then
                WildcardList = WildcardList.OrderBy(Function(wildcard) wildcard.Description).ToList()
                Select Case aobjDetailType
                    Case Constants.MergeWildcardSection.Detail
                        aobjSelectedTemplateSource.DetailWildCards = WildcardList
                    Case Constants.MergeWildcardSection.Summary
                        aobjSelectedTemplateSource.SummaryWildCards = WildcardList
                    Case Else
                        aobjSelectedTemplateSource.HeaderWildCards = WildcardList
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds the list for a source and section unless the one-shot flag is set. The filter matches
    ''' Description or ColumnName, ignoring case; for example, "date" matches a description "Start
    ''' Date". When the filter matches nothing, the list is unbound but stays enabled so the filter
    ''' can be edited. When the source has no wildcards at all, the placeholder entry is shown and
    ''' the panel is disabled.
    ''' </summary>
    Private Sub LoadWildcardsControl(aobjSelectedTemplateSource As DTO.MergeTemplateSource, aobjDetailType As Constants.MergeWildcardSection)
        Dim WildcardList As List(Of DTO.MergeTemplateWildCard) = Nothing
        Dim FilterList As List(Of DTO.MergeTemplateWildCard) = Nothing

        If Not ManualSetSourceWildCards Then
            Try
                Dim filterText As String = txtWildcardFilter.Text
                Dim FullWildcardList As List(Of DTO.MergeTemplateWildCard) = GetWildcards(aobjSelectedTemplateSource, aobjDetailType)
                If FullWildcardList.HasItems Then
                    ' A blank or whitespace-only filter shows the whole list.
                    If filterText.IsNullOrWhiteSpace Then
                        WildcardList = FullWildcardList.OrderBy(Function(wildcard) wildcard.Description).ToList()
                    Else
                        WildcardList = FullWildcardList.Where(Function(wildcard) wildcard.Description.Contains(filterText, StringComparison.InvariantCultureIgnoreCase) OrElse
                                                                    wildcard.ColumnName.Contains(filterText, StringComparison.InvariantCultureIgnoreCase)).
                                                   OrderBy(Function(wildcard) wildcard.Description).ToList()
                    End If
                ElseIf ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(aobjSelectedTemplateSource) Then
                    Select Case aobjSelectedTemplateSource.Type
                        Case Constants.TemplateSourceType.EZWriter
                            FilterList = SystemDefinedWildcards.TemplateSourceFormatTypeHasNoWildcards.CreateList()
                        Case Constants.TemplateSourceType.Subject
                            FilterList = SystemDefinedWildcards.TemplateSourceHasNoWildcards.CreateList()
                    End Select
                End If
                If WildcardList.HasItems Then
                    lbWildcards.DataSource = New BindingSource(WildcardList, Nothing)
                    lbWildcards.ValueMember = "ID"
                    lbWildcards.DisplayMember = "Description"
                    SetIsEnabled_WildcardControls(True)
                ElseIf FilterList.HasItems Then
                    lbWildcards.DataSource = New BindingSource(FilterList, Nothing)
                    lbWildcards.ValueMember = "ID"
                    lbWildcards.DisplayMember = "Description"
                    ' No selection, so GetSelectedWildcard returns Nothing for the placeholder and
                    ' the insert paths do nothing.
                    lbWildcards.SelectedIndex = -1
                    SetIsEnabled_WildcardControls(False)
                Else
                    lbWildcards.DataSource = Nothing
                    SetIsEnabled_WildcardControls(True)
                End If
            Catch ex As Exception
                LogException(ex)
            End Try
        End If
        ' The flag is reset on every call, so a flag set by SetSelectValuesFromTemplateTag
        ' suppresses at most one reload.
        ManualSetSourceWildCards = False
    End Sub

    ''' <summary>
    ''' Runs synchronously on the calling thread. It needs the document model, a source and a source
    ''' ID greater than zero; otherwise the list is left as it was. After the load, focus goes back
    ''' to the control that triggered it.
    ''' </summary>
    Private Sub RunBackgroundWorker_LoadWildcardsControl(aobjDocumentInformation As USIDocumentModel,
                                                         aobjSelectedTemplateSource As DTO.MergeTemplateSource,
                                                         aobjTriggerControl As Control,
                                                         aobjSelectedEZWriterDetailType As Constants.MergeWildcardSection)
        Try
            If ClassModule.IsConstructed(Of USIDocumentModel)(aobjDocumentInformation) AndAlso
                ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(aobjSelectedTemplateSource) AndAlso
                aobjSelectedTemplateSource.ID > 0 Then
                lbWildcards.DataSource = Nothing
                ' Clearing Items after unbinding also removes any entries left unbound.
                lbWildcards.Items.Clear()
                SetIsEnabled_WildcardControls(False)
                LoadWildcardsControl(aobjSelectedTemplateSource, aobjSelectedEZWriterDetailType)
                aobjTriggerControl.Focus()
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Localizes the label and button captions from the phrase table.
    ''' </summary>
    Private Sub SetControlPhrases()
        lblWildcardSource.Text = USIOffice.Phrases.LookUp(177)
        lblWildcardFormatType.Text = USIOffice.Phrases.LookUp(178)
        lblWildcardField.Text = USIOffice.Phrases.LookUp(179)
        btnInsertWildcard.Text = USIOffice.Phrases.LookUp(180)
    End Sub


    ''' <summary>
    ''' Binds the section choices as Key/Value pairs. The keys H, D and S are what
    ''' GetSelectedDetailType and the tag sync compare against, and the values are localized
    ''' captions.
    ''' </summary>
    Private Sub SetupWildcardFormatTypeDropDown()
        Dim objSource = New Dictionary(Of String, String)
        objSource("H") = USIOffice.Phrases.LookUp(186)
        objSource("D") = USIOffice.Phrases.LookUp(187)
        objSource("S") = USIOffice.Phrases.LookUp(188)
        cbTemplateFormatType.ValueMember = "Key"
        cbTemplateFormatType.DisplayMember = "Value"
        cbTemplateFormatType.DataSource = New BindingSource(objSource, Nothing)
    End Sub

    ''' <summary>
    ''' Looks up the document model by document name; returns Nothing when there is no document.
    ''' </summary>
    Private Function GetDocumentInformation(ByVal aobjDoc As Document) As USIDocumentModel
        If ClassModule.IsConstructed(Of Document)(aobjDoc) Then
            Return ServiceProxy.GetUSIDocumentModel(aobjDoc.Name, True)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Enables or disables the group, the source panel and the wildcard panel together.
    ''' </summary>
    Private Sub SetIsEnabled_AllControls(ByVal ablnEnabled As Boolean)
        gbWildcards.Enabled = ablnEnabled
        pnlSourceControls.Enabled = ablnEnabled
        SetIsEnabled_WildcardControls(ablnEnabled)
    End Sub

    ''' <summary>
    ''' Toggles only the wildcard panel, which is used during loads and while a placeholder is
    ''' shown.
    ''' </summary>
    Private Sub SetIsEnabled_WildcardControls(ByVal ablnEnabled As Boolean)
        Me.pnlWildcardControls.Enabled = ablnEnabled
    End Sub

    ''' <summary>
    ''' Maps the format combo key to a section for EZWriter sources only. Example: key "S" gives
    ''' Summary for an EZWriter source but Header for a Subject source. An unknown or missing key
    ''' also gives Header.
    ''' </summary>
    Private Function GetSelectedDetailType(aobjSelectedTemplateSource As DTO.MergeTemplateSource) As Constants.MergeWildcardSection
        If ClassModule.IsConstructed(Of DTO.MergeTemplateSource)(aobjSelectedTemplateSource) AndAlso aobjSelectedTemplateSource.Type = Constants.TemplateSourceType.EZWriter Then
            Select Case CStr(cbTemplateFormatType.SelectedValue)
                Case "D"
                    Return Constants.MergeWildcardSection.Detail
                Case "S"
                    Return Constants.MergeWildcardSection.Summary
                Case Else
                    Return Constants.MergeWildcardSection.Header
            End Select
        End If
        Return Constants.MergeWildcardSection.Header
    End Function

    ''' <summary>
    ''' Gathers the controls whose tag starts with the fixed prefix, ignoring case, and then clears
    ''' LockContents on each within one undo record. Controls are collected first so the document's
    ''' collection is not changed while it is being enumerated.
    ''' </summary>
    Private Sub FixExistingWildcardContentControls(ByVal Doc As Document)
        Dim Wildcards As List(Of ContentControl)
        Dim wildcard As ContentControl
        Dim UndoName As MethodBase = Nothing
        Try
            If Doc.ContentControls.HasItems Then
                Wildcards = New List(Of ContentControl)
                For Each wildcard In Doc.ContentControls
                    If wildcard.Tag.StartsWith("USI", StringComparison.InvariantCultureIgnoreCase) Then
                        Wildcards.Add(wildcard)
                    End If
                Next
                If Wildcards.HasItems() Then
                    UndoName = MethodInfo.GetCurrentMethod()
                    UndoRecord.StartUndoRecord(USIOffice.Phrases.LookUp(189), UndoName)
                    For Each wildcard In Wildcards
                        If wildcard.Tag.StartsWith("USI", StringComparison.InvariantCultureIgnoreCase) Then
                            wildcard.LockContents = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            LogException(ex)
        Finally
            UndoRecord.EndUndoRecord(UndoName)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing when no item is selected or the item is not a wildcard.
    ''' </summary>
    Private Function GetSelectedWildcard() As DTO.MergeTemplateWildCard
        Return TryCast(lbWildcards.SelectedItem, DTO.MergeTemplateWildCard)
    End Function


    ''' <summary>
    ''' Controls that LockContentControls changed from unlocked to locked. Only these are unlocked
    ''' later, so controls that were already locked stay locked.
    ''' </summary>
    Private mobjLockedContentControls As New List(Of ContentControl)

    ''' <summary>
    ''' Locks each unlocked control and records it. If an exception stops the loop, the controls
    ''' recorded so far are still unlocked in the drag handler's Finally block.
    ''' </summary>
    Private Sub LockContentControls(ByVal Doc As Document)
        Dim ContentControl As ContentControl
        Try
            If Doc.ContentControls.HasItems Then
                For Each ContentControl In Doc.ContentControls
                    ' Note: Locked Content controls come up as False
                    If Not ContentControl.LockContents Then
                        ContentControl.LockContents = True
                        mobjLockedContentControls.Add(ContentControl)
                    End If
                Next
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks backwards so RemoveAt never shifts an entry not yet visited. The list ends empty
    ''' unless an exception stops the loop, in which case the rest stay for the next call.
    ''' </summary>
    Private Sub UnlockContentControls(ByVal Doc As Document)
        Try
            If mobjLockedContentControls.HasItems Then
                For Index As Integer = mobjLockedContentControls.Count - 1 To 0 Step -1
                    mobjLockedContentControls(Index).LockContents = False
                    mobjLockedContentControls.RemoveAt(Index)
                Next
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The undo entry label is a localized phrase followed by the wildcard's display description.
    ''' </summary>
    Private Function GetCustomUndoRecordName(aobjSelectedWildcard As DTO.MergeTemplateWildCard) As String
        Return $"{USIOffice.Phrases.LookUp(181)} {aobjSelectedWildcard.DisplayDescription}"
    End Function

    ''' <summary>
    ''' Tests the insert range against each content control in turn and returns the first conflict.
    ''' Example with a control spanning 10–20: a caret at 10 gives MatchesContentControlStart, at 20
    ''' MatchesContentControlEnd, at 15 InsideContentControl; a range 5–25 gives
    ''' ContainsContentControl and 5–12 gives IntersectsContentControl. The inside and contains
    ''' tests must come before the overlap test, which would also match them.
    ''' </summary>
    Private Function ValidateInsertRange(ByVal Doc As Document, aobjInsertRange As Range) As InsertRangeValidationResult
        Dim ContentControl As ContentControl
        Dim objContentRange As Range
        Try
            For Each ContentControl In Doc.ContentControls
                objContentRange = ContentControl.Range
                ' Use re-parse problem.

                ' 1) The insert position is invalid if inserting at the end of content control
                '    This is because the Plain Text Content Control container does not expand to contain new content inserted after the content control.
                '    For instance if a wildcard is added at the end of the first name wildcard, then that wildcard could erroneously match the fname field.
                ' 2) If an insert position is in the middle of a control, then when reparsing that control into html it will look like:
                '     This between wildcard <span content control start> is <inserted wildcard> between wildcard </span>.
                '
                ' Check #1
                If aobjInsertRange.Start = aobjInsertRange.End AndAlso
                    aobjInsertRange.Start = objContentRange.Start Then
                    ' Inserting on or between a start boundary
                    Return InsertRangeValidationResult.MatchesContentControlStart
                ElseIf aobjInsertRange.Start = aobjInsertRange.End AndAlso
                    aobjInsertRange.End = objContentRange.End Then
                    ' Inserting on or between an end boundary
                    Return InsertRangeValidationResult.MatchesContentControlEnd
                ElseIf aobjInsertRange.InRange(objContentRange) Then
                    ' Check #2
                    Return InsertRangeValidationResult.InsideContentControl
                ElseIf objContentRange.InRange(aobjInsertRange) Then
                    Return InsertRangeValidationResult.ContainsContentControl
                ElseIf objContentRange.Start <= aobjInsertRange.Start AndAlso aobjInsertRange.Start <= objContentRange.End OrElse
                       objContentRange.Start <= aobjInsertRange.End AndAlso aobjInsertRange.End <= objContentRange.End Then
                    ' Reached only when neither range holds the other, so an endpoint inside the
                    ' control means a partial overlap.
                    Return InsertRangeValidationResult.IntersectsContentControl
                End If
            Next
            ' Valid when no control conflicts, including a document with no content controls.
            Return InsertRangeValidationResult.Valid
        Catch ex As Exception
            LogException(ex)
            ' The caller treats Unknown as a failure and shows the generic error.
            Return InsertRangeValidationResult.Unknown
        End Try
    End Function

    ''' <summary>
    ''' Inserts at Word's current selection.
    ''' </summary>
    Private Function InsertWildcard(ByVal Doc As Document) As InsertWildcardResult
        Dim objSelectedSource As DTO.MergeTemplateSource = TryCast(cbSource.SelectedValue, DTO.MergeTemplateSource)
        Dim objSelectedWildcard As DTO.MergeTemplateWildCard = GetSelectedWildcard()
        Return InsertWildcardContentControl(Doc, Globals.ThisAddIn.Application.Selection.Range, objSelectedWildcard, objSelectedSource)
    End Function

    ''' <summary>
    ''' Validates the range, moves a caret off a control boundary, and reports any remaining
    ''' conflict. It then turns off Overtype for the insert, accepts only a caret or a normal
    ''' selection, records the field in the custom XML part, and adds a picture control for
    ''' ControlType 81 or a plain-text control otherwise. The caret ends just after the new control,
    ''' and Overtype is restored in every case.
    ''' </summary>
    Private Function InsertWildcardContentControl(ByVal Doc As Document,
                                                  aobjInsertRange As Range,
                                                  aobjSelectedWildcard As DTO.MergeTemplateWildCard,
                                                  aobjSelectedTemplateSource As DTO.MergeTemplateSource) As InsertWildcardResult
        Dim OldOvertype As Boolean?
        Dim CanInsertWildcard As Boolean
        Dim Result As InsertWildcardResult = InsertWildcardResult.Unknown

        Try
            If ClassModule.IsConstructed(Of Range)(aobjInsertRange) AndAlso
                  ClassModule.IsConstructed(Of DTO.MergeTemplateWildCard)(aobjSelectedWildcard) AndAlso
                  ClassModule.IsConstructed(Of Document)(Doc) Then
                Dim objSelection = Globals.ThisAddIn.Application.Selection

                ' When the insert range start and end are BOTH equal to a
                ' content control start or end, then shift the selection start
                ' end to not include that range of the content control. Now the
                ' selection start or end is on one side of the content control boundary.
                ' For example:
                '   content: |wildcard|   selection:  |^^wildcard|
                '   content: |wildcard|   selection:   |wildcard^^|
                Dim objInsertRange = aobjInsertRange
                ' Example: a caret at 10, where a control starts, moves the selection to 9. A
                ' caret at 20, where a control ends, moves it to 21 (after a drop, from the point
                ' range). The new range is taken from the Selection and validated again, since it
                ' may now touch a neighbouring control.
                Dim eValidationResult = ValidateInsertRange(Doc, objInsertRange)
                ' After one shift, a repeated boundary match is not shifted again; it falls
                ' through to the generic failure below.
                Select Case eValidationResult
                    Case InsertRangeValidationResult.MatchesContentControlStart
                        ' SetRange moves Word's selection itself, and the later Type check and
                        ' Collapse act on that selection.
                        objSelection.SetRange(aobjInsertRange.Start - 1, aobjInsertRange.End - 1)
                        objInsertRange = objSelection.Range
                        ' Revaluate end result
                        eValidationResult = ValidateInsertRange(Doc, objInsertRange)
                    Case InsertRangeValidationResult.MatchesContentControlEnd
                        objSelection.SetRange(aobjInsertRange.Start + 1, aobjInsertRange.End + 1)
                        objInsertRange = objSelection.Range
                        ' Revaluate end result
                        eValidationResult = ValidateInsertRange(Doc, objInsertRange)
                End Select

                ' Returns the reason the insert range is unacceptable.
                Select Case eValidationResult
                    Case InsertRangeValidationResult.ContainsContentControl
                        Result = InsertWildcardResult.Failed
                        ShowMessageWindow(USIOffice.Phrases.LookUp(182), USIOffice.Phrases.LookUp(208), AddIns.Windows.MessageWindowStatus.Error)
                    Case InsertRangeValidationResult.InsideContentControl
                        Result = InsertWildcardResult.Failed
                        ShowMessageWindow(USIOffice.Phrases.LookUp(183), USIOffice.Phrases.LookUp(208), AddIns.Windows.MessageWindowStatus.Error)
                    Case InsertRangeValidationResult.IntersectsContentControl
                        Result = InsertWildcardResult.Failed
                        ShowMessageWindow(USIOffice.Phrases.LookUp(184), USIOffice.Phrases.LookUp(208), AddIns.Windows.MessageWindowStatus.Error)
                    Case InsertRangeValidationResult.Unknown
                        Result = InsertWildcardResult.Failed
                        ShowMessageWindow(USIOffice.Phrases.LookUp(185), USIOffice.Phrases.LookUp(208), AddIns.Windows.MessageWindowStatus.Error)
                    ' Valid leaves Result Unknown until a control is actually added.
                    Case InsertRangeValidationResult.Valid
                    ' Catches a boundary match that remains after the shift.
                    Case Else
                        Result = InsertWildcardResult.Failed
                        ShowMessageWindow(USIOffice.Phrases.LookUp(185), USIOffice.Phrases.LookUp(208), AddIns.Windows.MessageWindowStatus.Error)
                End Select
                ' Insert the wildcard content control if valid.
                If eValidationResult = InsertRangeValidationResult.Valid Then

                    ' Protect the template from accidently being over typed.
                    OldOvertype = Globals.ThisAddIn.Application.Options.Overtype
                    ' OldOvertype gets a value only once this point is reached, so the Finally
                    ' block restores Overtype only after it may have changed.
                    If Globals.ThisAddIn.Application.Options.Overtype Then
                        Globals.ThisAddIn.Application.Options.Overtype = False
                    End If

                    ' Selection types other than a caret or a normal text selection set Failed
                    ' without showing a message.
                    If objSelection.Type = WdSelectionType.wdSelectionIP Then
                        ' Always insert the wildcard if the start and end are equal
                        ' and therefore is the insertion point when the selection is ended.
                        CanInsertWildcard = True
                    ElseIf objSelection.Type = WdSelectionType.wdSelectionNormal Then
                        ' User selected text to replace.
                        CanInsertWildcard = True
                        If objSelection.Type = WdSelectionType.wdSelectionNormal AndAlso Globals.ThisAddIn.Application.Options.ReplaceSelection Then
                            ' set the end insertion to the start to essentially remove the text the user selected.
                            objSelection.Collapse(WdCollapseDirection.wdCollapseStart)
                        End If
                    Else
                        Result = InsertWildcardResult.Failed
                    End If

                    If CanInsertWildcard Then

                        ' Stored before the control exists, so SetSelectValuesFromTemplateTag
                        ' ignores the new control when it is reported.
                        LastInsertedTag = aobjSelectedWildcard.ContentControlTag
                        ' A fresh GUID gives each control a unique name in the VSTO controls
                        ' collection.
                        Dim ControlId As String = Guid.NewGuid.ToString
                        Dim VstoDoc = Globals.Factory.GetVstoObject(Doc)
                        ' The field is written to the custom XML part before the control is added.
                        CreateOrUpdateCustomXMLPart(Doc, aobjSelectedWildcard)

                        Dim Control As Microsoft.Office.Tools.Word.PlainTextContentControl
                        Dim PictureControl As Microsoft.Office.Tools.Word.PictureContentControl
                        Select Case aobjSelectedWildcard.ControlType
                            ' Picture controls take the wildcard description as title, while
                            ' plain-text controls take the source description as title and the
                            ' wildcard's display description as placeholder.
                            Case 81
                                ' Upon completion of drag or drop, multiple content controls sometimes are
                                ' created if a content control already exists at the cursor.
                                PictureControl = VstoDoc.Controls.AddPictureContentControl(objInsertRange, ControlId)
                                PictureControl.BeginInit()
                                PictureControl.Title = aobjSelectedWildcard.Description
                                ' Verified 1/10/18 picture content control does not allow lock to be set no locking needed.
                                PictureControl.LockContents = False
                                PictureControl.ShowInsertPictureIcon = False
                                PictureControl.Tag = aobjSelectedWildcard.ContentControlTag
                                ' A temporary content control is removed by Word once the user
                                ' edits its contents, leaving the content in place.
                                PictureControl.Temporary = True
                                PictureControl.EndInit()

                                Result = InsertWildcardResult.Inserted
                                ' Set the selection point to be after the new wildcard.
                                objSelection.SetRange(PictureControl.Range.End + 1, PictureControl.Range.End + 1)

                            Case Else

                                ' Upon completion of drag or drop, multiple content controls sometimes are
                                ' created if a content control already exists at the cursor.
                                Control = VstoDoc.Controls.AddPlainTextContentControl(objInsertRange, ControlId)
                                Control.BeginInit()
                                Control.LockContents = False
                                Control.SetPlaceholderText(Nothing, Nothing, aobjSelectedWildcard.DisplayDescription)
                                Control.Tag = aobjSelectedWildcard.ContentControlTag
                                Control.Temporary = True
                                ' The title comes from the source, so a Nothing source here would
                                ' raise an exception, which the Catch block logs.
                                Control.Title = aobjSelectedTemplateSource.Description
                                Control.EndInit()

                                Result = InsertWildcardResult.Inserted
                                ' Set the selection point to be after the new wildcard.
                                objSelection.SetRange(Control.Range.End + 1, Control.Range.End + 1)

                        End Select
                        ' Remove focus from the content, because the 
                        ' new wildcard control did not update until
                        ' this page was deactivated (When clicking back
                        ' into the document work area).
                        Doc.ActiveWindow.SetFocus()
                    End If
                End If
            End If
        Catch ex As Exception
            LogException(ex)
        Finally
            ' Restores the user's Overtype setting even after an exception.
            If OldOvertype.HasValue Then
                Globals.ThisAddIn.Application.Options.Overtype = OldOvertype.Value
            End If
        End Try
        ' Unknown when the preconditions failed or an exception came before the control was added.
        Return Result
    End Function

#End Region

#Region "Appdata Methods"

    ''' <summary>
    ''' XPath to the root element of the custom part, using the ns0 prefix that the root is created
    ''' with.
    ''' </summary>
    Private Function GetXPath_Root() As String
        Return String.Format("{0}:{1}", "ns0", "bratelin")
    End Function

    Private Function GetXPath_Field(aobjSelectedWildcard As DTO.MergeTemplateWildCard) As String
        Return String.Format("{0}:{1}/{2}[@{3}='{4}']",
                             "ns0", "bratelin",
                             "field",
                             "name", aobjSelectedWildcard.ColumnName)
    End Function

    ''' <summary>
    ''' Builds one field element as a string for AppendChildSubtree. Its attributes come from the
    ''' wildcard and its text from DisplayDescription. The element has no namespace, matching the
    ''' unprefixed field step in GetXPath_Field.
    ''' </summary>
    Private Function GetFieldXml(aobjWildcard As DTO.MergeTemplateWildCard) As String
        '<ns0:bratelin>
        '  <field sourceId="" sourceType="" id="" name="" detailType="">DisplayDescription</field>
        '</ns0:bratelin >
        Dim FieldXml = New XDocument(New XElement("field",
                                                  New XAttribute("sourceId", CStr(aobjWildcard.SourceID)),
                                                  New XAttribute("sourceType", CStr(aobjWildcard.SourceType)),
                                                  New XAttribute("id", CStr(aobjWildcard.ID)),
                                                  New XAttribute("name", aobjWildcard.ColumnName),
                                                  New XAttribute("detailType", aobjWildcard.DetailType)))
        ' Setting Value on the root gives the element its text content.
        FieldXml.Root.Value = aobjWildcard.DisplayDescription
        Return FieldXml.ToString()
    End Function

    ''' <summary>
    ''' Uses the first custom XML part in the custom namespace, or creates one with an empty root.
    ''' It then appends a field element unless one with the same column name already exists, so each
    ''' column is recorded once per document. A Nothing wildcard throws before any work; other
    ''' errors are logged and the part found so far is returned.
    ''' </summary>
    Private Function CreateOrUpdateCustomXMLPart(Doc As Document,
                                                 aobjSelectedWildcard As DTO.MergeTemplateWildCard) As CustomXMLPart
        If IsNotConstructed(Of DTO.MergeTemplateWildCard)(aobjSelectedWildcard) Then
            Throw New ArgumentNullException("SelectedWildcard cannot be null")
        End If
        Dim CustomDocumentParts As CustomXMLParts
        Dim CustomPart As CustomXMLPart = Nothing
        Try
            CustomDocumentParts = Doc.CustomXMLParts.SelectByNamespace("http://schema.example")
            If CustomDocumentParts.HasItems Then
                ' Office collections are 1-based, so this is the first matching part when there
                ' are several.
                CustomPart = CustomDocumentParts(1)
            Else
                ' Root element ns0:bratelin in the custom namespace.
                Dim XmlDataNamespace As New System.Xml.XmlDocument()
                ' Creates the root element with prefix ns0 in the custom namespace, serialized and
                ' loaded into the new part.
                XmlDataNamespace.AppendChild(XmlDataNamespace.CreateElement("ns0", "bratelin", "http://schema.example"))
                CustomPart = Doc.CustomXMLParts.Add()
                CustomPart.LoadXML(XmlDataNamespace.OuterXml)
            End If
            ' Check to see if the Field exists. If not add it.
            Dim XPathExpression As String = GetXPath_Root()
            Dim XmlDataNode As CustomXMLNode = CustomPart.SelectSingleNode(XPathExpression)
            XPathExpression = GetXPath_Field(aobjSelectedWildcard)
            If IsNotConstructed(Of CustomXMLNode)(CustomPart.SelectSingleNode(XPathExpression)) Then
                XmlDataNode.AppendChildSubtree(GetFieldXml(aobjSelectedWildcard))
            End If
        Catch ex As Exception
            LogException(ex)
        End Try
        Return CustomPart
    End Function
#End Region


#Region "Undo Record Members"
    ''' <summary>
    ''' Created in Load for the running Office version; shared by the drag insert and the lock-fix
    ''' command.
    ''' </summary>
    Private UndoRecord As UndoRecordProxy
#End Region

#Region "Drag/Drop Members"

    ''' <summary>
    ''' Empty means no press is pending. MouseDown sets it, and the drag handler and MouseUp clear
    ''' it.
    ''' </summary>
    Private MouseDownDragBox As System.Drawing.Rectangle = System.Drawing.Rectangle.Empty

#End Region

End Class
