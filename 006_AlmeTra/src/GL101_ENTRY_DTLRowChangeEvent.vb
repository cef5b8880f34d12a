' Packages a GL101_ENTRY_DTLRow with the DataRowAction applied to it as event arguments, fixed
' once at construction and then exposed read-only.
Option Strict Off
Option Explicit On



''' <summary>
''' The debugger steps over this class's members instead of into them.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()>  _
Public Class GL101_ENTRY_DTLRowChangeEvent
    Inherits System.EventArgs
    
    Private eventRow As GL101_ENTRY_DTLRow
    
    Private eventAction As System.Data.DataRowAction
    
    ''' <summary>
    ''' Stores both values as given with no null check, so Row returns Nothing if Nothing was
    ''' passed.
    ''' </summary>
    Public Sub New(ByVal row As GL101_ENTRY_DTLRow, ByVal action As System.Data.DataRowAction)
        MyBase.New
        Me.eventRow = row
        Me.eventAction = action
    End Sub
    
    Public ReadOnly Property Row As GL101_ENTRY_DTLRow
        Get
            Return Me.eventRow
        End Get
    End Property
    
    Public ReadOnly Property Action As System.Data.DataRowAction
        Get
            Return Me.eventAction
        End Get
    End Property
End Class
