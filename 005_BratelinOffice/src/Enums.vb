''' <summary>
''' Numbering starts at 1, so 0, the default of an unset field, is not a named member.
''' </summary>
Public Enum AuthenticationType
    Bratelin = 1
    Windows = 2
    SAML = 3
End Enum
''' <summary>
''' This object pertains to Connections outside
''' The GW, such as the Plug In and other related modules
''' </summary>
Public Enum ConnectionResult
    Success = 0
    WebExtensionNotFound = 1
    InvalidUserIdOrPassword = 2
    [Failure] = 3
    UnknownAuthenticationType = 5
    WindowsAuthNotSupported = 6
End Enum
''' <summary>
''' An enum of the various Microsoft Office applications.
''' </summary>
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
''' <summary>
''' An enum of the various Microsoft Office major versions.
''' </summary>
Public Enum OfficeVersion
    ''' <summary>
    ''' Values run from 0 upward in release order, so inserting a member shifts every later value.
    ''' </summary>
    Unknown
    Office97
    OfficeXP
    Office2003
    Office2007
    Office2010
    Office2013
    Office2016
    Outlook2007 = Office2007
    Outlook2010 = Office2010
    Outlook2013 = Office2013
    Outlook2016 = Office2016
    Version2010 = Office2010
End Enum
''' <summary>
''' Determines whether the object should be saved or checked in.
''' </summary>
Public Enum SaveToBratelinMode
    Save
    CheckIn
End Enum
