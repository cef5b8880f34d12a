' Shared enumerations for the Office host and version, connection and authentication outcomes,
' access levels, save modes, Excel selection kinds and casing. Most use implicit values from zero,
' so reordering their members changes the numbers stored or compared.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports MicrosoftIntergrationDTOs.DTOs
Imports System.Windows.Forms
Imports System.Web.Services.Protocols
Imports Microsoft.Office.Tools.Ribbon

Public Enum OfficeApplication
    Unknown
    Access
    Excel
    OneNote
    Outlook
    PowerPoint
    Publisher
    Visio
    Word
End Enum

Public Enum OfficeVersion
    Unknown
    Office97
    OfficeXP
    Office2003
    Office2007
    Office2010
    Office2013
End Enum

Public Enum SecurityCode
    Code
End Enum

Public Enum ConnectionResult
    Success
    WebExtensionNotFound
    InvalidUserIdOrPassword
    Failure
    VersionsMismatch
    UnknownAuthenticationType
    WindowsAuthNotSupported
End Enum

Public Enum AuthenticationType
    Unknown
    Bratelin
    Windows
End Enum

Public Enum AccessResult
    Allowed
    ViewOnly
    DeniedUnassigned
End Enum

''' <summary>
''' Starts at 1, so an unassigned (zero) value matches no named member.
''' </summary>
Public Enum AccessDetailState
    NoDetails = 1
    AllDetails = 2
    DetailsAssigned = 3
End Enum

Public Enum SaveToBratelinMode
    Save
    CheckIn
End Enum

Public Enum ExcelSelectionType
    Cell = 0
    Column = 1
    Row = 2
End Enum

Public Enum FieldCasing
    Normal
    FirstLetterUpper
    FirstLetterEachWordUpper
    AllUpper
End Enum

''' <summary>
''' Same members and values as FieldCasing, but a distinct type, so converting between the two needs
''' an explicit cast.
''' </summary>
Public Enum ComboFieldCasing
    Normal
    FirstLetterUpper
    FirstLetterEachWordUpper
    AllUpper
End Enum
