' Types the windows use.

''' <summary>The settings row sent to the server when a window saves its settings (USIExcelBaseForm).</summary>
Public Class SettingArgs
    Public Enum ChangeType
        Insert
        Update
        UpdateViewInfo
    End Enum
    Public Mode As ChangeType
    Public OrgCode, UserId, MenuCode, MenuLineCode, Settings, Version As String
End Class

Public Delegate Sub WindowExitErrorEventHandler(ByVal sender As Object, ByVal e As WindowExitErrorEventArgs)

''' <summary>The run mode wdEventListRetrievals hands to wdInitializeRetrievals and wdEventRun (their Mode.ListRetrievals).</summary>
Public Enum WorkbookMode
    Retrieval = 3
End Enum

''' <summary>
''' Phrase IDs of the wdEventDefaults lists: the ExcelReportingDictionary phrase of that name, or,
''' where none has it, the phrase the sibling windows show for the same code.
''' </summary>
Public Enum PhraseIDs
    Workbook = 1004
    Column = 1006
    All = 1009
    None = 1010
    [Event] = 1015
    BudgetTransactions = 1018
    JournalEntries = 1019
    PromptAtRuntime = 1023
    Yes = 1029
    No = 1058
    Defaults = 1061
    Selected = 1062
    Meetings = 1089
    MealTickets = 1089
    Functions = 1090
    Issues = 1091
    Receivables = 1093
    EventResource = 1094
    Utilization = 1095
    NoZeros = 1116
End Enum

''' <summary>The registry settings wdTaxDefaults reads its menu codes from.</summary>
Public Module About
    Public Const gstrCOMPANY As String = "Bratelin"
    Public Const gstrREGISTRY_ROOT As String = "EBMS"
    Public Function GetSetting(ByVal astrAppName As String, ByVal astrSection As String, ByVal astrKey As String, ByVal astrDefault As String) As String
        Return Interaction.GetSetting(astrAppName, astrSection, astrKey, astrDefault)
    End Function
End Module

''' <summary>The DateTimeConversions functions that GARSAZATimeMask calls as extension methods.</summary>
Public Module DateTimeExtensions
    <Runtime.CompilerServices.Extension()> Public Function ToDateTime(ByVal astrText As String) As Date
        Return DateTimeConversions.ConvertString.ToDateTime(astrText)
    End Function
    <Runtime.CompilerServices.Extension()> Public Function ToTime(ByVal aintTime As Integer, ByVal ablnFourDigitTime As Boolean) As Date
        Return DateTimeConversions.ConvertUSIInteger.ToTime(aintTime, ablnFourDigitTime)
    End Function
    <Runtime.CompilerServices.Extension()> Public Function ToTimeString(ByVal adatTime As Date, ByVal ablnLoseLeadingZero As Boolean) As String
        Return DateTimeConversions.ConvertDateTime.ToTimeString(adatTime, ablnLoseLeadingZero)
    End Function
    <Runtime.CompilerServices.Extension()> Public Function ToGARSAZAIntegerTime(ByVal adatTime As Date, ByVal ablnFourDigitTime As Boolean, ByVal ablnEndTime As Boolean) As Integer
        Return DateTimeConversions.ConvertDateTime.ToUSIIntegerTime(adatTime, ablnFourDigitTime, ablnEndTime)
    End Function
End Module
