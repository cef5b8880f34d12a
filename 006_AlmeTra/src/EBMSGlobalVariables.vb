' Holds application-wide settings in Shared members, so all callers in the process read and write
' one copy. Most values sit in private fields behind properties, but only some of those properties
' have setters here. The read-only ones, such as Version, UserFontFamily and EBMSCultureInfo,
' return whatever their field holds, which is Nothing, False or zero until it is assigned. The
' field colours are fixed values returned on each read. The two Friend functions build spelling
' dictionary paths under the application's startup folder, and the add-on function also creates an
' empty file when none exists.
Imports AlmeTra.StdFuncs
Imports System.Drawing
Imports System.Globalization
Imports System.IO

Public Class EBMSGlobalVariables

    ''' <summary>
    ''' Has no initializer, so it reads as Nothing until some caller assigns it, unlike the three
    ''' fields below.
    ''' </summary>
    Public Shared gstrFavoritesMenuCode As String
    Private Shared mstrSMTPServer As String
    Private Shared mstrAppStartup As String
    Private Shared mstrVersion As String
    Private Shared mstrFontFamily As String
    Private Shared mstrSpellingMasterDict As String
    Private Shared mstrSpellingAddOnDict As String
    Private Shared mstrExhibitorFileType As String
    Private Shared mblnShowWindowIDs As Boolean
    Private Shared mblnAutoSpellCheck As Boolean
    Private Shared mblnBudgetStatInterfaceOn As Boolean
    Private Shared mblnBrowserBasedEBMS As Boolean
    Private Shared msngFontSize As Single
    Private Shared mobjCultureInfo As CultureInfo
    ''' <summary>
    ''' These three fields start as the literal "None", so a read before any assignment yields that
    ''' text instead of Nothing.
    ''' </summary>
    Public Shared gstrUserOrg As String = "None"
    Public Shared gstrMenuCode As String = "None"
    Public Shared gstrMenuLineCode As String = "None"


    Public Shared ReadOnly Property EBMSCultureInfo() As CultureInfo
        Get
            Return mobjCultureInfo
        End Get
    End Property

    Public Shared Property ShowWindowIDs() As Boolean
        Get
            Return mblnShowWindowIDs
        End Get
        Set(ByVal Value As Boolean)
            mblnShowWindowIDs = Value
        End Set
    End Property

    Public Shared Property AutoSpellCheck() As Boolean
        Get
            Return mblnAutoSpellCheck
        End Get
        Set(ByVal value As Boolean)
            mblnAutoSpellCheck = value
        End Set
    End Property

    Public Shared ReadOnly Property Version() As String
        Get
            Return mstrVersion
        End Get
    End Property

    Public Shared ReadOnly Property FullVersion() As String
        Get
            ' Pads the version to five characters with zeros, strips the dots, and appends "00.".
            ' For example, "6.1" becomes "6.100", then "6100", then "610000.". A five-character
            ' "12.34" is not padded and gives "123400.". The getter throws if the version string
            ' is Nothing.
            Return mstrVersion.PadRight(5, "0"c).Replace(".", String.Empty) & "00." & String.Empty
        End Get
    End Property

    Public Shared Property ExhibitorFileType() As String
        Get
            Return mstrExhibitorFileType
        End Get
        Set(ByVal value As String)
            mstrExhibitorFileType = value
        End Set
    End Property

    Public Shared ReadOnly Property gstrAppStartUp() As String
        Get
            Return mstrAppStartup
        End Get
    End Property

    Public Shared Property gstrEmailServerName() As String
        Get
            Return mstrSMTPServer
        End Get
        Set(ByVal value As String)
            mstrSMTPServer = value
        End Set
    End Property

    Public Shared ReadOnly Property gstrNamespace() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Shared ReadOnly Property gstrAssemblyFolder() As String
        Get
            ' Returns the one-character string Chr(92), the backslash, which the dictionary
            ' functions below also use to join paths.
            Return Chr(92)
        End Get
    End Property

    Public Shared Property BudgetStatInterfaceOn() As Boolean
        Get
            Return mblnBudgetStatInterfaceOn
        End Get
        Set(ByVal Value As Boolean)
            mblnBudgetStatInterfaceOn = Value
        End Set
    End Property

    Public Shared ReadOnly Property UserFontFamily() As String
        Get
            Return mstrFontFamily
        End Get
    End Property

    Public Shared ReadOnly Property UserFontSize() As Single
        Get
            Return msngFontSize
        End Get
    End Property

    Public Shared ReadOnly Property HiddenFieldColor() As Color
        Get
            Return Color.Gainsboro
        End Get
    End Property
    Public Shared ReadOnly Property ProtectedFieldColor() As Color
        Get
            ' Unlike the other field colours, this one follows the system theme's control colour,
            ' so it can change with the user's display settings.
            Return SystemColors.Control
        End Get
    End Property

    Public Shared ReadOnly Property RequiredFieldColor() As Color
        Get
            Return Color.LightGreen
        End Get
    End Property

    Public Shared ReadOnly Property SpellingAddOnDictionary() As String
        Get
            Return mstrSpellingAddOnDict
        End Get
    End Property

    Public Shared ReadOnly Property SpellingMasterDictionary() As String
        Get
            Return mstrSpellingMasterDict
        End Get
    End Property

    Public Shared ReadOnly Property InActiveFieldColor() As Color
        Get
            Return Color.Gray
        End Get
    End Property

    Public Shared Property BrowserBasedEBMS() As Boolean
        Get
            Return mblnBrowserBasedEBMS
        End Get
        Set(ByVal value As Boolean)
            mblnBrowserBasedEBMS = value
        End Set
    End Property

    Friend Shared Function GetAddOnSpellingDictionary() As String

        'This function returns the path to the custom/addon spelling dictionary file

        Dim DictionaryName As String
        Dim DictionaryPath As String

        DictionaryName = String.Empty

        DictionaryPath = String.Empty
        ' Removes any trailing backslashes, so the joins below add exactly one separator between
        ' the folder and the file name.
        DictionaryPath = DictionaryPath.TrimEnd(Chr(92))

        ' Falls back to the startup folder when the path, passed through DenullString, equals
        ' String.Empty or names a folder that does not exist.
        If DenullString(DictionaryPath) = String.Empty OrElse
            Directory.Exists(DictionaryPath) = False Then
            DictionaryPath = Application.StartupPath
        End If

        ' File.Create returns an open stream, so Close is called at once to release the handle
        ' before the path is returned to callers that will open the file.
        If File.Exists(DictionaryPath & Chr(92) & DictionaryName) = False Then
            'create the dictionary file
            File.Create(DictionaryPath & Chr(92) & DictionaryName).Close()
        End If

        Return DictionaryPath & Chr(92) & DictionaryName

    End Function

    Friend Shared Function GetMasterSpellingDictionary() As String

        Dim MasterDict As String
        Dim DictPath As String

        MasterDict = String.Empty
        ' The first candidate is the name held in MasterDict under the startup folder. If no file
        ' exists there, the fixed name below is tried next.
        DictPath = Application.StartupPath & Chr(92) & MasterDict

        If File.Exists(DictPath) Then
            Return DictPath
        End If

        'Then try app path directly with commonly used master spelling dictionary name 
        DictPath = Application.StartupPath & Chr(92) & "EnglishMain.dct"

        ' When neither candidate exists, the function returns String.Empty rather than throwing,
        ' so callers must check for an empty path.
        If File.Exists(DictPath) Then
            Return DictPath
        End If

        'Default empty string
        Return String.Empty

    End Function

End Class
