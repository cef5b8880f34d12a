' Supplies the Excel ribbon and Backstage for the add-in through IRibbonExtensibility. GetCustomUI
' picks an embedded ribbon XML by Office version, Ribbon_Load keeps the IRibbonUI handle, and the
' Get* callbacks map each control Id to an image, label, tip or enabled state. Button_Click routes
' clicks by control Id to private handlers that save, check in, show document information or open
' connection settings. Enabled state comes from GetEnabled, which adds a document-and-user check
' on top of GetEnabledBase's host checks. Save and check-in re-run GetEnabled before acting, then
' invalidate the save buttons so Office asks for their state again. Each callback logs exceptions
' rather than letting them escape.
Imports AddIns
Imports AddIns.Util
Imports AddIns.Windows
Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Bratelin.Office

<ComVisible(True), CLSCompliant(False)>
Public Class USIRibbon
    Implements IRibbonExtensibility

    ''' <summary>
    ''' Holds the manifest resource names of the two ribbon XML layouts. GetResourceText matches
    ''' them against the assembly's embedded resources ignoring case, so a renamed resource makes
    ''' GetCustomUI return an empty string.
    ''' </summary>
    Private Class RibbonFileNames

#Region "Public Constants"
        Public Const USIRibbon2007Xml As String = "DortaRio.USIRibbon2007.xml"
        Public Const USIRibbon2010Xml As String = "DortaRio.USIRibbon2010.xml"
#End Region

    End Class ' RibbonFileNames

    ''' <summary>
    ''' Control Ids compared in every Select Case below. A control whose Id differs from these
    ''' strings falls into the Case Else branch of each callback, so the Ids in the ribbon XML and
    ''' these constants have to stay identical.
    ''' </summary>
    Private Class ControlNames

#Region "Public Constants"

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

#End Region

    End Class ' ControlNames

#Region "IRibbonExtensibility Members"


    ''' <summary>
    ''' Office passes a ribbon Id here, but it is ignored: the markup depends only on
    ''' USIOffice.OfficeVersion.
    ''' </summary>
    Public Function GetCustomUI(ribbonID As String) As String _
                               Implements IRibbonExtensibility.GetCustomUI

        Dim myCustomUI As String = String.Empty
        Dim xmlRibbonString As String = Nothing

        Try
            ' Only Office 2007 gets the 2007 markup. 2010, 2013, 2016 and any other version all
            ' get the 2010 markup, so an unlisted newer Office falls into Case Else and still
            ' loads a ribbon.
            Select Case USIOffice.OfficeVersion
                Case AddIns.Constants.OfficeVersion.Office2007
                    myCustomUI = RibbonFileNames.USIRibbon2007Xml

                Case AddIns.Constants.OfficeVersion.Office2010
                    myCustomUI = RibbonFileNames.USIRibbon2010Xml

                Case AddIns.Constants.OfficeVersion.Office2013
                    myCustomUI = RibbonFileNames.USIRibbon2010Xml

                Case AddIns.Constants.OfficeVersion.Office2016
                    myCustomUI = RibbonFileNames.USIRibbon2010Xml

                Case Else
                    myCustomUI = RibbonFileNames.USIRibbon2010Xml

            End Select

            If myCustomUI.IsNotNullOrWhitespace() Then
                xmlRibbonString = GetResourceText(myCustomUI)
            End If

            ' A resource that is not found yields Nothing from GetResourceText, and it is turned
            ' into an empty string before being returned to Office.
            If (xmlRibbonString Is Nothing) Then
                xmlRibbonString = String.Empty
            End If

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return xmlRibbonString

    End Function

#End Region

#Region "Ribbon Functions"

    ''' <summary>
    ''' Receives the IRibbonUI handle that Office passes when the ribbon loads. The ribbon field it
    ''' sets is what the Invalidate methods and GetEnabledBase test with IsConstructed before using
    ''' it.
    ''' </summary>
    Public Sub Ribbon_Load(ribbonUI As IRibbonUI)
        Try
            ribbon = ribbonUI
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub ' Ribbon_Load

    ''' <summary>
    ''' Asks Office to re-query the callbacks of the ribbon save button and the fast button only;
    ''' the Backstage save button and save task are not invalidated here. Nothing happens when the
    ''' ribbon handle or Excel's active window is not constructed.
    ''' </summary>
    Public Sub InvalidateSaveToBratelin()

        Try
            If ribbon.IsConstructed() AndAlso
                Globals.ThisAddIn.Application.ActiveWindow.IsConstructed() Then

                ribbon.InvalidateControl(ControlNames.btnSaveToBratelinRibbon)
                ribbon.InvalidateControl(ControlNames.btnSaveToBratelinFastButton)

            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

    End Sub ' InvalidateSaveToBratelin


    ''' <summary>
    ''' Does the same invalidation for the ribbon settings button alone, and needs only the ribbon
    ''' handle, not an active window.
    ''' </summary>
    Public Sub InvalidateEditSettings()

        Try
            If ribbon.IsConstructed() Then
                ribbon.InvalidateControl(ControlNames.btnEditSettingsRibbon)
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

    End Sub ' InvalidateEditSettings

#End Region

#Region "GetImage"

    ''' <summary>
    ''' Returns a new Bitmap built from a resource for each matched Id and Nothing for any other Id.
    ''' The save, check-in, fast button and save task Ids share one logo. The literal Ids task1,
    ''' btn1, task2 and btn2 are not in ControlNames and are compared as written.
    ''' </summary>
    Public Function GetImage(aobjControl As IRibbonControl) As Bitmap

        Dim objBitmap As Bitmap = Nothing

        Try

            Select Case aobjControl.Id
                Case ControlNames.btnSaveToBratelinBackstage,
                        ControlNames.btnSaveToBratelinRibbon,
                        ControlNames.btnCheckInToBratelinRibbon,
                        ControlNames.btnSaveToBratelinFastButton,
                        ControlNames.taskSaveToBratelin
                    objBitmap = New Bitmap(My.Resources.USILogo2)

                Case ControlNames.btnDocumentInformationRibbon
                    objBitmap = New Bitmap(My.Resources.DocumentInfo)

                Case "task1", "btn1"
                    objBitmap = New Bitmap(My.Resources.USILogo2)

                Case "task2", "btn2"
                    objBitmap = New Bitmap(My.Resources.USILogo)

                Case Else
                    objBitmap = Nothing

            End Select

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return objBitmap

    End Function
    ''' <summary>
    ''' Labels depend on there being an active workbook; without one, every control gets an empty
    ''' string. The tab and group Ids in the first case have an empty branch, so they also get an
    ''' empty string. The Case Else branch looks up the generic Bratelin phrase for any Id that is
    ''' not listed.
    ''' </summary>
    Public Function GetLabel(aobjControl As IRibbonControl) As String
        Dim strResults As String = String.Empty

        Try

            If Globals.ThisAddIn.Application.ActiveWorkbook IsNot Nothing Then
                Select Case aobjControl.Id
                    Case ControlNames.tabBratelinBackstage,
                            ControlNames.tabBratelinRibbon,
                            ControlNames.grpBratelinRibbon,
                         ControlNames.grpSave

                    Case ControlNames.btnSaveToBratelinBackstage,
                            ControlNames.btnSaveToBratelinRibbon,
                            ControlNames.btnSaveToBratelinFastButton,
                         ControlNames.taskSaveToBratelin
                        strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Save_To_Bratelin)

                    Case ControlNames.btnCheckInToBratelinBackstage,
                            ControlNames.btnCheckInToBratelinRibbon
                        strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Check_In_To_Bratelin)

                    Case ControlNames.btnDocumentInformationRibbon
                        strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_BratelinData)

                    Case ControlNames.btnEditSettingsBackstage,
                            ControlNames.btnEditSettingsRibbon,
                            ControlNames.btnEditSettingsMenu
                        strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Settings)

                    Case ControlNames.grpSaveToRibbon,
                         ControlNames.grpSettingsRibbon
                        strResults = String.Empty

                    Case Else
                        strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Bratelin)
                End Select
            End If

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return strResults

    End Function

    ''' <summary>
    ''' Returns the save tooltip phrase for grpSave and the save task, and the settings tooltip
    ''' phrase for the settings group and task. All other Ids get an empty string.
    ''' </summary>
    Public Function GetHelperText(aobjControl As IRibbonControl) As String

        Dim strResults As String = String.Empty

        Try

            Select Case aobjControl.Id
                Case ControlNames.grpSave,
                        ControlNames.taskSaveToBratelin
                    strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Save_Tooltip)

                Case ControlNames.grpSettingsBackstage,
                        ControlNames.taskSettings
                    strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Settings_Tooltip)

                Case Else
                    strResults = String.Empty

            End Select

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return strResults

    End Function

    ''' <summary>
    ''' Super tips exist only for the ribbon save and settings buttons; the empty Case Else keeps
    ''' the initial empty string for every other Id.
    ''' </summary>
    Public Function GetSuperTip(aobjControl As IRibbonControl) As String

        Dim strResults As String = String.Empty

        Try

            Select Case aobjControl.Id
                Case ControlNames.btnSaveToBratelinRibbon
                    strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Save_Tooltip)

                Case ControlNames.btnEditSettingsRibbon
                    strResults = USIOffice.Phrases.LookUp(AddIns.Constants.USIConstants.PhraseLU.STR_Settings_Tooltip)

                Case Else

            End Select

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return strResults

    End Function

    ''' <summary>
    ''' Gives the enabled state for one control. If the control is not constructed, has no Context,
    ''' or an exception occurs, blnResults keeps its Boolean default of False. The save, check-in,
    ''' fast button, save task and document information Ids share the full GetEnabled check. Other
    ''' Ids, such as the settings buttons, are enabled whenever the control has a context.
    ''' </summary>
    Public Function GetEnabled(aobjControl As IRibbonControl) As Boolean

        Dim blnResults As Boolean

        Try
            If aobjControl.IsConstructed() AndAlso aobjControl.Context IsNot Nothing Then

                Select Case aobjControl.Id
                    Case ControlNames.btnSaveToBratelinBackstage,
                            ControlNames.btnSaveToBratelinRibbon,
                            ControlNames.btnCheckInToBratelinRibbon,
                            ControlNames.btnSaveToBratelinFastButton,
                            ControlNames.taskSaveToBratelin,
                            ControlNames.btnDocumentInformationRibbon
                        blnResults = GetEnabled()

                    Case Else
                        blnResults = True

                End Select
            End If

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return blnResults

    End Function

    ''' <summary>
    ''' Dispatches by Id; an Id not listed, such as the save task, does nothing. Each handler has
    ''' its own Try block, so this outer Catch only sees failures in the dispatch itself.
    ''' </summary>
    Public Sub Button_Click(aobjControl As IRibbonControl)

        Try
            Select Case aobjControl.Id
                Case ControlNames.btnSaveToBratelinBackstage,
                    ControlNames.btnSaveToBratelinRibbon,
                    ControlNames.btnSaveToBratelinFastButton
                    btnSaveToBratelin_Click()

                Case ControlNames.btnCheckInToBratelinBackstage,
                     ControlNames.btnCheckInToBratelinRibbon
                    btnCheckInToBratelin_Click()

                Case ControlNames.btnEditSettingsBackstage,
                     ControlNames.btnEditSettingsRibbon,
                     ControlNames.btnEditSettingsMenu
                    btnSettings_Click()

                Case ControlNames.btnDocumentInformationRibbon
                    btnDocumentInformation_Click()

            End Select
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

    End Sub ' Button_Click

    ''' <summary>
    ''' Re-runs GetEnabled at click time, so the action is refused whenever the checks fail, even if
    ''' the button was still shown enabled. GetCloseWindowResult is asked for a result for the
    ''' workbook's full path with the Save action. The workbook bytes are read and handed on only if
    ''' ShouldContinueSave accepts that result.
    ''' </summary>
    Private Sub btnSaveToBratelin_Click()

        Try
            If GetEnabled() Then
                Dim result As AddIns.Constants.CloseResult = DocumentUtil.GetCloseWindowResult(Globals.ThisAddIn.Application.ActiveWorkbook.FullName, AddIns.Constants.SaveAction.Save)
                If DocumentUtil.ShouldContinueSave(result) Then
                    ' GetDocBytes saves the workbook and reads a copy of it, so the bytes reflect
                    ' its current contents; they are produced only inside this If.
                    DocumentUtil.HandleDocumentResult(result, Globals.ThisAddIn.Application.ActiveWorkbook.FullName, ExcelFunctions.GetDocBytes(Globals.ThisAddIn.Application.ActiveWorkbook))
                End If
                ' Invalidated whether or not the save went ahead, so Office re-queries the buttons
                ' after every attempt.
                InvalidateSaveToBratelin()
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub ' btnSaveToBratelin_Click

    ''' <summary>
    ''' Checks the workbook in, as the closing window's check-in choice does.
    ''' </summary>
    Private Sub btnCheckInToBratelin_Click()
        ' Unlike the save path, there is no GetCloseWindowResult call and no ShouldContinueSave
        ' check. The CheckInToBratelin result is passed straight to HandleDocumentResult together
        ' with freshly read workbook bytes.
        Try
            If GetEnabled() Then
                DocumentUtil.HandleDocumentResult(AddIns.Constants.CloseResult.CheckInToBratelin, Globals.ThisAddIn.Application.ActiveWorkbook.FullName, ExcelFunctions.GetDocBytes(Globals.ThisAddIn.Application.ActiveWorkbook))
                InvalidateSaveToBratelin()
            End If
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub ' btnCheckInToBratelin_Click

    ''' <summary>
    ''' Not gated by GetEnabled. The model is fetched by the workbook's Name rather than its full
    ''' path, with True as the second argument, and is then shown in the document information
    ''' window.
    ''' </summary>
    Private Sub btnDocumentInformation_Click()
        Try
            USIOffice.Windows.ShowDocumentInformation(USIOffice.ServiceProxy.GetUSIDocumentModel(Globals.ThisAddIn.Application.ActiveWorkbook.Name, True))
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try
    End Sub ' btnDocumentInformation_Click

    ''' <summary>
    ''' Opens the connection settings window, then calls SetRibbonButtonsEnabled so button states
    ''' are recomputed after the call that shows the window returns.
    ''' </summary>
    Private Sub btnSettings_Click()

        Try
            WindowManager.ShowConnectionSettingsWindow()
            Globals.ThisAddIn.SetRibbonButtonsEnabled()
        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

    End Sub ' btnSettings_Click

    ''' <summary>
    ''' Checks the host side: ribbon and add-in constructed, Excel application constructed, at least
    ''' one workbook, an active window, and an active workbook that is not read-only and has a
    ''' non-blank name. AddInManager.HasValidConnection must also hold.
    ''' </summary>
    Private Function GetEnabledBase() As Boolean

        Dim blnRibbonValid As Boolean
        Dim blnAddInValid As Boolean
        Dim blnApplicationValid As Boolean
        Dim blnWorkbooksValid As Boolean
        Dim blnWindowValid As Boolean
        Dim blnWorkbookValid As Boolean
        Dim blnNameValid As Boolean

        Dim blnResults As Boolean

        Try
            blnRibbonValid = ribbon.IsConstructed()
            blnAddInValid = Globals.ThisAddIn.IsConstructed()

            ' When the ribbon or add-in check fails, the later flags are never set and keep their
            ' False default. The result is then False without touching the Application object.
            If blnRibbonValid AndAlso blnAddInValid Then

                blnApplicationValid = Globals.ThisAddIn.Application.IsConstructed()

                If blnApplicationValid Then

                    blnWorkbooksValid = Globals.ThisAddIn.Application.Workbooks.HasItems()
                    blnWindowValid = Globals.ThisAddIn.Application.ActiveWindow.IsConstructed()

                    blnWorkbookValid = Globals.ThisAddIn.Application.ActiveWorkbook.IsConstructed() AndAlso
                                    Not Globals.ThisAddIn.Application.ActiveWorkbook.ReadOnly

                    blnNameValid = Globals.ThisAddIn.Application.ActiveWorkbook.Name.IsNotNullOrWhitespace()

                End If

            End If

            ' AndAlso stops at the first False flag, so HasValidConnection is read only when every
            ' host check has passed. An exception anywhere above leaves blnResults False.
            blnResults = blnRibbonValid AndAlso
                        blnAddInValid AndAlso
                        blnApplicationValid AndAlso
                        blnWorkbooksValid AndAlso
                        blnWindowValid AndAlso
                        blnWorkbookValid AndAlso
                        blnNameValid AndAlso
                        AddInManager.HasValidConnection

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return blnResults

    End Function ' GetEnabledBase


    ''' <summary>
    ''' Adds a per-document check to GetEnabledBase: the active workbook's Name must pass
    ''' IsBratelinEnabledDocumentAndValidUser. That call runs only after the base checks pass, and
    ''' an exception leaves the result False.
    ''' </summary>
    Private Function GetEnabled() As Boolean

        Dim blnBaseValid As Boolean
        Dim blnIsBratelinEnabledDocument As Boolean

        Dim blnResults As Boolean

        Try
            blnBaseValid = GetEnabledBase()

            If blnBaseValid Then
                blnIsBratelinEnabledDocument = DocumentUtil.IsBratelinEnabledDocumentAndValidUser(Globals.ThisAddIn.Application.ActiveWorkbook.Name, True)
            End If

            blnResults = blnBaseValid AndAlso blnIsBratelinEnabledDocument

        Catch ex As Exception
            USIOffice.LogException(ex)
        End Try

        Return blnResults

    End Function ' GetEnabled

    ''' <summary>
    ''' Searches the assembly's manifest resource names one by one with an ordinal case-insensitive
    ''' compare. On a match, the whole stream is read as text by a StreamReader with its default
    ''' encoding detection; Nothing is returned when no name matches. For example, a request for
    ''' dortario.usiribbon2010.xml still finds DortaRio.USIRibbon2010.xml.
    ''' </summary>
    Private Function GetResourceText(resourceName As String) As String

        Dim objAssembly As Assembly
        Dim arrStrResourceNames As String()
        Dim strTitle As String

        objAssembly = Assembly.GetExecutingAssembly()
        arrStrResourceNames = objAssembly.GetManifestResourceNames()

        For intIndex As Integer = 0 To arrStrResourceNames.Length - 1

            strTitle = arrStrResourceNames(intIndex)

            If String.Compare(resourceName, strTitle, StringComparison.OrdinalIgnoreCase) = 0 Then
                Using objStream As System.IO.StreamReader = New System.IO.StreamReader(objAssembly.GetManifestResourceStream(strTitle))
                    If objStream IsNot Nothing Then
                        Return objStream.ReadToEnd
                    End If
                End Using
            End If

        Next

        Return Nothing

    End Function


#End Region

    ''' <summary>
    ''' Holds the IRibbonUI handle from Ribbon_Load and stays Nothing until Office calls that
    ''' callback. Every use goes through IsConstructed first.
    ''' </summary>
    Private ribbon As IRibbonUI

End Class
