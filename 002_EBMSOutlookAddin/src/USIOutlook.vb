Option Explicit On
Option Strict On
Imports Microsoft.Office
Imports Bratelin.Office
Imports Microsoft.ApplicationBlocks

''' <summary>
''' Shared entry point for the add-in: starts and stops it, exposes settings and framework services,
''' and shows messages.
''' </summary>
<CLSCompliant(False)>
Public Class USIOutlook

#Region "Member Variables"

    Private Shared WithEvents mobjSettings As OutlookSettings
    Private Shared WithEvents mobjVariables As OutlookVariables

    ''' <summary>
    ''' Zero means the version has not been determined; OfficeVersion detects it on first read.
    ''' </summary>
    Private Shared mintVersion As OfficeVersion = CType(0, OfficeVersion)

#End Region


#Region "Properties"

#Region "Private"

#End Region

#Region "Shared"

    Public Shared ReadOnly Property Settings() As OutlookSettings
        Get
            ' Nothing until Start runs and again after Shutdown.
            Settings = mobjSettings
        End Get
    End Property

    Public Shared ReadOnly Property Variables() As OutlookVariables
        Get
            ' Created on first access. After Shutdown, the next access creates a new instance.
            If IsNotConstructed(mobjVariables) Then
                mobjVariables = New OutlookVariables
            End If

            Variables = mobjVariables
        End Get
    End Property

    ''' <summary>
    ''' Easy access to the Phrases collection (syntaxt should be "Phrases.IV10"
    ''' </summary>
    Public Shared ReadOnly Property Phrases() As AddIns.Interfaces.IUSIDictionary
        Get
            Phrases = AddIns.AddInManager.Phrases
        End Get
    End Property


    Friend Shared ReadOnly Property IsConnectionValidated() As Boolean
        Get
            IsConnectionValidated = AddIns.AddInManager.HasValidConnection
        End Get
    End Property

    Public Shared ReadOnly Property OfficeVersion() As OfficeVersion
        Get
            ' An unrecognised version leaves 0, so detection runs again on every read.
            If mintVersion = 0 Then
                InitializeVersion()
            End If

            OfficeVersion = mintVersion
        End Get
    End Property

    Friend Shared ReadOnly Property ServiceProxy() As AddIns.Interfaces.IServerAccess
        Get
            ServiceProxy = AddIns.AddInManager.LocalService
        End Get
    End Property

    Public Shared ReadOnly Property WindowManager() As AddIns.Windows.WindowManager
        Get
            WindowManager = AddIns.AddInManager.WindowManager
        End Get
    End Property

#End Region

#End Region

#Region "Methods"

#Region "Private"

#End Region

#Region "Public"

    Public Shared Sub Start(application As Microsoft.Office.Interop.Outlook.Application)
        ' Order matters: the framework must be initialised before its OrgCode is read below.
        OutlookErrorHandler.App = application

        USIOfficeGlobals.OfficeApplication = OfficeApplication.Outlook
        mobjSettings = New OutlookSettings(application)
        AddIns.AddInManager.Initalize(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.Outlook)

        ' A stored org code of "*" is replaced with the org code from the framework.
        If mobjSettings.OrgCode = "*" Then _
            mobjSettings.ChangOrgCode(AddIns.AddInManager.OrgCode)
    End Sub

    Public Shared Function HasAccessToBookings() As Boolean
        ' True only when the loaded value is exactly "Y".
        HasAccessToBookings = AddIns.AddInManager.GetLoadedValue(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues.HasAccessToBookings) = "Y"
    End Function

    Public Shared Sub Shutdown()
        mobjSettings = Nothing
        mobjVariables = Nothing
    End Sub

    ''' <summary>
    ''' Shows a message in a message box, unless the add-in has been destroyed.
    ''' Always use this method to show messages and NEVER use MessageBox.Show(
    ''' </summary>
    ''' <param name="astrMessage">Message to be displayed in the message box.</param>
    ''' <param name="astrTitle">Message to be displayed in the title bar of the message box.</param>
    ''' <param name="aenumMessageBoxIcon">Icon to be used on the message box</param>
    ''' <remarks>
    ''' This method will only display a message if the add-in framework is still active.
    ''' </remarks>
    Public Shared Sub ShowMessage(
            ByVal astrMessage As String,
            ByVal astrTitle As String,
            ByVal aenumMessageBoxIcon As System.Windows.Forms.MessageBoxIcon
            )

        ' When the add-in is not constructed, nothing is shown and the call returns silently.
        If ClassModule.IsConstructed(Globals.ThisAddIn) Then _
            AddIns.Windows.WindowManager.ShowMessage(astrTitle, astrMessage, aenumMessageBoxIcon, System.Windows.Forms.MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Shows a message in a message box, unless the add-in has been destroyed.
    ''' Always use this method to show messages and NEVER use MessageBox.Show(
    ''' </summary>
    ''' <param name="astrMessage">Message to be displayed in the message box.</param>
    ''' <param name="astrTitle">Message to be displayed in the title bar of the message box.</param>
    ''' <param name="aenumMessageBoxIcon">Icon to be used on the message box</param>
    ''' <remarks>
    ''' This method will only display a message if the add-in framework is still active.  Otherwise
    ''' it returns DialogResult.None.
    ''' </remarks>
    Public Shared Function ShowMessageDialog(
            ByVal astrMessage As String,
            ByVal astrTitle As String,
            ByVal aenumMessageBoxIcon As System.Windows.Forms.MessageBoxIcon,
            Optional ByVal aobjMessageBoxButtons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK
            ) As System.Windows.Forms.DialogResult

        If ClassModule.IsConstructed(Globals.ThisAddIn) Then
            ShowMessageDialog = AddIns.Windows.WindowManager.ShowMessage(astrTitle, astrMessage, aenumMessageBoxIcon, aobjMessageBoxButtons)
        Else
            ShowMessageDialog = System.Windows.Forms.DialogResult.None
        End If
    End Function

    Private Shared Sub InitializeVersion()
        Dim lintVersion As Int32

        ' Uses the number before the first dot, so "15.0" gives 15. Unparsable text leaves 0, and
        ' 13 has no mapping.
        Int32.TryParse(Globals.ThisAddIn.Application.Version.Split("."c)(0), lintVersion)

        Select Case lintVersion
            Case 12
                mintVersion = OfficeVersion.Outlook2007

            Case 14
                mintVersion = OfficeVersion.Outlook2010

            Case 15
                mintVersion = OfficeVersion.Outlook2013

            Case 16
                mintVersion = OfficeVersion.Outlook2016

            Case Else
                mintVersion = CType(0, OfficeVersion)
        End Select
    End Sub

    Public Shared Sub ShowConnectionSettings()
        AddIns.Windows.WindowManager.ShowConnectionSettingsWindow()
    End Sub

#End Region

#End Region

End Class
