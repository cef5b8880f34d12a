' Event data bundling an event block DataTable with a Hashtable of block rooms and rates, so a
' handler receives both together; the parameterless constructor leaves both Nothing.
Imports System.Collections

Public Class EventBlockInfoEventArgs
    Inherits USIEventArgs

    Private mtblEventBlockTable As DataTable
    Private mobjRoomsRates As Hashtable

    Public Property EventBlockTable() As DataTable
        Get
            Return (mtblEventBlockTable)
        End Get
        Set(ByVal Value As DataTable)
            mtblEventBlockTable = Value
        End Set
    End Property

    Public Property BlockRoomsRates() As Hashtable
        Get
            Return (mobjRoomsRates)
        End Get
        Set(ByVal Value As Hashtable)
            mobjRoomsRates = Value
        End Set
    End Property

    Public Sub New()
        ' No Parameters
    End Sub

    ''' <summary>
    ''' Stores both references as given without checking them, so either may be Nothing.
    ''' </summary>
    Public Sub New(EventBlockTable As DataTable, BlockRoomsRates As Hashtable)

        mtblEventBlockTable = EventBlockTable
        mobjRoomsRates = BlockRoomsRates

    End Sub

End Class
