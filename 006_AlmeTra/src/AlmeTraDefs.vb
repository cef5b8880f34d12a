''' <summary>
''' What Execute hands to the retrieval window as "Mode" (the window's Mode enum: Run = 1, Update = 2).
''' </summary>
Public Enum ExecuteOptions
    Run = 1
    Update = 2
End Enum

''' <summary>
''' The two-letter retrieval source codes (EV741_SOURCE).
''' </summary>
Public NotInheritable Class SourceConsts
    Public Const AC As String = "AC", AP As String = "AP", AR As String = "AR", BT As String = "BT", CB As String = "CB",
        EV As String = "EV", GL As String = "GL", [IS] As String = "IS", IV As String = "IV", JE As String = "JE",
        OS As String = "OS", RC As String = "RC", SS As String = "SS", UT As String = "UT"
End Class

''' <summary>
''' The worksheet that carries the old prompt values, and its name once they are converted.
''' </summary>
Public NotInheritable Class USIStrings
    Public Const USISheet As String = "USISheet"
    Public Const XUSISheet As String = "XUSISheet"
End Class

''' <summary>
''' Data types of the SQL parameters sent with RunGenericInputSqlStatement (SQLParameterDataObject.intParamDataType).
''' </summary>
Public NotInheritable Class EnumParamTypeClass
    Public Enum ParamTypeEnum
        dbTypeText = 1
        dbTypeInteger = 2
        dbTypeDate = 3
        dbTypeAmount = 4
    End Enum
End Class

''' <summary>
''' One line of the selection information shown on the ribbon.
''' </summary>
Public Class DisplayItem
    Public ReadOnly Property Text As String
    Public ReadOnly Property Index As Integer

    Public Sub New(ByVal astrText As String, ByVal aintIndex As Integer)
        Text = astrText
        Index = aintIndex
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Module DataRowModule
    ''' <summary>
    ''' True when the row's table has the named column.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ContainsColumn(ByVal arow As DataRow, ByVal astrColumnName As String) As Boolean
        Return arow.Table.Columns.Contains(astrColumnName)
    End Function
End Module
