' Defines event argument classes that carry selections and results between parts of the program.
' USIEventArgs holds an untyped payload in mobjData; every other class here derives from it and
' adds public fields. Because those fields are public and writable, any code holding an instance
' can read or change them. None of the classes validates its input. The parameterless constructors
' leave the fields at Nothing, zero or False.
Imports System.Collections
Imports System.Data
Imports System.Windows.Forms
Imports System.Xml

Public Class USIEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Typed as Object, so a reader must cast it to whatever type the raiser stored. It stays
    ''' Nothing when the parameterless constructor is used.
    ''' </summary>
    Public mobjData As Object

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores the given reference directly, so the payload and the caller share one object.
    ''' </summary>
    Public Sub New(ByVal aobjData As Object)
        mobjData = aobjData
    End Sub
End Class

Public Class AccountSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public AccountClass As String
    Public AccountCode As String
    Public Name As String


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Sets only OrgCode and AccountCode; AccountClass and Name remain Nothing.
    ''' </summary>
    Public Sub New(ByVal astrOrgCode As String, ByVal astrAccountCode As String)
        MyBase.New()
        OrgCode = astrOrgCode
        AccountCode = astrAccountCode
    End Sub

    Public Sub New(ByVal astrOrgCode As String, ByVal astrAccountCode As String,
                   ByVal astrName As String)
        ' Chains through the two-argument constructor and then sets Name. For example, New("O1",
        ' "A100", "Main") gives OrgCode "O1", AccountCode "A100" and Name "Main", with
        ' AccountClass Nothing.
        Me.New(astrOrgCode, astrAccountCode)
        Name = astrName
    End Sub

    Public Sub New(ByVal astrOrgCode As String, ByVal astrAccountCode As String,
                   ByVal astrName As String, ByVal astrAccountClass As String)

        ' Also chains to the two-argument constructor, not the three-argument one, so it sets Name
        ' itself. Note that the name argument comes before the account class argument.
        Me.New(astrOrgCode, astrAccountCode)
        AccountClass = astrAccountClass
        Name = astrName
    End Sub
End Class

Public Class GLAccountSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public AccountCode As String
    Public SubAccountCode As String
    Public AccountSubType As String
    Public AccountDescription As String
    Public SubAccountDescription As String
    Public AccountType As String
    ''' <summary>
    ''' AccountLevel defaults to 0, and Status defaults to Nothing, until assigned.
    ''' </summary>
    Public AccountLevel As Integer
    Public Status As String

    Public Sub New()
        MyBase.New()
    End Sub

End Class

Public Class AssetSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public AssetCode As String
    Public AssetDescription As String
    Public AssetClass As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class GridColumnsChangedEventArgs
    Inherits USIEventArgs

    ''' <summary>
    ''' Untyped ArrayList, so readers must cast each element they take out of it.
    ''' </summary>
    Public Columns As ArrayList

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class SelectContractResEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public EventID As Integer
    ''' <summary>
    ''' All three collections start as Nothing; the code that raises the event must create them
    ''' before handlers can use them.
    ''' </summary>
    Public SSBSortedList As SortedList
    Public OrderNbrArrayList As ArrayList
    Public BlockCodeArrayList As ArrayList
    Public ContractSeq As Integer
    Public ContractID As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class


Public Class EmailNamesSelectedEventArgs
    Inherits USIEventArgs

    Public SelectionType As String
    Public EmailAddresses As String
    ''' <summary>
    ''' Holds a reference to the DataTable, so handlers see and share the same table rather than a
    ''' copy.
    ''' </summary>
    Public Recipients As DataTable

    Public Sub New()
        MyBase.New()
    End Sub
End Class
Public Class TraceRecipientsSelectedEventArgs
    Inherits USIEventArgs

    Public TraceList As DataTable

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class FilterChangedEventArgs
    Inherits USIEventArgs

    Public ReturnCode As Integer
    ''' <summary>
    ''' ReturnCode defaults to 0 when left unset.
    ''' </summary>
    Public FilterDataset As DataSet

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class EventSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public EventID As Integer
    Public EventDesc As String
    Public EventCategory As String
    Public EventClass As String
    Public EventType As String
    Public EventAbbrevDesc As String
    Public PriceList As String
    Public Designation As String
    Public MajorGroup As String
    Public MinorGroup As String
    Public EventAccount As String
    ''' <summary>
    ''' Dates and times are held as Integers, not Date, and nothing here converts or validates them.
    ''' </summary>
    Public StartDate As Integer
    Public StartTime As Integer
    Public EndDate As Integer
    Public EndTime As Integer
    Public RegConfigType As String

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fills only OrgCode and EventID; every other field keeps its default value.
    ''' </summary>
    Public Sub New(ByVal astrOrgCode As String, ByVal aintEventID As Integer)
        MyBase.New()
        OrgCode = astrOrgCode
        EventID = aintEventID
    End Sub
End Class

Public Class ToolTipEventArgs
    Inherits USIEventArgs

    ''' <summary>
    ''' Row and Col default to 0, and ToolTip defaults to Nothing.
    ''' </summary>
    Public ToolTip As ToolTip
    Public Row As Integer
    Public Col As Integer

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class OptionsChangedEventArgs
    Inherits USIEventArgs

    Public ReturnCode As Integer
    ''' <summary>
    ''' XmlNode references that share the document they came from; nothing here clones them.
    ''' </summary>
    Public Filter As XmlNode
    Public Options As XmlNode

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class ContractSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public ContractSeq As Integer
    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Public EventOrBookingChanged As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class RowAddedEventArgs
    Inherits USIEventArgs

    Public newRow As DataRow

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class SelectRowEventArgs
    Inherits USIEventArgs

    ''' <summary>
    ''' Cancel and Handled start False. Because the instance is shared, a value a handler writes is
    ''' visible to the code that raised the event.
    ''' </summary>
    Public Cancel As Boolean
    Public Handled As Boolean
    Public Row As DataRow

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class USIMessageBoxEventArgs
    Inherits USIEventArgs

    ''' <summary>
    ''' Response defaults to DialogResult.None, whose value is 0, until it is set.
    ''' </summary>
    Public Response As DialogResult
    Public CheckBoxChecked As Boolean
    Public USIColorComboBoxValue As String
    Public RadioButtonValue As String
    Public USIComboBoxValue As String
    Public TextBoxValue As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class FunctionSelectedEventArgs
    Inherits USIEventArgs
    Public OrgCode As String
    Public FunctionID As Integer
    Public FunctionDesc As String
    ''' <summary>
    ''' Untyped, like the other ArrayList fields, and Nothing until assigned.
    ''' </summary>
    Public FunctionArrayList As ArrayList

    Public Sub New()
        MyBase.New()
    End Sub

End Class
