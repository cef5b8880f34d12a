' Supplies Word with its custom ribbon XML and answers the ribbon's per-control callbacks for
' images, labels, helper text, supertips, enabled and pressed state, and clicks. GetCustomUI picks
' an embedded XML resource by Office version, and Ribbon_Load keeps the IRibbonUI handle that the
' Invalidate methods and GetEnabledBase later rely on. Each callback switches on the control's Id,
' matched against the constants in ControlNames, so an Id not listed in a given callback falls to
' its Case Else or keeps the default result. Enabled state is layered: GetEnabledBase checks the
' ribbon, add-in, application, window, an editable named document and a valid connection, and
' GetEnabled or GetEnabled_SelectWildcards add a document-specific test on top. Every callback
' catches exceptions and logs them, returning its default value instead of throwing back into
' Office.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports Bratelin.Office.ClassModule

<System.Runtime.InteropServices.ComVisible(True)>
<CLSCompliant(False)>
Public Class USIRibbon
    Implements Microsoft.Office.Core.IRibbonExtensibility
#Region "Variable Declarations"
    ''' <summary>
    ''' The IRibbonUI handed over in Ribbon_Load; it stays Nothing until Office calls that method,
    ''' so the Invalidate methods and GetEnabledBase depend on the load having happened first.
    ''' </summary>
    Private ribbon As Microsoft.Office.Core.IRibbonUI

#End Region

#Region "Local Constants"
    ''' <summary>
    ''' Manifest resource names of the two ribbon XML definitions; GetResourceText compares them
    ''' case-insensitively with the names embedded in the assembly.
    ''' </summary>
    Private Class RibbonFileNames
        Public Const USIRibbon2007Xml As String = "QuavaVik.USIRibbon2007.xml"
        Public Const USIRibbon2010Xml As String = "QuavaVik.USIRibbon2010.xml"
    End Class

    ''' <summary>
    ''' Control Ids as written in the ribbon XML; every callback compares aobjControl.Id against
    ''' these strings, so renaming a control in the XML means changing its constant here as well.
    ''' </summary>
    Private Class ControlNames
        Public Const btnSaveToBratelinBackstage As String = "btnSaveToBratelinBackstage"
        Public Const btnSaveToBratelinRibbon As String = "btnSaveToBratelinRibbon"
        Public Const btnSaveToBratelinFastButton As String = "btnSaveToBratelinFastButton"

        Public Const btnCheckInToBratelinBackstage As String = "btnCheckInToBratelinBackstage"
        Public Const btnCheckInToBratelinRibbon As String = "btnCheckInToBratelinRibbon"
        Public Const btnDocumentInformationRibbon As String = "btnDocumentInformationRibbon"

        Public Const btnEditSettingsBackstage As String = "btnEditSettingsBackstage"
        Public Const btnEditSettingsRibbon As String = "btnEditSettingsRibbon"
        Public Const btnEditSettingsMenu As String = "btnEditSettingsMenu"

        Public Const btnShowSelectWildcards As String = "btnShowSelectWildcards"

        Public Const grpSave As String = "grpSave"
        Public Const grpBratelinRibbon As String = "grpBratelinRibbon"
        Public Const grpSaveToRibbon As String = "grpSaveToRibbon"

        Public Const grpSettingsRibbon As String = "grpSettingsRibbon"
        Public Const grpSettingsBackstage As String = "grpSettingsBackstage"

        Public Const grpTemplateRibbon As String = "grpTemplateRibbon"

        Public Const tabBratelinBackstage As String = "tabBratelinBackstage"
        Public Const tabBratelinRibbon As String = "tabBratelinRibbon"

        Public Const taskSaveToBratelin As String = "taskSaveToBratelin"
        Public Const taskSettings As String = "taskSettings"
    End Class
#End Region

#Region "IRibbonExtensibility Implementations"
    ''' <summary>
    ''' The ribbonID argument is not consulted, so every ribbon Office asks for gets the same
    ''' markup. Word 2007 gets the 2007 file, and every other version, including any that reaches
    ''' Case Else, gets the 2010 file.
    ''' </summary>
    Public Function GetCustomUI(ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        Dim result As String = Nothing

        Try
            Dim resourceName As String

            Select Case USIOffice.OfficeVersion
                Case AddIns.Constants.OfficeVersion.Word2007
                    resourceName = RibbonFileNames.USIRibbon2007Xml
                Case AddIns.Constants.OfficeVersion.Word2010
                    resourceName = RibbonFileNames.USIRibbon2010Xml
                Case AddIns.Constants.OfficeVersion.Word2013
                    resourceName = RibbonFileNames.USIRibbon2010Xml
                Case AddIns.Constants.OfficeVersion.Word2016
                    resourceName = RibbonFileNames.USIRibbon2010Xml
                Case Else
                    resourceName = RibbonFileNames.USIRibbon2010Xml
            End Select

            ' GetResourceText returns Nothing when no embedded resource matches; the next line
            ' turns that into an empty string. If an exception is thrown, result stays Nothing.
            If AddIns.Extensions.IsNotNullOrWhitespace(resourceName) Then result = GetResourceText(resourceName)
            If result Is Nothing Then result = String.Empty
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Keeps the IRibbonUI passed in by Office so the Invalidate methods below can make Office
    ''' re-query the callbacks of individual controls.
    ''' </summary>
    Public Sub Ribbon_Load(ribbonUI As Microsoft.Office.Core.IRibbonUI)
        Try
            ribbon = ribbonUI
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the ribbon and fast save buttons are invalidated; Office then calls their callbacks
    ''' again, so their enabled state follows the current document. Both click handlers below call
    ''' this after acting.
    ''' </summary>
    Public Sub InvalidateSaveToBratelin()
        Try
            If ribbon.IsConstructed Then
                ribbon.InvalidateControl(ControlNames.btnSaveToBratelinRibbon)
                ribbon.InvalidateControl(ControlNames.btnSaveToBratelinFastButton)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes Office re-query the wildcard toggle, including GetPressed and GetEnabled, after its
    ''' state changes elsewhere.
    ''' </summary>
    Public Sub InvalidateSelectWildcards()
        Try
            If ribbon.IsConstructed Then
                ribbon.InvalidateControl(ControlNames.btnShowSelectWildcards)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the ribbon settings button is invalidated; the backstage and menu variants are left as
    ''' they are.
    ''' </summary>
    Public Sub InvalidateEditSettings()
        Try
            If ribbon.IsConstructed Then
                ribbon.InvalidateControl(ControlNames.btnEditSettingsRibbon)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each hit builds a new Bitmap copy of an embedded resource image. Ids with no image, and any
    ''' failure, give Nothing.
    ''' </summary>
    Public Function GetImage(aobjControl As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Dim result As Bitmap = Nothing

        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                Case ControlNames.btnSaveToBratelinBackstage, ControlNames.btnSaveToBratelinRibbon, ControlNames.btnCheckInToBratelinRibbon, ControlNames.btnSaveToBratelinFastButton, ControlNames.taskSaveToBratelin
                    result = New Bitmap(My.Resources.USILogo2)
                Case ControlNames.btnDocumentInformationRibbon
                    result = New Bitmap(My.Resources.DocumentInfo)
                Case ControlNames.btnShowSelectWildcards
                    result = New Bitmap(My.Resources.Asterisk)
                Case "task1", "btn1"
                    result = New Bitmap(My.Resources.USILogo2)
                Case "task2", "btn2"
                    result = New Bitmap(My.Resources.USILogo)
                Case Else
                    result = Nothing
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Labels come from phrase lookups by numeric id; several Ids share one phrase, so the save
    ''' controls all show the same text.
    ''' </summary>
    Public Function GetLabel(aobjControl As Microsoft.Office.Core.IRibbonControl) As String
        Dim result As String = String.Empty

        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                ' Intentionally empty Case: these group and tab Ids keep the initial String.Empty
                ' instead of reaching the Case Else fallback.
                Case ControlNames.grpSave, ControlNames.tabBratelinBackstage, ControlNames.tabBratelinRibbon, ControlNames.grpBratelinRibbon
                Case ControlNames.btnSaveToBratelinBackstage, ControlNames.btnSaveToBratelinRibbon, ControlNames.btnSaveToBratelinFastButton, ControlNames.taskSaveToBratelin
                    result = USIOffice.Phrases.LookUp(155)
                Case ControlNames.btnCheckInToBratelinBackstage, ControlNames.btnCheckInToBratelinRibbon
                    result = USIOffice.Phrases.LookUp(154)
                Case ControlNames.btnDocumentInformationRibbon
                    result = USIOffice.Phrases.LookUp(205)
                Case ControlNames.btnEditSettingsBackstage, ControlNames.btnEditSettingsRibbon, ControlNames.btnEditSettingsMenu
                    result = USIOffice.Phrases.LookUp(161)
                Case ControlNames.grpSaveToRibbon, ControlNames.grpSettingsRibbon  'Groups
                    result = String.Empty
                Case ControlNames.grpTemplateRibbon
                    result = String.Empty
                Case ControlNames.btnShowSelectWildcards
                    result = USIOffice.Phrases.LookUp(175)
                ' Any Id not matched above, including the settings groups' backstage counterpart
                ' and the literal test Ids, gets this fallback phrase rather than an empty label.
                Case Else
                    result = USIOffice.Phrases.LookUp(173)
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Only the save group/task and the settings group/task get helper text; they reuse the two
    ''' phrases GetSuperTip returns for the ribbon save and settings buttons.
    ''' </summary>
    Public Function GetHelperText(aobjControl As Microsoft.Office.Core.IRibbonControl) As String
        Dim result As String = String.Empty

        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                Case ControlNames.grpSave, ControlNames.taskSaveToBratelin
                    result = USIOffice.Phrases.LookUp(171)
                Case ControlNames.grpSettingsBackstage, ControlNames.taskSettings
                    result = USIOffice.Phrases.LookUp(172)
                Case Else
                    result = String.Empty
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' With no Case Else, every Id other than the two ribbon buttons returns String.Empty.
    ''' </summary>
    Public Function GetSuperTip(aobjControl As Microsoft.Office.Core.IRibbonControl) As String
        Dim result As String = String.Empty

        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                Case ControlNames.btnSaveToBratelinRibbon
                    result = USIOffice.Phrases.LookUp(171)
                Case ControlNames.btnEditSettingsRibbon
                    result = USIOffice.Phrases.LookUp(172)
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' result starts False, so a control not yet constructed or lacking a Context is reported
    ''' disabled. Save, check-in and document-information controls use GetEnabled(); the wildcard
    ''' toggle uses GetEnabled_SelectWildcards; any other Id, such as the settings buttons, is
    ''' always enabled.
    ''' </summary>
    Public Function GetEnabled(aobjControl As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim result As Boolean

        Try
            If aobjControl.IsConstructed AndAlso aobjControl.Context IsNot Nothing Then
                Dim strControlID As String = aobjControl.Id
                Select Case strControlID
                    Case ControlNames.btnSaveToBratelinBackstage, ControlNames.btnSaveToBratelinRibbon, ControlNames.btnCheckInToBratelinRibbon, ControlNames.btnSaveToBratelinFastButton, ControlNames.taskSaveToBratelin, ControlNames.btnDocumentInformationRibbon
                        result = GetEnabled()
                    Case ControlNames.btnShowSelectWildcards
                        ' Returns directly from inside the Try; an exception here is still caught
                        ' and logged, and result then stays False.
                        Return GetEnabled_SelectWildcards()
                    Case Else
                        result = True
                End Select
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Nullable so that "no answer" is distinguishable: it stays Nothing when there is no active
    ''' document or the Id is not the wildcard toggle, and is then reported as not pressed.
    ''' </summary>
    Public Function GetPressed(aobjControl As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim result? As Boolean

        Try
            If Globals.ThisAddIn.Application.IsConstructed AndAlso Globals.ThisAddIn.Application.ActiveDocument.IsConstructed() Then
                Dim strControlID As String = aobjControl.Id
                Select Case strControlID
                    Case ControlNames.btnShowSelectWildcards
                        result = Globals.ThisAddIn.GetIsSelectWildcardsVisible(Globals.ThisAddIn.Application.ActiveDocument)
                End Select
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        If result Is Nothing Then
            Return False
        Else
            Return result.Value
        End If
    End Function

    ''' <summary>
    ''' Routes each button Id to its handler; an Id not listed is ignored.
    ''' </summary>
    Public Sub Button_Click(aobjControl As Microsoft.Office.Core.IRibbonControl)
        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                Case ControlNames.btnSaveToBratelinBackstage, ControlNames.btnSaveToBratelinRibbon, ControlNames.btnSaveToBratelinFastButton  'button Office 2010
                    btnSaveToBratelin_Click()
                Case ControlNames.btnCheckInToBratelinBackstage, ControlNames.btnCheckInToBratelinRibbon
                    btnCheckInToBratelin_Click()
                Case ControlNames.btnEditSettingsBackstage, ControlNames.btnEditSettingsRibbon, ControlNames.btnEditSettingsMenu 'button Office 2010
                    btnSettings_Click()
                Case ControlNames.btnDocumentInformationRibbon
                    btnDocumentInformation_Click()
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the toggle's new pressed state together with the active document, so the visibility
    ''' change applies to that document only.
    ''' </summary>
    Public Sub ToggleButton_Click(aobjControl As Microsoft.Office.Core.IRibbonControl, ablnPressed As Boolean)
        Try
            Dim strControlID As String = aobjControl.Id
            Select Case strControlID
                Case ControlNames.btnShowSelectWildcards
                    Globals.ThisAddIn.ShowSelectWildcards(ablnPressed, Globals.ThisAddIn.Application.ActiveDocument)
            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-checks GetEnabled before acting, so a click without an eligible document only refreshes
    ''' the buttons. GetCloseWindowResult with SaveAction.None yields a CloseResult;
    ''' ShouldContinueSave decides whether HandleDocumentResult receives the document bytes.
    ''' </summary>
    Private Sub btnSaveToBratelin_Click()
        Try
            If GetEnabled() Then
                Dim CloseResult As AddIns.Constants.CloseResult = AddIns.Util.DocumentUtil.GetCloseWindowResult(Globals.ThisAddIn.Application.ActiveDocument.FullName, AddIns.Constants.SaveAction.None)
                If AddIns.Util.DocumentUtil.ShouldContinueSave(CloseResult) Then
                    AddIns.Util.DocumentUtil.HandleDocumentResult(CloseResult, Globals.ThisAddIn.Application.ActiveDocument.FullName, WordFunctions.GetDocBytes(Globals.ThisAddIn.Application.ActiveDocument))
                End If
                ' Separate from the save decision above: when logging is enabled and the result
                ' was SaveAsNew, the bytes are read again and passed to ToOpenXML.
                If AddIns.AddInManager.Settings.EnableLogging AndAlso CloseResult = AddIns.Constants.CloseResult.SaveAsNew Then
                    AddIns.Util.ServiceUtil.ToOpenXML(WordFunctions.GetDocBytes(Globals.ThisAddIn.Application.ActiveDocument))
                End If
            End If
            ' Runs whether or not the save was attempted, so the save buttons re-evaluate their
            ' enabled state afterwards.
            InvalidateSaveToBratelin()
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the document in, as the closing window's check-in choice does.
    ''' </summary>
    Private Sub btnCheckInToBratelin_Click()
        Try
            ' Skips GetCloseWindowResult and ShouldContinueSave; the bytes go straight to
            ' HandleDocumentResult with the fixed check-in result.
            If GetEnabled() Then
                AddIns.Util.DocumentUtil.HandleDocumentResult(AddIns.Constants.CloseResult.CheckInToBratelin, Globals.ThisAddIn.Application.ActiveDocument.FullName, WordFunctions.GetDocBytes(Globals.ThisAddIn.Application.ActiveDocument))
            End If
            InvalidateSaveToBratelin()
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the document model by the active document's Name, not its FullName, and does no
    ''' GetEnabled check of its own, relying on the button's enabled state.
    ''' </summary>
    Private Sub btnDocumentInformation_Click()
        Try
            Dim objDocrec = USIOffice.ServiceProxy.GetUSIDocumentModel(Globals.ThisAddIn.Application.ActiveDocument.Name, True)
            USIOffice.Windows.ShowDocumentInformation(objDocrec)
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ResetRibbonButtons runs only after ShowConnectionSettingsWindow returns, so the buttons
    ''' reflect whatever settings the window left behind.
    ''' </summary>
    Private Sub btnSettings_Click()
        Try
            AddIns.Windows.WindowManager.ShowConnectionSettingsWindow()
            Globals.ThisAddIn.ResetRibbonButtons()
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every flag defaults to False, and the application checks run only when both the ribbon and
    ''' the add-in are constructed. For example, a document opened read-only makes hasDocument
    ''' False, so the result is False even with a valid connection; any exception also gives False.
    ''' </summary>
    Private Function GetEnabledBase() As Boolean
        Dim result As Boolean
        Dim hasAddIn As Boolean
        Dim hasApplication As Boolean
        Dim hasWindow As Boolean
        Dim hasDocuments As Boolean
        Dim hasDocument As Boolean
        Dim hasDocumentName As Boolean

        Try
            Dim hasRibbon As Boolean = ribbon.IsConstructed
            hasAddIn = Globals.ThisAddIn.IsConstructed
            If hasRibbon AndAlso hasAddIn Then
                hasApplication = Globals.ThisAddIn.Application.IsConstructed
                If hasApplication Then
                    hasDocuments = AddIns.Extensions.HasItems(Globals.ThisAddIn.Application.Documents)
                    hasWindow = Globals.ThisAddIn.Application.ActiveWindow.IsConstructed
                    hasDocument = Globals.ThisAddIn.Application.ActiveDocument.IsConstructed AndAlso Not Globals.ThisAddIn.Application.ActiveDocument.ReadOnly
                    hasDocumentName = AddIns.Extensions.IsNotNullOrWhitespace(Globals.ThisAddIn.Application.ActiveDocument.Name)
                End If
            End If

            result = hasRibbon AndAlso hasAddIn AndAlso hasApplication AndAlso hasDocuments AndAlso hasWindow AndAlso hasDocument AndAlso hasDocumentName AndAlso AddIns.AddInManager.HasValidConnection
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' AndAlso short-circuits, so the DocumentUtil document-and-user check runs only when the base
    ''' checks pass; the If on result yields the same value as Enabled.
    ''' </summary>
    Private Function GetEnabled() As Boolean
        Dim result As Boolean

        Try
            Dim baseEnabled = GetEnabledBase()
            Dim Enabled = baseEnabled AndAlso AddIns.Util.DocumentUtil.IsBratelinEnabledDocumentAndValidUser(Globals.ThisAddIn.Application.ActiveDocument.Name, True)

            result = If(Not baseEnabled, False, Enabled)
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Same layering as GetEnabled, but the extra test fetches the document model by name and asks
    ''' whether it is a Word merge template.
    ''' </summary>
    Private Function GetEnabled_SelectWildcards() As Boolean
        Dim result As Boolean

        Try
            Dim baseEnabled = GetEnabledBase()
            Dim Enabled = baseEnabled AndAlso AddIns.Extensions.IsWordMergeTemplateDocument(USIOffice.ServiceProxy.GetUSIDocumentModel(Globals.ThisAddIn.Application.ActiveDocument.Name, True))

            result = If(Not baseEnabled, False, Enabled)
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Scans the assembly's manifest resource names in order and reads the first case-insensitive
    ''' match completely as text; Using disposes the reader after reading. Returns Nothing when no
    ''' name matches, which GetCustomUI turns into an empty string.
    ''' </summary>
    Friend Function GetResourceText(resourceName As String) As String
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function
#End Region

End Class
