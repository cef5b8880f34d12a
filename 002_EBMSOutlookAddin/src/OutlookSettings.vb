' Keeps the add-in's per-user settings as text user properties on a hidden storage item of message
' class IPM.Note.EBMSShare in the default Inbox, and mirrors them in typed public properties. The
' constructor finds or creates that item and wipes it once when the registry flag Reset Settings
' is Y. It then calls Load, which reads each setting through GetSetting; a blank property falls
' back to GetDefaultSetting and then to registry values under the add-in key. Save pushes each
' typed property back with UpdateSetting and commits the item once through SaveInternal. Values
' are stored as strings, so booleans round-trip as True or False text and numbers as digits.
' Dispose releases the COM references to the folder and the storage item.
Imports System.Collections.Generic
Imports System.Linq

Imports AddIns
Imports Microsoft.Office.Interop

Public Class OutlookSettings
  Implements IDisposable

#Region " Class level declarations "

  ''' <summary>
  ''' Default Inbox folder that owns the settings storage item; it is held so Dispose can release
  ''' its COM reference.
  ''' </summary>
  Private mobjMAPIFolder As Outlook.MAPIFolder
  ''' <summary>
  ''' Hidden storage item whose user properties hold every setting as text. Reset sets it to Nothing
  ''' and the constructor fetches it again, so every read and write needs it to be live.
  ''' </summary>
  Private mobjStorage As Outlook.StorageItem

  ''' <summary>
  ''' Message class used to find the storage item. GetStorage with olIdentifyByMessageClass returns
  ''' the existing item of this class or creates a new one, so changing the text starts every user
  ''' from empty stored settings.
  ''' </summary>
  Private Const IPM_Note_EBMSShare As String = "IPM.Note.EBMSShare"

  ''' <summary>
  ''' Registry key under the current user that supplies fallback values and the Reset Settings flag;
  ''' only the flag is ever written, by the constructor.
  ''' </summary>
  Private Const AddInSettingsRegistryKey As String = "HKEY_CURRENT_USER\Software\Bratelin\Outlook Add-in"

  Private Const EncryptedValueForLog As String = "*** Encrypted Value ***"

#End Region

#Region " Constructor "

  Public Sub New(application As Outlook.Application)

    ' The storage item must be fetched before the reset check because Reset deletes this very
    ' item.
    mobjMAPIFolder = application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
    mobjStorage = mobjMAPIFolder.GetStorage(IPM_Note_EBMSShare, Outlook.OlStorageIdentifierType.olIdentifyByMessageClass)

    ' check to see if we need to reset the settings
    If Me.GetRegistryValue(SettingKeys.ResetSettings) = "Y" Then
      Me.Reset()
      ' Writing N clears the flag so the wipe happens on only one start; without it every Outlook
      ' start would delete the stored settings.
      My.Computer.Registry.SetValue(AddInSettingsRegistryKey, "Reset Settings", "N")
      ' Reset left mobjStorage as Nothing, so the folder and item are fetched again; GetStorage
      ' then creates a fresh, empty item, which Load below fills with defaults.
      Me.mobjMAPIFolder = application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
      Me.mobjStorage = mobjMAPIFolder.GetStorage(IPM_Note_EBMSShare, Outlook.OlStorageIdentifierType.olIdentifyByMessageClass)
    End If
    ' Load runs last so the typed properties reflect either the stored item or, after a reset, the
    ' defaults that GetSetting writes back.
    Me.Load()

  End Sub

#End Region

#Region " Public constants "

  ''' <summary>
  ''' Names of the user properties on the storage item. GetDefaultSetting and the first
  ''' GetRegistryValue overload switch on these same strings, so a new key needs a case there to get
  ''' a non-empty default.
  ''' </summary>
  Public Class SettingKeys

    Public Const AuthType As String = "AuthType"
    Public Const EnableAddIn As String = "EnableAddIn"
    Public Const EnableLogging As String = "EnableLogging"
    Public Const CustomTaskPanes As String = "CustomTaskPanes"
    Public Const Settings As String = "Settings"
    Public Const LastModified As String = "LastModified"

    ' namespace default settings..
    Public Const ResetSettings As String = "ResetSettings"

    Public Const EbmsWebsite As String = "EbmsWebsite"
    Public Const EbmsOrgCode As String = "EbmsOrgCode"
    Public Const EbmsUserId As String = "EbmsUserId"
    Public Const EbmsPassword As String = "EbmsPassword"
    Public Const EbmsIncludeAttachments As String = "EbmsIncludeAttachments"
    Public Const EbmsOrganizePrompt As String = "EbmsOrganizePrompt"

    Public Const EbmsCopyToAccount As String = "EbmsCopyToAccount"
    Public Const EbmsCopyToOpportunity As String = "EbmsCopyToOpportunity"
    Public Const EbmsCopyToProject As String = "EbmsCopyToProject"
    Public Const EbmsCopyToMeeting As String = "EbmsCopyToMeeting"
    Public Const EbmsCopyToEvent As String = "EbmsCopyToEvent"
    Public Const EbmsCopyToOrder As String = "EbmsCopyToOrder"
    Public Const EbmsCopyToRequisition As String = "EbmsCopyToRequisition"
    Public Const EbmsCopyToPurchaseOrder As String = "EbmsCopyToPurchaseOrder"
    Public Const EbmsCopyToExhibitorFile As String = "EbmsCopyToExhibitorFile"
    Public Const EbmsCopyToJob As String = "EbmsCopyToJob"
    Public Const EbmsCopyToQuote As String = "EbmsCopyToQuote"
    Public Const EbmsCopyToContract As String = "EbmsCopyToContract"
    Public Const EbmsCopyToExhibitor As String = "EbmsCopyToExhibitor"
    Public Const EbmsCopyToVoucher As String = "EbmsCopyToVoucher"
    Public Const EbmsCopyToInvoice As String = "EbmsCopyToInvoice"
    Public Const EbmsCopyToEventSuite As String = "EbmsCopyToEventSuite"

    Public Const EbmsSpaceCodes As String = "EbmsSpaceCodes"
    Public Const EbmsOrgCodeName As String = "EbmsOrgCodeName"
    Public Const ShowSpaceFinder As String = "ShowSpaceFinder"
    Public Const ShowBratelinProperties As String = "ShowBratelinProperties"
    Public Const RoomFinderPosition As String = "RoomFinderPosition"
    Public Const SerializedOn As String = "SerializedOn"
    Public Const SUSCriteria1 As String = "SUSCriteria1"
    Public Const SUSCriteria2 As String = "SUSCriteria2"
    Public Const SUSCriteria3 As String = "SUSCriteria3"
    Public Const SUSCriteria4 As String = "SUSCriteria4"

  End Class

  ''' <summary>
  ''' Fallbacks passed to the registry readers when a registry value is absent or unusable; they
  ''' matter only when the stored user property is blank.
  ''' </summary>
  Public Class DefaultValues

    Public Const OrgCode As String = "*"
    Public Const Password As String = ""
    Public Const Website As String = "http://MY_BRATELIN.MY_DOMAIN_HERE.com"
    Public Const SpaceCodes As String = ""
    Public Const ResetSettings As String = "N"
    Public Const IncludeAttachments As Boolean = True
    Public Const ShowOrganizePrompt As Boolean = False

    Public Const CopyToAccount As Boolean = True
    Public Const CopyToContract As Boolean = True
    Public Const CopyToEvent As Boolean = True
    Public Const CopyToExhibitor As Boolean = True
    Public Const CopyToExhibitorFile As Boolean = True
    Public Const CopyToJob As Boolean = True
    Public Const CopyToMeeting As Boolean = True
    Public Const CopyToOpportunity As Boolean = True
    Public Const CopyToOrder As Boolean = True
    Public Const CopyToProject As Boolean = True
    Public Const CopyToPurchaseOrder As Boolean = True
    Public Const CopyToQuote As Boolean = True
    Public Const CopyToRequisition As Boolean = True
    Public Const CopyToVoucher As Boolean = True
    Public Const CopyToInvoice As Boolean = True
    Public Const CopyToEventSuite As Boolean = True

  End Class

#End Region

#Region " add-in user settings "

  ' Namespace to post information to
  Private _mstrOrgCode As String

  ''' <summary>
  ''' Private wrapper so the org code changes only through Load, ChangOrgCode and Reset, while
  ''' OrgCode stays read-only to callers.
  ''' </summary>
  Private Property mstrOrgCode As String
    Get
      Return _mstrOrgCode
    End Get
    Set(value As String)
      _mstrOrgCode = value
    End Set
  End Property

  Public ReadOnly Property OrgCode As String
    Get
      Return mstrOrgCode
    End Get
  End Property


  ' ebms codes to post information to
  Public Property SpaceCodes As IList(Of String)
  ''' <summary>
  ''' Loaded with Integer.TryParse, which sets 0 when the stored text is not a whole number; the
  ''' built-in default text is 2.
  ''' </summary>
  Public Property RoomFinderPosition As Integer

#Region " Outlook Add-In Menu Item Selections "

  ''' <summary>
  ''' Each flag below is filled by Load from its SettingKeys property with Boolean.TryParse, written
  ''' back by Save as True or False text, and set to False by Reset.
  ''' </summary>
  Public Property IncludeAttachments As Boolean

  Public Property OrganizePrompt As Boolean

  Public Property ShowSpaceFinder As Boolean

  Public Property ShowBratelinProperties As Boolean

#Region " Copy To Options "

  ''' <summary>
  ''' The Copy To flags default to True through DefaultValues when neither the stored property nor
  ''' the registry holds a usable value.
  ''' </summary>
  Public Property CopyToAccount As Boolean

  Public Property CopyToContract As Boolean

  Public Property CopyToEvent As Boolean

  Public Property CopyToExhibitor As Boolean

  Public Property CopyToExhibitorFile As Boolean

  Public Property CopyToJob As Boolean

  Public Property CopyToMeeting As Boolean

  Public Property CopyToOpportunity As Boolean

  Public Property CopyToOrder As Boolean

  Public Property CopyToProject As Boolean

  Public Property CopyToPurchaseOrder As Boolean

  Public Property CopyToQuote As Boolean

  Public Property CopyToRequisition As Boolean

  Public Property CopyToVoucher As Boolean

  Public Property CopyToInvoice As Boolean

  Public Property CopyToEventSuite As Boolean

#End Region

#End Region

#End Region

#Region " CRUD "

  ''' <summary>
  ''' Returns the stored text for a setting, creating the property if it is missing. A blank value
  ''' is replaced by GetDefaultSetting and ablnDefaultSetting is set to True. If a step throws,
  ''' the error is logged and, when no value was read, the default is returned.
  ''' </summary>
  Friend Function GetSetting(
      astrPropertyName As String,
      Optional ablnMaskPassword As Boolean = False,
      Optional ablnSkipEncryption As Boolean = False,
      Optional ByRef ablnDefaultSetting As Boolean = False) As String

    Dim objProperty As Outlook.UserProperty

    Dim osObjectValue As String = Nothing
    Dim blnAddNew As Boolean

    Try

      ' A Nothing result is treated as a missing property and triggers adding it as a text
      ' property.
      objProperty = Me.mobjStorage.UserProperties(astrPropertyName)

      If objProperty Is Nothing Then

        Me.mobjStorage.UserProperties.Add(
          Name:=astrPropertyName,
          Type:=Outlook.OlUserPropertyType.olText,
          AddToFolderFields:=System.Reflection.Missing.Value,
          DisplayFormat:=System.Reflection.Missing.Value)
        ' Remembered so the value chosen below is written back after the Try, which gives the new
        ' property a stored value on its first read.
        blnAddNew = True

      End If

      ' Fetched again so objProperty refers to the property just added when it was missing.
      objProperty = Me.mobjStorage.UserProperties(astrPropertyName)

      ' Blank stored text, including a newly added property, is replaced by the default and
      ' reported through the ByRef flag; for example, a missing ShowSpaceFinder property returns
      ' True here.
      If objProperty.Value.ToString.IsNullOrWhiteSpace Then
        osObjectValue = Me.GetDefaultSetting(astrPropertyName)
        ablnDefaultSetting = True
        ablnSkipEncryption = True
      Else
        osObjectValue = objProperty.Value.ToString()
      End If

    Catch ex As Exception
      OutlookErrorHandler.LogException(ex)
      ' The default is filled in only when the failure came before a value was read, so a value
      ' already read is kept.
      If osObjectValue Is Nothing Then
        osObjectValue = Me.GetDefaultSetting(astrPropertyName)
      End If
    End Try

    ' Runs outside the Try so that a default chosen in the catch is still persisted for a newly
    ' added property; SaveSetting commits the whole storage item immediately.
    If blnAddNew Then
      Me.SaveSetting(astrPropertyName, osObjectValue)
    End If

    Return osObjectValue

  End Function

  ''' <summary>
  ''' Supplies the value used when a stored property is blank. A few keys have fixed values here,
  ''' and all others defer to the registry lookup. objDefaultObject is a String, so an assigned True
  ''' or 2 becomes the text True or 2.
  ''' </summary>
  Private Function GetDefaultSetting(astrName As String) As String

    Dim objDefaultObject = String.Empty

    Try

      Select Case astrName
        Case SettingKeys.EbmsUserId
          ' The user id defaults to the Windows logon name of the current user.
          objDefaultObject = Environment.UserName
        Case SettingKeys.EbmsPassword
          objDefaultObject = String.Empty
        Case SettingKeys.EbmsOrgCodeName
          ' This text comes from USIOutlook.Phrases.LookUp rather than from the registry.
          objDefaultObject = USIOutlook.Phrases.LookUp(198)
        Case SettingKeys.ShowSpaceFinder
          objDefaultObject = True
        Case SettingKeys.ShowBratelinProperties
          objDefaultObject = True
        Case SettingKeys.RoomFinderPosition
          objDefaultObject = 2
        Case SettingKeys.AuthType
          objDefaultObject = 2
        Case SettingKeys.EnableAddIn
          objDefaultObject = True
        Case SettingKeys.EnableLogging
          objDefaultObject = False
        Case SettingKeys.LastModified
          ' "u" is the universal sortable pattern, for example yyyy-MM-dd HH:mm:ssZ, taken from
          ' DateTime.UtcNow.
          objDefaultObject = DateTime.UtcNow.ToString("u")
        Case Else
          ' Keys with a registry mapping, such as EbmsOrgCode or any Copy To key, get the registry
          ' value or its DefaultValues fallback; any other key, such as CustomTaskPanes, yields an
          ' empty string.
          objDefaultObject = Me.GetRegistryValue(astrName)
      End Select

    Catch ex As Exception
      ' A failure is logged and the empty string is returned, and GetSetting then uses that as the
      ' value.
      OutlookErrorHandler.LogException(ex)
    End Try

    Return objDefaultObject

  End Function

  ''' <summary>
  ''' Reads each setting once through GetSetting and converts the text to its typed property. Each
  ''' TryParse is seeded with the current property value, but a failed parse overwrites it with 0 or
  ''' False.
  ''' </summary>
  Private Sub Load()

    Dim blnDefaultSetting As Boolean
    Dim strValue As String

    strValue = Me.GetSetting(SettingKeys.EbmsOrgCode, False, False, blnDefaultSetting)
    Me.mstrOrgCode = strValue

    strValue = Me.GetSetting(SettingKeys.EbmsSpaceCodes, False, False, blnDefaultSetting)
    ' Strips parentheses and quotes from a value shaped like ('A','B'), leaving A,B before it is
    ' passed to AsList.
    If strValue.Contains("(") Then
      strValue = strValue.Replace("(", String.Empty).Replace(")", String.Empty).Replace("'", String.Empty)
    End If
    Me.SpaceCodes = strValue.AsList()

    strValue = Me.GetSetting(SettingKeys.RoomFinderPosition, False, False, blnDefaultSetting)
    Dim intResult = Me.RoomFinderPosition
    ' Integer.TryParse overwrites intResult with 0 when strValue is not a whole number, so text
    ' such as abc gives position 0.
    Integer.TryParse(strValue, intResult)
    Me.RoomFinderPosition = intResult


    strValue = Me.GetSetting(SettingKeys.EbmsIncludeAttachments, False, False, blnDefaultSetting)
    Dim blnResult = Me.IncludeAttachments
    ' Boolean.TryParse accepts True or False in any letter case; other text, such as Y, leaves
    ' blnResult False.
    Boolean.TryParse(strValue, blnResult)
    Me.IncludeAttachments = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsOrganizePrompt, False, False, blnDefaultSetting)
    blnResult = Me.OrganizePrompt
    Boolean.TryParse(strValue, blnResult)
    Me.OrganizePrompt = blnResult

    strValue = Me.GetSetting(SettingKeys.ShowSpaceFinder, False, False, blnDefaultSetting)
    blnResult = Me.ShowSpaceFinder
    Boolean.TryParse(strValue, blnResult)
    Me.ShowSpaceFinder = blnResult

    strValue = Me.GetSetting(SettingKeys.ShowBratelinProperties, False, False, blnDefaultSetting)
    blnResult = Me.ShowBratelinProperties
    Boolean.TryParse(strValue, blnResult)
    Me.ShowBratelinProperties = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToAccount, False, False, blnDefaultSetting)
    blnResult = Me.CopyToAccount
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToAccount = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToContract, False, False, blnDefaultSetting)
    blnResult = Me.CopyToContract
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToContract = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToEvent, False, False, blnDefaultSetting)
    blnResult = Me.CopyToEvent
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToEvent = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToExhibitor, False, False, blnDefaultSetting)
    blnResult = Me.CopyToExhibitor
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToExhibitor = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToExhibitorFile, False, False, blnDefaultSetting)
    blnResult = Me.CopyToExhibitorFile
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToExhibitorFile = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToJob, False, False, blnDefaultSetting)
    blnResult = Me.CopyToJob
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToJob = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToMeeting, False, False, blnDefaultSetting)
    blnResult = Me.CopyToMeeting
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToMeeting = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToOpportunity, False, False, blnDefaultSetting)
    blnResult = Me.CopyToOpportunity
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToOpportunity = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToOrder, False, False, blnDefaultSetting)
    blnResult = Me.CopyToOrder
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToOrder = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToProject, False, False, blnDefaultSetting)
    blnResult = Me.CopyToProject
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToProject = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToPurchaseOrder, False, False, blnDefaultSetting)
    blnResult = Me.CopyToPurchaseOrder
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToPurchaseOrder = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToQuote, False, False, blnDefaultSetting)
    blnResult = Me.CopyToQuote
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToQuote = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToRequisition, False, False, blnDefaultSetting)
    blnResult = Me.CopyToRequisition
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToRequisition = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToVoucher, False, False, blnDefaultSetting)
    blnResult = Me.CopyToVoucher
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToVoucher = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToInvoice, False, False, blnDefaultSetting)
    blnResult = Me.CopyToInvoice
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToInvoice = blnResult

    strValue = Me.GetSetting(SettingKeys.EbmsCopyToEventSuite, False, False, blnDefaultSetting)
    blnResult = Me.CopyToEventSuite
    Boolean.TryParse(strValue, blnResult)
    Me.CopyToEventSuite = blnResult

  End Sub

  ''' <summary>
  ''' Stages every typed property into the storage item and then commits once; UpdateSetting by
  ''' itself changes only the in-memory item. Boolean and Integer arguments become text, for example
  ''' True and 2.
  ''' </summary>
  Public Sub Save()

    Me.UpdateSetting(SettingKeys.EbmsOrgCode, Me.OrgCode)
    ' SpaceCodes is converted with CreateInList before it is stored; Load strips parentheses and
    ' quotes when reading it back.
    Me.UpdateSetting(SettingKeys.EbmsSpaceCodes, Me.SpaceCodes.CreateInList(False))
    Me.UpdateSetting(SettingKeys.RoomFinderPosition, Me.RoomFinderPosition)
    Me.UpdateSetting(SettingKeys.EbmsIncludeAttachments, Me.IncludeAttachments)
    Me.UpdateSetting(SettingKeys.EbmsOrganizePrompt, Me.OrganizePrompt)
    Me.UpdateSetting(SettingKeys.ShowSpaceFinder, Me.ShowSpaceFinder)
    Me.UpdateSetting(SettingKeys.ShowBratelinProperties, Me.ShowBratelinProperties)

    Me.UpdateSetting(SettingKeys.EbmsCopyToAccount, Me.CopyToAccount)
    Me.UpdateSetting(SettingKeys.EbmsCopyToContract, Me.CopyToContract)
    Me.UpdateSetting(SettingKeys.EbmsCopyToEvent, Me.CopyToEvent)
    Me.UpdateSetting(SettingKeys.EbmsCopyToExhibitor, Me.CopyToExhibitor)
    Me.UpdateSetting(SettingKeys.EbmsCopyToExhibitorFile, Me.CopyToExhibitorFile)
    Me.UpdateSetting(SettingKeys.EbmsCopyToJob, Me.CopyToJob)
    Me.UpdateSetting(SettingKeys.EbmsCopyToMeeting, Me.CopyToMeeting)
    Me.UpdateSetting(SettingKeys.EbmsCopyToOpportunity, Me.CopyToOpportunity)
    Me.UpdateSetting(SettingKeys.EbmsCopyToOrder, Me.CopyToOrder)
    Me.UpdateSetting(SettingKeys.EbmsCopyToProject, Me.CopyToProject)
    Me.UpdateSetting(SettingKeys.EbmsCopyToPurchaseOrder, Me.CopyToPurchaseOrder)
    Me.UpdateSetting(SettingKeys.EbmsCopyToQuote, Me.CopyToQuote)
    Me.UpdateSetting(SettingKeys.EbmsCopyToRequisition, Me.CopyToRequisition)
    Me.UpdateSetting(SettingKeys.EbmsCopyToVoucher, Me.CopyToVoucher)
    Me.UpdateSetting(SettingKeys.EbmsCopyToInvoice, Me.CopyToInvoice)
    Me.UpdateSetting(SettingKeys.EbmsCopyToEventSuite, Me.CopyToEventSuite)

    ' One Save call commits all staged values together. If it fails, SaveInternal logs the error
    ' and tells the user, and the in-memory values stay as set.
    Me.SaveInternal()

  End Sub

  ''' <summary>
  ''' Stores one value and commits it right away; GetSetting uses this to persist defaults for newly
  ''' added properties.
  ''' </summary>
  Private Sub SaveSetting(astrName As String, aobjValue As String)

    Me.UpdateSetting(astrName, aobjValue)
    Me.SaveInternal()

  End Sub

  ''' <summary>
  ''' Creates the text property when it is absent and assigns the value without saving. Errors are
  ''' logged and swallowed, so a failed write leaves the earlier value and Save goes on with the
  ''' next setting.
  ''' </summary>
  Private Sub UpdateSetting(
      astrName As String,
      aobjValue As String)

    Dim objProperty As Outlook.UserProperty

    Try

      objProperty = Me.mobjStorage.UserProperties(astrName)

      If objProperty Is Nothing Then

        Me.mobjStorage.UserProperties.Add(Name:=astrName,
                                          Type:=Outlook.OlUserPropertyType.olText,
                                          AddToFolderFields:=System.Reflection.Missing.Value,
                                          DisplayFormat:=System.Reflection.Missing.Value)
      End If

      Me.mobjStorage.UserProperties(astrName).Value = aobjValue

    Catch ex As Exception
      OutlookErrorHandler.LogException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Commits the storage item. On failure the error is logged and a message box asks the user to
  ''' restart Outlook, so callers never see an exception.
  ''' </summary>
  Private Sub SaveInternal()
    Try
      Me.mobjStorage.Save()
    Catch ex As Exception
      OutlookErrorHandler.LogException(ex)
      USIOutlook.ShowMessage("Could not save Bratelin Outlook Add-in Settings.  Try closing Outlook, wait a minute, open Outlook, and change your settings again.  If problem persists contact your administrator.", USIOutlook.Phrases.LookUp(289), System.Windows.Forms.MessageBoxIcon.Hand)
    End Try
  End Sub

  ''' <summary>
  ''' Switches the in-memory org code and clears SpaceCodes with it; nothing is persisted until Save
  ''' runs.
  ''' </summary>
  Friend Sub ChangOrgCode(astrNewOrg As String)

    mstrOrgCode = astrNewOrg
    Me.SpaceCodes = New List(Of String)

  End Sub

  ''' <summary>
  ''' Deletes the stored settings item and sets every in-memory value to off or empty, with org code
  ''' *. These in-memory values are False, not the True defaults of DefaultValues. mobjStorage is
  ''' left as Nothing, so a new storage item must be fetched before GetSetting, UpdateSetting or
  ''' Save can work again.
  ''' </summary>
  Friend Sub Reset()
    Me.mobjStorage.Delete()
    Me.mobjStorage = Nothing
    Me.mstrOrgCode = "*"
    Me.SpaceCodes = New List(Of String)
    Me.RoomFinderPosition = 0
    Me.IncludeAttachments = False
    Me.OrganizePrompt = False
    Me.ShowSpaceFinder = False
    Me.ShowBratelinProperties = False
    Me.CopyToAccount = False
    Me.CopyToContract = False
    Me.CopyToEvent = False
    Me.CopyToExhibitor = False
    Me.CopyToExhibitorFile = False
    Me.CopyToJob = False
    Me.CopyToMeeting = False
    Me.CopyToOpportunity = False
    Me.CopyToOrder = False
    Me.CopyToProject = False
    Me.CopyToPurchaseOrder = False
    Me.CopyToQuote = False
    Me.CopyToRequisition = False
    Me.CopyToVoucher = False
    Me.CopyToInvoice = False
    Me.CopyToEventSuite = False
  End Sub

#End Region

#Region " Helpers "

  ''' <summary>
  ''' Maps a setting key to its registry value name and default, and keys without a case return an
  ''' empty string. Boolean settings come back as the text True or False; for example, EbmsCopyToJob
  ''' reads Show Copy To Job and yields True when that value is missing.
  ''' </summary>
  Private Function GetRegistryValue(
      astrUSISettingName As String) As String

    Dim strValue = String.Empty

    Dim strDefaultValue As String
    Dim blnDefaultValue As Boolean

    Try

      Select Case astrUSISettingName
        Case SettingKeys.ResetSettings
          strDefaultValue = DefaultValues.ResetSettings
          strValue = Me.GetRegistryValue("Reset Settings", strDefaultValue)
        Case SettingKeys.EbmsWebsite
          strDefaultValue = DefaultValues.Website
          strValue = Me.GetRegistryValue("Bratelin Website", strDefaultValue)
        Case SettingKeys.EbmsOrgCode
          strDefaultValue = DefaultValues.OrgCode
          strValue = Me.GetRegistryValue("Bratelin Org Code", strDefaultValue)
        Case SettingKeys.EbmsUserId
          ' The user id fallback is the Windows logon name rather than a DefaultValues constant.
          strValue = Me.GetRegistryValue("Bratelin User Id", Environment.UserName)
        Case SettingKeys.EbmsPassword
          strDefaultValue = DefaultValues.Password
          strValue = Me.GetRegistryValue("Bratelin Password", strDefaultValue)
        Case SettingKeys.EbmsSpaceCodes
          strDefaultValue = DefaultValues.SpaceCodes
          strValue = Me.GetRegistryValue("Space Codes", strDefaultValue)

        Case SettingKeys.EbmsIncludeAttachments
          blnDefaultValue = DefaultValues.IncludeAttachments
          strValue = Me.GetRegistryValue("Include Attachments", blnDefaultValue)
        Case SettingKeys.EbmsOrganizePrompt
          blnDefaultValue = DefaultValues.ShowOrganizePrompt
          strValue = Me.GetRegistryValue("Show Organize Prompt", blnDefaultValue)

        Case SettingKeys.EbmsCopyToAccount
          blnDefaultValue = DefaultValues.CopyToAccount
          strValue = Me.GetRegistryValue("Show Copy To Account", blnDefaultValue)
        Case SettingKeys.EbmsCopyToContract
          blnDefaultValue = DefaultValues.CopyToContract
          strValue = Me.GetRegistryValue("Show Copy To Contract", blnDefaultValue)
        Case SettingKeys.EbmsCopyToEvent
          blnDefaultValue = DefaultValues.CopyToEvent
          strValue = Me.GetRegistryValue("Show Copy To Event", blnDefaultValue)
        Case SettingKeys.EbmsCopyToExhibitor
          blnDefaultValue = DefaultValues.CopyToExhibitor
          strValue = Me.GetRegistryValue("Show Copy To Exhibitor", blnDefaultValue)
        Case SettingKeys.EbmsCopyToExhibitorFile
          blnDefaultValue = DefaultValues.CopyToExhibitorFile
          strValue = Me.GetRegistryValue("Show Copy To Exhibitor File", blnDefaultValue)
        Case SettingKeys.EbmsCopyToJob
          blnDefaultValue = DefaultValues.CopyToJob
          strValue = Me.GetRegistryValue("Show Copy To Job", blnDefaultValue)
        Case SettingKeys.EbmsCopyToMeeting
          blnDefaultValue = DefaultValues.CopyToMeeting
          strValue = Me.GetRegistryValue("Show Copy To Meeting", blnDefaultValue)
        Case SettingKeys.EbmsCopyToOpportunity
          blnDefaultValue = DefaultValues.CopyToOpportunity
          strValue = Me.GetRegistryValue("Show Copy To Opportunity", blnDefaultValue)
        Case SettingKeys.EbmsCopyToOrder
          blnDefaultValue = DefaultValues.CopyToOrder
          strValue = Me.GetRegistryValue("Show Copy To Order", blnDefaultValue)
        Case SettingKeys.EbmsCopyToProject
          blnDefaultValue = DefaultValues.CopyToProject
          strValue = Me.GetRegistryValue("Show Copy To Project", blnDefaultValue)
        Case SettingKeys.EbmsCopyToPurchaseOrder
          blnDefaultValue = DefaultValues.CopyToPurchaseOrder
          strValue = Me.GetRegistryValue("Show Copy To Purchase Order", blnDefaultValue)
        Case SettingKeys.EbmsCopyToQuote
          blnDefaultValue = DefaultValues.CopyToQuote
          strValue = Me.GetRegistryValue("Show Copy To Quote", blnDefaultValue)
        Case SettingKeys.EbmsCopyToRequisition
          blnDefaultValue = DefaultValues.CopyToRequisition
          strValue = Me.GetRegistryValue("Show Copy To Requisition", blnDefaultValue)
        Case SettingKeys.EbmsCopyToVoucher
          blnDefaultValue = DefaultValues.CopyToVoucher
          strValue = Me.GetRegistryValue("Show Copy To Voucher", blnDefaultValue)
        Case SettingKeys.EbmsCopyToInvoice
          blnDefaultValue = DefaultValues.CopyToInvoice
          strValue = Me.GetRegistryValue("Show Copy To Invoice", blnDefaultValue)
        Case SettingKeys.EbmsCopyToEventSuite
          blnDefaultValue = DefaultValues.CopyToEventSuite
          strValue = Me.GetRegistryValue("Show Copy to Event Suite", blnDefaultValue)

      End Select

    Catch ex As Exception
      OutlookErrorHandler.LogException(ex)
    End Try

    Return strValue

  End Function

  ''' <summary>
  ''' Reads a text value under the add-in key. GetValue returns the supplied default when the value
  ''' name is absent, and blank text is also replaced by it, so an empty Space Codes value yields
  ''' the SpaceCodes default.
  ''' </summary>
  Private Function GetRegistryValue(astrValueName As String, astrDefaultValue As String) As String

    Dim strValue As String = String.Empty

    strValue = My.Computer.Registry.GetValue(AddInSettingsRegistryKey, astrValueName, astrDefaultValue)

    If strValue.IsNullOrWhiteSpace Then
      strValue = astrDefaultValue
    End If

    Return strValue
  End Function

  ''' <summary>
  ''' Normalizes a registry boolean. Text that Boolean.TryParse accepts comes back as True or False,
  ''' so true becomes True. Anything else, such as yes or 1, returns the default as text.
  ''' </summary>
  Private Function GetRegistryValue(astrValueName As String, ablnDefaultValue As Boolean) As String

    Dim strValue As String = String.Empty

    ' The default is passed as text so that a missing value name parses back to the same boolean.
    strValue = My.Computer.Registry.GetValue(AddInSettingsRegistryKey, astrValueName, CStr(ablnDefaultValue))
    Dim blnValue As Boolean

    If Boolean.TryParse(strValue, blnValue) Then
      strValue = blnValue
    Else
      strValue = ablnDefaultValue
    End If

    Return strValue
  End Function

#End Region

#Region " IEquatable Implementation "

  ''' <summary>
  ''' Object-level equality defers to the typed overload. TryCast yields Nothing for any other type,
  ''' which that overload reports as not equal.
  ''' </summary>
  Public Overrides Function Equals(aobjSettings As Object) As Boolean

    ' Determine whether the specified instance compares to the current instance.
    If Object.ReferenceEquals(Me, aobjSettings) Then
      Return True
    Else
      Return Me.Equals(TryCast(aobjSettings, OutlookSettings))
    End If

  End Function

  ''' <summary>
  ''' Compares the org code ignoring case, so abc equals ABC, then checks each flag and
  ''' RoomFinderPosition in turn, returning False at the first difference. SpaceCodes is not
  ''' compared, so two instances that differ only in space codes are equal.
  ''' </summary>
  Public Overloads Function Equals(aobjSettings As OutlookSettings) As Boolean

    ' Determine whether the specified instance compares to the current instance.
    If aobjSettings Is Nothing Then
      Return False
    ElseIf Object.ReferenceEquals(Me, aobjSettings) Then
      Return True
    ElseIf Not String.Equals(Me.OrgCode, aobjSettings.OrgCode, StringComparison.OrdinalIgnoreCase) Then
      Return False
    ElseIf Not Me.CopyToAccount = aobjSettings.CopyToAccount Then
      Return False
    ElseIf Not Me.CopyToContract = aobjSettings.CopyToContract Then
      Return False
    ElseIf Not Me.CopyToEvent = aobjSettings.CopyToEvent Then
      Return False
    ElseIf Not Me.CopyToExhibitor = aobjSettings.CopyToExhibitor Then
      Return False
    ElseIf Not Me.CopyToExhibitorFile = aobjSettings.CopyToExhibitorFile Then
      Return False
    ElseIf Not Me.CopyToJob = aobjSettings.CopyToJob Then
      Return False
    ElseIf Not Me.CopyToMeeting = aobjSettings.CopyToMeeting Then
      Return False
    ElseIf Not Me.CopyToOpportunity = aobjSettings.CopyToOpportunity Then
      Return False
    ElseIf Not Me.CopyToOrder = aobjSettings.CopyToOrder Then
      Return False
    ElseIf Not Me.CopyToProject = aobjSettings.CopyToProject Then
      Return False
    ElseIf Not Me.CopyToPurchaseOrder = aobjSettings.CopyToPurchaseOrder Then
      Return False
    ElseIf Not Me.CopyToQuote = aobjSettings.CopyToQuote Then
      Return False
    ElseIf Not Me.CopyToRequisition = aobjSettings.CopyToRequisition Then
      Return False
    ElseIf Not Me.CopyToVoucher = aobjSettings.CopyToVoucher Then
      Return False
    ElseIf Not Me.CopyToInvoice = aobjSettings.CopyToInvoice Then
      Return False
    ElseIf Not Me.CopyToEventSuite = aobjSettings.CopyToEventSuite Then
      Return False
    ElseIf Not Me.IncludeAttachments = aobjSettings.IncludeAttachments Then
      Return False
    ElseIf Not Me.OrganizePrompt = aobjSettings.OrganizePrompt Then
      Return False
    ElseIf Not Me.RoomFinderPosition = aobjSettings.RoomFinderPosition Then
      Return False
    ElseIf Not Me.ShowSpaceFinder = aobjSettings.ShowSpaceFinder Then
      Return False
    ElseIf Not Me.ShowBratelinProperties = aobjSettings.ShowBratelinProperties Then
      Return False

    End If

    Return True

  End Function


#End Region

#Region " Dispose Pattern Implementation "

  ''' <summary>
  ''' Set once the COM references have been released, so a second Dispose does nothing.
  ''' </summary>
  Private disposedValue As Boolean ' To detect redundant calls

  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      ' Releases the storage item first and then its folder, clearing each field so no later call
      ' uses a released COM object.
      If System.Runtime.InteropServices.Marshal.IsComObject(Me.mobjStorage) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Me.mobjStorage)
      Me.mobjStorage = Nothing
      If System.Runtime.InteropServices.Marshal.IsComObject(Me.mobjMAPIFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Me.mobjMAPIFolder)
      Me.mobjMAPIFolder = Nothing
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
